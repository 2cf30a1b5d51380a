Imports System.IO.Ports
Imports System.Threading

Namespace Global.Selverix.Communication

    ''' <summary>
    ''' State of a protocol's serial port.
    ''' </summary>
    Public Enum CommunicationStatus
        Closed
        Opened
    End Enum

    ''' <summary>
    ''' Serial protocol base: opens a port (115200 8N1), reads it on its own thread, cuts the byte
    ''' stream into frames (STX | CMD | LEN UInt16 | PAYLOAD | SUM | ETX), keeps one pending request
    ''' per command with a time-out and tracks whether the device answers (Online/Offline).
    ''' A derived class decodes each payload in ProcessResponse and raises its events.
    ''' All events are raised on the reader thread (ClosePort raises Offline on the caller's thread).
    ''' </summary>
    Public MustInherit Class Protocol
        Implements IDisposable

#Region "Constants"

        ''' <summary>Baud rate of the port (8 data bits, no parity, one stop bit).</summary>
        Public Const BaudRate As Integer = 115200
        ''' <summary>Milliseconds a request waits for its reply before it is dropped.</summary>
        Public Const ReplyTimeout As Integer = 1000
        ''' <summary>Consecutive time-outs after which an online device counts as offline.</summary>
        Public Const MaxTimeouts As Integer = 3
        ''' <summary>Reply code of a request the device does not know (payload: that command).</summary>
        Public Const UnknownCommand As Integer = &H7F

        Private Const STX As Byte = &H2
        Private Const ETX As Byte = &H3
        Private Const MaxPayload As Integer = 8192
        Private Const ReadPollTimeout As Integer = 50
        Private Const ReaderStopTimeout As Integer = 500

#End Region

#Region "Events"

        ''' <summary>Raised when the device answers for the first time after the port opened or after Offline.</summary>
        Public Event Online As EventHandler
        ''' <summary>Raised once when the device stops answering, and when the port it answered on closes.</summary>
        Public Event Offline As EventHandler
        ''' <summary>Raised with the device information (ResponseData: Selverix.Devices.DeviceInformation).</summary>
        Public Event ResponseDeviceInformation(ByVal sender As Object, ByVal e As Responses.ResponseEventArgs)
        ''' <summary>Raised when a request got no reply in time or the device did not know its command.</summary>
        Public Event RequestFailed(ByVal sender As Object, ByVal request As Requests.Request)

#End Region

#Region "Fields"

        Private Class PendingRequest
            Public Request As Requests.Request
            Public Deadline As Date
        End Class

        Private ReadOnly SyncRoot As New Object
        Private ReadOnly WriteLock As New Object
        Private ReadOnly Pending As New Dictionary(Of Integer, PendingRequest)
        Private Port As SerialPort
        Private Reader As Thread
        Private privatePortName As String = ""
        Private privateIsOnline As Boolean
        Private HasAnswered As Boolean
        Private TimeoutCount As Integer

#End Region

#Region "Properties"

        ''' <summary>
        ''' Name of the port last opened.
        ''' </summary>
        Public ReadOnly Property PortName() As String
            Get
                Return privatePortName
            End Get
        End Property

        ''' <summary>
        ''' True while the port is open.
        ''' </summary>
        Public ReadOnly Property IsPortOpened() As Boolean
            Get
                SyncLock SyncRoot
                    Return Port IsNot Nothing
                End SyncLock
            End Get
        End Property

        ''' <summary>
        ''' Opened while the port is open, else Closed.
        ''' </summary>
        Public ReadOnly Property CommunicationStatus() As CommunicationStatus
            Get
                If IsPortOpened Then Return CommunicationStatus.Opened
                Return CommunicationStatus.Closed
            End Get
        End Property

        ''' <summary>
        ''' True from the device's first valid frame until it stops answering or the port closes.
        ''' </summary>
        Public ReadOnly Property IsOnline() As Boolean
            Get
                SyncLock SyncRoot
                    Return privateIsOnline
                End SyncLock
            End Get
        End Property

        ''' <summary>
        ''' True while a request of <paramref name="command"/> waits for its reply.
        ''' </summary>
        Public Function IsSendingRequest(ByVal command As Integer) As Boolean
            SyncLock SyncRoot
                Return Pending.ContainsKey(command)
            End SyncLock
        End Function

#End Region

#Region "Port"

        ''' <summary>
        ''' Closes the current port, opens <paramref name="portName"/> and starts reading it.
        ''' Returns False when the port cannot be opened.
        ''' </summary>
        Public Function OpenPort(ByVal portName As String) As Boolean
            ClosePort()
            If String.IsNullOrEmpty(portName) Then Return False
            Dim newPort As New SerialPort(portName, BaudRate, Parity.None, 8, StopBits.One)
            Try
                newPort.Handshake = Handshake.None
                newPort.ReadTimeout = ReadPollTimeout
                newPort.WriteTimeout = ReplyTimeout
                newPort.Open()
            Catch ex As Exception
                newPort.Dispose()
                Return False
            End Try
            Dim newReader As New Thread(Sub() ReadLoop(newPort))
            newReader.IsBackground = True
            newReader.Name = "Protocol reader " & portName
            SyncLock SyncRoot
                Port = newPort
                Reader = newReader
                privatePortName = portName
                privateIsOnline = False
                HasAnswered = False
                TimeoutCount = 0
                Pending.Clear()
            End SyncLock
            newReader.Start()
            Return True
        End Function

        ''' <summary>
        ''' Closes the port (if open); raises Offline when the device answered on it.
        ''' </summary>
        Public Sub ClosePort()
            ClosePort(Nothing)
        End Sub

        ''' <summary>
        ''' Closes <paramref name="only"/> when it is still the current port (Nothing = whatever is open).
        ''' </summary>
        Private Sub ClosePort(ByVal only As SerialPort)
            Dim oldPort As SerialPort
            Dim oldReader As Thread
            Dim hadAnswered As Boolean
            SyncLock SyncRoot
                oldPort = Port
                If oldPort Is Nothing OrElse (only IsNot Nothing AndAlso only IsNot oldPort) Then Return
                oldReader = Reader
                Port = Nothing
                Reader = Nothing
                Pending.Clear()
                hadAnswered = HasAnswered
                privateIsOnline = False
                HasAnswered = False
            End SyncLock
            ' The reader ends within its poll time; it must be gone before the port closes, or a
            ' read still under way could take bytes from the next port that gets the same handle.
            ' (The wait is bounded: the reader may be waiting for this thread in an event handler.)
            If oldReader IsNot Nothing AndAlso oldReader IsNot Thread.CurrentThread Then oldReader.Join(ReaderStopTimeout)
            Try
                oldPort.Close()
            Catch ex As Exception
            End Try
            oldPort.Dispose()
            If hadAnswered Then Raise(Sub() RaiseEvent Offline(Me, EventArgs.Empty))
        End Sub

#End Region

#Region "Send"

        ''' <summary>
        ''' Sends <paramref name="request"/>; it stays pending until its reply arrives or it times out.
        ''' A new request of the same command replaces the pending one. Nothing is sent while the port is closed.
        ''' </summary>
        Public Sub SendRequest(ByVal request As Requests.Request)
            Dim frame As Byte() = MakeFrame(request.Command, request.Payload)
            Dim currentPort As SerialPort
            SyncLock SyncRoot
                currentPort = Port
                If currentPort Is Nothing Then Return
                Pending(request.Command) = New PendingRequest With {.Request = request, .Deadline = Date.UtcNow.AddMilliseconds(ReplyTimeout)}
            End SyncLock
            Try
                SyncLock WriteLock
                    currentPort.Write(frame, 0, frame.Length)
                End SyncLock
            Catch ex As Exception
                ' A failed write is left to time out, like a lost frame.
                Debug.WriteLine("Protocol: write failed: " & ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Builds a frame: STX, CMD, LEN (UInt16 LE), payload, SUM, ETX.
        ''' </summary>
        Private Shared Function MakeFrame(ByVal command As Integer, ByVal payload As Byte()) As Byte()
            Dim frame(payload.Length + 5) As Byte
            frame(0) = STX
            frame(1) = CByte(command And &HFF)
            frame(2) = CByte(payload.Length And &HFF)
            frame(3) = CByte((payload.Length >> 8) And &HFF)
            Array.Copy(payload, 0, frame, 4, payload.Length)
            Dim sum As Integer = 0
            For i As Integer = 1 To payload.Length + 3
                sum += frame(i)
            Next
            frame(payload.Length + 4) = CByte(sum And &HFF)
            frame(payload.Length + 5) = ETX
            Return frame
        End Function

#End Region

#Region "Receive"

        ''' <summary>
        ''' Reader thread: reads with a short time-out, cuts frames, checks time-outs, until the port closes.
        ''' </summary>
        Private Sub ReadLoop(ByVal readPort As SerialPort)
            Dim buffer(4095) As Byte
            Dim received As New List(Of Byte)
            Do
                SyncLock SyncRoot
                    If Port IsNot readPort Then Exit Do
                End SyncLock
                Dim count As Integer = 0
                Try
                    count = readPort.Read(buffer, 0, buffer.Length)
                Catch ex As TimeoutException
                Catch ex As Exception
                    ' The port was closed or vanished.
                    ClosePort(readPort)
                    Exit Do
                End Try
                SyncLock SyncRoot
                    If Port IsNot readPort Then Exit Do
                End SyncLock
                If count > 0 Then
                    For i As Integer = 0 To count - 1
                        received.Add(buffer(i))
                    Next
                    CutFrames(received)
                End If
                CheckTimeouts(readPort)
            Loop
        End Sub

        ''' <summary>
        ''' Takes every complete frame out of <paramref name="received"/>; a frame with a bad SUM or
        ''' ETX is dropped by skipping its STX.
        ''' </summary>
        Private Sub CutFrames(ByVal received As List(Of Byte))
            Do
                Dim start As Integer = received.IndexOf(STX)
                If start < 0 Then
                    received.Clear()
                    Return
                End If
                If start > 0 Then received.RemoveRange(0, start)
                If received.Count < 4 Then Return
                Dim length As Integer = received(2) Or (CInt(received(3)) << 8)
                If length > MaxPayload Then
                    received.RemoveAt(0)
                    Continue Do
                End If
                If received.Count < length + 6 Then Return
                Dim sum As Integer = 0
                For i As Integer = 1 To length + 3
                    sum += received(i)
                Next
                If received(length + 4) = (sum And &HFF) AndAlso received(length + 5) = ETX Then
                    Dim command As Integer = received(1)
                    Dim payload As Byte() = received.GetRange(4, length).ToArray()
                    received.RemoveRange(0, length + 6)
                    Dispatch(command, payload)
                Else
                    received.RemoveAt(0)
                End If
            Loop
        End Sub

        ''' <summary>
        ''' Handles one valid frame: ends the pending request of its command, goes online, and
        ''' hands the payload to ProcessResponse.
        ''' </summary>
        Private Sub Dispatch(ByVal command As Integer, ByVal payload As Byte())
            Dim failed As PendingRequest = Nothing
            Dim wentOnline As Boolean
            SyncLock SyncRoot
                TimeoutCount = 0
                wentOnline = Not privateIsOnline
                privateIsOnline = True
                HasAnswered = True
                If command = UnknownCommand Then
                    If payload.Length > 0 AndAlso Pending.TryGetValue(payload(0), failed) Then Pending.Remove(payload(0))
                Else
                    Pending.Remove(command)
                End If
            End SyncLock
            If wentOnline Then Raise(Sub() RaiseEvent Online(Me, EventArgs.Empty))
            If failed IsNot Nothing Then Raise(Sub() RaiseEvent RequestFailed(Me, failed.Request))
            If command <> UnknownCommand Then Raise(Sub() ProcessResponse(command, payload))
        End Sub

        ''' <summary>
        ''' Drops the requests whose time is up; goes offline after MaxTimeouts in a row.
        ''' </summary>
        Private Sub CheckTimeouts(ByVal readPort As SerialPort)
            Dim expired As New List(Of Requests.Request)
            Dim wentOffline As Boolean
            SyncLock SyncRoot
                If Port IsNot readPort OrElse Pending.Count = 0 Then Return
                Dim now As Date = Date.UtcNow
                For Each item As KeyValuePair(Of Integer, PendingRequest) In Pending.ToArray()
                    If item.Value.Deadline <= now Then
                        Pending.Remove(item.Key)
                        expired.Add(item.Value.Request)
                    End If
                Next
                TimeoutCount += expired.Count
                If privateIsOnline AndAlso TimeoutCount >= MaxTimeouts Then
                    privateIsOnline = False
                    wentOffline = True
                End If
            End SyncLock
            For Each request As Requests.Request In expired
                Raise(Sub() RaiseEvent RequestFailed(Me, request))
            Next
            If wentOffline Then Raise(Sub() RaiseEvent Offline(Me, EventArgs.Empty))
        End Sub

        ''' <summary>
        ''' Runs an event raise so that a failing handler cannot stop the reader thread.
        ''' </summary>
        Private Shared Sub Raise(ByVal action As System.Action)
            Try
                action()
            Catch ex As Exception
                Debug.WriteLine("Protocol: handler failed: " & ex.ToString())
            End Try
        End Sub

        ''' <summary>
        ''' Decodes the payload of a frame of <paramref name="command"/> and raises the matching event
        ''' (on the reader thread).
        ''' </summary>
        Protected MustOverride Sub ProcessResponse(ByVal command As Integer, ByVal payload As Byte())

        ''' <summary>
        ''' Raises ResponseDeviceInformation (for derived classes).
        ''' </summary>
        Protected Sub OnResponseDeviceInformation(ByVal e As Responses.ResponseEventArgs)
            RaiseEvent ResponseDeviceInformation(Me, e)
        End Sub

#End Region

#Region "IDisposable"

        ''' <summary>
        ''' Closes the port.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ClosePort()
            GC.SuppressFinalize(Me)
        End Sub

#End Region

    End Class

End Namespace
