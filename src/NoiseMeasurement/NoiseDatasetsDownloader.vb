' Loads noise dose datasets from a saved file or downloads them from a meter, then shows them in
' one shared list form. NoiseDatasetsGetter keeps that form and the active downloader in shared
' fields. Opening a file and downloading both end in NoiseDatasetsGot, which recreates the form if
' needed, titles it with the source and fills it. The two reader classes parse saved files one
' record at a time after checking the header. NoiseDatasetsDownloader inserts a meter
' configuration request before handing control to the base download sequence.
Imports Selverix.Devices.Communication

Namespace NoiseMeasurement
	Public NotInheritable Class NoiseDatasetsGetter
		''' <summary>
		''' Shared across the application, so at most one list form is held at a time; the
		''' FormClosed handler resets it to Nothing.
		''' </summary>
		Private Shared _NoiseDataForm As NoiseDataListForm
		Public Shared Property NoiseDataForm() As NoiseDataListForm
			Get
				Return _NoiseDataForm
			End Get
			Set(value As NoiseDataListForm)
				_NoiseDataForm = value
			End Set
		End Property

		Public Shared Sub InitNoiseDataForm()
			' A form that is Nothing or disposed is rebuilt, and only a new form gets the
			' FormClosed handler.
			If NoiseDataForm Is Nothing OrElse NoiseDataForm.IsDisposed Then
				NoiseDataForm = New NoiseDataListForm
				NoiseDataForm.Initialize()
				AddHandlerToNoiseDataForm()
			End If
		End Sub

		Private Shared Sub MakeNoiseDataFormTitle(ByVal strSource As String)
			' For example, a file named day1.bin gives the title "day1.bin - " followed by the
			' NoiseDataFormTitle text.
			NoiseDataForm.Text = String.Format("{0} - {1}", strSource, Text.NoiseDataFormTitle)
		End Sub

		Private Shared Sub NoiseDatasetsGot(ByVal strSource As String, ByVal datasets As NoiseDoseList)
			InitNoiseDataForm()
			MakeNoiseDataFormTitle(strSource)
			NoiseDataForm.SetNoiseDatasets(datasets)
			' The main form becomes the owner only on the first show. Activate then brings the
			' form to the front on every call, including when it is already visible.
			If Not NoiseDataForm.Visible Then
				NoiseDataForm.Show(My.Forms.MainForm)
			End If
			NoiseDataForm.Activate()
		End Sub

		Private Shared Sub AddHandlerToNoiseDataForm()
			' Detaching before attaching keeps a single FormClosed subscription.
			RemoveHandlerFromNoiseDataForm()
			If NoiseDataForm IsNot Nothing Then
				AddHandler NoiseDataForm.FormClosed, AddressOf NoiseDataForm_FormClosed
			End If
		End Sub

		Private Shared Sub RemoveHandlerFromNoiseDataForm()
			If NoiseDataForm IsNot Nothing Then
				RemoveHandler NoiseDataForm.FormClosed, AddressOf NoiseDataForm_FormClosed
			End If
		End Sub

		Private Shared Sub NoiseDataForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs)
			' Clearing the field makes the next InitNoiseDataForm build a fresh form instead of
			' reusing a closed one.
			RemoveHandlerFromNoiseDataForm()
			NoiseDataForm = Nothing
		End Sub

		Public Shared Function OpenNoiseDatasets(ByVal Owner As System.Windows.Forms.Form) As Boolean
			' An empty or null file name returns False without creating a reader.
			Dim strFileName As String = NoiseDoseDataset.GetFileNameForOpenNoiseDatasets(My.Settings.NoiseDataSaveFolder)
			If String.IsNullOrEmpty(strFileName) Then
				Return False
			Else
				Dim reader As Selverix.Reader = New NoiseDatasetsReader(Owner, strFileName, Text.OpenNoiseDatasetsFile, Selverix.Text.Reading & "...", 0)
				Dim datasets As NoiseDoseList = CType(reader.Read(), NoiseDoseList)
				' The reader is disposed before its result is checked; a Nothing result leaves the
				' saved folder unchanged and returns False.
				reader.Dispose()
				If datasets IsNot Nothing Then
					My.Settings.NoiseDataSaveFolder = System.IO.Path.GetDirectoryName(strFileName)
					' A bare file name with no directory part gives an empty directory, so the
					' path root is tried instead.
					If String.IsNullOrEmpty(My.Settings.NoiseDataSaveFolder) Then
						My.Settings.NoiseDataSaveFolder = System.IO.Path.GetPathRoot(strFileName)
					End If
					NoiseDatasetsGot(System.IO.Path.GetFileName(strFileName), datasets)
					Return True
				Else
					Return False
				End If
			End If
		End Function


		Private Shared _NoiseDatasetsDownloader As NoiseDatasetsDownloader
		Private Shared Property NoiseDatasetsDownloader() As NoiseDatasetsDownloader
			Get
				Return _NoiseDatasetsDownloader
			End Get
			Set(value As NoiseDatasetsDownloader)
				_NoiseDatasetsDownloader = value
			End Set
		End Property

		Public Shared ReadOnly Property IsDownloading As Boolean
			Get
				' True only while a downloader is stored and Enabled; DownloadNoiseDatasets clears
				' the field as soon as Download returns.
				Return (NoiseDatasetsDownloader IsNot Nothing) AndAlso NoiseDatasetsDownloader.Enabled
			End Get
		End Property

		Public Shared Sub DownloadNoiseDatasets(ByVal owner As System.Windows.Forms.Form, ByVal protocol As Protocol)
			' The downloader is stored in the shared property before Download runs, so
			' StopDownloadNoiseData can reach it during the download.
			NoiseDatasetsDownloader = New NoiseDatasetsDownloader(owner, protocol)
			My.Forms.MainForm.Cursor = Cursors.WaitCursor
			My.Forms.MainForm.CheckToolsBAR_ALL()
			Dim datasets As NoiseDoseList = CType(NoiseDatasetsDownloader.Download(), NoiseDoseList)
			' Disposing and clearing the downloader before the second toolbar refresh makes
			' IsDownloading read False there.
			NoiseDatasetsDownloader.Dispose()
			NoiseDatasetsDownloader = Nothing
			If datasets IsNot Nothing Then
				NoiseDatasetsGot(Text.MeterMemory, datasets)
			End If
			My.Forms.MainForm.Cursor = Cursors.Default
			My.Forms.MainForm.CheckToolsBAR_ALL()
		End Sub

		Public Shared Sub StopDownloadNoiseData()
			If NoiseDatasetsDownloader IsNot Nothing Then
				' Does nothing when no download is running.
				NoiseDatasetsDownloader.Stop()
			End If
		End Sub
	End Class

	Public Class NoiseDatasetsReader
		Inherits Selverix.BinaryReader

		Public Sub New(owner As System.Windows.Forms.Form, fileName As String, dialogBoxTitle As String, message As String, max As Integer)
			' The base reader is given an empty NoiseDoseList to fill with the records it reads.
			MyBase.New(owner, fileName, New NoiseDoseList, dialogBoxTitle, message, max)
			ShowErrorMessage = True
		End Sub

		Protected Overrides Function IdentifyHeader() As Boolean
			Try
				' After the header, the meter configuration is read from the same stream and
				' stored on the list before any dataset is read. Any exception here makes
				' identification fail instead of propagating.
				If Not IdentifyHeader(NoiseDoseDataset.FileHeader, 100, 61, Text.OpenNoiseDatasetsFile, BinaryReader, CInt(FileLen(FileName))) Then
					Return False
				End If
				CType(Datasets, NoiseDoseList).MeterConfig = Meter.Configuration.Read(BinaryReader)
				Return True
			Catch ex As Exception
			End Try
			Return False
		End Function

		Protected Overrides Function ReadOne() As Object
			' Reads one dataset from the current stream position, so it depends on IdentifyHeader
			' having consumed the header and configuration first.
			Return NoiseDoseDataset.Read(BinaryReader)
		End Function
	End Class

	Public Class NoiseUserInfoReader
		Inherits Selverix.BinaryReader

		Public Sub New(owner As System.Windows.Forms.Form, fileName As String, dialogBoxTitle As String, message As String, max As Integer)
			MyBase.New(owner, fileName, New List(Of UserInformation), dialogBoxTitle, message, max)
			ShowErrorMessage = True
		End Sub

		Protected Overrides Function IdentifyHeader() As Boolean
			Try
				' Only the header is checked here, with no configuration block after it. An
				' exception also yields False.
				Return IdentifyHeader(UserInformation.FileHeader, 0, 0, Text.ImportNoiseUserInformation, BinaryReader, CInt(FileLen(FileName)))
			Catch ex As Exception
			End Try
			Return False
		End Function

		Protected Overrides Function ReadOne() As Object
			Return UserInformation.Read(BinaryReader)
		End Function
	End Class

	Public Class NoiseDatasetsDownloader
		Inherits Selverix.Communication.Downloader

		''' <summary>
		''' Built once and returned on every read of DeviceInformationRequest.
		''' </summary>
		Private _DeviceInformationRequest As New Communication.Requests.Request(RequestCommand.GetNdmInformation)

		Public Sub New(ByVal owner As System.Windows.Forms.Form, ByVal meterProtocol As Protocol)
			MyBase.New(owner, meterProtocol, New NoiseDoseList, Text.DownloadNoiseDatasets)
		End Sub

		Protected Overrides ReadOnly Property DeviceInformationRequest As Selverix.Communication.Requests.Request
			Get
				Return _DeviceInformationRequest
			End Get
		End Property

		Protected Overrides ReadOnly Property ReadDatasetsRequest As Selverix.Communication.Requests.IDatasetsRequest
			Get
				' A new request is built on every read, using the current Index. CShort throws
				' OverflowException if Index is above 32767.
				Return New Requests.ReadNoiseDatasetRequest(CShort(Index))
			End Get
		End Property

		Private ReadOnly Property Protocol() As Protocol
			Get
				Return CType(MyBase.Protocol, Protocol)
			End Get
		End Property

		''' <summary>
		''' Step value that marks the wait for the meter configuration before the base sequence
		''' begins.
		''' </summary>
		Private Const GetMeterConfigStep As Integer = 100

		Protected Overrides Sub DownloadFirst()
			' Step is set and the handler attached before sending, so the reply is recognised when
			' it arrives.
			[Step] = GetMeterConfigStep
			AddHandlerToMeterConfigResponse()
			With Protocol
				.SendRequest(New Requests.Request(RequestCommand.GetMeterConfig))
			End With
		End Sub

		Protected Overrides Function Download(downloadStep As DownloadStep) As Integer
			Return MyBase.Download(downloadStep)
		End Function

		Private Sub AddHandlerToMeterConfigResponse()
			RemoveHandlerFromMeterConfigResponse()
			If Protocol IsNot Nothing Then
				AddHandler Protocol.ResponseGetMeterConfig, AddressOf Protocol_ResponseMeterConfiguration
			End If
		End Sub

		Private Sub RemoveHandlerFromMeterConfigResponse()
			If Protocol IsNot Nothing Then
				RemoveHandler Protocol.ResponseGetMeterConfig, AddressOf Protocol_ResponseMeterConfiguration
			End If
		End Sub

		Protected Overrides Sub AddHandlerToDatasetsResponse()
			RemoveHandlerFromDatasetsResponse()
			If Protocol IsNot Nothing Then
				AddHandler Protocol.ResponseReadNoiseDataset, AddressOf Protocol_ResponseDatasets
			End If
		End Sub

		Protected Overrides Sub RemoveHandlerFromDatasetsResponse()
			If Protocol IsNot Nothing Then
				RemoveHandler Protocol.ResponseReadNoiseDataset, AddressOf Protocol_ResponseDatasets
			End If
		End Sub

		Private Sub Protocol_ResponseMeterConfiguration(sender As Object, e As Selverix.Communication.Responses.ResponseEventArgs)
			' Configuration replies at any other step are ignored. Once the configuration is
			' stored, control passes to the base class's first step.
			If [Step] = GetMeterConfigStep Then
				RemoveHandlerFromMeterConfigResponse()
				' CType throws if the response is not a MeterConfigResponse.
				CType(Datasets, NoiseDoseList).MeterConfig = CType(e.Response, Responses.MeterConfigResponse).MeterConfig
				MyBase.DownloadFirst()
			End If
		End Sub

		Protected Overrides Sub Protocol_ResponseDeviceInformation(sender As Object, e As Selverix.Communication.Responses.ResponseEventArgs)
			' Only the DeviceInformation step expects device information. A reply of another type
			' leaves the handler attached to wait for the right one.
			If [Step] = DownloadStep.DeviceInformation Then
				Dim response As Responses.DeviceInformationResponse = TryCast(e.Response, Responses.DeviceInformationResponse)
				If response IsNot Nothing Then
					RemoveHandlerFromDeviceInformationResponse()
					' The meter's NdmCount becomes ItemCount. The response is disposed only after
					' the count has been copied.
					ItemCount = response.DeviceInformation.NdmCount
					response.Dispose()
				End If
			End If
		End Sub
	End Class
End Namespace
