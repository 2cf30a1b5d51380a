' Gets sound datasets from a file or from the meter and shows them in one shared
' SoundDataListForm. Both paths end in SoundDatasetsGot, which creates the form if needed, titles
' it after the source, loads the data and brings the form forward. When the form closes its
' reference is cleared, so the next call builds a new form. During a download the downloader sits
' in a shared property, where IsDownloading and StopDownloadSoundData can reach it.
Imports Selverix.Devices.Communication

Namespace SoundMeasurement
    Public NotInheritable Class SoundDatasetsGetter

        ''' <summary>
        ''' Gets the form that is used to display the SoundDatasets.
        ''' </summary>
        Public Shared Property SoundDataForm() As SoundDataListForm
            Get
                Return _SoundDataForm
            End Get
            Set(ByVal value As SoundDataListForm)
                _SoundDataForm = value
            End Set
        End Property
        Private Shared _SoundDataForm As SoundDataListForm

#Region "Form for display SoundDatasets"
#Region "Init & Finalize Form"

        ''' <summary>
        ''' Creates and initializes a form, and hooks its close event, only when none exists or the
        ''' previous one was disposed.
        ''' </summary>
        Public Shared Sub InitSoundDataForm()
            If SoundDataForm Is Nothing OrElse SoundDataForm.IsDisposed Then
                SoundDataForm = New SoundDataListForm
                SoundDataForm.Initialize()
                AddHandlerToSoundDataForm()
            End If
        End Sub

#End Region

        ''' <summary>
        ''' The title reads "&lt;source&gt; - &lt;form title text&gt;", where the source is a file
        ''' name or the meter memory text.
        ''' </summary>
        Private Shared Sub MakeSoundDataFormTitle(ByVal strSource As String)
            SoundDataForm.DataSource = strSource
            SoundDataForm.Text = String.Format("{0} - {1}", strSource, Selverix.Devices.Text.SoundDataFormTitle)
        End Sub

        Private Shared Sub SoundDatasetsGot(ByVal strSource As String, ByVal datasets As Collections.IList)
            InitSoundDataForm()
            MakeSoundDataFormTitle(strSource)
            SoundDataForm.SetSoundDatasets(datasets)
            ' Shows the form owned by MainForm only if it is hidden; Activate brings an already
            ' visible form to the front.
            If Not SoundDataForm.Visible Then SoundDataForm.Show(MainForm)
            SoundDataForm.Activate()

            ' Redraws the graph for the new data when the form is currently showing it.
            If SoundDataForm.IsViewingGraph Then SoundDataForm.ViewMeterValueGraph()
        End Sub

#Region "Handler to form SoundData closing"

        Private Shared Sub AddHandlerToSoundDataForm()
            RemoveHandlerFromSoundDataForm()
            If SoundDataForm Is Nothing Then Exit Sub
            AddHandler SoundDataForm.FormClosed, AddressOf SoundDataForm_FormClosed
        End Sub

        Private Shared Sub RemoveHandlerFromSoundDataForm()
            If SoundDataForm Is Nothing Then Exit Sub
            RemoveHandler SoundDataForm.FormClosed, AddressOf SoundDataForm_FormClosed
        End Sub

        Private Shared Sub SoundDataForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
            RemoveHandlerFromSoundDataForm()
            ' Clearing the reference lets InitSoundDataForm create a fresh form next time.
            SoundDataForm = Nothing
        End Sub

#End Region
#End Region

#Region "Open data from file"

        Public Shared Function OpenSoundDatasets(ByVal Owner As Form) As Boolean
            ' A null or empty file name means no file was chosen, so nothing is read.
            Dim fileName As String = SoundLevelDataset.GetFileNameForOpenSoundDatasets(My.Settings.SoundDataSaveFolder)

            If (String.IsNullOrEmpty(fileName)) Then Return False

            ' The reader is disposed right after Read; a null result means nothing was read, and
            ' the method returns False.
            With New SoundDatasetsReader(Owner, fileName, Selverix.Devices.Text.OpenSoundDatasetsFile, Selverix.Text.Reading & "...", 0)
                Dim soundDatasets As Collections.IList = .Read()
                .Dispose()

                If Not (soundDatasets Is Nothing) Then
                    ' Remembers the folder for the next open dialog, falling back to the path root
                    ' when no directory part is found.
                    My.Settings.SoundDataSaveFolder = System.IO.Path.GetDirectoryName(fileName)
                    If (String.IsNullOrEmpty(My.Settings.SoundDataSaveFolder)) Then _
                        My.Settings.SoundDataSaveFolder = System.IO.Path.GetPathRoot(fileName)
                    SoundDatasetsGot(System.IO.Path.GetFileName(fileName), soundDatasets)
                    Return True
                End If
            End With
            Return False
        End Function

#End Region

#Region "Downloading... from device"

        Private Shared Property SoundDatasetsDownloader() As SoundDatasetsDownloader = Nothing

        Public Shared ReadOnly Property IsDownloading() As Boolean
            Get
                Return Not SoundDatasetsDownloader Is Nothing AndAlso SoundDatasetsDownloader.Enabled
            End Get
        End Property

        Public Shared Sub DownloadSoundDatasets(ByVal owner As Form, ByVal protocol As Protocol)
            ' Kept in the shared property during Download, so IsDownloading reports True and
            ' StopDownloadSoundData can reach it.
            SoundDatasetsDownloader = New SoundDatasetsDownloader(owner, protocol)
            MainForm.Cursor = Cursors.WaitCursor

            ' Toolbar state is rechecked once while the downloader is set and again after it is
            ' cleared.
            MainForm.CheckToolsBAR_ALL()

            Dim soundDatasets As Collections.IList = SoundDatasetsDownloader.Download()

            SoundDatasetsDownloader.Dispose()
            SoundDatasetsDownloader = Nothing

            If (Not soundDatasets Is Nothing) Then _
                SoundDatasetsGot(Selverix.Devices.Text.MeterMemory, soundDatasets)
            MainForm.Cursor = Cursors.Default

            MainForm.CheckToolsBAR_ALL()
        End Sub

        Public Shared Sub StopDownloadSoundData()
            If Not (SoundDatasetsDownloader Is Nothing) Then SoundDatasetsDownloader.Stop()
        End Sub

#End Region

    End Class
End Namespace
