Namespace Global.Selverix.Errors

    ''' <summary>
    ''' Carries the text of an error that a worker (for example a recorder) reports to its owner.
    ''' </summary>
    Public Class ErrorEventArgs
        Inherits EventArgs

        Private ReadOnly privateMessage As String

        ''' <summary>
        ''' Creates the arguments for an error described by <paramref name="message"/>.
        ''' </summary>
        Public Sub New(ByVal message As String)
            privateMessage = message
        End Sub

        ''' <summary>
        ''' The text to show to the user.
        ''' </summary>
        Public ReadOnly Property Message() As String
            Get
                Return privateMessage
            End Get
        End Property

    End Class

End Namespace
