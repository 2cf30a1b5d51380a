Imports Selverix.Devices.SoundMeasurement

Namespace NoiseMeasurement

    ''' <summary>
    ''' A noise-dose rule preset: how the meter measures the dose and which results it reports.
    ''' </summary>
    Public Class Configuration
        Implements ICloneable

        Private Shared ReadOnly _FileHeader As New Selverix.IO.FileHeader("Noise Dose Setup", 1)

        ''' <summary>The header of a noise-dose setup file (seven presets follow it).</summary>
        Public Shared ReadOnly Property FileHeader As Selverix.IO.FileHeader
            Get
                Return _FileHeader
            End Get
        End Property

        Private ReadOnly _Rule As Rule

#Region "Constructor"

        ''' <param name="runningTime">The specific running time in seconds (RunningTime keeps minutes).</param>
        Public Sub New(ByVal exchangeRate As Integer, ByVal rule As Rule, ByVal range As MeasureRange, ByVal timeWeight As TimeWeight,
                       ByVal frequencyWeightSPL As FrequencyWeight, ByVal frequencyWeightPEAK As FrequencyWeight,
                       ByVal thresholdLevel As SoundLevel, ByVal criterionLevel As SoundLevel,
                       ByVal specificRunningTime As Boolean, ByVal runningTime As Integer,
                       ByVal splMinSelected As Boolean, ByVal splMaxSelected As Boolean, ByVal peakMaxSelected As Boolean,
                       ByVal doseSelected As Boolean, ByVal lnSelected As Boolean, ByVal leqSelected As Boolean,
                       ByVal selSelected As Boolean, ByVal lepSelected As Boolean, ByVal twaSelected As Boolean, ByVal lavgSelected As Boolean)
            Me.ExchangeRate = exchangeRate
            _Rule = rule
            Me.Range = range
            Me.TimeWeight = timeWeight
            Me.FrequencyWeightSPL = frequencyWeightSPL
            Me.FrequencyWeightPEAK = frequencyWeightPEAK
            Me.ThresholdLevel = thresholdLevel
            Me.CriterionLevel = criterionLevel
            Me.SpecificRunningTime = specificRunningTime
            Me.RunningTime = runningTime \ 60
            Me.SPLMinSelected = splMinSelected
            Me.SPLMaxSelected = splMaxSelected
            Me.PeakMaxSelected = peakMaxSelected
            Me.DoseSelected = doseSelected
            Me.LnSelected = lnSelected
            Me.LEQSelected = leqSelected
            Me.SELSelected = selSelected
            Me.LEPSelected = lepSelected
            Me.TWASelected = twaSelected
            Me.LAVGSelected = lavgSelected
        End Sub

#End Region

#Region "Properties"

        ''' <summary>The rule this preset follows.</summary>
        Public ReadOnly Property Rule As Rule
            Get
                Return _Rule
            End Get
        End Property

        ''' <summary>Exchange rate in dB (3, 4, 5 or 6).</summary>
        Public Property ExchangeRate As Integer
        Public Property Range As MeasureRange
        Public Property TimeWeight As TimeWeight
        ''' <summary>Frequency weighting of the SPL results.</summary>
        Public Property FrequencyWeightSPL As FrequencyWeight
        ''' <summary>Frequency weighting of the peak results.</summary>
        Public Property FrequencyWeightPEAK As FrequencyWeight
        ''' <summary>Levels below it add no dose.</summary>
        Public Property ThresholdLevel As SoundLevel
        ''' <summary>The level that gives 100 % dose in 8 hours.</summary>
        Public Property CriterionLevel As SoundLevel
        ''' <summary>True: the run stops after RunningTime; False: the standard duration.</summary>
        Public Property SpecificRunningTime As Boolean
        ''' <summary>The specific running time in minutes.</summary>
        Public Property RunningTime As Integer
        Public Property SPLMinSelected As Boolean
        Public Property SPLMaxSelected As Boolean
        Public Property PeakMaxSelected As Boolean
        Public Property DoseSelected As Boolean
        Public Property LnSelected As Boolean
        Public Property LEQSelected As Boolean
        Public Property SELSelected As Boolean
        Public Property LEPSelected As Boolean
        Public Property TWASelected As Boolean
        Public Property LAVGSelected As Boolean

#End Region

#Region "Methods"

        Public Function Clone() As Object Implements ICloneable.Clone
            Return MemberwiseClone()
        End Function

        ''' <summary>True when both hold the same settings (or both are Nothing).</summary>
        Public Shared Operator =(ByVal a As Configuration, ByVal b As Configuration) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            Return Meter.ToBytes(Sub(w) Write(a, w)).SequenceEqual(Meter.ToBytes(Sub(w) Write(b, w)))
        End Operator

        Public Shared Operator <>(ByVal a As Configuration, ByVal b As Configuration) As Boolean
            Return Not a = b
        End Operator

        ''' <summary>
        ''' Reads the record: Int32 exchange rate, Byte rule, range, time weighting, SPL and peak
        ''' frequency weightings, Level threshold, Level criterion, Boolean specific running time,
        ''' Int32 running time in seconds, 10 Booleans (SPLMin … LAVG).
        ''' </summary>
        Public Shared Function Read(ByVal reader As System.IO.BinaryReader) As Configuration
            Dim rate As Integer = reader.ReadInt32()
            Dim b As Byte() = reader.ReadBytes(5)
            If b.Length < 5 Then Throw New System.IO.EndOfStreamException()
            Dim threshold As SoundLevel = ReadLevel(reader)
            Dim criterion As SoundLevel = ReadLevel(reader)
            Dim specific As Boolean = reader.ReadBoolean()
            Dim seconds As Integer = reader.ReadInt32()
            Dim s(9) As Boolean
            For i As Integer = 0 To 9
                s(i) = reader.ReadBoolean()
            Next
            Return New Configuration(rate, CType(b(0), Rule), CType(b(1), MeasureRange), CType(b(2), TimeWeight), CType(b(3), FrequencyWeight), CType(b(4), FrequencyWeight),
                                     threshold, criterion, specific, seconds, s(0), s(1), s(2), s(3), s(4), s(5), s(6), s(7), s(8), s(9))
        End Function

        ''' <summary>Writes the record Read reads.</summary>
        Public Shared Sub Write(ByVal config As Configuration, ByVal writer As System.IO.BinaryWriter)
            With config
                writer.Write(.ExchangeRate)
                writer.Write(New Byte() {CByte(.Rule), CByte(.Range), CByte(.TimeWeight), CByte(.FrequencyWeightSPL), CByte(.FrequencyWeightPEAK)})
                WriteLevel(writer, .ThresholdLevel)
                WriteLevel(writer, .CriterionLevel)
                writer.Write(.SpecificRunningTime)
                writer.Write(.RunningTime * 60)
                For Each selected As Boolean In {.SPLMinSelected, .SPLMaxSelected, .PeakMaxSelected, .DoseSelected, .LnSelected,
                                                 .LEQSelected, .SELSelected, .LEPSelected, .TWASelected, .LAVGSelected}
                    writer.Write(selected)
                Next
            End With
        End Sub

        ''' <summary>Asks for a noise-dose setup file to import; "" when cancelled.</summary>
        Public Shared Function GetFileNameForOpen(ByVal folder As String) As String
            Return RecordFileDialog.GetFileNameForOpen(Text.ImportNoiseConfig, Text.NoiseConfigFilter, folder)
        End Function

        ''' <summary>Asks for a noise-dose setup file to export to; "" when cancelled.</summary>
        Public Shared Function GetFileNameForSave(ByVal folder As String) As String
            Return RecordFileDialog.GetFileNameForSave(Text.ExportNoiseConfig, Text.NoiseConfigFilter, folder)
        End Function

#End Region

    End Class

End Namespace
