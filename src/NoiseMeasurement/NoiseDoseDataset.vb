Imports Selverix.Devices.SoundMeasurement

Namespace NoiseMeasurement

    ''' <summary>
    ''' One noise-dose run of the meter and its results.
    ''' </summary>
    ''' <remarks>
    ''' Orders (the same on the wire, in files and in the constructor):
    ''' Doses, 9 values in 0.01 %: 0 = Dose of the run, 1 = Projected dose (the run's rate over
    ''' 8 h), 2…8 = the dose of each of the run's hours 1…7 (that hour's own share).
    ''' The Double is the exposure time in hours (the duration the results cover).
    ''' Ln: L5, L10, L50, L90, L95. Then the five levels LEQ, SEL, LEP (LEX,8h), TWA, LAVG.
    ''' </remarks>
    Public Class NoiseDoseDataset

        ''' <summary>
        ''' One shared header, built when the class is first used, is handed out by FileHeader.
        ''' Every datasets file is therefore marked with the same name and version 1.
        ''' </summary>
        Private Shared ReadOnly _FileHeader As New Selverix.IO.FileHeader("Noise Dose Datasets", 1)

        ''' <summary>The header of a noise datasets file (the meter configuration and the datasets follow it).</summary>
        Public Shared ReadOnly Property FileHeader As Selverix.IO.FileHeader
            Get
                Return _FileHeader
            End Get
        End Property

        ''' <summary>
        ''' All fields are set only by the constructor. Arrays are kept as the caller passed them,
        ''' so a caller that changes its array afterwards also changes this dataset.
        ''' </summary>
        Private ReadOnly Config As Configuration
        Private ReadOnly _PlayInfo As PlayInformation
        ''' <summary>
        ''' Write writes every element and Read reads back exactly 9, so the array must hold 9 doses
        ''' for a file to round-trip. ToReport uses only elements 0 and 1.
        ''' </summary>
        Private ReadOnly Doses As Integer()
        Private ReadOnly SPLMax, SPLMin, PeakMax As SoundLevelDataset
        Private ReadOnly ExposureHours As Double
        ''' <summary>
        ''' ToReport indexes 0…4, and Read expects exactly five entries before LEQ. Any other length
        ''' breaks the stream that Write produces.
        ''' </summary>
        Private ReadOnly Ln As SoundLevel()
        Private ReadOnly LEQ, SEL, LEP, TWA, LAVG As SoundLevel
        Private ReadOnly User As UserInformation
        Private ReadOnly Serial As Meter.DeviceSerial

        ''' <param name="doses">9 doses in 0.01 % (see the class remarks).</param>
        ''' <param name="exposureHours">The exposure time in hours.</param>
        ''' <param name="ln">L5, L10, L50, L90, L95.</param>
        Public Sub New(ByVal config As Configuration, ByVal play As PlayInformation, ByVal doses As Integer(),
                       ByVal splMax As SoundLevelDataset, ByVal splMin As SoundLevelDataset, ByVal peakMax As SoundLevelDataset,
                       ByVal exposureHours As Double, ByVal ln As SoundLevel(),
                       ByVal leq As SoundLevel, ByVal sel As SoundLevel, ByVal lep As SoundLevel, ByVal twa As SoundLevel, ByVal lavg As SoundLevel,
                       ByVal user As UserInformation, ByVal serial As Meter.DeviceSerial)
            ' No argument is checked. Write calls into Config, PlayInfo, the three datasets, User
            ' and Serial, and ToReport uses most of them, so those must not be Nothing.
            Me.Config = config
            _PlayInfo = play
            Me.Doses = doses
            Me.SPLMax = splMax
            Me.SPLMin = splMin
            Me.PeakMax = peakMax
            Me.ExposureHours = exposureHours
            Me.Ln = ln
            Me.LEQ = leq
            Me.SEL = sel
            Me.LEP = lep
            Me.TWA = twa
            Me.LAVG = lavg
            Me.User = user
            Me.Serial = serial
        End Sub

        ''' <summary>When and how the run went.</summary>
        Public ReadOnly Property PlayInfo As PlayInformation
            Get
                Return _PlayInfo
            End Get
        End Property

#Region "Binary record"

        ''' <summary>
        ''' Reads the record: Configuration, PlayInformation, 9 Int32 doses, 3 sound datasets
        ''' (SPL max, SPL min, peak max), Double exposure hours, 5 levels Ln, levels LEQ, SEL, LEP, TWA,
        ''' LAVG, UserInformation, DeviceSerial.
        ''' </summary>
        Public Shared Function Read(ByVal reader As System.IO.BinaryReader) As NoiseDoseDataset
            ' The reads must keep the exact order Write uses. One field out of place shifts every
            ' later field, giving wrong values or an EndOfStreamException.
            Dim config As Configuration = Configuration.Read(reader)
            Dim play As PlayInformation = PlayInformation.Read(reader)
            ' doses(8) declares nine elements, because VB array bounds are inclusive.
            Dim doses(8) As Integer
            For i As Integer = 0 To 8
                doses(i) = reader.ReadInt32()
            Next
            Dim splMax As SoundLevelDataset = SoundLevelDataset.Read(reader)
            Dim splMin As SoundLevelDataset = SoundLevelDataset.Read(reader)
            Dim peakMax As SoundLevelDataset = SoundLevelDataset.Read(reader)
            Dim exposureHours As Double = reader.ReadDouble()
            ' All ten levels are read in one loop. Indexes 0–4 are L5…L95 and 5–9 are LEQ, SEL,
            ' LEP, TWA and LAVG, which the call below splits with Take(5).
            Dim levels(9) As SoundLevel
            For i As Integer = 0 To 9
                levels(i) = ReadLevel(reader)
            Next
            Dim user As UserInformation = UserInformation.Read(reader)
            ' The serial number is the last argument and comes last in the stream. The user
            ' information was already read into a local variable, so the stream order is kept.
            Return New NoiseDoseDataset(config, play, doses, splMax, splMin, peakMax, exposureHours, levels.Take(5).ToArray(),
                                        levels(5), levels(6), levels(7), levels(8), levels(9), user, Meter.DeviceSerial.Read(reader))
        End Function

        ''' <summary>Writes the record Read reads.</summary>
        Public Sub Write(ByVal writer As System.IO.BinaryWriter)
            ' Configuration.Write is shared and takes the configuration, while the other parts
            ' write themselves. The order mirrors Read step by step.
            Configuration.Write(Config, writer)
            PlayInfo.Write(writer)
            ' No count is written. The reader relies on there being exactly nine.
            For Each dose As Integer In Doses
                writer.Write(dose)
            Next
            SPLMax.Write(writer)
            SPLMin.Write(writer)
            PeakMax.Write(writer)
            writer.Write(ExposureHours)
            ' Concat appends the five single levels after the Ln array. This gives the same
            ' ten-level sequence that Read splits back at index 5.
            For Each level As SoundLevel In Ln.Concat({LEQ, SEL, LEP, TWA, LAVG})
                WriteLevel(writer, level)
            Next
            User.Write(writer)
            Serial.Write(writer)
        End Sub

#End Region

#Region "Texts and file dialogs"

        ''' <summary>"L5", "L10", "L50", "L90", "L95" for index 0…4.</summary>
        Public Shared Function GetStatisticalNoiseLevelText(ByVal index As Integer) As String
            ' The index goes straight to the text list without the range fallback that TextOf
            ' gives the reason texts.
            Return Text.StatisticalNoiseLevelTexts(index)
        End Function

        ''' <summary>
        ''' The enum widens to its Integer value. For example, StartReason.PC (2) picks texts(2)
        ''' when the list has at least three entries.
        ''' </summary>
        Public Shared Function GetStartReasonText(ByVal reason As StartReason) As String
            Return TextOf(Text.StartReasonTexts, reason)
        End Function

        Public Shared Function GetEndReasonText(ByVal reason As StopReason) As String
            Return TextOf(Text.StopReasonTexts, reason)
        End Function

        ''' <summary>
        ''' Any value outside the list gives its number as text. For example, 7 against three texts
        ''' returns "7".
        ''' </summary>
        Private Shared Function TextOf(ByVal texts As String(), ByVal value As Integer) As String
            If value >= 0 AndAlso value < texts.Length Then Return texts(value)
            Return value.ToString()
        End Function

        ''' <summary>Asks for a noise datasets file to open; "" when cancelled.</summary>
        Public Shared Function GetFileNameForOpenNoiseDatasets(ByVal folder As String) As String
            Return RecordFileDialog.GetFileNameForOpen(Text.OpenNoiseDatasetsFile, Text.NoiseDatasetsFilter, folder)
        End Function

        ''' <summary>Asks for a noise datasets file to save; "" when cancelled.</summary>
        Public Shared Function GetFileNameForSaveNoiseDatasets(ByVal folder As String) As String
            Return RecordFileDialog.GetFileNameForSave(Text.SaveNoiseDatasetsFile, Text.NoiseDatasetsFilter, folder)
        End Function

#End Region

#Region "Report"

        ''' <summary>
        ''' The run's report: user information, serial numbers, the run, the setup and the results
        ''' the setup selects. <paramref name="user"/> and <paramref name="serial"/> default to the
        ''' dataset's own.
        ''' </summary>
        Public Shared Function ToReport(ByVal data As NoiseDoseDataset, Optional ByVal user As UserInformation = Nothing, Optional ByVal serial As Meter.DeviceSerial = Nothing) As Mithras.Controls.RichTextBoxEx
            ' Explicit user or serial arguments replace the ones recorded with the run, for
            ' example to print current details.
            If user Is Nothing Then user = data.User
            If serial Is Nothing Then serial = data.Serial
            Dim lines As New List(Of String)
            Dim headings As New List(Of Integer)
            ' Each heading is preceded by a blank line, except the first. Its line index is
            ' recorded so that the fonts can be applied to it after the text is built.
            Dim heading = Sub(caption As String)
                              If lines.Count > 0 Then lines.Add("")
                              headings.Add(lines.Count)
                              lines.Add(caption)
                          End Sub
            ' Value lines are indented by four spaces under their heading.
            Dim line = Sub(label As String, value As String) lines.Add(String.Format("    {0}: {1}", label, value))

            heading(Text.ReportTitle)
            heading(Text.ReportUser)
            ' The order here must match Text.ReportUserFields, and the loop assumes eight entries
            ' in both.
            Dim userFields As String() = {user.Company, user.Wearer, user.Location, user.Department, user.JobFunction, user.PayrollNumber, user.IdNumber, user.Note}
            For i As Integer = 0 To 7
                line(Text.ReportUserFields(i), userFields(i))
            Next

            heading(Text.ReportDevice)
            line(Text.MeterSerial, serial.MeterSerial)
            line(Text.MicrophoneSerial, serial.MicrophoneSerial)
            line(Text.DoseSerial, serial.DoseSerial)

            heading(Text.ReportRun)
            With data.PlayInfo
                line(Text.DeviceClass, .DeviceClass.ToString())
                line(Text.StartTime, TimeText(.BeginTime))
                line(Text.EndTime, TimeText(.EndTime))
                ' TotalHours is floored so that long runs keep counting hours instead of days. For
                ' example, 93909 s gives 26.09 h, shown as 26:05:09.
                Dim run As TimeSpan = TimeSpan.FromSeconds(.ElapsedSeconds)
                line(Text.RunTime, String.Format("{0}:{1:00}:{2:00}", Math.Floor(run.TotalHours), run.Minutes, run.Seconds))
                ' Two decimals are shown, so 1.5 hours prints as "1.50 h".
                line(Text.ExposureTime, data.ExposureHours.ToString("0.00") & " h")
                line(Text.StartReason, GetStartReasonText(.StartReason))
                line(Text.EndReason, GetEndReasonText(.StopReason))
            End With

            Dim config As Configuration = data.Config
            heading(Text.ReportSetup)
            With config
                ' Rule is an Integer enum, so its value picks the text, and any unlisted value
                ' prints as its number.
                line(Text.Rule, TextOf(Text.RuleTexts, .Rule))
                line(Text.ExchangeRate, .ExchangeRate & " dB")
                line(Text.MeasureRange, SoundLevelDataset.GetMeasureRangeText(.Range))
                line(Text.TimeWeight, SoundLevelDataset.GetTimeWeightText(.TimeWeight))
                line(Text.FrequencyWeightSPL, SoundLevelDataset.GetFrequencyWeightText(.FrequencyWeightSPL))
                line(Text.FrequencyWeightPeak, SoundLevelDataset.GetFrequencyWeightText(.FrequencyWeightPEAK))
                line(Text.ThresholdLevel, LevelText(.ThresholdLevel))
                line(Text.CriterionLevel, LevelText(.CriterionLevel))
                ' RunningTime holds minutes. For example, 125 is split into 125 \ 60 = 2 and 125
                ' Mod 60 = 5, giving "2:05 h".
                line(Text.RunningTime, If(.SpecificRunningTime, String.Format("{0}:{1:00} h", .RunningTime \ 60, .RunningTime Mod 60), Text.StandardRunningTime))
            End With

            heading(Text.ReportResults)
            ' Only the results the setup selects are listed. Of the nine doses, only the run's
            ' dose and the projected dose appear.
            If config.SPLMinSelected Then line(Text.SPLMin, DatasetText(data.SPLMin))
            If config.SPLMaxSelected Then line(Text.SPLMax, DatasetText(data.SPLMax))
            If config.PeakMaxSelected Then line(Text.PeakMax, DatasetText(data.PeakMax))
            If config.DoseSelected Then
                line(Text.Dose, DoseText(data.Doses(0)))
                line(Text.ProjectedDose, DoseText(data.Doses(1)))
            End If
            If config.LnSelected Then
                For i As Integer = 0 To 4
                    line(GetStatisticalNoiseLevelText(i), LevelText(data.Ln(i)))
                Next
            End If
            If config.LEQSelected Then line(Text.LEQ, LevelText(data.LEQ))
            If config.SELSelected Then line(Text.SEL, LevelText(data.SEL))
            If config.LEPSelected Then line(Text.LEP, LevelText(data.LEP))
            If config.TWASelected Then line(Text.TWA, LevelText(data.TWA))
            If config.LAVGSelected Then line(Text.LAVG, LevelText(data.LAVG))

            Dim report As New Mithras.Controls.RichTextBoxEx()
            ' The lines are joined with a single vbLf, so every separator is one character. The
            ' offset sum below relies on this.
            report.Text = String.Join(vbLf, lines)
            ' The fonts stay with the text, so they are not disposed here.
            Dim bold As New Font(report.Font, FontStyle.Bold)
            ' The title uses the report font's family at 1.5 times its size, in bold.
            Dim title As New Font(report.Font.FontFamily, report.Font.Size * 1.5F, FontStyle.Bold)
            For Each index As Integer In headings
                ' The start offset is the total length of the lines before the heading plus one
                ' per separator. For lines "Title", "" and "User", the heading at index 2 starts
                ' at 5+1+0+1 = 7.
                report.Select(lines.Take(index).Sum(Function(l) l.Length + 1), lines(index).Length)
                ' Only the first heading lands at index 0, because no blank line is added before
                ' it, so it alone gets the title font.
                report.SelectionFont = If(index = 0, title, bold)
            Next
            ' Collapsing the selection to the start leaves no text highlighted when the report is
            ' shown.
            report.Select(0, 0)
            Return report
        End Function

        ''' <summary>
        ''' "d" gives the culture's short date and HH:mm:ss a 24-hour time.
        ''' </summary>
        Private Shared Function TimeText(ByVal time As Date) As String
            Return String.Format("{0:d} {0:HH:mm:ss}", time)
        End Function

        Private Shared Function LevelText(ByVal level As SoundLevel) As String
            ' A NaN or infinite level is shown through its own text without the dB unit.
            If Double.IsNaN(level.Value) OrElse Double.IsInfinity(level.Value) Then Return level.ToString()
            Return level.ToString() & " dB"
        End Function

        Private Shared Function DatasetText(ByVal dataset As SoundLevelDataset) As String
            Return String.Format("{0} ({1})", LevelText(dataset.Value), TimeText(dataset.DateTime))
        End Function

        Private Shared Function DoseText(ByVal hundredths As Integer) As String
            ' VB's "/" gives a Double, so 12345 hundredths prints as "123.45 %".
            Return (hundredths / 100).ToString("0.00") & " %"
        End Function

#End Region

    End Class

End Namespace
