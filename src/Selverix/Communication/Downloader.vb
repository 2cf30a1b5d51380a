Namespace Global.Selverix.Communication

    ''' <summary>
    ''' Reads the datasets stored in the device while a modal progress dialog is shown: first the
    ''' device information (for ItemCount), then ReadDatasetsRequest from Index until ItemCount.
    ''' Replies arrive on the protocol's reader thread; the dialog is updated through BeginInvoke.
    ''' </summary>
    Public MustInherit Class Downloader
        Implements IDisposable

        ''' <summary>
        ''' The steps of a download (Step holds one of them, or a derived class's own step).
        ''' </summary>
        Public Enum DownloadStep
            DeviceInformation = 0
            Datasets = 1
            Completed = 2
        End Enum

#Region "Fields"

        Private ReadOnly Owner As Form
        Private ReadOnly Title As String
        Private ReadOnly privateProtocol As Protocol
        Private ReadOnly privateDatasets As IList
        Private ReadOnly SyncRoot As New Object
        Private ProgressForm As Global.Selverix.Devices.ProgressBarForm
        Private CurrentRequest As Requests.IDatasetsRequest
        Private privateIndex As Integer
        Private privateItemCount As Integer
        Private privateStep As Integer
        Private privateEnabled As Boolean
        Private Finished As Boolean
        Private Succeeded As Boolean
        Private Failed As Boolean
        Private Retried As Boolean
        Private DeviceInformationHandled As Boolean

#End Region

        ''' <summary>
        ''' Creates a downloader that fills <paramref name="datasets"/> from <paramref name="protocol"/>;
        ''' <paramref name="title"/> is the progress dialog's title.
        ''' </summary>
        Protected Sub New(ByVal owner As Form, ByVal protocol As Protocol, ByVal datasets As IList, ByVal title As String)
            Me.Owner = owner
            privateProtocol = protocol
            privateDatasets = datasets
            Me.Title = title
        End Sub

#Region "Properties"

        ''' <summary>True while Download runs.</summary>
        Public ReadOnly Property Enabled() As Boolean
            Get
                Return privateEnabled
            End Get
        End Property

        ''' <summary>The protocol the datasets are read from.</summary>
        Protected ReadOnly Property Protocol() As Protocol
            Get
                Return privateProtocol
            End Get
        End Property

        ''' <summary>The datasets read so far.</summary>
        Protected ReadOnly Property Datasets() As IList
            Get
                Return privateDatasets
            End Get
        End Property

        ''' <summary>Index of the next dataset to read.</summary>
        Protected ReadOnly Property Index() As Integer
            Get
                Return privateIndex
            End Get
        End Property

        ''' <summary>Number of datasets to read (set from the device information).</summary>
        Protected Property ItemCount() As Integer
            Get
                Return privateItemCount
            End Get
            Set(ByVal value As Integer)
                privateItemCount = value
            End Set
        End Property

        ''' <summary>The current step (a DownloadStep value or a derived class's own step).</summary>
        Protected Property [Step]() As Integer
            Get
                Return privateStep
            End Get
            Set(ByVal value As Integer)
                privateStep = value
            End Set
        End Property

        ''' <summary>The request that asks for the device information.</summary>
        Protected MustOverride ReadOnly Property DeviceInformationRequest() As Requests.Request

        ''' <summary>A new request for the datasets from Index on (it must inherit Requests.Request).</summary>
        Protected MustOverride ReadOnly Property ReadDatasetsRequest() As Requests.IDatasetsRequest

#End Region

#Region "Download"

        ''' <summary>
        ''' Downloads with the progress dialog shown modally. Returns the datasets, or Nothing on a
        ''' cancel, an error (a message is shown) or a lost link.
        ''' </summary>
        Public Function Download() As IList
            If privateEnabled OrElse Not Protocol.IsOnline Then Return Nothing
            privateDatasets.Clear()
            privateIndex = 0
            privateItemCount = 0
            privateStep = DownloadStep.DeviceInformation
            Finished = False
            Succeeded = False
            Failed = False
            Retried = False
            privateEnabled = True
            Try
                ProgressForm = New Global.Selverix.Devices.ProgressBarForm
                ProgressForm.InitProgressBar(Title, Selverix.Text.Reading & "...")
                AddHandler ProgressForm.Shown, AddressOf ProgressForm_Shown
                AddHandler ProgressForm.FormClosing, AddressOf ProgressForm_FormClosing
                AddHandlerToProtocol()
                ProgressForm.ShowDialog(Owner)
            Finally
                RemoveHandlers()
                If ProgressForm IsNot Nothing Then
                    RemoveHandler ProgressForm.Shown, AddressOf ProgressForm_Shown
                    RemoveHandler ProgressForm.FormClosing, AddressOf ProgressForm_FormClosing
                    ProgressForm.Dispose()
                    ProgressForm = Nothing
                End If
                privateEnabled = False
            End Try
            If Failed Then MsgBox(Selverix.Text.DownloadError, MsgBoxStyle.Critical, Title)
            If Succeeded Then Return privateDatasets
            Return Nothing
        End Function

        ''' <summary>
        ''' Cancels a running download.
        ''' </summary>
        Public Sub [Stop]()
            Finish(False)
        End Sub

        ''' <summary>
        ''' First step: asks for the device information (Step 0).
        ''' </summary>
        Protected Overridable Sub DownloadFirst()
            Download(DownloadStep.DeviceInformation)
        End Sub

        ''' <summary>
        ''' Enters <paramref name="downloadStep"/> and sends its request; returns the new Step.
        ''' </summary>
        Protected Overridable Function Download(ByVal downloadStep As DownloadStep) As Integer
            [Step] = downloadStep
            Select Case downloadStep
                Case DownloadStep.DeviceInformation
                    AddHandlerToDeviceInformationResponse()
                    Protocol.SendRequest(DeviceInformationRequest)
                Case DownloadStep.Datasets
                    Retried = False
                    If Index >= ItemCount Then Return Download(DownloadStep.Completed)
                    AddHandlerToDatasetsResponse()
                    SendDatasetsRequest()
                Case DownloadStep.Completed
                    Finish(True)
            End Select
            Return [Step]
        End Function

        Private Sub SendDatasetsRequest()
            Dim request As Requests.IDatasetsRequest = ReadDatasetsRequest
            CurrentRequest = request
            Protocol.SendRequest(DirectCast(request, Requests.Request))
        End Sub

        ''' <summary>
        ''' Ends the download once (success or not) and closes the dialog.
        ''' </summary>
        Private Sub Finish(ByVal success As Boolean, Optional ByVal isError As Boolean = False)
            SyncLock SyncRoot
                If Finished OrElse Not privateEnabled Then Return
                Finished = True
                Succeeded = success
                Failed = isError
            End SyncLock
            RemoveHandlers()
            Dim form As Form = ProgressForm
            If form Is Nothing OrElse Not form.IsHandleCreated OrElse form.IsDisposed Then Return
            If form.InvokeRequired Then
                Try
                    form.BeginInvoke(New MethodInvoker(AddressOf form.Close))
                Catch ex As InvalidOperationException
                End Try
            Else
                form.Close()
            End If
        End Sub

        Private Sub ShowProgress()
            Dim form As Global.Selverix.Devices.ProgressBarForm = ProgressForm
            Dim now As Integer = Index, max As Integer = ItemCount
            If form Is Nothing OrElse max <= 0 OrElse Not form.IsHandleCreated Then Return
            Try
                form.BeginInvoke(New MethodInvoker(Sub() form.ShowProgressBar(Math.Min(now, max), max)))
            Catch ex As InvalidOperationException
            End Try
        End Sub

#End Region

#Region "Handlers"

        ''' <summary>Attaches the handler of the datasets replies (removing it first).</summary>
        Protected MustOverride Sub AddHandlerToDatasetsResponse()
        ''' <summary>Detaches the handler of the datasets replies.</summary>
        Protected MustOverride Sub RemoveHandlerFromDatasetsResponse()

        Private Sub AddHandlerToDeviceInformationResponse()
            RemoveHandlerFromDeviceInformationResponse()
            DeviceInformationHandled = False
            AddHandler Protocol.ResponseDeviceInformation, AddressOf OnResponseDeviceInformation
        End Sub

        ''' <summary>
        ''' Detaches the device-information handler; called once ItemCount is known.
        ''' </summary>
        Protected Sub RemoveHandlerFromDeviceInformationResponse()
            RemoveHandler Protocol.ResponseDeviceInformation, AddressOf OnResponseDeviceInformation
            DeviceInformationHandled = True
        End Sub

        Private Sub AddHandlerToProtocol()
            RemoveHandlerFromProtocol()
            AddHandler Protocol.Offline, AddressOf Protocol_Offline
            AddHandler Protocol.RequestFailed, AddressOf Protocol_RequestFailed
        End Sub

        Private Sub RemoveHandlerFromProtocol()
            RemoveHandler Protocol.Offline, AddressOf Protocol_Offline
            RemoveHandler Protocol.RequestFailed, AddressOf Protocol_RequestFailed
        End Sub

        Private Sub RemoveHandlers()
            RemoveHandlerFromProtocol()
            RemoveHandlerFromDeviceInformationResponse()
            RemoveHandlerFromDatasetsResponse()
        End Sub

        Private Sub ProgressForm_Shown(ByVal sender As Object, ByVal e As EventArgs)
            If Finished Then
                ProgressForm.Close()
                Return
            End If
            Try
                DownloadFirst()
            Catch ex As Exception
                Finish(False, True)
            End Try
        End Sub

        ''' <summary>
        ''' Closing the dialog before the end (its Cancel button) cancels the download.
        ''' </summary>
        Private Sub ProgressForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            If Not Finished Then [Stop]()
        End Sub

        ''' <summary>
        ''' Lets the overridable handler take ItemCount; once it detached itself at Step 0, the
        ''' datasets are read.
        ''' </summary>
        Private Sub OnResponseDeviceInformation(ByVal sender As Object, ByVal e As Responses.ResponseEventArgs)
            If Finished Then Return
            Protocol_ResponseDeviceInformation(sender, e)
            If DeviceInformationHandled AndAlso [Step] = DownloadStep.DeviceInformation AndAlso Not Finished Then
                Download(DownloadStep.Datasets)
            End If
        End Sub

        ''' <summary>
        ''' Takes ItemCount (the stored sound datasets) from the device information at Step 0.
        ''' </summary>
        Protected Overridable Sub Protocol_ResponseDeviceInformation(ByVal sender As Object, ByVal e As Responses.ResponseEventArgs)
            If [Step] <> DownloadStep.DeviceInformation Then Return
            Dim information As Global.Selverix.Devices.DeviceInformation = TryCast(e.ResponseData, Global.Selverix.Devices.DeviceInformation)
            If information IsNot Nothing Then
                RemoveHandlerFromDeviceInformationResponse()
                ItemCount = information.SlmCount
            End If
        End Sub

        ''' <summary>
        ''' Appends a reply's datasets (a list chunk or one dataset) and asks for the next ones.
        ''' </summary>
        Protected Sub Protocol_ResponseDatasets(ByVal sender As Object, ByVal e As Responses.ResponseEventArgs)
            If Finished OrElse [Step] <> DownloadStep.Datasets Then Return
            Dim request As Requests.IDatasetsRequest = CurrentRequest
            If request Is Nothing OrElse Not request.IsAnsweredBy(e.Response) Then Return
            CurrentRequest = Nothing
            Dim added As Integer = 0
            Dim chunk As IList = TryCast(e.ResponseData, IList)
            If chunk IsNot Nothing Then
                For Each item As Object In chunk
                    privateDatasets.Add(item)
                    added += 1
                Next
            ElseIf e.ResponseData IsNot Nothing Then
                privateDatasets.Add(e.ResponseData)
                added = 1
            End If
            ' The device holds fewer datasets than it announced: what came is all there is.
            If added = 0 Then ItemCount = Index
            privateIndex += added
            Retried = False
            ShowProgress()
            If Index >= ItemCount Then
                Download(DownloadStep.Completed)
            Else
                SendDatasetsRequest()
            End If
        End Sub

        ''' <summary>
        ''' A request of this download that got no reply is sent once more, then the download fails.
        ''' </summary>
        Private Sub Protocol_RequestFailed(ByVal sender As Object, ByVal request As Requests.Request)
            If Finished Then Return
            Dim isOurs As Boolean
            Select Case [Step]
                Case DownloadStep.DeviceInformation
                    isOurs = request Is DeviceInformationRequest
                Case DownloadStep.Datasets
                    isOurs = CurrentRequest IsNot Nothing AndAlso request Is CurrentRequest
            End Select
            If Not isOurs Then Return
            If Retried Then
                Finish(False, True)
            Else
                Retried = True
                If [Step] = DownloadStep.Datasets Then
                    SendDatasetsRequest()
                Else
                    Protocol.SendRequest(DeviceInformationRequest)
                End If
            End If
        End Sub

        ''' <summary>
        ''' A lost link ends the download without a result (the main window reports it).
        ''' </summary>
        Private Sub Protocol_Offline(ByVal sender As Object, ByVal e As EventArgs)
            Finish(False)
        End Sub

#End Region

#Region "IDisposable"

        ''' <summary>
        ''' Cancels a running download and detaches from the protocol.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
            RemoveHandlers()
            GC.SuppressFinalize(Me)
        End Sub

#End Region

    End Class

End Namespace
