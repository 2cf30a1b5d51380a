Partial Class OptionsForm
    Inherits System.Windows.Forms.Form

    'NOTE: THE FOLLOWING PROCEDURE IS REQUIRED BY THE WINDOWS FORM DESIGNER
    'IT CAN BE MODIFIED USING THE WINDOWS FORM DESIGNER.  
    'DO NOT MODIFY IT USING THE CODE EDITOR.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton_ = New System.Windows.Forms.Button
        Me.PcAutoLoggingSoundGroupBox = New System.Windows.Forms.GroupBox
        Me.PcAutoRecordSoundIntervalDateTimePicker = New System.Windows.Forms.DateTimePicker
        Me.PcAutoRecordSoundIntervalLabel = New System.Windows.Forms.Label
        Me.RealTimeSoundGraphColorLabel = New System.Windows.Forms.Label
        Me.RealTimeSoundGraphYScaleMaxNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.RealTimeSoundGraphYScaleMinNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.OptionsTreeView = New System.Windows.Forms.TreeView
        Me.PcSoundLevelPanel = New System.Windows.Forms.Panel
        Me.RealTimeSoundGraphGroupBox = New System.Windows.Forms.GroupBox
        Me.RealTimeSoundGraphYScaleGroupBox = New System.Windows.Forms.GroupBox
        Me.RealTimeSoundGraphColorPictureBox = New System.Windows.Forms.PictureBox
        Me.SoundLogsGraphGroupBox = New System.Windows.Forms.GroupBox
        Me.RecordedSoundGraphYScaleGroupBox = New System.Windows.Forms.GroupBox
        Me.RecordedSoundGraphYScaleAutoCheckBox = New System.Windows.Forms.CheckBox
        Me.RecordedSoundGraphYScaleManuGroupBox = New System.Windows.Forms.GroupBox
        Me.RecordedSoundGraphYScaleMaxNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.RecordedSoundGraphYScaleMinNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.RecordedSoundGraphColorLabel = New System.Windows.Forms.Label
        Me.RecordedSoundGraphColorPictureBox = New System.Windows.Forms.PictureBox
        Me.OptionsPanel = New System.Windows.Forms.Panel
        Me.MeterGeneralPanel = New System.Windows.Forms.Panel
        Me.DoseSerialTextBox = New System.Windows.Forms.TextBox
        Me.AlarmGroupBox = New System.Windows.Forms.GroupBox
        Me.PeakAlarmNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.PeakAlarmLabel = New System.Windows.Forms.Label
        Me.SplAlarmNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.SplAlarmLabel = New System.Windows.Forms.Label
        Me.MeterAutoLoggingCheckBox = New System.Windows.Forms.CheckBox
        Me.AutoPlayGroupBox = New System.Windows.Forms.GroupBox
        Me.AutoPlayStartTimeGroupBox = New System.Windows.Forms.GroupBox
        Me.AutoPlaySpecificDateRadioButton = New System.Windows.Forms.RadioButton
        Me.AutoPlayEveryDayRadioButton = New System.Windows.Forms.RadioButton
        Me.AutoPlaySpecificDateDateTimePicker = New Mithras.Controls.DateTimePickerUser
        Me.AutoPlayTimeDateTimePicker = New System.Windows.Forms.DateTimePicker
        Me.AutoPlayRuleComboBox = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.MeterAutoLoggingGroupBox = New System.Windows.Forms.GroupBox
        Me.MeterAutoRecordIntervalDateTimePicker = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.AutoPlayCheckBox = New System.Windows.Forms.CheckBox
        Me.DateTimeGroupBox = New System.Windows.Forms.GroupBox
        Me.MeterTimeDateTimePicker = New Mithras.Controls.DateTimePickerUser
        Me.MeterDateDateTimePicker = New Mithras.Controls.DateTimePickerUser
        Me.SynchronizeWithComputerTimeCheckBox = New System.Windows.Forms.CheckBox
        Me.OffsetGroupBox = New System.Windows.Forms.GroupBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.OffsetNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.OffsetRangeComboBox = New System.Windows.Forms.ComboBox
        Me.OffsetFrequencyWeightComboBox = New System.Windows.Forms.ComboBox
        Me.ManufacturePanel = New System.Windows.Forms.Panel
        Me.DeviceSerialGroupBox = New System.Windows.Forms.GroupBox
        Me.MicroPhoneSerialTextBox = New System.Windows.Forms.TextBox
        Me.MeterMicroPhoneSerialLabel = New System.Windows.Forms.Label
        Me.MeterSerialTextBox = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.DoseSetupPanel = New System.Windows.Forms.Panel
        Me.DoseSetupGroupBox = New System.Windows.Forms.GroupBox
        Me.DoseMeasureRangeComboBox = New System.Windows.Forms.ComboBox
        Me.DoseMeasureRangeLabel = New System.Windows.Forms.Label
        Me.DoseRunDurationGroupBox = New System.Windows.Forms.GroupBox
        Me.DoseSpecificDurationRadioButton = New System.Windows.Forms.RadioButton
        Me.DoseSpecificDurationComboBox = New System.Windows.Forms.ComboBox
        Me.DoseStandardDurationRadioButton = New System.Windows.Forms.RadioButton
        Me.DoseLavgCheckBox = New System.Windows.Forms.CheckBox
        Me.DoseTwaCheckBox = New System.Windows.Forms.CheckBox
        Me.DoseLepCheckBox = New System.Windows.Forms.CheckBox
        Me.DoseSelCheckBox = New System.Windows.Forms.CheckBox
        Me.DoseLeqCheckBox = New System.Windows.Forms.CheckBox
        Me.DoseLnCheckBox = New System.Windows.Forms.CheckBox
        Me.DoseDoseCheckBox = New System.Windows.Forms.CheckBox
        Me.DosePeakMaxCheckBox = New System.Windows.Forms.CheckBox
        Me.DoseSplMaxCheckBox = New System.Windows.Forms.CheckBox
        Me.DoseSplMinCheckBox = New System.Windows.Forms.CheckBox
        Me.DoseFrequencyWeightPeakComboBox = New System.Windows.Forms.ComboBox
        Me.DoseCriterionNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.DoseThresholdNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.DoseExchangeRateComboBox = New System.Windows.Forms.ComboBox
        Me.DoseTimeWeightComboBox = New System.Windows.Forms.ComboBox
        Me.DoseFrequencyWeightSplComboBox = New System.Windows.Forms.ComboBox
        Me.DoseCriterionLabel = New System.Windows.Forms.Label
        Me.DoseThresholdLabel = New System.Windows.Forms.Label
        Me.DoseFrequencyWeightPeakLabel = New System.Windows.Forms.Label
        Me.DoseExchangeRateLabel = New System.Windows.Forms.Label
        Me.DoseTimeWeightLabel = New System.Windows.Forms.Label
        Me.DoseFrequencyWeightSplLabel = New System.Windows.Forms.Label
        Me.DoseRuleLabel = New System.Windows.Forms.Label
        Me.DoseRuleComboBox = New System.Windows.Forms.ComboBox
        Me.DoseSetupImportButton = New System.Windows.Forms.Button
        Me.DoseSetupExportButton = New System.Windows.Forms.Button
        Me.DateTimeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PcAutoLoggingSoundGroupBox.SuspendLayout()
        CType(Me.RealTimeSoundGraphYScaleMaxNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RealTimeSoundGraphYScaleMinNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PcSoundLevelPanel.SuspendLayout()
        Me.RealTimeSoundGraphGroupBox.SuspendLayout()
        Me.RealTimeSoundGraphYScaleGroupBox.SuspendLayout()
        CType(Me.RealTimeSoundGraphColorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SoundLogsGraphGroupBox.SuspendLayout()
        Me.RecordedSoundGraphYScaleGroupBox.SuspendLayout()
        Me.RecordedSoundGraphYScaleManuGroupBox.SuspendLayout()
        CType(Me.RecordedSoundGraphYScaleMaxNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RecordedSoundGraphYScaleMinNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RecordedSoundGraphColorPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OptionsPanel.SuspendLayout()
        Me.MeterGeneralPanel.SuspendLayout()
        Me.AlarmGroupBox.SuspendLayout()
        CType(Me.PeakAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AutoPlayGroupBox.SuspendLayout()
        Me.AutoPlayStartTimeGroupBox.SuspendLayout()
        Me.MeterAutoLoggingGroupBox.SuspendLayout()
        Me.DateTimeGroupBox.SuspendLayout()
        Me.OffsetGroupBox.SuspendLayout()
        CType(Me.OffsetNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ManufacturePanel.SuspendLayout()
        Me.DeviceSerialGroupBox.SuspendLayout()
        Me.DoseSetupPanel.SuspendLayout()
        Me.DoseSetupGroupBox.SuspendLayout()
        Me.DoseRunDurationGroupBox.SuspendLayout()
        CType(Me.DoseCriterionNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DoseThresholdNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ApplyButton
        '
        resources.ApplyResources(Me.ApplyButton, "ApplyButton")
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "OkButton")
        Me.OkButton.Name = "OkButton"
        '
        'CancelButton_
        '
        resources.ApplyResources(Me.CancelButton_, "CancelButton_")
        Me.CancelButton_.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_.Name = "CancelButton_"
        '
        'PcAutoLoggingSoundGroupBox
        '
        resources.ApplyResources(Me.PcAutoLoggingSoundGroupBox, "PcAutoLoggingSoundGroupBox")
        Me.PcAutoLoggingSoundGroupBox.Controls.Add(Me.PcAutoRecordSoundIntervalDateTimePicker)
        Me.PcAutoLoggingSoundGroupBox.Controls.Add(Me.PcAutoRecordSoundIntervalLabel)
        Me.PcAutoLoggingSoundGroupBox.Name = "PcAutoLoggingSoundGroupBox"
        Me.PcAutoLoggingSoundGroupBox.TabStop = False
        '
        'PcAutoRecordSoundIntervalDateTimePicker
        '
        resources.ApplyResources(Me.PcAutoRecordSoundIntervalDateTimePicker, "PcAutoRecordSoundIntervalDateTimePicker")
        Me.PcAutoRecordSoundIntervalDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.PcAutoRecordSoundIntervalDateTimePicker.Name = "PcAutoRecordSoundIntervalDateTimePicker"
        Me.PcAutoRecordSoundIntervalDateTimePicker.ShowUpDown = True
        '
        'PcAutoRecordSoundIntervalLabel
        '
        resources.ApplyResources(Me.PcAutoRecordSoundIntervalLabel, "PcAutoRecordSoundIntervalLabel")
        Me.PcAutoRecordSoundIntervalLabel.Name = "PcAutoRecordSoundIntervalLabel"
        '
        'RealTimeSoundGraphColorLabel
        '
        resources.ApplyResources(Me.RealTimeSoundGraphColorLabel, "RealTimeSoundGraphColorLabel")
        Me.RealTimeSoundGraphColorLabel.Name = "RealTimeSoundGraphColorLabel"
        '
        'RealTimeSoundGraphYScaleMaxNumericUpDown
        '
        resources.ApplyResources(Me.RealTimeSoundGraphYScaleMaxNumericUpDown, "RealTimeSoundGraphYScaleMaxNumericUpDown")
        Me.RealTimeSoundGraphYScaleMaxNumericUpDown.DecimalPlaces = 1
        Me.RealTimeSoundGraphYScaleMaxNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RealTimeSoundGraphYScaleMaxNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.RealTimeSoundGraphYScaleMaxNumericUpDown.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147418112})
        Me.RealTimeSoundGraphYScaleMaxNumericUpDown.Name = "RealTimeSoundGraphYScaleMaxNumericUpDown"
        Me.RealTimeSoundGraphYScaleMaxNumericUpDown.Value = New Decimal(New Integer() {9999, 0, 0, 65536})
        '
        'RealTimeSoundGraphYScaleMinNumericUpDown
        '
        resources.ApplyResources(Me.RealTimeSoundGraphYScaleMinNumericUpDown, "RealTimeSoundGraphYScaleMinNumericUpDown")
        Me.RealTimeSoundGraphYScaleMinNumericUpDown.DecimalPlaces = 1
        Me.RealTimeSoundGraphYScaleMinNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RealTimeSoundGraphYScaleMinNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.RealTimeSoundGraphYScaleMinNumericUpDown.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147418112})
        Me.RealTimeSoundGraphYScaleMinNumericUpDown.Name = "RealTimeSoundGraphYScaleMinNumericUpDown"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'OptionsTreeView
        '
        resources.ApplyResources(Me.OptionsTreeView, "OptionsTreeView")
        Me.OptionsTreeView.Name = "OptionsTreeView"
        Me.OptionsTreeView.Nodes.AddRange(New System.Windows.Forms.TreeNode() {CType(resources.GetObject("OptionsTreeView.Nodes"), System.Windows.Forms.TreeNode), CType(resources.GetObject("OptionsTreeView.Nodes1"), System.Windows.Forms.TreeNode)})
        '
        'PcSoundLevelPanel
        '
        resources.ApplyResources(Me.PcSoundLevelPanel, "PcSoundLevelPanel")
        Me.PcSoundLevelPanel.Controls.Add(Me.RealTimeSoundGraphGroupBox)
        Me.PcSoundLevelPanel.Controls.Add(Me.PcAutoLoggingSoundGroupBox)
        Me.PcSoundLevelPanel.Controls.Add(Me.SoundLogsGraphGroupBox)
        Me.PcSoundLevelPanel.Name = "PcSoundLevelPanel"
        '
        'RealTimeSoundGraphGroupBox
        '
        resources.ApplyResources(Me.RealTimeSoundGraphGroupBox, "RealTimeSoundGraphGroupBox")
        Me.RealTimeSoundGraphGroupBox.Controls.Add(Me.RealTimeSoundGraphYScaleGroupBox)
        Me.RealTimeSoundGraphGroupBox.Controls.Add(Me.RealTimeSoundGraphColorLabel)
        Me.RealTimeSoundGraphGroupBox.Controls.Add(Me.RealTimeSoundGraphColorPictureBox)
        Me.RealTimeSoundGraphGroupBox.Name = "RealTimeSoundGraphGroupBox"
        Me.RealTimeSoundGraphGroupBox.TabStop = False
        '
        'RealTimeSoundGraphYScaleGroupBox
        '
        resources.ApplyResources(Me.RealTimeSoundGraphYScaleGroupBox, "RealTimeSoundGraphYScaleGroupBox")
        Me.RealTimeSoundGraphYScaleGroupBox.Controls.Add(Me.RealTimeSoundGraphYScaleMaxNumericUpDown)
        Me.RealTimeSoundGraphYScaleGroupBox.Controls.Add(Me.RealTimeSoundGraphYScaleMinNumericUpDown)
        Me.RealTimeSoundGraphYScaleGroupBox.Controls.Add(Me.Label35)
        Me.RealTimeSoundGraphYScaleGroupBox.Controls.Add(Me.Label34)
        Me.RealTimeSoundGraphYScaleGroupBox.Name = "RealTimeSoundGraphYScaleGroupBox"
        Me.RealTimeSoundGraphYScaleGroupBox.TabStop = False
        '
        'RealTimeSoundGraphColorPictureBox
        '
        resources.ApplyResources(Me.RealTimeSoundGraphColorPictureBox, "RealTimeSoundGraphColorPictureBox")
        Me.RealTimeSoundGraphColorPictureBox.BackColor = System.Drawing.Color.Blue
        Me.RealTimeSoundGraphColorPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RealTimeSoundGraphColorPictureBox.Name = "RealTimeSoundGraphColorPictureBox"
        Me.RealTimeSoundGraphColorPictureBox.TabStop = False
        '
        'SoundLogsGraphGroupBox
        '
        resources.ApplyResources(Me.SoundLogsGraphGroupBox, "SoundLogsGraphGroupBox")
        Me.SoundLogsGraphGroupBox.Controls.Add(Me.RecordedSoundGraphYScaleGroupBox)
        Me.SoundLogsGraphGroupBox.Controls.Add(Me.RecordedSoundGraphColorLabel)
        Me.SoundLogsGraphGroupBox.Controls.Add(Me.RecordedSoundGraphColorPictureBox)
        Me.SoundLogsGraphGroupBox.Name = "SoundLogsGraphGroupBox"
        Me.SoundLogsGraphGroupBox.TabStop = False
        '
        'RecordedSoundGraphYScaleGroupBox
        '
        resources.ApplyResources(Me.RecordedSoundGraphYScaleGroupBox, "RecordedSoundGraphYScaleGroupBox")
        Me.RecordedSoundGraphYScaleGroupBox.Controls.Add(Me.RecordedSoundGraphYScaleAutoCheckBox)
        Me.RecordedSoundGraphYScaleGroupBox.Controls.Add(Me.RecordedSoundGraphYScaleManuGroupBox)
        Me.RecordedSoundGraphYScaleGroupBox.Name = "RecordedSoundGraphYScaleGroupBox"
        Me.RecordedSoundGraphYScaleGroupBox.TabStop = False
        '
        'RecordedSoundGraphYScaleAutoCheckBox
        '
        resources.ApplyResources(Me.RecordedSoundGraphYScaleAutoCheckBox, "RecordedSoundGraphYScaleAutoCheckBox")
        Me.RecordedSoundGraphYScaleAutoCheckBox.Name = "RecordedSoundGraphYScaleAutoCheckBox"
        Me.RecordedSoundGraphYScaleAutoCheckBox.UseVisualStyleBackColor = True
        '
        'RecordedSoundGraphYScaleManuGroupBox
        '
        resources.ApplyResources(Me.RecordedSoundGraphYScaleManuGroupBox, "RecordedSoundGraphYScaleManuGroupBox")
        Me.RecordedSoundGraphYScaleManuGroupBox.Controls.Add(Me.RecordedSoundGraphYScaleMaxNumericUpDown)
        Me.RecordedSoundGraphYScaleManuGroupBox.Controls.Add(Me.RecordedSoundGraphYScaleMinNumericUpDown)
        Me.RecordedSoundGraphYScaleManuGroupBox.Controls.Add(Me.Label5)
        Me.RecordedSoundGraphYScaleManuGroupBox.Controls.Add(Me.Label6)
        Me.RecordedSoundGraphYScaleManuGroupBox.Name = "RecordedSoundGraphYScaleManuGroupBox"
        Me.RecordedSoundGraphYScaleManuGroupBox.TabStop = False
        '
        'RecordedSoundGraphYScaleMaxNumericUpDown
        '
        resources.ApplyResources(Me.RecordedSoundGraphYScaleMaxNumericUpDown, "RecordedSoundGraphYScaleMaxNumericUpDown")
        Me.RecordedSoundGraphYScaleMaxNumericUpDown.DecimalPlaces = 1
        Me.RecordedSoundGraphYScaleMaxNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RecordedSoundGraphYScaleMaxNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.RecordedSoundGraphYScaleMaxNumericUpDown.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147418112})
        Me.RecordedSoundGraphYScaleMaxNumericUpDown.Name = "RecordedSoundGraphYScaleMaxNumericUpDown"
        Me.RecordedSoundGraphYScaleMaxNumericUpDown.Value = New Decimal(New Integer() {9999, 0, 0, 65536})
        '
        'RecordedSoundGraphYScaleMinNumericUpDown
        '
        resources.ApplyResources(Me.RecordedSoundGraphYScaleMinNumericUpDown, "RecordedSoundGraphYScaleMinNumericUpDown")
        Me.RecordedSoundGraphYScaleMinNumericUpDown.DecimalPlaces = 1
        Me.RecordedSoundGraphYScaleMinNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RecordedSoundGraphYScaleMinNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.RecordedSoundGraphYScaleMinNumericUpDown.Minimum = New Decimal(New Integer() {9999, 0, 0, -2147418112})
        Me.RecordedSoundGraphYScaleMinNumericUpDown.Name = "RecordedSoundGraphYScaleMinNumericUpDown"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'RecordedSoundGraphColorLabel
        '
        resources.ApplyResources(Me.RecordedSoundGraphColorLabel, "RecordedSoundGraphColorLabel")
        Me.RecordedSoundGraphColorLabel.Name = "RecordedSoundGraphColorLabel"
        '
        'RecordedSoundGraphColorPictureBox
        '
        resources.ApplyResources(Me.RecordedSoundGraphColorPictureBox, "RecordedSoundGraphColorPictureBox")
        Me.RecordedSoundGraphColorPictureBox.BackColor = System.Drawing.Color.Blue
        Me.RecordedSoundGraphColorPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RecordedSoundGraphColorPictureBox.Name = "RecordedSoundGraphColorPictureBox"
        Me.RecordedSoundGraphColorPictureBox.TabStop = False
        '
        'OptionsPanel
        '
        resources.ApplyResources(Me.OptionsPanel, "OptionsPanel")
        Me.OptionsPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.OptionsPanel.Controls.Add(Me.MeterGeneralPanel)
        Me.OptionsPanel.Controls.Add(Me.ManufacturePanel)
        Me.OptionsPanel.Controls.Add(Me.PcSoundLevelPanel)
        Me.OptionsPanel.Controls.Add(Me.DoseSetupPanel)
        Me.OptionsPanel.Name = "OptionsPanel"
        '
        'MeterGeneralPanel
        '
        resources.ApplyResources(Me.MeterGeneralPanel, "MeterGeneralPanel")
        Me.MeterGeneralPanel.Controls.Add(Me.DoseSerialTextBox)
        Me.MeterGeneralPanel.Controls.Add(Me.AlarmGroupBox)
        Me.MeterGeneralPanel.Controls.Add(Me.MeterAutoLoggingCheckBox)
        Me.MeterGeneralPanel.Controls.Add(Me.AutoPlayGroupBox)
        Me.MeterGeneralPanel.Controls.Add(Me.Label10)
        Me.MeterGeneralPanel.Controls.Add(Me.MeterAutoLoggingGroupBox)
        Me.MeterGeneralPanel.Controls.Add(Me.AutoPlayCheckBox)
        Me.MeterGeneralPanel.Controls.Add(Me.DateTimeGroupBox)
        Me.MeterGeneralPanel.Controls.Add(Me.OffsetGroupBox)
        Me.MeterGeneralPanel.Name = "MeterGeneralPanel"
        '
        'DoseSerialTextBox
        '
        resources.ApplyResources(Me.DoseSerialTextBox, "DoseSerialTextBox")
        Me.DoseSerialTextBox.Name = "DoseSerialTextBox"
        '
        'AlarmGroupBox
        '
        resources.ApplyResources(Me.AlarmGroupBox, "AlarmGroupBox")
        Me.AlarmGroupBox.Controls.Add(Me.PeakAlarmNumericUpDown)
        Me.AlarmGroupBox.Controls.Add(Me.PeakAlarmLabel)
        Me.AlarmGroupBox.Controls.Add(Me.SplAlarmNumericUpDown)
        Me.AlarmGroupBox.Controls.Add(Me.SplAlarmLabel)
        Me.AlarmGroupBox.Name = "AlarmGroupBox"
        Me.AlarmGroupBox.TabStop = False
        '
        'PeakAlarmNumericUpDown
        '
        resources.ApplyResources(Me.PeakAlarmNumericUpDown, "PeakAlarmNumericUpDown")
        Me.PeakAlarmNumericUpDown.DecimalPlaces = 1
        Me.PeakAlarmNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.PeakAlarmNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.PeakAlarmNumericUpDown.Name = "PeakAlarmNumericUpDown"
        '
        'PeakAlarmLabel
        '
        resources.ApplyResources(Me.PeakAlarmLabel, "PeakAlarmLabel")
        Me.PeakAlarmLabel.Name = "PeakAlarmLabel"
        '
        'SplAlarmNumericUpDown
        '
        resources.ApplyResources(Me.SplAlarmNumericUpDown, "SplAlarmNumericUpDown")
        Me.SplAlarmNumericUpDown.DecimalPlaces = 1
        Me.SplAlarmNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.SplAlarmNumericUpDown.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.SplAlarmNumericUpDown.Name = "SplAlarmNumericUpDown"
        '
        'SplAlarmLabel
        '
        resources.ApplyResources(Me.SplAlarmLabel, "SplAlarmLabel")
        Me.SplAlarmLabel.Name = "SplAlarmLabel"
        '
        'MeterAutoLoggingCheckBox
        '
        resources.ApplyResources(Me.MeterAutoLoggingCheckBox, "MeterAutoLoggingCheckBox")
        Me.MeterAutoLoggingCheckBox.Name = "MeterAutoLoggingCheckBox"
        Me.MeterAutoLoggingCheckBox.UseVisualStyleBackColor = True
        '
        'AutoPlayGroupBox
        '
        resources.ApplyResources(Me.AutoPlayGroupBox, "AutoPlayGroupBox")
        Me.AutoPlayGroupBox.Controls.Add(Me.AutoPlayStartTimeGroupBox)
        Me.AutoPlayGroupBox.Controls.Add(Me.AutoPlayRuleComboBox)
        Me.AutoPlayGroupBox.Controls.Add(Me.Label1)
        Me.AutoPlayGroupBox.Name = "AutoPlayGroupBox"
        Me.AutoPlayGroupBox.TabStop = False
        '
        'AutoPlayStartTimeGroupBox
        '
        resources.ApplyResources(Me.AutoPlayStartTimeGroupBox, "AutoPlayStartTimeGroupBox")
        Me.AutoPlayStartTimeGroupBox.Controls.Add(Me.AutoPlaySpecificDateRadioButton)
        Me.AutoPlayStartTimeGroupBox.Controls.Add(Me.AutoPlayEveryDayRadioButton)
        Me.AutoPlayStartTimeGroupBox.Controls.Add(Me.AutoPlaySpecificDateDateTimePicker)
        Me.AutoPlayStartTimeGroupBox.Controls.Add(Me.AutoPlayTimeDateTimePicker)
        Me.AutoPlayStartTimeGroupBox.Name = "AutoPlayStartTimeGroupBox"
        Me.AutoPlayStartTimeGroupBox.TabStop = False
        '
        'AutoPlaySpecificDateRadioButton
        '
        resources.ApplyResources(Me.AutoPlaySpecificDateRadioButton, "AutoPlaySpecificDateRadioButton")
        Me.AutoPlaySpecificDateRadioButton.Name = "AutoPlaySpecificDateRadioButton"
        Me.AutoPlaySpecificDateRadioButton.TabStop = True
        Me.AutoPlaySpecificDateRadioButton.UseVisualStyleBackColor = True
        '
        'AutoPlayEveryDayRadioButton
        '
        resources.ApplyResources(Me.AutoPlayEveryDayRadioButton, "AutoPlayEveryDayRadioButton")
        Me.AutoPlayEveryDayRadioButton.Name = "AutoPlayEveryDayRadioButton"
        Me.AutoPlayEveryDayRadioButton.TabStop = True
        Me.AutoPlayEveryDayRadioButton.UseVisualStyleBackColor = True
        '
        'AutoPlaySpecificDateDateTimePicker
        '
        resources.ApplyResources(Me.AutoPlaySpecificDateDateTimePicker, "AutoPlaySpecificDateDateTimePicker")
        Me.AutoPlaySpecificDateDateTimePicker.Name = "AutoPlaySpecificDateDateTimePicker"
        Me.AutoPlaySpecificDateDateTimePicker.Value = New Date(2013, 12, 6, 21, 14, 56, 984)
        '
        'AutoPlayTimeDateTimePicker
        '
        resources.ApplyResources(Me.AutoPlayTimeDateTimePicker, "AutoPlayTimeDateTimePicker")
        Me.AutoPlayTimeDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.AutoPlayTimeDateTimePicker.Name = "AutoPlayTimeDateTimePicker"
        Me.AutoPlayTimeDateTimePicker.ShowUpDown = True
        '
        'AutoPlayRuleComboBox
        '
        resources.ApplyResources(Me.AutoPlayRuleComboBox, "AutoPlayRuleComboBox")
        Me.AutoPlayRuleComboBox.FormattingEnabled = True
        Me.AutoPlayRuleComboBox.Items.AddRange(New Object() {resources.GetString("AutoPlayRuleComboBox.Items"), resources.GetString("AutoPlayRuleComboBox.Items1"), resources.GetString("AutoPlayRuleComboBox.Items2"), resources.GetString("AutoPlayRuleComboBox.Items3"), resources.GetString("AutoPlayRuleComboBox.Items4"), resources.GetString("AutoPlayRuleComboBox.Items5"), resources.GetString("AutoPlayRuleComboBox.Items6")})
        Me.AutoPlayRuleComboBox.Name = "AutoPlayRuleComboBox"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'MeterAutoLoggingGroupBox
        '
        resources.ApplyResources(Me.MeterAutoLoggingGroupBox, "MeterAutoLoggingGroupBox")
        Me.MeterAutoLoggingGroupBox.Controls.Add(Me.MeterAutoRecordIntervalDateTimePicker)
        Me.MeterAutoLoggingGroupBox.Controls.Add(Me.Label2)
        Me.MeterAutoLoggingGroupBox.Name = "MeterAutoLoggingGroupBox"
        Me.MeterAutoLoggingGroupBox.TabStop = False
        '
        'MeterAutoRecordIntervalDateTimePicker
        '
        resources.ApplyResources(Me.MeterAutoRecordIntervalDateTimePicker, "MeterAutoRecordIntervalDateTimePicker")
        Me.MeterAutoRecordIntervalDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.MeterAutoRecordIntervalDateTimePicker.Name = "MeterAutoRecordIntervalDateTimePicker"
        Me.MeterAutoRecordIntervalDateTimePicker.ShowUpDown = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'AutoPlayCheckBox
        '
        resources.ApplyResources(Me.AutoPlayCheckBox, "AutoPlayCheckBox")
        Me.AutoPlayCheckBox.Name = "AutoPlayCheckBox"
        Me.AutoPlayCheckBox.UseVisualStyleBackColor = True
        '
        'DateTimeGroupBox
        '
        resources.ApplyResources(Me.DateTimeGroupBox, "DateTimeGroupBox")
        Me.DateTimeGroupBox.Controls.Add(Me.MeterTimeDateTimePicker)
        Me.DateTimeGroupBox.Controls.Add(Me.MeterDateDateTimePicker)
        Me.DateTimeGroupBox.Controls.Add(Me.SynchronizeWithComputerTimeCheckBox)
        Me.DateTimeGroupBox.Name = "DateTimeGroupBox"
        Me.DateTimeGroupBox.TabStop = False
        '
        'MeterTimeDateTimePicker
        '
        resources.ApplyResources(Me.MeterTimeDateTimePicker, "MeterTimeDateTimePicker")
        Me.MeterTimeDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.MeterTimeDateTimePicker.Name = "MeterTimeDateTimePicker"
        Me.MeterTimeDateTimePicker.ShowUpDown = True
        Me.MeterTimeDateTimePicker.Value = New Date(2013, 12, 6, 21, 21, 26, 687)
        '
        'MeterDateDateTimePicker
        '
        resources.ApplyResources(Me.MeterDateDateTimePicker, "MeterDateDateTimePicker")
        Me.MeterDateDateTimePicker.Name = "MeterDateDateTimePicker"
        Me.MeterDateDateTimePicker.Value = New Date(2013, 12, 6, 21, 14, 56, 984)
        '
        'SynchronizeWithComputerTimeCheckBox
        '
        resources.ApplyResources(Me.SynchronizeWithComputerTimeCheckBox, "SynchronizeWithComputerTimeCheckBox")
        Me.SynchronizeWithComputerTimeCheckBox.Checked = True
        Me.SynchronizeWithComputerTimeCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SynchronizeWithComputerTimeCheckBox.Name = "SynchronizeWithComputerTimeCheckBox"
        Me.SynchronizeWithComputerTimeCheckBox.UseVisualStyleBackColor = True
        '
        'OffsetGroupBox
        '
        resources.ApplyResources(Me.OffsetGroupBox, "OffsetGroupBox")
        Me.OffsetGroupBox.Controls.Add(Me.Label15)
        Me.OffsetGroupBox.Controls.Add(Me.Label14)
        Me.OffsetGroupBox.Controls.Add(Me.Label13)
        Me.OffsetGroupBox.Controls.Add(Me.OffsetNumericUpDown)
        Me.OffsetGroupBox.Controls.Add(Me.OffsetRangeComboBox)
        Me.OffsetGroupBox.Controls.Add(Me.OffsetFrequencyWeightComboBox)
        Me.OffsetGroupBox.Name = "OffsetGroupBox"
        Me.OffsetGroupBox.TabStop = False
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'OffsetNumericUpDown
        '
        resources.ApplyResources(Me.OffsetNumericUpDown, "OffsetNumericUpDown")
        Me.OffsetNumericUpDown.DecimalPlaces = 1
        Me.OffsetNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.OffsetNumericUpDown.Maximum = New Decimal(New Integer() {39, 0, 0, 65536})
        Me.OffsetNumericUpDown.Minimum = New Decimal(New Integer() {39, 0, 0, -2147418112})
        Me.OffsetNumericUpDown.Name = "OffsetNumericUpDown"
        '
        'OffsetRangeComboBox
        '
        resources.ApplyResources(Me.OffsetRangeComboBox, "OffsetRangeComboBox")
        Me.OffsetRangeComboBox.FormattingEnabled = True
        Me.OffsetRangeComboBox.Items.AddRange(New Object() {resources.GetString("OffsetRangeComboBox.Items"), resources.GetString("OffsetRangeComboBox.Items1"), resources.GetString("OffsetRangeComboBox.Items2")})
        Me.OffsetRangeComboBox.Name = "OffsetRangeComboBox"
        '
        'OffsetFrequencyWeightComboBox
        '
        resources.ApplyResources(Me.OffsetFrequencyWeightComboBox, "OffsetFrequencyWeightComboBox")
        Me.OffsetFrequencyWeightComboBox.FormattingEnabled = True
        Me.OffsetFrequencyWeightComboBox.Items.AddRange(New Object() {resources.GetString("OffsetFrequencyWeightComboBox.Items"), resources.GetString("OffsetFrequencyWeightComboBox.Items1"), resources.GetString("OffsetFrequencyWeightComboBox.Items2")})
        Me.OffsetFrequencyWeightComboBox.Name = "OffsetFrequencyWeightComboBox"
        '
        'ManufacturePanel
        '
        resources.ApplyResources(Me.ManufacturePanel, "ManufacturePanel")
        Me.ManufacturePanel.Controls.Add(Me.DeviceSerialGroupBox)
        Me.ManufacturePanel.Name = "ManufacturePanel"
        '
        'DeviceSerialGroupBox
        '
        resources.ApplyResources(Me.DeviceSerialGroupBox, "DeviceSerialGroupBox")
        Me.DeviceSerialGroupBox.Controls.Add(Me.MicroPhoneSerialTextBox)
        Me.DeviceSerialGroupBox.Controls.Add(Me.MeterMicroPhoneSerialLabel)
        Me.DeviceSerialGroupBox.Controls.Add(Me.MeterSerialTextBox)
        Me.DeviceSerialGroupBox.Controls.Add(Me.Label8)
        Me.DeviceSerialGroupBox.Name = "DeviceSerialGroupBox"
        Me.DeviceSerialGroupBox.TabStop = False
        '
        'MicroPhoneSerialTextBox
        '
        resources.ApplyResources(Me.MicroPhoneSerialTextBox, "MicroPhoneSerialTextBox")
        Me.MicroPhoneSerialTextBox.Name = "MicroPhoneSerialTextBox"
        '
        'MeterMicroPhoneSerialLabel
        '
        resources.ApplyResources(Me.MeterMicroPhoneSerialLabel, "MeterMicroPhoneSerialLabel")
        Me.MeterMicroPhoneSerialLabel.Name = "MeterMicroPhoneSerialLabel"
        '
        'MeterSerialTextBox
        '
        resources.ApplyResources(Me.MeterSerialTextBox, "MeterSerialTextBox")
        Me.MeterSerialTextBox.Name = "MeterSerialTextBox"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'DoseSetupPanel
        '
        resources.ApplyResources(Me.DoseSetupPanel, "DoseSetupPanel")
        Me.DoseSetupPanel.Controls.Add(Me.DoseSetupGroupBox)
        Me.DoseSetupPanel.Controls.Add(Me.DoseRuleLabel)
        Me.DoseSetupPanel.Controls.Add(Me.DoseRuleComboBox)
        Me.DoseSetupPanel.Controls.Add(Me.DoseSetupImportButton)
        Me.DoseSetupPanel.Controls.Add(Me.DoseSetupExportButton)
        Me.DoseSetupPanel.Name = "DoseSetupPanel"
        '
        'DoseSetupGroupBox
        '
        resources.ApplyResources(Me.DoseSetupGroupBox, "DoseSetupGroupBox")
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseMeasureRangeComboBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseMeasureRangeLabel)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseRunDurationGroupBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseLavgCheckBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseTwaCheckBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseLepCheckBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseSelCheckBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseLeqCheckBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseLnCheckBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseDoseCheckBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DosePeakMaxCheckBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseSplMaxCheckBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseSplMinCheckBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseFrequencyWeightPeakComboBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseCriterionNumericUpDown)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseThresholdNumericUpDown)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseExchangeRateComboBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseTimeWeightComboBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseFrequencyWeightSplComboBox)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseCriterionLabel)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseThresholdLabel)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseFrequencyWeightPeakLabel)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseExchangeRateLabel)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseTimeWeightLabel)
        Me.DoseSetupGroupBox.Controls.Add(Me.DoseFrequencyWeightSplLabel)
        Me.DoseSetupGroupBox.Name = "DoseSetupGroupBox"
        Me.DoseSetupGroupBox.TabStop = False
        '
        'DoseMeasureRangeComboBox
        '
        resources.ApplyResources(Me.DoseMeasureRangeComboBox, "DoseMeasureRangeComboBox")
        Me.DoseMeasureRangeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DoseMeasureRangeComboBox.FormattingEnabled = True
        Me.DoseMeasureRangeComboBox.Items.AddRange(New Object() {resources.GetString("DoseMeasureRangeComboBox.Items"), resources.GetString("DoseMeasureRangeComboBox.Items1"), resources.GetString("DoseMeasureRangeComboBox.Items2")})
        Me.DoseMeasureRangeComboBox.Name = "DoseMeasureRangeComboBox"
        '
        'DoseMeasureRangeLabel
        '
        resources.ApplyResources(Me.DoseMeasureRangeLabel, "DoseMeasureRangeLabel")
        Me.DoseMeasureRangeLabel.Name = "DoseMeasureRangeLabel"
        '
        'DoseRunDurationGroupBox
        '
        resources.ApplyResources(Me.DoseRunDurationGroupBox, "DoseRunDurationGroupBox")
        Me.DoseRunDurationGroupBox.Controls.Add(Me.DoseSpecificDurationRadioButton)
        Me.DoseRunDurationGroupBox.Controls.Add(Me.DoseSpecificDurationComboBox)
        Me.DoseRunDurationGroupBox.Controls.Add(Me.DoseStandardDurationRadioButton)
        Me.DoseRunDurationGroupBox.Name = "DoseRunDurationGroupBox"
        Me.DoseRunDurationGroupBox.TabStop = False
        '
        'DoseSpecificDurationRadioButton
        '
        resources.ApplyResources(Me.DoseSpecificDurationRadioButton, "DoseSpecificDurationRadioButton")
        Me.DoseSpecificDurationRadioButton.Name = "DoseSpecificDurationRadioButton"
        Me.DoseSpecificDurationRadioButton.TabStop = True
        Me.DoseSpecificDurationRadioButton.UseVisualStyleBackColor = True
        '
        'DoseSpecificDurationComboBox
        '
        resources.ApplyResources(Me.DoseSpecificDurationComboBox, "DoseSpecificDurationComboBox")
        Me.DoseSpecificDurationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DoseSpecificDurationComboBox.FormattingEnabled = True
        Me.DoseSpecificDurationComboBox.Name = "DoseSpecificDurationComboBox"
        '
        'DoseStandardDurationRadioButton
        '
        resources.ApplyResources(Me.DoseStandardDurationRadioButton, "DoseStandardDurationRadioButton")
        Me.DoseStandardDurationRadioButton.Name = "DoseStandardDurationRadioButton"
        Me.DoseStandardDurationRadioButton.UseVisualStyleBackColor = True
        '
        'DoseLavgCheckBox
        '
        resources.ApplyResources(Me.DoseLavgCheckBox, "DoseLavgCheckBox")
        Me.DoseLavgCheckBox.Name = "DoseLavgCheckBox"
        Me.DoseLavgCheckBox.UseVisualStyleBackColor = True
        '
        'DoseTwaCheckBox
        '
        resources.ApplyResources(Me.DoseTwaCheckBox, "DoseTwaCheckBox")
        Me.DoseTwaCheckBox.Name = "DoseTwaCheckBox"
        Me.DoseTwaCheckBox.UseVisualStyleBackColor = True
        '
        'DoseLepCheckBox
        '
        resources.ApplyResources(Me.DoseLepCheckBox, "DoseLepCheckBox")
        Me.DoseLepCheckBox.Name = "DoseLepCheckBox"
        Me.DoseLepCheckBox.UseVisualStyleBackColor = True
        '
        'DoseSelCheckBox
        '
        resources.ApplyResources(Me.DoseSelCheckBox, "DoseSelCheckBox")
        Me.DoseSelCheckBox.Name = "DoseSelCheckBox"
        Me.DoseSelCheckBox.UseVisualStyleBackColor = True
        '
        'DoseLeqCheckBox
        '
        resources.ApplyResources(Me.DoseLeqCheckBox, "DoseLeqCheckBox")
        Me.DoseLeqCheckBox.Name = "DoseLeqCheckBox"
        Me.DoseLeqCheckBox.UseVisualStyleBackColor = True
        '
        'DoseLnCheckBox
        '
        resources.ApplyResources(Me.DoseLnCheckBox, "DoseLnCheckBox")
        Me.DoseLnCheckBox.Name = "DoseLnCheckBox"
        Me.DoseLnCheckBox.UseVisualStyleBackColor = True
        '
        'DoseDoseCheckBox
        '
        resources.ApplyResources(Me.DoseDoseCheckBox, "DoseDoseCheckBox")
        Me.DoseDoseCheckBox.Checked = True
        Me.DoseDoseCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DoseDoseCheckBox.Name = "DoseDoseCheckBox"
        Me.DoseDoseCheckBox.UseVisualStyleBackColor = True
        '
        'DosePeakMaxCheckBox
        '
        resources.ApplyResources(Me.DosePeakMaxCheckBox, "DosePeakMaxCheckBox")
        Me.DosePeakMaxCheckBox.Checked = True
        Me.DosePeakMaxCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DosePeakMaxCheckBox.Name = "DosePeakMaxCheckBox"
        Me.DosePeakMaxCheckBox.UseVisualStyleBackColor = True
        '
        'DoseSplMaxCheckBox
        '
        resources.ApplyResources(Me.DoseSplMaxCheckBox, "DoseSplMaxCheckBox")
        Me.DoseSplMaxCheckBox.Checked = True
        Me.DoseSplMaxCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DoseSplMaxCheckBox.Name = "DoseSplMaxCheckBox"
        Me.DoseSplMaxCheckBox.UseVisualStyleBackColor = True
        '
        'DoseSplMinCheckBox
        '
        resources.ApplyResources(Me.DoseSplMinCheckBox, "DoseSplMinCheckBox")
        Me.DoseSplMinCheckBox.Checked = True
        Me.DoseSplMinCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DoseSplMinCheckBox.Name = "DoseSplMinCheckBox"
        Me.DoseSplMinCheckBox.UseVisualStyleBackColor = True
        '
        'DoseFrequencyWeightPeakComboBox
        '
        resources.ApplyResources(Me.DoseFrequencyWeightPeakComboBox, "DoseFrequencyWeightPeakComboBox")
        Me.DoseFrequencyWeightPeakComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DoseFrequencyWeightPeakComboBox.FormattingEnabled = True
        Me.DoseFrequencyWeightPeakComboBox.Name = "DoseFrequencyWeightPeakComboBox"
        '
        'DoseCriterionNumericUpDown
        '
        resources.ApplyResources(Me.DoseCriterionNumericUpDown, "DoseCriterionNumericUpDown")
        Me.DoseCriterionNumericUpDown.DecimalPlaces = 1
        Me.DoseCriterionNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.DoseCriterionNumericUpDown.Maximum = New Decimal(New Integer() {140, 0, 0, 0})
        Me.DoseCriterionNumericUpDown.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.DoseCriterionNumericUpDown.Name = "DoseCriterionNumericUpDown"
        Me.DoseCriterionNumericUpDown.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'DoseThresholdNumericUpDown
        '
        resources.ApplyResources(Me.DoseThresholdNumericUpDown, "DoseThresholdNumericUpDown")
        Me.DoseThresholdNumericUpDown.DecimalPlaces = 1
        Me.DoseThresholdNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.DoseThresholdNumericUpDown.Maximum = New Decimal(New Integer() {140, 0, 0, 0})
        Me.DoseThresholdNumericUpDown.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.DoseThresholdNumericUpDown.Name = "DoseThresholdNumericUpDown"
        Me.DoseThresholdNumericUpDown.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'DoseExchangeRateComboBox
        '
        resources.ApplyResources(Me.DoseExchangeRateComboBox, "DoseExchangeRateComboBox")
        Me.DoseExchangeRateComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DoseExchangeRateComboBox.FormattingEnabled = True
        Me.DoseExchangeRateComboBox.Items.AddRange(New Object() {resources.GetString("DoseExchangeRateComboBox.Items"), resources.GetString("DoseExchangeRateComboBox.Items1"), resources.GetString("DoseExchangeRateComboBox.Items2"), resources.GetString("DoseExchangeRateComboBox.Items3")})
        Me.DoseExchangeRateComboBox.Name = "DoseExchangeRateComboBox"
        '
        'DoseTimeWeightComboBox
        '
        resources.ApplyResources(Me.DoseTimeWeightComboBox, "DoseTimeWeightComboBox")
        Me.DoseTimeWeightComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DoseTimeWeightComboBox.FormattingEnabled = True
        Me.DoseTimeWeightComboBox.Items.AddRange(New Object() {resources.GetString("DoseTimeWeightComboBox.Items"), resources.GetString("DoseTimeWeightComboBox.Items1"), resources.GetString("DoseTimeWeightComboBox.Items2")})
        Me.DoseTimeWeightComboBox.Name = "DoseTimeWeightComboBox"
        '
        'DoseFrequencyWeightSplComboBox
        '
        resources.ApplyResources(Me.DoseFrequencyWeightSplComboBox, "DoseFrequencyWeightSplComboBox")
        Me.DoseFrequencyWeightSplComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DoseFrequencyWeightSplComboBox.FormattingEnabled = True
        Me.DoseFrequencyWeightSplComboBox.Items.AddRange(New Object() {resources.GetString("DoseFrequencyWeightSplComboBox.Items"), resources.GetString("DoseFrequencyWeightSplComboBox.Items1"), resources.GetString("DoseFrequencyWeightSplComboBox.Items2")})
        Me.DoseFrequencyWeightSplComboBox.Name = "DoseFrequencyWeightSplComboBox"
        '
        'DoseCriterionLabel
        '
        resources.ApplyResources(Me.DoseCriterionLabel, "DoseCriterionLabel")
        Me.DoseCriterionLabel.Name = "DoseCriterionLabel"
        '
        'DoseThresholdLabel
        '
        resources.ApplyResources(Me.DoseThresholdLabel, "DoseThresholdLabel")
        Me.DoseThresholdLabel.Name = "DoseThresholdLabel"
        '
        'DoseFrequencyWeightPeakLabel
        '
        resources.ApplyResources(Me.DoseFrequencyWeightPeakLabel, "DoseFrequencyWeightPeakLabel")
        Me.DoseFrequencyWeightPeakLabel.Name = "DoseFrequencyWeightPeakLabel"
        '
        'DoseExchangeRateLabel
        '
        resources.ApplyResources(Me.DoseExchangeRateLabel, "DoseExchangeRateLabel")
        Me.DoseExchangeRateLabel.Name = "DoseExchangeRateLabel"
        '
        'DoseTimeWeightLabel
        '
        resources.ApplyResources(Me.DoseTimeWeightLabel, "DoseTimeWeightLabel")
        Me.DoseTimeWeightLabel.Name = "DoseTimeWeightLabel"
        '
        'DoseFrequencyWeightSplLabel
        '
        resources.ApplyResources(Me.DoseFrequencyWeightSplLabel, "DoseFrequencyWeightSplLabel")
        Me.DoseFrequencyWeightSplLabel.Name = "DoseFrequencyWeightSplLabel"
        '
        'DoseRuleLabel
        '
        resources.ApplyResources(Me.DoseRuleLabel, "DoseRuleLabel")
        Me.DoseRuleLabel.Name = "DoseRuleLabel"
        '
        'DoseRuleComboBox
        '
        resources.ApplyResources(Me.DoseRuleComboBox, "DoseRuleComboBox")
        Me.DoseRuleComboBox.FormattingEnabled = True
        Me.DoseRuleComboBox.Items.AddRange(New Object() {resources.GetString("DoseRuleComboBox.Items"), resources.GetString("DoseRuleComboBox.Items1"), resources.GetString("DoseRuleComboBox.Items2"), resources.GetString("DoseRuleComboBox.Items3"), resources.GetString("DoseRuleComboBox.Items4"), resources.GetString("DoseRuleComboBox.Items5"), resources.GetString("DoseRuleComboBox.Items6")})
        Me.DoseRuleComboBox.Name = "DoseRuleComboBox"
        '
        'DoseSetupImportButton
        '
        resources.ApplyResources(Me.DoseSetupImportButton, "DoseSetupImportButton")
        Me.DoseSetupImportButton.Name = "DoseSetupImportButton"
        Me.DoseSetupImportButton.UseVisualStyleBackColor = True
        '
        'DoseSetupExportButton
        '
        resources.ApplyResources(Me.DoseSetupExportButton, "DoseSetupExportButton")
        Me.DoseSetupExportButton.Name = "DoseSetupExportButton"
        Me.DoseSetupExportButton.UseVisualStyleBackColor = True
        '
        'DateTimeTimer
        '
        Me.DateTimeTimer.Interval = 500
        '
        'OptionsForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelButton_
        Me.Controls.Add(Me.OptionsPanel)
        Me.Controls.Add(Me.OptionsTreeView)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton_)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionsForm"
        Me.ShowInTaskbar = False
        Me.PcAutoLoggingSoundGroupBox.ResumeLayout(False)
        Me.PcAutoLoggingSoundGroupBox.PerformLayout()
        CType(Me.RealTimeSoundGraphYScaleMaxNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RealTimeSoundGraphYScaleMinNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PcSoundLevelPanel.ResumeLayout(False)
        Me.RealTimeSoundGraphGroupBox.ResumeLayout(False)
        Me.RealTimeSoundGraphGroupBox.PerformLayout()
        Me.RealTimeSoundGraphYScaleGroupBox.ResumeLayout(False)
        Me.RealTimeSoundGraphYScaleGroupBox.PerformLayout()
        CType(Me.RealTimeSoundGraphColorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SoundLogsGraphGroupBox.ResumeLayout(False)
        Me.SoundLogsGraphGroupBox.PerformLayout()
        Me.RecordedSoundGraphYScaleGroupBox.ResumeLayout(False)
        Me.RecordedSoundGraphYScaleGroupBox.PerformLayout()
        Me.RecordedSoundGraphYScaleManuGroupBox.ResumeLayout(False)
        Me.RecordedSoundGraphYScaleManuGroupBox.PerformLayout()
        CType(Me.RecordedSoundGraphYScaleMaxNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RecordedSoundGraphYScaleMinNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RecordedSoundGraphColorPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OptionsPanel.ResumeLayout(False)
        Me.MeterGeneralPanel.ResumeLayout(False)
        Me.MeterGeneralPanel.PerformLayout()
        Me.AlarmGroupBox.ResumeLayout(False)
        Me.AlarmGroupBox.PerformLayout()
        CType(Me.PeakAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplAlarmNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AutoPlayGroupBox.ResumeLayout(False)
        Me.AutoPlayGroupBox.PerformLayout()
        Me.AutoPlayStartTimeGroupBox.ResumeLayout(False)
        Me.AutoPlayStartTimeGroupBox.PerformLayout()
        Me.MeterAutoLoggingGroupBox.ResumeLayout(False)
        Me.MeterAutoLoggingGroupBox.PerformLayout()
        Me.DateTimeGroupBox.ResumeLayout(False)
        Me.DateTimeGroupBox.PerformLayout()
        Me.OffsetGroupBox.ResumeLayout(False)
        Me.OffsetGroupBox.PerformLayout()
        CType(Me.OffsetNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ManufacturePanel.ResumeLayout(False)
        Me.DeviceSerialGroupBox.ResumeLayout(False)
        Me.DeviceSerialGroupBox.PerformLayout()
        Me.DoseSetupPanel.ResumeLayout(False)
        Me.DoseSetupPanel.PerformLayout()
        Me.DoseSetupGroupBox.ResumeLayout(False)
        Me.DoseSetupGroupBox.PerformLayout()
        Me.DoseRunDurationGroupBox.ResumeLayout(False)
        Me.DoseRunDurationGroupBox.PerformLayout()
        CType(Me.DoseCriterionNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DoseThresholdNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
