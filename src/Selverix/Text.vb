Namespace Global.Selverix

    ''' <summary>
    ''' Texts shared by every window: captions, column names and messages.
    ''' </summary>
    Public Class Text

#Region "Texts"

        ''' <summary>Progress message while a file is read.</summary>
        Public Const Reading As String = "Reading"

        ''' <summary>Message when a download from the meter fails.</summary>
        Public Const DownloadError As String = "The data could not be downloaded from the meter. Check the connection and try again."

        ''' <summary>Question asked before the meter memory is erased.</summary>
        Public Const EraseWarning As String = "All data stored in the meter memory will be erased. Do you want to continue?"

        ''' <summary>Caption of the erase question.</summary>
        Public Const [Erase] As String = "Erase"

        ''' <summary>Status text while the program looks for the meter.</summary>
        Public Const FindAndConnectDevice As String = "Finding and connecting the meter"

        ''' <summary>Column name of the item number.</summary>
        Public Const Item As String = "Item"

        ''' <summary>Column name part for the date.</summary>
        Public Const [Date] As String = "Date"

        ''' <summary>Column name part for the time.</summary>
        Public Const Time As String = "Time"

        ''' <summary>Column name of the measuring range.</summary>
        Public Const Range As String = "Range"

        ''' <summary>Caption of the messages about saving a file.</summary>
        Public Const SaveFile As String = "Save File"

        ''' <summary>Message when a file cannot be written.</summary>
        Public Const WriteFileError As String = "The file could not be written."

#End Region

#Region "Messages"

        ''' <summary>
        ''' Message for a file that cannot be opened: the file name and the reason.
        ''' </summary>
        Public Shared Function GetOpenFileErrorMessage(ByVal fileName As String, ByVal ex As Exception) As String
            Return MakeMessage("The file could not be opened.", fileName, ex)
        End Function

        ''' <summary>
        ''' Message for a file that cannot be written: the file name and the reason.
        ''' </summary>
        Public Shared Function GetWriteFileErrorMessage(ByVal fileName As String, ByVal ex As Exception) As String
            Return MakeMessage(WriteFileError, fileName, ex)
        End Function

        ''' <summary>
        ''' Message for a file whose contents are not of the expected kind or are cut short: the
        ''' file name and, where ex is not Nothing, the reason.
        ''' </summary>
        Public Shared Function GetFileDataErrorMessage(ByVal fileName As String, ByVal ex As Exception) As String
            Return MakeMessage("The file does not hold data of the expected kind, or it is damaged.", fileName, ex)
        End Function

        ''' <summary>
        ''' The sentence, then the file name and the exception's message, each on its own line
        ''' where there is one.
        ''' </summary>
        Private Shared Function MakeMessage(ByVal sentence As String, ByVal fileName As String, ByVal ex As Exception) As String
            Dim message As String = sentence
            If Not String.IsNullOrEmpty(fileName) Then message &= Environment.NewLine & fileName
            If ex IsNot Nothing AndAlso Not String.IsNullOrEmpty(ex.Message) Then message &= Environment.NewLine & Environment.NewLine & ex.Message
            Return message
        End Function

#End Region

    End Class

End Namespace
