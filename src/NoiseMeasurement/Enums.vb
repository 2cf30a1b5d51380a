Namespace NoiseMeasurement

    ''' <summary>
    ''' The noise-dose rule a preset follows. The value is also the preset's position in the
    ''' seven-preset array and in the rule combo boxes.
    ''' </summary>
    Public Enum Rule As Integer
        OSHA = 0
        MSHA = 1
        DOD = 2
        ACGIH = 3
        ISO1999_2005 = 4
        ISO1999_1990 = 5
        User = 6
    End Enum

    ''' <summary>
    ''' What started a noise-dose run.
    ''' </summary>
    Public Enum StartReason As Integer
        Key = 0
        ''' <summary>The meter's auto play schedule.</summary>
        Schedule = 1
        PC = 2
    End Enum

    ''' <summary>
    ''' What ended a noise-dose run.
    ''' </summary>
    Public Enum StopReason As Integer
        Key = 0
        RunningTimeReached = 1
    End Enum

    ''' <summary>
    ''' The kind of instrument a run was measured with.
    ''' </summary>
    Public Enum DeviceClass As Integer
        ST130 = 0
    End Enum

End Namespace
