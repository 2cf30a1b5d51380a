' Stand-in for the meter (a device), written for this program's tests and tries; not part of the program.
' The meter's state and its answers to the requests of the protocol (described at the top of
' src/Communication/Protocol.vb).
'
' LCD display data bits used (symbol numbers of the LCD table in MainForm.vb):
'   16 OVER (live level over range)     144 UND (under range)         90 ALARM (level >= alarm SPL)
'   81 A, 113 C, 145 Z (frequency weighting)                           177 dB (always)
'   48 FAST, 80 SLOW, 64 IMPULSE, 96 PEAK (time weighting F, S, I, Peak)
'   250 L, 26 M, 58 H (measure range Low, Mid, High)                   128 SLM (SLM enabled), 241 USB (always)
'   112 MEM and 176 REC (own recording: REC key, or auto record on)   190 PAUSE (recording paused by Go)
'   32 SET (toggled by Set)     158 APO (toggled by Power)             30, 62, 94, 126 BAT1-4 (battery full)
'   The level as ddd.d on the row of 7-segment digits (symbols _6A.._6G, segments a..g):
'   digit x=37: a252 b188 c92 d60 e124 f220 g156,  x=79: a251 b187 c91 d59 e123 f219 g155,
'   x=110: a242 b178 c82 d50 e114 f210 g146,  decimal point 27 (DP6 at 143),
'   x=152: a246 b182 c86 d54 e118 f214 g150;  OL/UL/-- show g on the first three digits.
' Keys (SendKeyStatus bit n = MainForm.MeterKey n; a key acts when its bit goes from 0 to 1):
'   Up or Enter: frequency weighting A -> C -> Z -> A.   Down: time weighting F -> S -> I -> Peak -> F.
'   Left / Right: measure range down / up (cyclic).        REC: recording on/off (stores 1 dataset a second).
'   Stop: recording off.   Go: pause/continue recording.   Set: SET symbol.   Power: APO symbol.

Namespace MeterStandIn

  Friend Class MeterState
    Public Const SoundCapacity As Integer = 32000, NoiseCapacity As Integer = 100
    Public Shared ReadOnly KeyNames As String() = {"Power", "Set", "REC", "Enter", "Stop", "Up", "Down", "Go", "Left", "Right"}

    Private Sound As List(Of SoundRecord), Noise As List(Of Byte()), Live As List(Of Double)
    Private Alarm As Double() = {90.0, 135.0}
    Private Offsets(8) As Double
    Private Config As New MeterConfig
    Private Presets As NoiseConfig() = NoiseConfig.Defaults()
    Private ClockBase As Date = Date.Now, Clock As Stopwatch = Stopwatch.StartNew()
    Private ReadOnly Started As Stopwatch = Stopwatch.StartNew()
    Private ReadOnly Rnd As New Random()
    Private Range As Byte = 1, TimeWeight As Byte = 0, FrequencyWeight As Byte = 0
    Private Recording, Paused, SetMode, Apo As Boolean, Keys As Integer
    Private NextStore As Date = Date.MaxValue
    Public QuietMode As Byte

    Public Sub New(dataPath As String)
      Dim f = DataFile.Load(dataPath, Presets, Config.Serials)
      Sound = f.Sound : Noise = f.Noise : Live = f.Live
      If Live.Count = 0 Then Live.Add(55.0)
    End Sub

    Private ReadOnly Property Now As Date
      Get
        Return ClockBase.AddTicks(Clock.Elapsed.Ticks)
      End Get
    End Property

    ''' <summary>The live level: moves between the data file's live levels, shaped by the weightings.</summary>
    Private Function LiveValue() As Double
      Dim t = Started.Elapsed.TotalSeconds / 3, i = CInt(Math.Floor(t)) Mod Live.Count
      Dim a = Live(i), b = Live((i + 1) Mod Live.Count)
      If Double.IsInfinity(a) OrElse Double.IsNaN(a) Then Return a
      Dim v = If(Double.IsInfinity(b) OrElse Double.IsNaN(b), a, a + (b - a) * (t - Math.Floor(t)))
      v += {0.0, 2.0, 3.0}(FrequencyWeight) + {0.0, 0.0, 1.5, 9.0}(TimeWeight)
      v = Math.Round(v + (Rnd.NextDouble() - 0.5) * If(TimeWeight = 1, 0.4, 1.6), 1)
      If v > {100.0, 130.0, 130.0}(Range) Then Return Double.PositiveInfinity
      If v < {30.0, 40.0, 60.0}(Range) Then Return Double.NegativeInfinity
      Return v
    End Function

    Private Function LiveRecord() As SoundRecord
      Return New SoundRecord(LiveValue(), Range, 0, TimeWeight, FrequencyWeight, Now)
    End Function

    Public Function LiveDataset() As Byte()
      SyncLock Me
        Return Bytes(AddressOf LiveRecord().Write)
      End SyncLock
    End Function

    Public Function DisplayData() As Byte()
      SyncLock Me
        Dim bits(31) As Byte, v = LiveValue()
        Dim setBit = Sub(n As Integer) bits(n \ 8) = bits(n \ 8) Or CByte(1 << (n Mod 8))
        setBit(177) : setBit(241) : setBit(30) : setBit(62) : setBit(94) : setBit(126)
        setBit({81, 113, 145}(FrequencyWeight)) : setBit({48, 80, 64, 96}(TimeWeight)) : setBit({250, 26, 58}(Range))
        If Config.Slm Then setBit(128)
        If Recording OrElse Config.AutoRecord Then setBit(112) : setBit(176)
        If Paused Then setBit(190)
        If SetMode Then setBit(32)
        If Apo Then setBit(158)
        If Double.IsPositiveInfinity(v) Then setBit(16)
        If Double.IsNegativeInfinity(v) Then setBit(144)
        If v >= Alarm(0) Then setBit(90)
        Dim segA = {252, 251, 242, 246}, segOffset = {0, -64, -160, -192, -128, -32, -96}
        Dim digits = {&H3F, &H6, &H5B, &H4F, &H66, &H6D, &H7D, &H7, &H7F, &H6F}
        If Double.IsInfinity(v) OrElse Double.IsNaN(v) Then
          For p = 0 To 2 : setBit(segA(p) - 96) : Next
        Else
          Dim tenths = CInt(Math.Round(v * 10))
          For p = 0 To 3
            Dim d = (tenths \ CInt(10 ^ (3 - p))) Mod 10
            If p = 0 AndAlso d = 0 Then Continue For
            For s = 0 To 6
              If (digits(d) And (1 << s)) <> 0 Then setBit(segA(p) + segOffset(s))
            Next
          Next
          setBit(27)
        End If
        Return bits
      End SyncLock
    End Function

    ''' <summary>Called about ten times a second: stores datasets while recording or auto recording.</summary>
    Public Sub Tick()
      SyncLock Me
        Dim storing = (Recording AndAlso Not Paused) OrElse Config.AutoRecord
        If Not storing Then NextStore = Date.MaxValue : Exit Sub
        Dim t = Now
        If NextStore = Date.MaxValue Then NextStore = t
        If t < NextStore Then Exit Sub
        If Sound.Count < SoundCapacity Then Sound.Add(LiveRecord())
        NextStore = t.AddSeconds(If(Recording, 1, Math.Max(1, Config.Interval)))
      End SyncLock
    End Sub

    Private Sub Press(key As Integer)
      Select Case key
        Case 0 : Apo = Not Apo
        Case 1 : SetMode = Not SetMode
        Case 2 : Recording = Not Recording : Paused = False
        Case 3, 5 : FrequencyWeight = CByte((FrequencyWeight + 1) Mod 3)
        Case 4 : Recording = False : Paused = False
        Case 6 : TimeWeight = CByte((TimeWeight + 1) Mod 4)
        Case 7 : Paused = Recording AndAlso Not Paused
        Case 8 : Range = CByte((Range + 2) Mod 3)
        Case 9 : Range = CByte((Range + 1) Mod 3)
      End Select
    End Sub

    ''' <summary>
    ''' Answers one request: returns the reply payload, or Nothing for a 0x7F reply (unknown command,
    ''' bad payload, noise index out of range). text gets the request's arguments for the log line.
    ''' </summary>
    Public Function Handle(cmd As Integer, p As Byte(), ByRef text As String) As Byte()
      SyncLock Me
        Select Case cmd
          Case &H1
            Return Bytes(Sub(w)
                           w.Write(Config.Slm) : w.Write(Config.Ndm) : w.Write(Sound.Count) : w.Write(SoundCapacity)
                           w.Write(Noise.Count) : w.Write(NoiseCapacity)
                         End Sub)
          Case &H2 : Return Bytes(AddressOf LiveRecord().Write)
          Case &H3 : Return DisplayData()
          Case &H4
            Dim mask = 0
            ReadAll(p, Sub(r) mask = r.ReadUInt16())
            Dim pressed = mask And Not Keys
            Keys = mask
            text = String.Join(" ", Enumerable.Range(0, 10).Where(Function(k) (mask And (1 << k)) <> 0).Select(Function(k) KeyNames(k)))
            If text = "" Then text = "none"
            For k = 0 To 9
              If (pressed And (1 << k)) <> 0 Then Press(k)
            Next
            Return {}
          Case &H5
            ReadAll(p, Sub(r) QuietMode = r.ReadByte())
            text = QuietMode.ToString(Inv)
            Return {}
          Case &H6 : Sound.Clear() : Noise.Clear() : Return {}
          Case &H10
            Dim index, count As Integer
            ReadAll(p, Sub(r)
                         index = r.ReadInt32() : count = r.ReadInt32()
                       End Sub)
            text = index & " " & count
            If index < 0 OrElse index >= Sound.Count OrElse count < 0 Then count = 0
            count = Math.Min(Math.Min(count, Sound.Count - index), (8192 - 8) \ 23)
            Return Bytes(Sub(w)
                           w.Write(index) : w.Write(count)
                           For i = index To index + count - 1 : Sound(i).Write(w) : Next
                         End Sub)
          Case &H11
            Dim index As Short
            ReadAll(p, Sub(r) index = r.ReadInt16())
            text = index.ToString(Inv)
            If index < 0 OrElse index >= Noise.Count Then Return Nothing
            Return Bytes(Sub(w)
                           w.Write(index) : w.Write(Noise(index))
                         End Sub)
          Case &H20 : Return Bytes(AddressOf Config.Write)
          Case &H21 : ReadAll(p, Sub(r) Config = MeterConfig.Read(r)) : Return {}
          Case &H22 : Return Bytes(Sub(w) Array.ForEach(Alarm, AddressOf w.Write))
          Case &H23
            ReadAll(p, Sub(r) Alarm = {r.ReadDouble(), r.ReadDouble()})
            text = Alarm(0).ToString(Inv) & " " & Alarm(1).ToString(Inv)
            Return {}
          Case &H24 : Return Bytes(Sub(w) Array.ForEach(Offsets, AddressOf w.Write))
          Case &H25 : ReadAll(p, Sub(r) Offsets = Enumerable.Range(0, 9).Select(Function(i) r.ReadDouble()).ToArray()) : Return {}
          Case &H26 : Return Bytes(Sub(w) WriteDate(w, Now))
          Case &H27
            ReadAll(p, Sub(r) ClockBase = ReadDate(r))
            Clock.Restart()
            text = ClockBase.ToString("yyyy-MM-ddTHH:mm:ss", Inv)
            Return {}
          Case &H28 : Return Bytes(Sub(w) Array.ForEach(Presets, Sub(c) c.Write(w)))
          Case &H29 : ReadAll(p, Sub(r) Presets = Enumerable.Range(0, 7).Select(Function(i) NoiseConfig.Read(r)).ToArray()) : Return {}
        End Select
        Return Nothing
      End SyncLock
    End Function
  End Class

End Namespace
