<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
    Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
    Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
    Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
    Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ViewSoundChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ViewNoiseChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.GraphicModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
    Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.UserInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
    Me.StartRecordingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.StopRecordingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.UploadRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.DownloadSoundDatasetsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.DownloadNoiseDatasetsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    Me.EraseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.BottomStatusStrip = New System.Windows.Forms.StatusStrip()
    Me.MessageToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.SensorIdToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.MeterIdToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.MemIdToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.NoiseLogCountToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.SoundLogCountToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.PortStatusToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
    Me.OptionsToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
    Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.ViewToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
    Me.ViewSoundChartToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.ViewNoiseChartToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
    Me.StartRecordingToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.StopRecordingToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
    Me.UploadRecordsToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.DownloadSoundDatasetsToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.DownloadNoiseDatasetsToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
    Me.EraseToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
    Me.ConnectToolStripButton = New System.Windows.Forms.ToolStripButton()
    Me.TopStatusStrip = New System.Windows.Forms.StatusStrip()
    Me.DateTimeToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
    Me.Open2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
    Me.Print2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator25 = New System.Windows.Forms.ToolStripSeparator()
    Me.Exit2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
    Me.ViewSoundChart2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ViewNoiseChart2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.GraphicMode2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
    Me.Connect2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
    Me.Options2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.UserInformation2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
    Me.StartRecording2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.StopRecording2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
    Me.Upload2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.DownloadSoundDatasets2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.DownloadNoiseDatasets2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
    Me.Erase2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ClientPanel = New System.Windows.Forms.Panel()
    Me.MeterPictureBox = New System.Windows.Forms.PictureBox()
    Me.QueryMeterDataTimer = New System.Windows.Forms.Timer(Me.components)
    Me.MonitorPortTimer = New System.Windows.Forms.Timer(Me.components)
    Me.MenuStrip1.SuspendLayout()
    Me.BottomStatusStrip.SuspendLayout()
    Me.ToolStrip1.SuspendLayout()
    Me.TopStatusStrip.SuspendLayout()
    Me.ContextMenuStrip1.SuspendLayout()
    Me.ClientPanel.SuspendLayout()
    CType(Me.MeterPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'MenuStrip1
    '
    Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolsToolStripMenuItem})
    resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
    Me.MenuStrip1.Name = "MenuStrip1"
    '
    'FileToolStripMenuItem
    '
    Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripSeparator22, Me.PrintToolStripMenuItem, Me.toolStripSeparator, Me.ExitToolStripMenuItem})
    Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
    resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
    '
    'OpenToolStripMenuItem
    '
    resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
    Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
    '
    'ToolStripSeparator22
    '
    Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
    resources.ApplyResources(Me.ToolStripSeparator22, "ToolStripSeparator22")
    '
    'PrintToolStripMenuItem
    '
    resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
    Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
    '
    'toolStripSeparator
    '
    Me.toolStripSeparator.Name = "toolStripSeparator"
    resources.ApplyResources(Me.toolStripSeparator, "toolStripSeparator")
    '
    'ExitToolStripMenuItem
    '
    Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
    resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
    '
    'ViewToolStripMenuItem
    '
    Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewSoundChartToolStripMenuItem, Me.ViewNoiseChartToolStripMenuItem, Me.GraphicModeToolStripMenuItem})
    Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
    resources.ApplyResources(Me.ViewToolStripMenuItem, "ViewToolStripMenuItem")
    '
    'ViewSoundChartToolStripMenuItem
    '
    Me.ViewSoundChartToolStripMenuItem.CheckOnClick = True
    resources.ApplyResources(Me.ViewSoundChartToolStripMenuItem, "ViewSoundChartToolStripMenuItem")
    Me.ViewSoundChartToolStripMenuItem.Name = "ViewSoundChartToolStripMenuItem"
    '
    'ViewNoiseChartToolStripMenuItem
    '
    Me.ViewNoiseChartToolStripMenuItem.CheckOnClick = True
    resources.ApplyResources(Me.ViewNoiseChartToolStripMenuItem, "ViewNoiseChartToolStripMenuItem")
    Me.ViewNoiseChartToolStripMenuItem.Name = "ViewNoiseChartToolStripMenuItem"
    '
    'GraphicModeToolStripMenuItem
    '
    Me.GraphicModeToolStripMenuItem.Checked = True
    Me.GraphicModeToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
    Me.GraphicModeToolStripMenuItem.Name = "GraphicModeToolStripMenuItem"
    resources.ApplyResources(Me.GraphicModeToolStripMenuItem, "GraphicModeToolStripMenuItem")
    '
    'ToolsToolStripMenuItem
    '
    Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectToolStripMenuItem, Me.ToolStripSeparator7, Me.OptionsToolStripMenuItem, Me.UserInformationToolStripMenuItem, Me.ToolStripSeparator5, Me.StartRecordingToolStripMenuItem, Me.StopRecordingToolStripMenuItem, Me.ToolStripSeparator1, Me.UploadRecordsToolStripMenuItem, Me.DownloadSoundDatasetsToolStripMenuItem, Me.DownloadNoiseDatasetsToolStripMenuItem, Me.ToolStripSeparator2, Me.EraseToolStripMenuItem})
    Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
    resources.ApplyResources(Me.ToolsToolStripMenuItem, "ToolsToolStripMenuItem")
    '
    'ConnectToolStripMenuItem
    '
    resources.ApplyResources(Me.ConnectToolStripMenuItem, "ConnectToolStripMenuItem")
    Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
    '
    'ToolStripSeparator7
    '
    Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
    resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
    '
    'OptionsToolStripMenuItem
    '
    resources.ApplyResources(Me.OptionsToolStripMenuItem, "OptionsToolStripMenuItem")
    Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
    '
    'UserInformationToolStripMenuItem
    '
    Me.UserInformationToolStripMenuItem.Name = "UserInformationToolStripMenuItem"
    resources.ApplyResources(Me.UserInformationToolStripMenuItem, "UserInformationToolStripMenuItem")
    '
    'ToolStripSeparator5
    '
    Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
    resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
    '
    'StartRecordingToolStripMenuItem
    '
    resources.ApplyResources(Me.StartRecordingToolStripMenuItem, "StartRecordingToolStripMenuItem")
    Me.StartRecordingToolStripMenuItem.Name = "StartRecordingToolStripMenuItem"
    '
    'StopRecordingToolStripMenuItem
    '
    resources.ApplyResources(Me.StopRecordingToolStripMenuItem, "StopRecordingToolStripMenuItem")
    Me.StopRecordingToolStripMenuItem.Name = "StopRecordingToolStripMenuItem"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
    '
    'UploadRecordsToolStripMenuItem
    '
    resources.ApplyResources(Me.UploadRecordsToolStripMenuItem, "UploadRecordsToolStripMenuItem")
    Me.UploadRecordsToolStripMenuItem.Name = "UploadRecordsToolStripMenuItem"
    '
    'DownloadSoundDatasetsToolStripMenuItem
    '
    resources.ApplyResources(Me.DownloadSoundDatasetsToolStripMenuItem, "DownloadSoundDatasetsToolStripMenuItem")
    Me.DownloadSoundDatasetsToolStripMenuItem.Name = "DownloadSoundDatasetsToolStripMenuItem"
    '
    'DownloadNoiseDatasetsToolStripMenuItem
    '
    resources.ApplyResources(Me.DownloadNoiseDatasetsToolStripMenuItem, "DownloadNoiseDatasetsToolStripMenuItem")
    Me.DownloadNoiseDatasetsToolStripMenuItem.Name = "DownloadNoiseDatasetsToolStripMenuItem"
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
    resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
    '
    'EraseToolStripMenuItem
    '
    resources.ApplyResources(Me.EraseToolStripMenuItem, "EraseToolStripMenuItem")
    Me.EraseToolStripMenuItem.Name = "EraseToolStripMenuItem"
    '
    'BottomStatusStrip
    '
    Me.BottomStatusStrip.BackColor = System.Drawing.SystemColors.Control
    Me.BottomStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MessageToolStripStatusLabel, Me.SensorIdToolStripStatusLabel, Me.MeterIdToolStripStatusLabel, Me.MemIdToolStripStatusLabel, Me.NoiseLogCountToolStripStatusLabel, Me.SoundLogCountToolStripStatusLabel, Me.PortStatusToolStripStatusLabel})
    resources.ApplyResources(Me.BottomStatusStrip, "BottomStatusStrip")
    Me.BottomStatusStrip.Name = "BottomStatusStrip"
    Me.BottomStatusStrip.ShowItemToolTips = True
    '
    'MessageToolStripStatusLabel
    '
    Me.MessageToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
    Me.MessageToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
    Me.MessageToolStripStatusLabel.Name = "MessageToolStripStatusLabel"
    resources.ApplyResources(Me.MessageToolStripStatusLabel, "MessageToolStripStatusLabel")
    Me.MessageToolStripStatusLabel.Spring = True
    '
    'SensorIdToolStripStatusLabel
    '
    Me.SensorIdToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
    Me.SensorIdToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
    Me.SensorIdToolStripStatusLabel.Name = "SensorIdToolStripStatusLabel"
    resources.ApplyResources(Me.SensorIdToolStripStatusLabel, "SensorIdToolStripStatusLabel")
    '
    'MeterIdToolStripStatusLabel
    '
    Me.MeterIdToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
    Me.MeterIdToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
    Me.MeterIdToolStripStatusLabel.Name = "MeterIdToolStripStatusLabel"
    resources.ApplyResources(Me.MeterIdToolStripStatusLabel, "MeterIdToolStripStatusLabel")
    '
    'MemIdToolStripStatusLabel
    '
    Me.MemIdToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
    Me.MemIdToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
    Me.MemIdToolStripStatusLabel.Name = "MemIdToolStripStatusLabel"
    resources.ApplyResources(Me.MemIdToolStripStatusLabel, "MemIdToolStripStatusLabel")
    '
    'NoiseLogCountToolStripStatusLabel
    '
    Me.NoiseLogCountToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
    Me.NoiseLogCountToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
    Me.NoiseLogCountToolStripStatusLabel.Name = "NoiseLogCountToolStripStatusLabel"
    resources.ApplyResources(Me.NoiseLogCountToolStripStatusLabel, "NoiseLogCountToolStripStatusLabel")
    '
    'SoundLogCountToolStripStatusLabel
    '
    Me.SoundLogCountToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
    Me.SoundLogCountToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
    Me.SoundLogCountToolStripStatusLabel.Name = "SoundLogCountToolStripStatusLabel"
    resources.ApplyResources(Me.SoundLogCountToolStripStatusLabel, "SoundLogCountToolStripStatusLabel")
    '
    'PortStatusToolStripStatusLabel
    '
    Me.PortStatusToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
    Me.PortStatusToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
    Me.PortStatusToolStripStatusLabel.ForeColor = System.Drawing.Color.Red
    Me.PortStatusToolStripStatusLabel.Name = "PortStatusToolStripStatusLabel"
    resources.ApplyResources(Me.PortStatusToolStripStatusLabel, "PortStatusToolStripStatusLabel")
    '
    'ToolStrip1
    '
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripButton, Me.ToolStripSeparator8, Me.OptionsToolStripButton, Me.ToolStripSeparator24, Me.PrintToolStripButton, Me.ViewToolStripSeparator, Me.ViewSoundChartToolStripButton, Me.ViewNoiseChartToolStripButton, Me.toolStripSeparator6, Me.StartRecordingToolStripButton, Me.StopRecordingToolStripButton, Me.ToolStripSeparator9, Me.UploadRecordsToolStripButton, Me.DownloadSoundDatasetsToolStripButton, Me.DownloadNoiseDatasetsToolStripButton, Me.ToolStripSeparator10, Me.EraseToolStripButton, Me.ToolStripSeparator23, Me.ConnectToolStripButton})
    resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
    Me.ToolStrip1.Name = "ToolStrip1"
    '
    'OpenToolStripButton
    '
    Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.OpenToolStripButton, "OpenToolStripButton")
    Me.OpenToolStripButton.Name = "OpenToolStripButton"
    '
    'ToolStripSeparator8
    '
    Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
    resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
    '
    'OptionsToolStripButton
    '
    Me.OptionsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.OptionsToolStripButton, "OptionsToolStripButton")
    Me.OptionsToolStripButton.Name = "OptionsToolStripButton"
    '
    'ToolStripSeparator24
    '
    Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
    resources.ApplyResources(Me.ToolStripSeparator24, "ToolStripSeparator24")
    '
    'PrintToolStripButton
    '
    Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.PrintToolStripButton, "PrintToolStripButton")
    Me.PrintToolStripButton.Name = "PrintToolStripButton"
    '
    'ViewToolStripSeparator
    '
    Me.ViewToolStripSeparator.Name = "ViewToolStripSeparator"
    resources.ApplyResources(Me.ViewToolStripSeparator, "ViewToolStripSeparator")
    '
    'ViewSoundChartToolStripButton
    '
    Me.ViewSoundChartToolStripButton.CheckOnClick = True
    Me.ViewSoundChartToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.ViewSoundChartToolStripButton, "ViewSoundChartToolStripButton")
    Me.ViewSoundChartToolStripButton.Name = "ViewSoundChartToolStripButton"
    '
    'ViewNoiseChartToolStripButton
    '
    Me.ViewNoiseChartToolStripButton.CheckOnClick = True
    Me.ViewNoiseChartToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.ViewNoiseChartToolStripButton, "ViewNoiseChartToolStripButton")
    Me.ViewNoiseChartToolStripButton.Name = "ViewNoiseChartToolStripButton"
    '
    'toolStripSeparator6
    '
    Me.toolStripSeparator6.Name = "toolStripSeparator6"
    resources.ApplyResources(Me.toolStripSeparator6, "toolStripSeparator6")
    '
    'StartRecordingToolStripButton
    '
    Me.StartRecordingToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.StartRecordingToolStripButton, "StartRecordingToolStripButton")
    Me.StartRecordingToolStripButton.Name = "StartRecordingToolStripButton"
    '
    'StopRecordingToolStripButton
    '
    Me.StopRecordingToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.StopRecordingToolStripButton, "StopRecordingToolStripButton")
    Me.StopRecordingToolStripButton.Name = "StopRecordingToolStripButton"
    '
    'ToolStripSeparator9
    '
    Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
    resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
    '
    'UploadRecordsToolStripButton
    '
    Me.UploadRecordsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.UploadRecordsToolStripButton, "UploadRecordsToolStripButton")
    Me.UploadRecordsToolStripButton.Name = "UploadRecordsToolStripButton"
    '
    'DownloadSoundDatasetsToolStripButton
    '
    Me.DownloadSoundDatasetsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.DownloadSoundDatasetsToolStripButton, "DownloadSoundDatasetsToolStripButton")
    Me.DownloadSoundDatasetsToolStripButton.Name = "DownloadSoundDatasetsToolStripButton"
    '
    'DownloadNoiseDatasetsToolStripButton
    '
    Me.DownloadNoiseDatasetsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.DownloadNoiseDatasetsToolStripButton, "DownloadNoiseDatasetsToolStripButton")
    Me.DownloadNoiseDatasetsToolStripButton.Name = "DownloadNoiseDatasetsToolStripButton"
    '
    'ToolStripSeparator10
    '
    Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
    resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
    '
    'EraseToolStripButton
    '
    Me.EraseToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.EraseToolStripButton, "EraseToolStripButton")
    Me.EraseToolStripButton.Name = "EraseToolStripButton"
    '
    'ToolStripSeparator23
    '
    Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
    resources.ApplyResources(Me.ToolStripSeparator23, "ToolStripSeparator23")
    '
    'ConnectToolStripButton
    '
    Me.ConnectToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
    resources.ApplyResources(Me.ConnectToolStripButton, "ConnectToolStripButton")
    Me.ConnectToolStripButton.Name = "ConnectToolStripButton"
    '
    'TopStatusStrip
    '
    Me.TopStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateTimeToolStripStatusLabel})
    resources.ApplyResources(Me.TopStatusStrip, "TopStatusStrip")
    Me.TopStatusStrip.Name = "TopStatusStrip"
    '
    'DateTimeToolStripStatusLabel
    '
    Me.DateTimeToolStripStatusLabel.BackColor = System.Drawing.SystemColors.Control
    Me.DateTimeToolStripStatusLabel.Name = "DateTimeToolStripStatusLabel"
    resources.ApplyResources(Me.DateTimeToolStripStatusLabel, "DateTimeToolStripStatusLabel")
    Me.DateTimeToolStripStatusLabel.Spring = True
    '
    'Button1
    '
    resources.ApplyResources(Me.Button1, "Button1")
    Me.Button1.Name = "Button1"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'ContextMenuStrip1
    '
    Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem6, Me.ToolStripMenuItem8})
    Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
    resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
    '
    'ToolStripMenuItem1
    '
    Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Open2ToolStripMenuItem, Me.ToolStripSeparator14, Me.Print2ToolStripMenuItem, Me.ToolStripSeparator25, Me.Exit2ToolStripMenuItem})
    Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
    resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
    '
    'Open2ToolStripMenuItem
    '
    resources.ApplyResources(Me.Open2ToolStripMenuItem, "Open2ToolStripMenuItem")
    Me.Open2ToolStripMenuItem.Name = "Open2ToolStripMenuItem"
    '
    'ToolStripSeparator14
    '
    Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
    resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
    '
    'Print2ToolStripMenuItem
    '
    resources.ApplyResources(Me.Print2ToolStripMenuItem, "Print2ToolStripMenuItem")
    Me.Print2ToolStripMenuItem.Name = "Print2ToolStripMenuItem"
    '
    'ToolStripSeparator25
    '
    Me.ToolStripSeparator25.Name = "ToolStripSeparator25"
    resources.ApplyResources(Me.ToolStripSeparator25, "ToolStripSeparator25")
    '
    'Exit2ToolStripMenuItem
    '
    Me.Exit2ToolStripMenuItem.Name = "Exit2ToolStripMenuItem"
    resources.ApplyResources(Me.Exit2ToolStripMenuItem, "Exit2ToolStripMenuItem")
    '
    'ToolStripMenuItem6
    '
    Me.ToolStripMenuItem6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewSoundChart2ToolStripMenuItem, Me.ViewNoiseChart2ToolStripMenuItem, Me.GraphicMode2ToolStripMenuItem})
    Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
    resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
    '
    'ViewSoundChart2ToolStripMenuItem
    '
    Me.ViewSoundChart2ToolStripMenuItem.CheckOnClick = True
    resources.ApplyResources(Me.ViewSoundChart2ToolStripMenuItem, "ViewSoundChart2ToolStripMenuItem")
    Me.ViewSoundChart2ToolStripMenuItem.Name = "ViewSoundChart2ToolStripMenuItem"
    '
    'ViewNoiseChart2ToolStripMenuItem
    '
    Me.ViewNoiseChart2ToolStripMenuItem.CheckOnClick = True
    resources.ApplyResources(Me.ViewNoiseChart2ToolStripMenuItem, "ViewNoiseChart2ToolStripMenuItem")
    Me.ViewNoiseChart2ToolStripMenuItem.Name = "ViewNoiseChart2ToolStripMenuItem"
    '
    'GraphicMode2ToolStripMenuItem
    '
    Me.GraphicMode2ToolStripMenuItem.Checked = True
    Me.GraphicMode2ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
    Me.GraphicMode2ToolStripMenuItem.Name = "GraphicMode2ToolStripMenuItem"
    resources.ApplyResources(Me.GraphicMode2ToolStripMenuItem, "GraphicMode2ToolStripMenuItem")
    '
    'ToolStripMenuItem8
    '
    Me.ToolStripMenuItem8.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Connect2ToolStripMenuItem, Me.ToolStripSeparator15, Me.Options2ToolStripMenuItem, Me.UserInformation2ToolStripMenuItem, Me.ToolStripSeparator16, Me.StartRecording2ToolStripMenuItem, Me.StopRecording2ToolStripMenuItem, Me.ToolStripSeparator17, Me.Upload2ToolStripMenuItem, Me.DownloadSoundDatasets2ToolStripMenuItem, Me.DownloadNoiseDatasets2ToolStripMenuItem, Me.ToolStripSeparator18, Me.Erase2ToolStripMenuItem})
    Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
    resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
    '
    'Connect2ToolStripMenuItem
    '
    resources.ApplyResources(Me.Connect2ToolStripMenuItem, "Connect2ToolStripMenuItem")
    Me.Connect2ToolStripMenuItem.Name = "Connect2ToolStripMenuItem"
    '
    'ToolStripSeparator15
    '
    Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
    resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
    '
    'Options2ToolStripMenuItem
    '
    resources.ApplyResources(Me.Options2ToolStripMenuItem, "Options2ToolStripMenuItem")
    Me.Options2ToolStripMenuItem.Name = "Options2ToolStripMenuItem"
    '
    'UserInformation2ToolStripMenuItem
    '
    Me.UserInformation2ToolStripMenuItem.Name = "UserInformation2ToolStripMenuItem"
    resources.ApplyResources(Me.UserInformation2ToolStripMenuItem, "UserInformation2ToolStripMenuItem")
    '
    'ToolStripSeparator16
    '
    Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
    resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
    '
    'StartRecording2ToolStripMenuItem
    '
    resources.ApplyResources(Me.StartRecording2ToolStripMenuItem, "StartRecording2ToolStripMenuItem")
    Me.StartRecording2ToolStripMenuItem.Name = "StartRecording2ToolStripMenuItem"
    '
    'StopRecording2ToolStripMenuItem
    '
    resources.ApplyResources(Me.StopRecording2ToolStripMenuItem, "StopRecording2ToolStripMenuItem")
    Me.StopRecording2ToolStripMenuItem.Name = "StopRecording2ToolStripMenuItem"
    '
    'ToolStripSeparator17
    '
    Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
    resources.ApplyResources(Me.ToolStripSeparator17, "ToolStripSeparator17")
    '
    'Upload2ToolStripMenuItem
    '
    resources.ApplyResources(Me.Upload2ToolStripMenuItem, "Upload2ToolStripMenuItem")
    Me.Upload2ToolStripMenuItem.Name = "Upload2ToolStripMenuItem"
    '
    'DownloadSoundDatasets2ToolStripMenuItem
    '
    resources.ApplyResources(Me.DownloadSoundDatasets2ToolStripMenuItem, "DownloadSoundDatasets2ToolStripMenuItem")
    Me.DownloadSoundDatasets2ToolStripMenuItem.Name = "DownloadSoundDatasets2ToolStripMenuItem"
    '
    'DownloadNoiseDatasets2ToolStripMenuItem
    '
    resources.ApplyResources(Me.DownloadNoiseDatasets2ToolStripMenuItem, "DownloadNoiseDatasets2ToolStripMenuItem")
    Me.DownloadNoiseDatasets2ToolStripMenuItem.Name = "DownloadNoiseDatasets2ToolStripMenuItem"
    '
    'ToolStripSeparator18
    '
    Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
    resources.ApplyResources(Me.ToolStripSeparator18, "ToolStripSeparator18")
    '
    'Erase2ToolStripMenuItem
    '
    resources.ApplyResources(Me.Erase2ToolStripMenuItem, "Erase2ToolStripMenuItem")
    Me.Erase2ToolStripMenuItem.Name = "Erase2ToolStripMenuItem"
    '
    'ClientPanel
    '
    Me.ClientPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.ClientPanel.Controls.Add(Me.MeterPictureBox)
    resources.ApplyResources(Me.ClientPanel, "ClientPanel")
    Me.ClientPanel.Name = "ClientPanel"
    '
    'MeterPictureBox
    '
    resources.ApplyResources(Me.MeterPictureBox, "MeterPictureBox")
    Me.MeterPictureBox.Name = "MeterPictureBox"
    Me.MeterPictureBox.TabStop = False
    '
    'QueryMeterDataTimer
    '
    Me.QueryMeterDataTimer.Interval = 200
    '
    'MonitorPortTimer
    '
    Me.MonitorPortTimer.Interval = 1000
    '
    'MainForm
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.ContextMenuStrip = Me.ContextMenuStrip1
    Me.Controls.Add(Me.ClientPanel)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.ToolStrip1)
    Me.Controls.Add(Me.MenuStrip1)
    Me.Controls.Add(Me.TopStatusStrip)
    Me.Controls.Add(Me.BottomStatusStrip)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.KeyPreview = True
    Me.MainMenuStrip = Me.MenuStrip1
    Me.MaximizeBox = False
    Me.Name = "MainForm"
    Me.MenuStrip1.ResumeLayout(False)
    Me.MenuStrip1.PerformLayout()
    Me.BottomStatusStrip.ResumeLayout(False)
    Me.BottomStatusStrip.PerformLayout()
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.TopStatusStrip.ResumeLayout(False)
    Me.TopStatusStrip.PerformLayout()
    Me.ContextMenuStrip1.ResumeLayout(False)
    Me.ClientPanel.ResumeLayout(False)
    Me.ClientPanel.PerformLayout()
    CType(Me.MeterPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
  Friend WithEvents BottomStatusStrip As System.Windows.Forms.StatusStrip
  Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
  Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents StartRecordingToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents StartRecordingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents MessageToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents SoundLogCountToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents PortStatusToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents StopRecordingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents StopRecordingToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents UploadRecordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents DownloadSoundDatasetsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents EraseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents OptionsToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents UploadRecordsToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents DownloadSoundDatasetsToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents EraseToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents ConnectToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents MeterIdToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents SensorIdToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents TopStatusStrip As System.Windows.Forms.StatusStrip
  Friend WithEvents DateTimeToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents MemIdToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ViewNoiseChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Open2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents Exit2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents Upload2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents GraphicModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ClientPanel As System.Windows.Forms.Panel
  Friend WithEvents MeterPictureBox As System.Windows.Forms.PictureBox
  Friend WithEvents ViewNoiseChartToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents ViewToolStripSeparator As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents QueryMeterDataTimer As System.Windows.Forms.Timer
  Friend WithEvents MonitorPortTimer As System.Windows.Forms.Timer
  Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents NoiseLogCountToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents ViewSoundChartToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents ViewSoundChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents DownloadNoiseDatasetsToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents DownloadNoiseDatasetsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ViewSoundChart2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ViewNoiseChart2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents GraphicMode2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Connect2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Options2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents StartRecording2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents StopRecording2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents DownloadSoundDatasets2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents DownloadNoiseDatasets2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents Erase2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents UserInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
  Friend WithEvents Print2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ToolStripSeparator25 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents UserInformation2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
