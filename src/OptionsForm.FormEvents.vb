' Edits application settings and, when a meter is connected, the meter's setup. Protocol events
' are marshalled onto the UI thread. Going online triggers DownloadMeterSetup, and going offline
' drops Status back to Normal. Load fills the controls from My.Settings, then either downloads the
' meter setup or marks the form Normal. Every tracked control change recomputes whether Apply is
' enabled. Closing stops the date/time timer and detaches every protocol handler, so no response
' reaches a closed form.
Option Explicit On
Option Strict On

Imports Selverix.Devices.SoundMeasurement
Imports Selverix.Devices.NoiseMeasurement

Imports Selverix.Communication.Responses

Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

#Region " Members "


    ''' <summary>
    ''' Setup groups handled by the form; FirstStep shares value 0 with Alarm, so it names the same
    ''' group as the starting one.
    ''' </summary>
    Private Enum MeterSetup As Integer
        FirstStep = 0
        Alarm = 0
        Offset = 1
        DateTime = 2
        MeterConfiguration = 3
        DoseSetup = 4
    End Enum

    ''' <summary>
    ''' Form state; Initialize is 0, so it is the default until Load or a protocol event sets
    ''' another value.
    ''' </summary>
    Private Enum MyStatus As Integer
        Initialize = 0
        Normal = 1
        DownloadMeterSetup = 2
        UpdateMeterSetup = 3
    End Enum

#End Region

#Region " Protocol "

    ''' <summary>
    ''' Detaches exactly the handlers for Offline, Online and the get/set responses of the alarm,
    ''' offset, date/time, meter and noise configuration groups; with no Protocol there is nothing
    ''' to detach.
    ''' </summary>
    Private Sub RemoveHandlerFromProtocol()
        If Me.Protocol Is Nothing Then
            Exit Sub
        End If

        RemoveHandler Me.Protocol.Offline, AddressOf Protocol_Offline
        RemoveHandler Me.Protocol.Online, AddressOf Protocol_Online

        RemoveHandler Me.Protocol.ResponseGetAlarmSetting, AddressOf Protocol_ResponseGetAlarm
        RemoveHandler Me.Protocol.ResponseSetAlarmSetting, AddressOf Protocol_ResponseSetAlarm

        RemoveHandler Me.Protocol.ResponseGetOffsetSettings, AddressOf Protocol_ResponseGetOffset
        RemoveHandler Me.Protocol.ResponseSetOffsetSettings, AddressOf Protocol_ResponseSetOffset

        RemoveHandler Me.Protocol.ResponseGetDateTime, AddressOf Protocol_ResponseGetDateTime
        RemoveHandler Me.Protocol.ResponseSetDateTime, AddressOf Protocol_ResponseSetDateTime

        RemoveHandler Me.Protocol.ResponseGetMeterConfig, AddressOf Protocol_ResponseGetMeterConfiguration
        RemoveHandler Me.Protocol.ResponseSetMeterConfig, AddressOf Protocol_ResponseSetMeterConfiguration

        RemoveHandler Me.Protocol.ResponseGetNoiseConfig, AddressOf Protocol_ResponseGetNoiseConfiguration
        RemoveHandler Me.Protocol.ResponseSetNoiseConfig, AddressOf Protocol_ResponseSetNoiseConfiguration
    End Sub

    ''' <summary>
    ''' Runs on the protocol's thread, so the state changes are pushed onto the UI thread. Clearing
    ''' the date and time changed flags drops any unsent meter clock edit.
    ''' </summary>
    Private Sub Protocol_Offline(ByVal sender As Object, ByVal e As EventArgs)
        Mithras.UIThreadHelper.ControlHelper.UIThread(Me, Sub()
                                                              Me.Status = MyStatus.Normal 'Protocol will stop replying once it is offline, reset the status to Normal.
                                                              Me.IsMeterDateChanged = False
                                                              Me.IsMeterTimeChanged = False
                                                          End Sub)
    End Sub
    ''' <summary>
    ''' A reconnect always refreshes the form from the meter, which replaces any meter values shown
    ''' before the link dropped.
    ''' </summary>
    Private Sub Protocol_Online(ByVal sender As Object, ByVal e As EventArgs)
        Mithras.UIThreadHelper.ControlHelper.UIThread(Me, Sub()
                                                              DownloadMeterSetup()
                                                          End Sub)
    End Sub

#End Region

#Region " OptionsForm_Load "

    Private Sub OptionsForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Outside manufacture mode the node is removed from the tree. AfterSelect's lookup of it
        ' then finds no node, so that branch never matches.
        If My.Settings.ManufactureMode = False Then
            Me.OptionsTreeView.Nodes("MeterNode").Nodes("ManufactureNode").Remove()
        End If

        ' ValueMember and DisplayMember are set before DataSource, so the list is bound with the
        ' intended columns from the start.
        With Me.DoseFrequencyWeightPeakComboBox
            .ValueMember = "Value"
            .DisplayMember = "Text"
            .DataSource = DoseFrequencyWeightPeakItem
        End With

        With Me.DoseSpecificDurationComboBox
            .ValueMember = "Value"
            .DisplayMember = "Text"
            .DataSource = DoseSpecificDurationItem
        End With

        With Me.DoseExchangeRateComboBox
            .ValueMember = "Value"
            .DisplayMember = "Text"
            .DataSource = DoseExchangeRateItem
        End With

        ' Only the hours, minutes and seconds of the stored interval are shown, on today's date;
        ' an interval of 1:30:00 appears as today 01:30:00, and any whole days in the interval are
        ' dropped.
        Me.PcAutoRecordSoundIntervalDateTimePicker.Value = New DateTime(Now.Year, Now.Month, Now.Day, My.Settings.AutoStoreInterval.Hours, My.Settings.AutoStoreInterval.Minutes, My.Settings.AutoStoreInterval.Seconds)

        Me.RealTimeSoundGraphColorPictureBox.BackColor = My.Settings.RealtimeSoundGraphColor
        ' NumericUpDown rejects values outside its Minimum and Maximum, so a stored setting out of
        ' that range makes this assignment throw.
        Me.RealTimeSoundGraphYScaleMinNumericUpDown.Value = CDec(My.Settings.RealtimeSoundGraphYScaleMin)
        Me.RealTimeSoundGraphYScaleMaxNumericUpDown.Value = CDec(My.Settings.RealtimeSoundGraphYScaleMax)

        Me.RecordedSoundGraphColorPictureBox.BackColor = My.Settings.RecordedSoundGraphColor
        Me.RecordedSoundGraphYScaleAutoCheckBox.Checked = My.Settings.RecordedSoundGraphYScaleAuto
        Me.RecordedSoundGraphYScaleMinNumericUpDown.Value = CDec(My.Settings.RecordedSoundGraphYScaleMin)
        Me.RecordedSoundGraphYScaleMaxNumericUpDown.Value = CDec(My.Settings.RecordedSoundGraphYScaleMax)

        Me.SynchronizeWithComputerTimeCheckBox.Checked = My.Settings.SynchronizeMeterWithPcTime

        ' Offline there is nothing to download, so the form goes straight to Normal; online, the
        ' download sets its own status.
        If Me.IsOnline Then
            DownloadMeterSetup()
        Else
            Me.Status = MyStatus.Normal
        End If

        Me.DateTimeTimer.Start()
        ' Selecting the first node raises AfterSelect, which brings the matching panel to the
        ' front on first display.
        Me.OptionsTreeView.SelectedNode = Me.OptionsTreeView.Nodes(0)
    End Sub

#End Region

#Region " ValueChanged "

    ''' <summary>
    ''' One handler serves all tracked controls: any edit re-evaluates IsChanged, so Apply turns
    ''' back off when the values again match.
    ''' </summary>
    Private Sub Options_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles PcAutoRecordSoundIntervalDateTimePicker.ValueChanged, RealTimeSoundGraphYScaleMaxNumericUpDown.ValueChanged, RealTimeSoundGraphYScaleMinNumericUpDown.ValueChanged,
            DoseSerialTextBox.TextChanged, MicroPhoneSerialTextBox.TextChanged, MeterSerialTextBox.TextChanged, SplAlarmNumericUpDown.ValueChanged,
            RecordedSoundGraphYScaleAutoCheckBox.CheckedChanged, RecordedSoundGraphYScaleMaxNumericUpDown.ValueChanged, RecordedSoundGraphYScaleMinNumericUpDown.ValueChanged,
            MeterAutoLoggingCheckBox.CheckedChanged, AutoPlayTimeDateTimePicker.ValueChanged, AutoPlayRuleComboBox.SelectedIndexChanged, MeterAutoRecordIntervalDateTimePicker.ValueChanged,
            AutoPlayCheckBox.CheckedChanged, AutoPlaySpecificDateDateTimePicker.ValueChanged
        Me.ApplyButton.Enabled = Me.IsChanged
    End Sub
#End Region

    Private Sub TestReport()
        Dim d As New Meter.DeviceSerial("1234567890", "0987654321", "ABCDEFGHIJK")
        Dim u As New UserInformation("Sample Company", "Alex", "Sample District", "研發部", "ST130", "000000", "A000000000", "測試")
        Dim s As New NoiseDoseDataset(Me.DodNoiseDoseConfiguration,
                                      New PlayInformation(
                                          New Date(2014, 1, 12, 5, 34, 27),
                                          New Date(2014, 1, 14, 17, 29, 59),
                                          2371, DeviceClass.ST130, StartReason.Schedule, CType(2, StopReason)),
                                      {1000, 1100, 1200, 1300, 1400, 1500, 1600, 1700, 1800},
                                      New SoundLevelDataset(103.7, MeasureRange.Range40_130, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, New DateTime(2014, 1, 2, 2, 35, 8)),
                                      New SoundLevelDataset(79.1, MeasureRange.Range40_130, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, New DateTime(2013, 12, 29, 18, 33, 47)),
                                      New SoundLevelDataset(65.3, MeasureRange.Range40_130, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, New DateTime(2013, 11, 30, 10, 5, 19)),
                                      33.4,
                                      {New SoundLevel(43.5), New SoundLevel(93.7), New SoundLevel(89.2), New SoundLevel(64.1), New SoundLevel("OL")},
                                      New SoundLevel(57.9),
                                      New SoundLevel(44.5),
                                      New SoundLevel(90.6),
                                      New SoundLevel(100.3),
                                      New SoundLevel(72.8), u, d
                                      )
        NoiseDoseDataset.ToReport(s).SaveFile("j:\t2.rtf")
    End Sub

#Region " Tree "


    Private Sub OptionsTreeView_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles OptionsTreeView.AfterSelect
        ' Parent nodes show the same panel as their first child, so clicking a group heading still
        ' shows a page.
        If e.Node Is Me.OptionsTreeView.Nodes("GeneralNode") OrElse
            e.Node Is Me.OptionsTreeView.Nodes("GeneralNode").Nodes("SoundLevelNode") Then
            Me.PcSoundLevelPanel.BringToFront()
        ElseIf e.Node Is Me.OptionsTreeView.Nodes("MeterNode") OrElse
            e.Node Is Me.OptionsTreeView.Nodes("MeterNode").Nodes("MeterGeneralNode") Then
            Me.MeterGeneralPanel.BringToFront()
        ElseIf e.Node Is Me.OptionsTreeView.Nodes("MeterNode").Nodes("DoseSetupNode") Then
            Me.DoseSetupPanel.BringToFront()
        ElseIf e.Node Is Me.OptionsTreeView.Nodes("MeterNode").Nodes("ManufactureNode") Then
            Me.ManufacturePanel.BringToFront()
        End If

    End Sub

#End Region

#Region " Form "

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click
        ' The flag is set before Apply runs, so Apply sees it; the Apply button leaves it as it
        ' is.
        Me.IsExitingApp = True
        Me.Apply()
    End Sub
    Private Sub CancelButton__Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton_.Click
        Me.Close()
    End Sub
    Private Sub ApplyButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ApplyButton.Click
        Me.Apply()
    End Sub

    ''' <summary>
    ''' The timer is stopped and handlers are removed before the form goes away, so neither a tick
    ''' nor a protocol response can touch disposed controls.
    ''' </summary>
    Private Sub OptionsForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Me.DateTimeTimer.Stop()
        Me.RemoveHandlerFromProtocol()
    End Sub
#End Region

End Class
