' Reads sound datasets from a text file through the TextReader base. Each ReadOne call yields one
' SoundLevelDataset, which is collected into a list, and error messages are shown.
Namespace SoundMeasurement
    Public Class SoundDatasetsReader
        Inherits Selverix.TextReader

#Region "Constructors"

        Public Sub New(ByVal owner As Windows.Forms.Form, ByVal fileName As String, ByVal dialogBoxTitle As String, ByVal message As String, ByVal max As Integer)
            MyBase.New(owner, fileName, New Generic.List(Of SoundLevelDataset), dialogBoxTitle, message, max)
            ShowErrorMessage = True
        End Sub

#End Region

#Region "Override Methods"

        ''' <summary>
        ''' Reads a Sound Dataset.
        ''' </summary>
        Protected Overrides Function ReadOne() As Object
            Try
                ' Any exception from parsing passes up unchanged to the base reader.
                Return SoundLevelDataset.Read(StreamReader)
            Catch ex As Exception
                Throw
            End Try
        End Function

#End Region
    End Class
End Namespace
