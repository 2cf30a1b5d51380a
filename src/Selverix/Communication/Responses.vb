Namespace Global.Selverix.Communication.Responses

    ''' <summary>
    ''' A frame received from the device: command code, raw payload and the decoded payload.
    ''' </summary>
    Public Class Response

        Private ReadOnly privateCommand As Integer
        Private ReadOnly privatePayload As Byte()
        Private ReadOnly privateParsedData As Object

        ''' <summary>
        ''' Creates a response of <paramref name="command"/> whose payload decodes to <paramref name="parsedData"/>.
        ''' </summary>
        Public Sub New(ByVal command As Integer, ByVal payload As Byte(), ByVal parsedData As Object)
            privateCommand = command
            privatePayload = payload
            privateParsedData = parsedData
        End Sub

        ''' <summary>
        ''' The command code of the frame.
        ''' </summary>
        Public ReadOnly Property Command() As Integer
            Get
                Return privateCommand
            End Get
        End Property

        ''' <summary>
        ''' The raw payload bytes.
        ''' </summary>
        Public ReadOnly Property Payload() As Byte()
            Get
                Return privatePayload
            End Get
        End Property

        ''' <summary>
        ''' The decoded payload (Nothing for an acknowledgement).
        ''' </summary>
        Public ReadOnly Property ParsedData() As Object
            Get
                Return privateParsedData
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Arguments of the protocol's response and report events.
    ''' </summary>
    Public Class ResponseEventArgs
        Inherits EventArgs

        Private ReadOnly privateResponse As Response

        ''' <summary>
        ''' Creates the arguments for <paramref name="response"/>.
        ''' </summary>
        Public Sub New(ByVal response As Response)
            privateResponse = response
        End Sub

        ''' <summary>
        ''' The response that arrived.
        ''' </summary>
        Public ReadOnly Property Response() As Response
            Get
                Return privateResponse
            End Get
        End Property

        ''' <summary>
        ''' The decoded payload of the response.
        ''' </summary>
        Public ReadOnly Property ResponseData() As Object
            Get
                Return privateResponse.ParsedData
            End Get
        End Property

    End Class

End Namespace
