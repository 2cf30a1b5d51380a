' Stand-in for the meter (a device), written for this program's tests and tries; not part of the program.
' The meter's binary records (layouts of the protocol described at the top of
' src/Communication/Protocol.vb) and the reader of the stand-in's data file.
'
' Data file: plain text, one record a line, fields separated by blanks, '#' starts a comment.
' Dates are written yyyy-MM-ddTHH:mm:ss. A level is a dB number (invariant culture) or OL / UL / --.
'   S <date> <level> <range> <kind> <time weight> <frequency weight>
'       a stored sound dataset; range Low|Mid|High, kind Real|Max|Min|Peak, time weight F|S|I|P,
'       frequency weight A|C|Z (the wire's index numbers, top of src/Communication/Protocol.vb, are accepted too).
'   N <rule> <begin> <end> <elapsed s> <start reason> <stop reason> <9 doses in %, comma-separated>
'     <SPL max level@date> <SPL min level@date> <peak max level@date> <hours>
'     <L5,L10,L50,L90,L95> <LEQ> <SEL> <LEP> <TWA> <LAVG>
'       a stored noise-dose record; rule OSHA|MSHA|DOD|ACGIH|ISO1999_2005|ISO1999_1990|User (its
'       configuration is the stand-in's preset of that rule), start reason Key|Schedule|PC, stop reason
'       Key|RunningTimeReached|BatteryLow|MemoryFull|PC. The user information is fixed (wearer
'       "Wearer <n>"), the serials are the meter's.
'   L <level> [<level> ...]
'       live levels the stand-in's live reading moves through (3 s from one to the next).

Namespace MeterStandIn

  Friend Module Records
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Sub WriteDate(w As BinaryWriter, d As Date)
      w.Write(CShort(d.Year)) : w.Write(CByte(d.Month)) : w.Write(CByte(d.Day))
      w.Write(CByte(d.Hour)) : w.Write(CByte(d.Minute)) : w.Write(CByte(d.Second))
    End Sub

    Public Function ReadDate(r As BinaryReader) As Date
      Dim y = r.ReadInt16(), mo = r.ReadByte(), d = r.ReadByte(), h = r.ReadByte(), mi = r.ReadByte(), s = r.ReadByte()
      Return New Date(y, mo, d, h, mi, s)
    End Function

    ''' <summary>Runs write on a BinaryWriter and returns the bytes written.</summary>
    Public Function Bytes(write As Action(Of BinaryWriter)) As Byte()
      Using m As New MemoryStream, w As New BinaryWriter(m)
        write(w)
        w.Flush()
        Return m.ToArray()
      End Using
    End Function

    ''' <summary>Runs read over the whole payload; fails unless it takes every byte.</summary>
    Public Sub ReadAll(payload As Byte(), read As Action(Of BinaryReader))
      Using m As New MemoryStream(payload), r As New BinaryReader(m)
        read(r)
        If m.Position <> m.Length Then Throw New InvalidDataException("payload too long")
      End Using
    End Sub

    Public Function ParseLevel(s As String) As Double
      Select Case s.ToUpperInvariant()
        Case "OL" : Return Double.PositiveInfinity
        Case "UL" : Return Double.NegativeInfinity
        Case "--" : Return Double.NaN
      End Select
      Return Double.Parse(s, NumberStyles.Float, Inv)
    End Function

    Public Function ParseDate(s As String) As Date
      Return Date.ParseExact(s, "yyyy-MM-ddTHH:mm:ss", Inv)
    End Function

    ''' <summary>The index of s among names (case-insensitive), or s as a number.</summary>
    Public Function Pick(s As String, ParamArray names As String()) As Byte
      For i = 0 To names.Length - 1
        If String.Equals(s, names(i), StringComparison.OrdinalIgnoreCase) Then Return CByte(i)
      Next
      Dim n As Integer
      If Integer.TryParse(s, n) AndAlso n >= 0 AndAlso n < names.Length Then Return CByte(n)
      Throw New FormatException("'" & s & "' is not one of " & String.Join("|", names))
    End Function

    Public ReadOnly RuleNames As String() = {"OSHA", "MSHA", "DOD", "ACGIH", "ISO1999_2005", "ISO1999_1990", "User"}
  End Module

  ''' <summary>SoundDataset: Level, Byte range, Byte kind, Byte time weight, Byte frequency weight, Date.</summary>
  Friend Class SoundRecord
    Public Value As Double, Range, Kind, TimeWeight, FrequencyWeight As Byte, Time As Date

    Public Sub New(value As Double, range As Byte, kind As Byte, timeWeight As Byte, frequencyWeight As Byte, time As Date)
      Me.Value = value : Me.Range = range : Me.Kind = kind
      Me.TimeWeight = timeWeight : Me.FrequencyWeight = frequencyWeight : Me.Time = time
    End Sub

    Public Sub Write(w As BinaryWriter)
      w.Write(Value) : w.Write(Range) : w.Write(Kind) : w.Write(TimeWeight) : w.Write(FrequencyWeight)
      WriteDate(w, Time)
    End Sub
  End Class

  ''' <summary>NoiseConfiguration: one noise-dose rule preset.</summary>
  Friend Class NoiseConfig
    Public ExchangeRate As Integer, Rule, Range, TimeWeight, WeightSpl, WeightPeak As Byte
    Public Threshold, Criterion As Double, SpecificRunningTime As Boolean, RunningTime As Integer
    Public Selected(9) As Boolean

    Public Sub Write(w As BinaryWriter)
      w.Write(ExchangeRate) : w.Write(Rule) : w.Write(Range) : w.Write(TimeWeight) : w.Write(WeightSpl) : w.Write(WeightPeak)
      w.Write(Threshold) : w.Write(Criterion) : w.Write(SpecificRunningTime) : w.Write(RunningTime)
      For Each b In Selected : w.Write(b) : Next
    End Sub

    Public Shared Function Read(r As BinaryReader) As NoiseConfig
      Dim c As New NoiseConfig With {.ExchangeRate = r.ReadInt32(), .Rule = r.ReadByte(), .Range = r.ReadByte(),
        .TimeWeight = r.ReadByte(), .WeightSpl = r.ReadByte(), .WeightPeak = r.ReadByte(), .Threshold = r.ReadDouble(),
        .Criterion = r.ReadDouble(), .SpecificRunningTime = r.ReadBoolean(), .RunningTime = r.ReadInt32()}
      For i = 0 To 9 : c.Selected(i) = r.ReadBoolean() : Next
      Return c
    End Function

    ''' <summary>The seven presets, OSHA … User: exchange rate, threshold, criterion, time weight (0 F, 1 S).</summary>
    Public Shared Function Defaults() As NoiseConfig()
      Dim rate = {5, 5, 3, 3, 3, 3, 4}, threshold = {80.0, 80.0, 80.0, 80.0, 70.0, 80.0, 75.0}
      Dim criterion = {90.0, 90.0, 85.0, 85.0, 85.0, 85.0, 85.0}, weight = {1, 1, 1, 0, 0, 0, 1}
      Return Enumerable.Range(0, 7).Select(Function(i)
        Dim c As New NoiseConfig With {.ExchangeRate = rate(i), .Rule = CByte(i), .Range = 1,
          .TimeWeight = CByte(weight(i)), .WeightSpl = 0, .WeightPeak = 1, .Threshold = threshold(i),
          .Criterion = criterion(i), .SpecificRunningTime = (i <> 6), .RunningTime = 8 * 3600}
        For k = 0 To 9 : c.Selected(k) = True : Next
        Return c
      End Function).ToArray()
    End Function
  End Class

  ''' <summary>MeterConfiguration: auto record, auto play, device serials, SLM/NDM enabled.</summary>
  Friend Class MeterConfig
    Public AutoRecord As Boolean, Interval As Integer = 10
    Public AutoPlay As Boolean, PlayTime As Byte() = {0, &HFF, &HFF, &HFF, &HFF, 8, 0, 0}   ' Rule, Year … Second
    Public Serials As String() = {"ST130-00417", "MIC-22815", "DOSE-0093"}
    Public Slm As Boolean = True, Ndm As Boolean = True

    Public Sub Write(w As BinaryWriter)
      w.Write(AutoRecord) : w.Write(Interval) : w.Write(AutoPlay) : w.Write(PlayTime)
      For Each s In Serials : w.Write(s) : Next
      w.Write(Slm) : w.Write(Ndm)
    End Sub

    Public Shared Function Read(r As BinaryReader) As MeterConfig
      Return New MeterConfig With {.AutoRecord = r.ReadBoolean(), .Interval = r.ReadInt32(), .AutoPlay = r.ReadBoolean(),
        .PlayTime = r.ReadBytes(8), .Serials = {r.ReadString(), r.ReadString(), r.ReadString()},
        .Slm = r.ReadBoolean(), .Ndm = r.ReadBoolean()}
    End Function
  End Class

  ''' <summary>The contents of a data file; noise-dose records are kept as NoiseDoseDataset bytes.</summary>
  Friend Class DataFile
    Public ReadOnly Sound As New List(Of SoundRecord), Noise As New List(Of Byte()), Live As New List(Of Double)

    Public Shared Function Load(path As String, presets As NoiseConfig(), serials As String()) As DataFile
      Dim f As New DataFile, n = 0
      For Each raw In File.ReadAllLines(path)
        n += 1
        Dim t = raw.Split("#"c)(0).Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
        If t.Length = 0 Then Continue For
        Try
          Select Case t(0).ToUpperInvariant()
            Case "S"
              If t.Length <> 7 Then Throw New FormatException("S needs 6 fields")
              f.Sound.Add(New SoundRecord(ParseLevel(t(2)), Pick(t(3), "Low", "Mid", "High"), Pick(t(4), "Real", "Max", "Min", "Peak"),
                                          Pick(t(5), "F", "S", "I", "P"), Pick(t(6), "A", "C", "Z"), ParseDate(t(1))))
            Case "N"
              If t.Length <> 18 Then Throw New FormatException("N needs 17 fields")
              f.Noise.Add(NoiseRecord(t, presets, serials, f.Noise.Count + 1))
            Case "L"
              For i = 1 To t.Length - 1 : f.Live.Add(ParseLevel(t(i))) : Next
            Case Else
              Throw New FormatException("unknown record '" & t(0) & "'")
          End Select
        Catch ex As Exception
          Throw New FormatException(String.Format("{0}({1}): {2}", path, n, ex.Message))
        End Try
      Next
      Return f
    End Function

    ''' <summary>NoiseDoseDataset bytes from the fields of an N line.</summary>
    Private Shared Function NoiseRecord(t As String(), presets As NoiseConfig(), serials As String(), number As Integer) As Byte()
      Dim config = presets(Pick(t(1), RuleNames))
      Dim doses = t(7).Split(","c).Select(Function(s) CInt(Math.Round(Double.Parse(s, Inv) * 100))).ToArray()
      Dim ln = t(12).Split(","c).Select(AddressOf ParseLevel).ToArray()
      If doses.Length <> 9 OrElse ln.Length <> 5 Then Throw New FormatException("9 doses and 5 Ln levels expected")
      Dim extreme = Function(s As String, kind As Byte, weight As Byte)
                      Dim p = s.Split("@"c)
                      Return New SoundRecord(ParseLevel(p(0)), config.Range, kind, config.TimeWeight, weight, ParseDate(p(1)))
                    End Function
      Dim records = {extreme(t(8), 1, config.WeightSpl), extreme(t(9), 2, config.WeightSpl), extreme(t(10), 3, config.WeightPeak)}
      Return Bytes(Sub(w)
                     config.Write(w)
                     WriteDate(w, ParseDate(t(2))) : WriteDate(w, ParseDate(t(3)))
                     w.Write(Integer.Parse(t(4), Inv)) : w.Write(CByte(0))
                     w.Write(Pick(t(5), "Key", "Schedule", "PC"))
                     w.Write(Pick(t(6), "Key", "RunningTimeReached", "BatteryLow", "MemoryFull", "PC"))
                     For Each d In doses : w.Write(d) : Next
                     For Each r In records : r.Write(w) : Next
                     w.Write(Double.Parse(t(11), Inv))
                     For Each l In ln : w.Write(l) : Next
                     For i = 13 To 17 : w.Write(ParseLevel(t(i))) : Next
                     For Each s In {"Sample Company", "Wearer " & number, "Plant 1", "Production", "Operator",
                                    "P-" & (1000 + number), "ID-" & (5000 + number), "Stand-in record " & number}
                       w.Write(s)
                     Next
                     For Each s In serials : w.Write(s) : Next
                   End Sub)
    End Function
  End Class

End Namespace
