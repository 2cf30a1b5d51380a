Imports System.Threading

Namespace Global.Selverix.Communication

    ''' <summary>
    ''' Arguments of Connecter.DeviceConnected.
    ''' </summary>
    Public Class ConnecterEventArgs
        Inherits EventArgs

        Private ReadOnly privateDeviceInformation As Selverix.Devices.DeviceInformation
        Private ReadOnly privatePortName As String

        Public Sub New(ByVal deviceInformation As Selverix.Devices.DeviceInformation, ByVal portName As String)
            privateDeviceInformation = deviceInformation
            privatePortName = portName
        End Sub

        ''' <summary>
        ''' The device's reply to the connecter's request.
        ''' </summary>
        Public ReadOnly Property DeviceInformation() As Selverix.Devices.DeviceInformation
            Get
                Return privateDeviceInformation
            End Get
        End Property

        ''' <summary>
        ''' The port the device answered on (left open on the protocol).
        ''' </summary>
        Public ReadOnly Property PortName() As String
            Get
                Return privatePortName
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Finds the device: opens each candidate port on the protocol, sends the request and waits
    ''' briefly for the device information. Works on its own thread; its events come from it.
    ''' </summary>
    Public Class Connecter

        ''' <summary>Milliseconds to wait for the device's reply on one port.</summary>
        Public Const WaitReply As Integer = 1500

        ''' <summary>Raised when the device answered; the protocol stays open on that port.</summary>
        Public Event DeviceConnected(ByVal sender As Object, ByVal e As ConnecterEventArgs)
        ''' <summary>Raised when no candidate port answered.</summary>
        Public Event DeviceNotFound(ByVal sender As Object, ByVal e As EventArgs)

        Private ReadOnly Protocol As Selverix.Devices.Communication.Protocol
        Private ReadOnly CheckedPorts As String()
        Private ReadOnly Request As Requests.Request
        Private ReadOnly Replied As New ManualResetEvent(False)
        Private Information As Selverix.Devices.DeviceInformation
        Private privateEnabled As Boolean
        Private Cancelled As Boolean

        ''' <summary>
        ''' Creates a connecter that tries <paramref name="checkedPorts"/> (Nothing = every port)
        ''' with <paramref name="request"/> on <paramref name="protocol"/>.
        ''' </summary>
        Public Sub New(ByVal protocol As Selverix.Devices.Communication.Protocol, ByVal checkedPorts As String(), ByVal request As Requests.Request)
            Me.Protocol = protocol
            Me.CheckedPorts = checkedPorts
            Me.Request = request
        End Sub

        ''' <summary>
        ''' True while an attempt runs.
        ''' </summary>
        Public ReadOnly Property Enabled() As Boolean
            Get
                Return privateEnabled
            End Get
        End Property

        ''' <summary>
        ''' Starts an attempt: <paramref name="priorPort"/> first, then the given ports (or every port).
        ''' </summary>
        Public Sub Connect(ByVal priorPort As String)
            If privateEnabled Then Return
            Dim ports As New List(Of String)
            If Not String.IsNullOrEmpty(priorPort) Then ports.Add(priorPort)
            Dim others As String() = CheckedPorts
            If others Is Nothing Then others = System.IO.Ports.SerialPort.GetPortNames()
            For Each portName As String In others
                If Not ports.Contains(portName) Then ports.Add(portName)
            Next
            Cancelled = False
            privateEnabled = True
            Dim worker As New Thread(Sub() TryPorts(ports))
            worker.IsBackground = True
            worker.Name = "Connecter"
            worker.Start()
        End Sub

        ''' <summary>
        ''' Stops a running attempt (the port being tried is closed); no event follows.
        ''' </summary>
        Public Sub Disconnect()
            Cancelled = True
            Replied.Set()
        End Sub

        Private Sub TryPorts(ByVal ports As List(Of String))
            For Each portName As String In ports
                If Cancelled Then Exit For
                Dim found As Selverix.Devices.DeviceInformation = TryPort(portName)
                If found IsNot Nothing Then
                    privateEnabled = False
                    RaiseEvent DeviceConnected(Me, New ConnecterEventArgs(found, portName))
                    Return
                End If
            Next
            privateEnabled = False
            If Not Cancelled Then RaiseEvent DeviceNotFound(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Opens <paramref name="portName"/>, asks twice at most; closes it again when nothing answers.
        ''' </summary>
        Private Function TryPort(ByVal portName As String) As Selverix.Devices.DeviceInformation
            If Not (Protocol.IsPortOpened AndAlso Protocol.PortName = portName) Then
                If Not Protocol.OpenPort(portName) Then Return Nothing
            End If
            Information = Nothing
            Replied.Reset()
            AddHandler Protocol.ResponseDeviceInformation, AddressOf Protocol_ResponseDeviceInformation
            Try
                For attempt As Integer = 1 To 2
                    If Cancelled Then Exit For
                    Protocol.SendRequest(Request)
                    If Replied.WaitOne(WaitReply) Then Exit For
                Next
            Finally
                RemoveHandler Protocol.ResponseDeviceInformation, AddressOf Protocol_ResponseDeviceInformation
            End Try
            Dim found As Selverix.Devices.DeviceInformation = Information
            If found Is Nothing OrElse Cancelled Then
                Protocol.ClosePort()
                Return Nothing
            End If
            Return found
        End Function

        Private Sub Protocol_ResponseDeviceInformation(ByVal sender As Object, ByVal e As Responses.ResponseEventArgs)
            Dim found As Selverix.Devices.DeviceInformation = TryCast(e.ResponseData, Selverix.Devices.DeviceInformation)
            If found IsNot Nothing Then
                Information = found
                Replied.Set()
            End If
        End Sub

    End Class

End Namespace
