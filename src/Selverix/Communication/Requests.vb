Namespace Global.Selverix.Communication.Requests

    ''' <summary>
    ''' A request to the device: a command code and its payload (the bytes after LEN in the frame).
    ''' </summary>
    Public Class Request

        Private ReadOnly privateCommand As Integer
        Private ReadOnly privatePayload As Byte()

        ''' <summary>
        ''' Creates a request without payload.
        ''' </summary>
        Public Sub New(ByVal command As Integer)
            Me.New(command, New Byte() {})
        End Sub

        ''' <summary>
        ''' Creates a request carrying <paramref name="payload"/>.
        ''' </summary>
        Public Sub New(ByVal command As Integer, ByVal payload As Byte())
            privateCommand = command
            privatePayload = payload
        End Sub

        ''' <summary>
        ''' The command code; the device answers with a frame of the same code.
        ''' </summary>
        Public ReadOnly Property Command() As Integer
            Get
                Return privateCommand
            End Get
        End Property

        ''' <summary>
        ''' The payload bytes (never Nothing).
        ''' </summary>
        Public ReadOnly Property Payload() As Byte()
            Get
                Return privatePayload
            End Get
        End Property

    End Class

    ''' <summary>
    ''' What a downloader needs from a request that reads stored datasets. Implementers inherit Request.
    ''' </summary>
    Public Interface IDatasetsRequest

        ''' <summary>
        ''' Index of the first dataset asked for.
        ''' </summary>
        ReadOnly Property Index() As Integer

        ''' <summary>
        ''' Number of datasets asked for.
        ''' </summary>
        ReadOnly Property Count() As Integer

        ''' <summary>
        ''' True when <paramref name="response"/> is the reply to this request (same first index),
        ''' so a late reply to an earlier request is not taken twice.
        ''' </summary>
        Function IsAnsweredBy(ByVal response As Responses.Response) As Boolean

    End Interface

End Namespace
