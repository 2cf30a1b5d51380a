' Stand-in for the meter (a device), written for this program's tests and tries; not part of the program.
' Usage: mono MeterStandIn.exe <device path> <data file> [--ignore 0xNN]
' Opens the meter end of the serial link (e.g. /tmp/meter, see stubs/SerialLink), speaks the meter's
' side of the protocol (described at the top of src/Communication/Protocol.vb) and prints "ready",
' then one line per request received: the command name,
' followed by its arguments for some (e.g. "ReadSoundDatasets 0 50", "SendKeyStatus Up").
' --ignore 0xNN: requests with that command code are printed ("<name> (ignored)") but never answered.
' While no request other than SetQuietMode (the PC's answer to a report) has arrived for 2 s, it sends
' a 0x70 and a 0x71 report once a second (not while a quiet mode other than None is set; after five
' reports with no frame from the PC it stops until the next one, so nothing piles up in the link while
' no program listens). It exits when the port closes, on SIGTERM, or when stdin reaches its end
' (stdin that ends within the first second, as /dev/null does, is not watched).

Namespace MeterStandIn

  Friend Module Program
    Private Const STX As Byte = &H2, ETX As Byte = &H3
    Private ReadOnly Names As New Dictionary(Of Integer, String) From {
      {&H1, "QueryDeviceInformation"}, {&H2, "QueryInstantSoundData"}, {&H3, "QueryMeterStatus"},
      {&H4, "SendKeyStatus"}, {&H5, "SetQuietMode"}, {&H6, "EraseMeter"}, {&H10, "ReadSoundDatasets"},
      {&H11, "ReadNoiseDataset"}, {&H20, "GetMeterConfig"}, {&H21, "SetMeterConfig"}, {&H22, "GetAlarmSetting"},
      {&H23, "SetAlarmSetting"}, {&H24, "GetOffsetSettings"}, {&H25, "SetOffsetSettings"}, {&H26, "GetDateTime"},
      {&H27, "SetDateTime"}, {&H28, "GetNoiseConfig"}, {&H29, "SetNoiseConfig"}}
    Private Meter As MeterState
    Private Output As FileStream
    Private Ignored As Integer = -1
    Private ReadOnly LastRequest As Stopwatch = Stopwatch.StartNew()
    Private ReadOnly Done As New ManualResetEvent(False)
    Private Unanswered As Integer

    Public Function Main(args As String()) As Integer
      Dim code = If(args.Length = 4 AndAlso args(2) = "--ignore", args(3).ToLowerInvariant(), "")
      Dim hex = code.StartsWith("0x")
      If Not Integer.TryParse(If(hex, code.Substring(2), code), If(hex, NumberStyles.HexNumber, NumberStyles.None), Inv, Ignored) Then Ignored = -1
      If args.Length <> 2 AndAlso (args.Length <> 4 OrElse Ignored < 0) Then
        Console.Error.WriteLine("usage: MeterStandIn.exe <device path> <data file> [--ignore 0xNN]")
        Return 2
      End If
      Dim input As FileStream
      Try
        Meter = New MeterState(args(1))
        input = New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        Output = New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
      Catch ex As Exception
        Console.Error.WriteLine("MeterStandIn: " & ex.Message)
        Return 1
      End Try
      Start(Sub() ReadPort(input))
      Start(AddressOf Report)
      Start(AddressOf WatchStdin)
      Log("ready")
      Done.WaitOne()
      Return 0
    End Function

    Private Sub Start(work As ThreadStart)
      Dim t As New Thread(work) With {.IsBackground = True}
      t.Start()
    End Sub

    Private Sub Log(line As String)
      SyncLock Console.Out
        Console.Out.WriteLine(line)
        Console.Out.Flush()
      End SyncLock
    End Sub

    Private Sub Send(cmd As Integer, payload As Byte())
      Dim frame(payload.Length + 5) As Byte
      frame(0) = STX : frame(1) = CByte(cmd)
      frame(2) = CByte(payload.Length And &HFF) : frame(3) = CByte(payload.Length >> 8)
      payload.CopyTo(frame, 4)
      Dim sum = 0
      For i = 1 To payload.Length + 3 : sum += frame(i) : Next
      frame(payload.Length + 4) = CByte(sum And &HFF) : frame(payload.Length + 5) = ETX
      Try
        SyncLock Output
          Output.Write(frame, 0, frame.Length)
          Output.Flush()
        End SyncLock
      Catch ex As Exception
        Console.Error.WriteLine("MeterStandIn: port closed (" & ex.Message & ")")
        Done.Set()
      End Try
    End Sub

    Private ReadOnly Received As New List(Of Byte)
    Private Waiting As Stopwatch

    ''' <summary>Reads the port into Received and takes the frames out of it.</summary>
    Private Sub ReadPort(input As FileStream)
      Dim chunk(4095) As Byte
      Try
        Do
          Dim n = input.Read(chunk, 0, chunk.Length)
          If n <= 0 Then Exit Do
          SyncLock Received
            Received.AddRange(chunk.Take(n))
          End SyncLock
          TakeFrames(False)
        Loop
      Catch ex As Exception When Not Done.WaitOne(0)
        Console.Error.WriteLine("MeterStandIn: " & ex.Message)
      End Try
      If Not Done.WaitOne(0) Then Console.Error.WriteLine("MeterStandIn: port closed")
      Done.Set()
    End Sub

    ''' <summary>
    ''' Answers (in order, under the lock) the complete frames in Received. A frame with a wrong ETX or sum, and (when stale) one
    ''' left unfinished for 250 ms, is dropped at its STX and the bytes after that STX are scanned again.
    ''' </summary>
    Private Sub TakeFrames(stale As Boolean)
      Dim frames As New List(Of Byte())
      SyncLock Received
        Dim buffer = Received
        Do
          Dim start = buffer.IndexOf(STX)
          If start < 0 Then buffer.Clear() : Exit Do
          buffer.RemoveRange(0, start)
          Dim length = If(buffer.Count >= 4, buffer(2) Or (CInt(buffer(3)) << 8), 0)
          Dim bad = length > 8192
          If Not bad AndAlso buffer.Count < length + 6 Then
            If Waiting Is Nothing Then Waiting = Stopwatch.StartNew()
            If Not stale OrElse Waiting.ElapsedMilliseconds < 250 Then Exit Do
            bad = True
          End If
          Waiting = Nothing
          If Not bad Then
            Dim sum = 0
            For i = 1 To length + 3 : sum += buffer(i) : Next
            bad = buffer(length + 5) <> ETX OrElse buffer(length + 4) <> (sum And &HFF)
          End If
          If bad Then
            Console.Error.WriteLine("MeterStandIn: dropped a bad frame")
            buffer.RemoveAt(0)
          Else
            frames.Add(buffer.GetRange(1, length + 3).ToArray())
            buffer.RemoveRange(0, length + 6)
          End If
        Loop
        For Each f In frames
          Answer(f(0), f.Skip(3).ToArray())
        Next
      End SyncLock
    End Sub

    Private Sub Answer(cmd As Integer, payload As Byte())
      Unanswered = 0
      If cmd <> &H5 Then LastRequest.Restart() ' SetQuietMode is the PC's answer to a report, not activity
      Dim name As String = Nothing
      If Not Names.TryGetValue(cmd, name) Then name = "Unknown 0x" & cmd.ToString("X2")
      If cmd = Ignored Then Log(name & " (ignored)") : Exit Sub
      Dim text As String = Nothing, reply As Byte() = Nothing
      Try
        reply = Meter.Handle(cmd, payload, text)
      Catch ex As Exception
        text = "(bad payload: " & ex.Message & ")"
      End Try
      Log(If(text Is Nothing, name, name & " " & text))
      If reply Is Nothing Then Send(&H7F, {CByte(cmd)}) Else Send(cmd, reply)
    End Sub

    Private Sub Report()
      Dim last = Stopwatch.StartNew()
      Do
        Thread.Sleep(100)
        Meter.Tick()
        TakeFrames(True)
        If LastRequest.ElapsedMilliseconds >= 2000 AndAlso last.ElapsedMilliseconds >= 1000 AndAlso Meter.QuietMode = 0 _
           AndAlso Unanswered < 5 Then
          last.Restart()
          Unanswered += 1
          Send(&H70, Meter.LiveDataset())
          Send(&H71, Meter.DisplayData())
        End If
      Loop
    End Sub

    Private Sub WatchStdin()
      Dim since = Stopwatch.StartNew()
      Try
        Using s = Console.OpenStandardInput()
          Dim b(255) As Byte
          Do While s.Read(b, 0, b.Length) > 0
          Loop
        End Using
      Catch
      End Try
      If since.ElapsedMilliseconds >= 1000 Then Done.Set()
    End Sub
  End Module

End Namespace
