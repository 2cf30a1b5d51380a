Namespace Global.Selverix

    ''' <summary>
    ''' Reads every record of a file into a list while a progress dialog, whose Cancel stops the
    ''' read, is shown modally.
    ''' </summary>
    Public MustInherit Class Reader
        Implements IDisposable

#Region "Fields"

        Private ReadOnly Owner As Form
        Private ReadOnly DialogBoxTitle As String
        Private ReadOnly Message As String
        Private ProgressForm As Devices.ProgressBarForm
        Private IsCompleted As Boolean
        Private IsCancelled As Boolean
        Private Failure As Exception
        Private LastPercentage As Integer

#End Region

#Region "Constructors"

        ''' <summary>
        ''' A reader of fileName into datasets. The progress dialog gets dialogBoxTitle and
        ''' message and follows the position in the file (max is not used).
        ''' </summary>
        Protected Sub New(ByVal owner As Form, ByVal fileName As String, ByVal datasets As IList, ByVal dialogBoxTitle As String, ByVal message As String, ByVal max As Integer)
            Me.Owner = owner
            _FileName = fileName
            _Datasets = datasets
            Me.DialogBoxTitle = dialogBoxTitle
            Me.Message = message
        End Sub

#End Region

#Region "Properties"

        ''' <summary>The file read.</summary>
        Public ReadOnly Property FileName As String

        ''' <summary>The list the records are added to.</summary>
        Public ReadOnly Property Datasets As IList

        ''' <summary>True: a file that cannot be opened or read is reported by a message.</summary>
        Public Property ShowErrorMessage As Boolean

        ''' <summary>The opened file; Nothing outside Read.</summary>
        Friend Property Stream As System.IO.FileStream

#End Region

#Region "Methods"

        ''' <summary>
        ''' Opens the file, checks its header and reads every record into Datasets while the
        ''' progress dialog is shown. Returns Datasets, or Nothing when the file cannot be opened,
        ''' is not of the expected kind, cannot be read or the user cancels.
        ''' </summary>
        Public Function Read() As IList
            Try
                Stream = New System.IO.FileStream(FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
            Catch ex As Exception
                ShowError(Text.GetOpenFileErrorMessage(FileName, ex))
                Return Nothing
            End Try

            Try
                Dim isIdentified As Boolean
                Try
                    isIdentified = IdentifyHeader()
                Catch ex As Exception
                    ShowError(Text.GetFileDataErrorMessage(FileName, ex))
                    Return Nothing
                End Try
                If Not isIdentified Then Return Nothing

                IsCompleted = False
                IsCancelled = False
                Failure = Nothing
                LastPercentage = -1
                ProgressForm = New Devices.ProgressBarForm()
                Try
                    ProgressForm.InitProgressBar(DialogBoxTitle, Message)
                    AddHandlerToProgressForm()
                    ' The records are read by the Shown handler, inside the dialog's modal loop.
                    ProgressForm.ShowDialog(Owner)
                Finally
                    RemoveHandlerFromProgressForm()
                    ProgressForm.StopProgress()
                    ProgressForm.Dispose()
                    ProgressForm = Nothing
                End Try
            Finally
                CloseFile()
            End Try

            If Failure IsNot Nothing Then
                ShowError(Text.GetFileDataErrorMessage(FileName, Failure))
                Return Nothing
            End If
            If Not IsCompleted Then Return Nothing
            Return Datasets
        End Function

        ''' <summary>
        ''' Checks the start of the file before the records are read; False refuses the file.
        ''' Files without a header are accepted as they are.
        ''' </summary>
        Protected Overridable Function IdentifyHeader() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Reads a header written by Selverix.IO.FileHeader.Write and checks it: the title and
        ''' version of header, a record count from 0 to maxCount (0 = no limit), and at least
        ''' count × minRecordSize bytes left in a file of fileLength bytes (0 = no size check).
        ''' A file refused is reported by a message under title (no message when title is Nothing).
        ''' </summary>
        Public Shared Function IdentifyHeader(ByVal header As IO.FileHeader, ByVal maxCount As Integer, ByVal minRecordSize As Integer, ByVal title As String, ByVal reader As System.IO.BinaryReader, ByVal fileLength As Integer) As Boolean
            Dim failure As Exception = Nothing
            Try
                If reader.ReadString() = header.Title AndAlso reader.ReadInt32() = header.Version Then
                    Dim count As Integer = reader.ReadInt32()
                    Dim isCountOk As Boolean = count >= 0 AndAlso (maxCount <= 0 OrElse count <= maxCount)
                    If isCountOk AndAlso CLng(fileLength) - reader.BaseStream.Position >= CLng(count) * minRecordSize Then
                        Return True
                    End If
                End If
            Catch ex As Exception
                failure = ex
            End Try

            If title IsNot Nothing Then
                MsgBox(Text.GetFileDataErrorMessage(CType(reader.BaseStream, System.IO.FileStream).Name, failure), MsgBoxStyle.Critical, title)
            End If
            Return False
        End Function

        ''' <summary>
        ''' Reads the next record; Nothing when there is none left.
        ''' </summary>
        Protected MustOverride Function ReadOne() As Object

        ''' <summary>
        ''' True when the file holds no more records (for files whose records do not mark their end).
        ''' </summary>
        Friend Overridable Function IsAtEnd() As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Closes the file.
        ''' </summary>
        Friend Overridable Sub CloseFile()
            If Stream IsNot Nothing Then
                Stream.Dispose()
                Stream = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Closes the file if it is still open.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            CloseFile()
            GC.SuppressFinalize(Me)
        End Sub

        Private Sub ShowError(ByVal text As String)
            If ShowErrorMessage Then MsgBox(text, MsgBoxStyle.Critical, DialogBoxTitle)
        End Sub

        ''' <summary>
        ''' Shows the position in the file.
        ''' </summary>
        Private Sub ShowProgress()
            Dim total As Long = Stream.Length
            If total <= 0 Then Return
            Dim now As Long = Math.Min(Stream.Position, total)
            If CInt(now * 100L \ total) <> LastPercentage Then
                LastPercentage = CInt(now * 100L \ total)
                ProgressForm.ShowProgressBar(now, total)
            End If
        End Sub

#End Region

#Region "Progress dialog"

        Private Sub AddHandlerToProgressForm()
            RemoveHandlerFromProgressForm()
            AddHandler ProgressForm.Shown, AddressOf ProgressForm_Shown
            AddHandler ProgressForm.FormClosing, AddressOf ProgressForm_FormClosing
        End Sub

        Private Sub RemoveHandlerFromProgressForm()
            If ProgressForm Is Nothing Then Return
            RemoveHandler ProgressForm.Shown, AddressOf ProgressForm_Shown
            RemoveHandler ProgressForm.FormClosing, AddressOf ProgressForm_FormClosing
        End Sub

        ''' <summary>
        ''' Reads the records, letting the dialog handle its events between two of them, then
        ''' closes the dialog. A Cancel (or closing the dialog) stops the loop.
        ''' </summary>
        Private Sub ProgressForm_Shown(ByVal sender As Object, ByVal e As EventArgs)
            Try
                Do
                    Application.DoEvents()
                    If IsCancelled OrElse ProgressForm.DialogResult = DialogResult.Cancel Then
                        IsCancelled = True
                        Exit Do
                    End If
                    If IsAtEnd() Then Exit Do
                    Dim dataset As Object = ReadOne()
                    If dataset Is Nothing Then Exit Do
                    Datasets.Add(dataset)
                    ShowProgress()
                Loop
                IsCompleted = Not IsCancelled
            Catch ex As Exception
                Failure = ex
            End Try
            If Not IsCancelled Then ProgressForm.DialogResult = DialogResult.OK
        End Sub

        ''' <summary>
        ''' A close before the last record is read is a cancel.
        ''' </summary>
        Private Sub ProgressForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            If Not IsCompleted AndAlso Failure Is Nothing Then IsCancelled = True
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' A reader of a text file; ReadOne returns Nothing at its end.
    ''' </summary>
    Public MustInherit Class TextReader
        Inherits Reader

        Private _StreamReader As System.IO.StreamReader

        ''' <summary>
        ''' A reader of the text file fileName into datasets.
        ''' </summary>
        Protected Sub New(ByVal owner As Form, ByVal fileName As String, ByVal datasets As IList, ByVal dialogBoxTitle As String, ByVal message As String, ByVal max As Integer)
            MyBase.New(owner, fileName, datasets, dialogBoxTitle, message, max)
        End Sub

        ''' <summary>
        ''' The reader of the open file.
        ''' </summary>
        Protected ReadOnly Property StreamReader As System.IO.StreamReader
            Get
                If _StreamReader Is Nothing AndAlso Stream IsNot Nothing Then _StreamReader = New System.IO.StreamReader(Stream)
                Return _StreamReader
            End Get
        End Property

        Friend Overrides Sub CloseFile()
            If _StreamReader IsNot Nothing Then
                _StreamReader.Dispose()
                _StreamReader = Nothing
            End If
            MyBase.CloseFile()
        End Sub

    End Class

    ''' <summary>
    ''' A reader of a binary file; the records are read up to the end of the file.
    ''' </summary>
    Public MustInherit Class BinaryReader
        Inherits Reader

        Private _BinaryReader As System.IO.BinaryReader

        ''' <summary>
        ''' A reader of the binary file fileName into datasets.
        ''' </summary>
        Protected Sub New(ByVal owner As Form, ByVal fileName As String, ByVal datasets As IList, ByVal dialogBoxTitle As String, ByVal message As String, ByVal max As Integer)
            MyBase.New(owner, fileName, datasets, dialogBoxTitle, message, max)
        End Sub

        ''' <summary>
        ''' The reader of the open file.
        ''' </summary>
        Protected ReadOnly Property BinaryReader As System.IO.BinaryReader
            Get
                If _BinaryReader Is Nothing AndAlso Stream IsNot Nothing Then _BinaryReader = New System.IO.BinaryReader(Stream)
                Return _BinaryReader
            End Get
        End Property

        Friend Overrides Function IsAtEnd() As Boolean
            Return Stream.Position >= Stream.Length
        End Function

        Friend Overrides Sub CloseFile()
            If _BinaryReader IsNot Nothing Then
                _BinaryReader.Dispose()
                _BinaryReader = Nothing
            End If
            MyBase.CloseFile()
        End Sub

    End Class

End Namespace
