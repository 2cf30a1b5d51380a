Namespace SoundMeasurement

    ''' <summary>
    ''' The meter's measuring range. One value may carry two names; the values follow the order of
    ''' the range combo boxes and the byte on the wire.
    ''' </summary>
    Public Enum MeasureRange As Integer
        ''' <summary>30 to 100 dB.</summary>
        LowRange = 0
        ''' <summary>40 to 130 dB.</summary>
        Middle = 1
        Range40_130 = 1
        ''' <summary>60 to 130 dB.</summary>
        High = 2
        HighRange = 2
    End Enum

    ''' <summary>
    ''' What a dataset records: the running level or the maximum, minimum or peak held by the meter.
    ''' The values are the positions in the mode combo box.
    ''' </summary>
    Public Enum RecordKind As Integer
        Real = 0
        Max = 1
        Min = 2
        Peak = 3
    End Enum

    ''' <summary>
    ''' Time weighting. F and Fast name one value (and S likewise).
    ''' </summary>
    Public Enum TimeWeight As Integer
        Fast = 0
        F = 0
        Slow = 1
        S = 1
        Impulse = 2
        Peak = 3
    End Enum

    ''' <summary>
    ''' Frequency weighting.
    ''' </summary>
    Public Enum FrequencyWeight As Integer
        A = 0
        C = 1
        Z = 2
    End Enum

End Namespace
