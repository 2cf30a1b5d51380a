' Manages the PC sound and meter pages of the options dialog. It detects changes against saved
' values, saves to My.Settings, and exchanges settings with a connected meter step by step.
' Downloading and uploading meter settings run as chains: each step attaches one response handler
' and sends one request. That handler, on the UI thread, records the result and asks for the next
' step, while MeterSetupStep holds the step awaiting a reply. Status gates the controls and tells
' the handlers which chain is running, so replies outside the expected chain and step are ignored.
' Apply saves PC options first and then starts the upload when the meter is online.
Imports Selverix.Devices.SoundMeasurement
Imports Selverix.Communication
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Communication.Responses
Imports Selverix.Devices.Communication.Responses
Imports Mithras.UIThreadHelper
Imports System.ComponentModel

Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

#Region " Meter, Protocol "

    ''' <summary>
    ''' Nothing until Initialize has given a meter; every protocol use below goes through this
    ''' property.
    ''' </summary>
    Private ReadOnly Property Protocol() As Selverix.Devices.Communication.Protocol
        Get
            If Me.Meter Is Nothing Then Return Nothing
            Return Me.Meter.Protocol
        End Get
    End Property

    Private Property Meter() As Meter

    ''' <summary>
    ''' Sets Meter first, so Protocol and IsOnline read this meter from then on.
    ''' </summary>
    Public Sub Initialize(ByVal meter As Meter)
        Me.Meter = meter
        Me.AddHandlerToProtocol()
    End Sub

    ''' <summary>
    ''' False with no meter or no protocol, so callers treat both as offline.
    ''' </summary>
    Private ReadOnly Property IsOnline() As Boolean
        Get
            If Me.Protocol Is Nothing Then Return False
            Return Me.Protocol.IsOnline
        End Get
    End Property

#End Region

#Region " Status "

    ''' <summary>
    ''' The backing field is set before the Select, so IsChanged, read in the Normal branch, already
    ''' sees Normal. IsMeterOptionsChanged reports nothing while any other status is stored.
    ''' </summary>
    Private Property Status() As MyStatus
        Get
            Return Me._Status
        End Get
        Set(ByVal value As MyStatus)
            Me._Status = value
            Select Case value
                Case Is = MyStatus.Normal
                    ' AllEnabled also enables Apply, so Apply is reset to IsChanged on the next
                    ' line; swapping the two lines would leave Apply always on.
                    AllEnabled = True
                    ApplyButton.Enabled = Me.IsChanged
                    MeterEnabled = Me.IsOnline
                    ' AndAlso keeps Meter.Information from being read when offline, where Meter
                    ' may be Nothing.
                    SoundLevelEnabled = Me.IsOnline AndAlso Me.Meter.Information.SLMEnabled
                    MeterCursor = Cursors.Default
                    Me.Cursor = Cursors.Default
                Case Is = MyStatus.DownloadMeterSetup
                    ' Disables the tree, the page panel and all three buttons, so nothing can be
                    ' edited or applied while a chain of requests waits on the meter.
                    AllEnabled = False
                    Me.Cursor = Cursors.WaitCursor
                Case Is = MyStatus.UpdateMeterSetup
                    AllEnabled = False
                    Me.Cursor = Cursors.WaitCursor
            End Select
        End Set
    End Property

    Private WriteOnly Property SoundLevelEnabled() As Boolean
        Set(ByVal value As Boolean)
            Me.MeterAutoLoggingCheckBox.Enabled = value
            Me.MeterAutoLoggingGroupBox.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Covers the same three meter panels as MeterCursor, so enabling and cursor stay in step.
    ''' </summary>
    Private WriteOnly Property MeterEnabled() As Boolean
        Set(ByVal value As Boolean)
            Me.MeterGeneralPanel.Enabled = value
            Me.DoseSetupPanel.Enabled = value
            Me.ManufacturePanel.Enabled = value
        End Set
    End Property

    Private WriteOnly Property MeterCursor() As Cursor
        Set(ByVal value As Cursor)
            Me.MeterGeneralPanel.Cursor = value
            Me.DoseSetupPanel.Cursor = value
            Me.ManufacturePanel.Cursor = value
        End Set
    End Property

    Private WriteOnly Property AllEnabled() As Boolean
        Set(ByVal value As Boolean)
            Me.OptionsTreeView.Enabled = value
            Me.OptionsPanel.Enabled = value
            Me.OkButton.Enabled = value
            Me.CancelButton_.Enabled = value
            Me.ApplyButton.Enabled = value
        End Set
    End Property

    Private ReadOnly Property IsPcOptionsChanged() As Boolean
        Get
            Return Me.IsPcSoundLevelChanged
        End Get
    End Property

    ''' <summary>
    ''' Compares the meter pages with their last downloaded or uploaded values; offline, or during a
    ''' download or update, it reports False. The synchronize checkbox counts as a meter change
    ''' because it decides whether the DateTime step sends the PC clock.
    ''' </summary>
    Private ReadOnly Property IsMeterOptionsChanged As Boolean
        Get
            If Me.IsOnline AndAlso Me.Status = OptionsForm.MyStatus.Normal Then
                Return Me.IsAlarmChanged _
                        Or Me.IsOffsetChanged _
                        Or Me.IsMeterDateTimeChanged _
                        Or Me.SynchronizeWithComputerTimeCheckBox.Checked <> My.Settings.SynchronizeMeterWithPcTime _
                        Or Me.IsMeterConfigChanged _
                        Or Me.IsNoiseDoseConfigChanged
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Drives ApplyButton.Enabled after each edit handler and when Status returns to Normal.
    ''' </summary>
    Private ReadOnly Property IsChanged() As Boolean
        Get
            Return Me.IsPcSoundLevelChanged Or Me.IsMeterOptionsChanged
        End Get
    End Property

#End Region

#Region " Save "

    ''' <summary>
    ''' The three change flags are captured before My.Settings is written, since each flag compares
    ''' the controls with My.Settings and would read False once the values are saved.
    ''' </summary>
    Private Sub Apply()
        Dim autoLoggingChanged As Boolean = Me.IsPcAutoLoggingChanged
        Dim realTimeChanged As Boolean = Me.IsRealTimeSoundGraphChanged
        Dim soundLogChanged As Boolean = Me.IsSoundLogGraphChanged

        ' Save in My.Settings
        My.Settings.AutoStoreInterval = New TimeSpan(Me.PcAutoRecordSoundIntervalDateTimePicker.Value.Hour, _
                                                     Me.PcAutoRecordSoundIntervalDateTimePicker.Value.Minute, _
                                                     Me.PcAutoRecordSoundIntervalDateTimePicker.Value.Second)
        My.Settings.RealtimeSoundGraphColor = Me.RealTimeSoundGraphColorPictureBox.BackColor
        My.Settings.RealtimeSoundGraphYScaleMin = Me.RealTimeSoundGraphYScaleMinNumericUpDown.Value
        My.Settings.RealtimeSoundGraphYScaleMax = Me.RealTimeSoundGraphYScaleMaxNumericUpDown.Value

        My.Settings.RecordedSoundGraphColor = Me.RecordedSoundGraphColorPictureBox.BackColor
        My.Settings.RecordedSoundGraphYScaleAuto = Me.RecordedSoundGraphYScaleAutoCheckBox.Checked
        My.Settings.RecordedSoundGraphYScaleMin = Me.RecordedSoundGraphYScaleMinNumericUpDown.Value
        My.Settings.RecordedSoundGraphYScaleMax = Me.RecordedSoundGraphYScaleMaxNumericUpDown.Value
        ' AutoStore.Interval takes seconds: a picker showing 00:05:30 is saved as a 5 min 30 s
        ' TimeSpan and set here as 330.
        If autoLoggingChanged AndAlso MainForm.IsAutoRecordActive Then
            MainForm.AutoStore.Interval = My.Settings.AutoStoreInterval.TotalSeconds
        End If
        If soundLogChanged Then
            ' Redraws only when the sound data form exists, is not disposed and is currently
            ' showing its graph.
            If SoundDatasetsGetter.SoundDataForm IsNot Nothing AndAlso Not SoundDatasetsGetter.SoundDataForm.IsDisposed Then
                If SoundDatasetsGetter.SoundDataForm.IsViewingGraph Then SoundDatasetsGetter.SoundDataForm.ViewMeterValueGraph()
            End If
        End If

        ' Saved before the upload, so IsMeterOptionsChanged stops counting the checkbox once the
        ' chain ends.
        My.Settings.SynchronizeMeterWithPcTime = Me.SynchronizeWithComputerTimeCheckBox.Checked

        ' Update to Meter
        If Me.IsOnline Then
            ' Starts the upload chain; Apply returns at once and the chain goes on as the meter
            ' replies.
            Me.UpdateMeterSetup()
        End If
    End Sub

#End Region

#Region " PC Sound Setup "

#Region " Sound Level's "


#Region " Auto - Logging "

    Private ReadOnly Property IsPcAutoLoggingChanged() As Boolean
        Get
            ' Uses only the picker's hour, minute and second, the same way Apply saves it, and
            ' compares total seconds; a picker at 00:01:00 against a stored 60 s reports no
            ' change.
            Dim autoRecordTime As New TimeSpan(Me.PcAutoRecordSoundIntervalDateTimePicker.Value.Hour, _
                                               Me.PcAutoRecordSoundIntervalDateTimePicker.Value.Minute, _
                                               Me.PcAutoRecordSoundIntervalDateTimePicker.Value.Second)
            Return My.Settings.AutoStoreInterval.TotalSeconds <> _
                autoRecordTime.TotalSeconds
        End Get
    End Property

    Private ReadOnly Property IsRealTimeSoundGraphChanged() As Boolean
        Get
            ' Color and both Y-scale bounds of the live graph; any one differing counts as a
            ' change.
            Return My.Settings.RealtimeSoundGraphColor <> Me.RealTimeSoundGraphColorPictureBox.BackColor _
                    OrElse My.Settings.RealtimeSoundGraphYScaleMin <> Me.RealTimeSoundGraphYScaleMinNumericUpDown.Value _
                    OrElse My.Settings.RealtimeSoundGraphYScaleMax <> Me.RealTimeSoundGraphYScaleMaxNumericUpDown.Value
        End Get
    End Property

    Private ReadOnly Property IsSoundLogGraphChanged() As Boolean
        Get
            ' Includes the auto-scale flag, so toggling auto alone marks the recorded graph
            ' changed even when the bounds match.
            Return My.Settings.RecordedSoundGraphColor <> Me.RecordedSoundGraphColorPictureBox.BackColor _
                    OrElse My.Settings.RecordedSoundGraphYScaleAuto <> Me.RecordedSoundGraphYScaleAutoCheckBox.Checked _
                    OrElse My.Settings.RecordedSoundGraphYScaleMin <> Me.RecordedSoundGraphYScaleMinNumericUpDown.Value _
                    OrElse My.Settings.RecordedSoundGraphYScaleMax <> Me.RecordedSoundGraphYScaleMaxNumericUpDown.Value
        End Get
    End Property

#End Region

    Private ReadOnly Property IsPcSoundLevelChanged() As Boolean
        Get
            If Me.IsPcAutoLoggingChanged OrElse _
                Me.IsRealTimeSoundGraphChanged OrElse _
                Me.IsSoundLogGraphChanged Then Return True

            Return False
        End Get
    End Property

#Region " RealTimeSoundGraphColorPictureBox "
    ''' <summary>
    ''' One handler serves both color boxes: sender is the clicked PictureBox, whose BackColor is
    ''' what Apply saves. Cancelling the dialog leaves the color and the Apply button as they were.
    ''' </summary>
    Private Sub SoundGraphColorPictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RealTimeSoundGraphColorPictureBox.Click, _
                                                                                                            RecordedSoundGraphColorPictureBox.Click
        Using cd As New ColorDialog
            If cd.ShowDialog = Windows.Forms.DialogResult.OK Then
                CType(sender, PictureBox).BackColor = cd.Color
                Me.ApplyButton.Enabled = Me.IsChanged
            End If
        End Using
    End Sub
#End Region

#Region " RecordedSoundGraphYScale "

    Private Sub RecordedSoundGraphYScaleAutoCheckBox_CheckedChanged(ByVal sender As System.Object, _
                                                                    ByVal e As System.EventArgs) _
                                                                Handles RecordedSoundGraphYScaleAutoCheckBox.CheckedChanged
        ' Manual bounds apply only when auto-scale is off, so their group is disabled while it is
        ' on.
        Me.RecordedSoundGraphYScaleManuGroupBox.Enabled = Not Me.RecordedSoundGraphYScaleAutoCheckBox.Checked
    End Sub

#End Region

#End Region

#End Region

#Region " Meter Setup "

#Region " Download "

    ''' <summary>
    ''' Starts the download chain; the returned step is the one whose reply is awaited, or -1 when
    ''' nothing was sent.
    ''' </summary>
    Private Sub DownloadMeterSetup()
        Me.Status = MyStatus.DownloadMeterSetup
        Me.MeterSetupStep = Me.DownloadMeterSetup(MeterSetup.FirstStep)
    End Sub

    ''' <summary>
    ''' Called from each Get response handler after it has stored its reply; moves to the next enum
    ''' value.
    ''' </summary>
    Private Sub DownloadMeterNext()
        Me.MeterSetupStep = Me.DownloadMeterSetup(CType(Me.MeterSetupStep + 1, MeterSetup))
    End Sub

    ''' <summary>
    ''' Sends the request for the given step and returns that step. The DateTime step sends nothing
    ''' here and passes straight to the next value. Offline, or for a value that matches no case, it
    ''' sets Status back to Normal and returns -1, which ends the chain.
    ''' </summary>
    Private Function DownloadMeterSetup(ByVal [step] As MeterSetup) As MeterSetup
        If Me.IsOnline Then
            Select Case [step]
                Case MeterSetup.FirstStep
                    ' Removing before adding keeps exactly one subscription even when a download
                    ' is repeated; RemoveHandler on a handler that is not attached does nothing.
                    RemoveHandler Me.Protocol.ResponseGetAlarmSetting, AddressOf Protocol_ResponseGetAlarm
                    AddHandler Me.Protocol.ResponseGetAlarmSetting, AddressOf Protocol_ResponseGetAlarm
                    Me.Protocol.SendRequest(New Request(RequestCommand.GetAlarmSetting))
                    Return [step]
                Case MeterSetup.Offset
                    RemoveHandler Me.Protocol.ResponseGetOffsetSettings, AddressOf Protocol_ResponseGetOffset
                    AddHandler Me.Protocol.ResponseGetOffsetSettings, AddressOf Protocol_ResponseGetOffset
                    Me.Protocol.SendRequest(New Request(RequestCommand.GetOffsetSettings))
                    Return [step]
                Case MeterSetup.DateTime
                    Return Me.DownloadMeterSetup(CType([step] + 1, MeterSetup))
                Case MeterSetup.MeterConfiguration
                    RemoveHandler Me.Protocol.ResponseGetMeterConfig, AddressOf Protocol_ResponseGetMeterConfiguration
                    AddHandler Me.Protocol.ResponseGetMeterConfig, AddressOf Protocol_ResponseGetMeterConfiguration
                    Me.Protocol.SendRequest(New Request(RequestCommand.GetMeterConfig))
                    Return [step]
                Case MeterSetup.DoseSetup
                    RemoveHandler Me.Protocol.ResponseGetNoiseConfig, AddressOf Protocol_ResponseGetNoiseConfiguration
                    AddHandler Me.Protocol.ResponseGetNoiseConfig, AddressOf Protocol_ResponseGetNoiseConfiguration
                    Me.Protocol.SendRequest(New Request(RequestCommand.GetNoiseConfig))
                    Return [step]
            End Select
        End If
        ' Reached when offline or when step matches no case, which is how the chain ends after its
        ' last step.
        Me.Status = MyStatus.Normal
        Return CType(-1, MeterSetup)
    End Function

#End Region

#Region " Update "

    ''' <summary>
    ''' Starts the upload chain at the first step; steps with nothing to send are skipped inside
    ''' UpdateMeterSetup without waiting for a reply.
    ''' </summary>
    Private Sub UpdateMeterSetup()
        Me.Status = MyStatus.UpdateMeterSetup
        Me.MeterSetupStep = Me.UpdateMeterSetup(MeterSetup.FirstStep)
    End Sub

    ''' <summary>
    ''' Called from each Set response handler once the sent values have been stored as the new
    ''' baseline.
    ''' </summary>
    Private Sub UpdateMeterNext()
        Me.MeterSetupStep = Me.UpdateMeterSetup(CType(Me.MeterSetupStep + 1, MeterSetup))
    End Sub

    ''' <summary>
    ''' A case that sends returns its step and waits for the reply; a case with no change leaves the
    ''' Select and falls to the recursive call at the end. Example with only the offset changed:
    ''' FirstStep finds no alarm change and recurses to Offset, which sends and returns Offset. The
    ''' offset reply calls UpdateMeterNext; an unsynchronized, unedited DateTime exits,
    ''' MeterConfiguration and DoseSetup find nothing, and the next value reaches Case Else.
    ''' </summary>
    Private Function UpdateMeterSetup(ByVal [step] As MeterSetup) As MeterSetup
        Select Case [step]
            Case MeterSetup.FirstStep
                If Me.IsAlarmChanged Then
                    RemoveHandler Me.Protocol.ResponseSetAlarmSetting, AddressOf Protocol_ResponseSetAlarm
                    AddHandler Me.Protocol.ResponseSetAlarmSetting, AddressOf Protocol_ResponseSetAlarm
                    ' The alarm is built from the two spin boxes; the same values become OldAlarm
                    ' when the reply arrives.
                    Me.Protocol.SendRequest(New SetAlarmSettingRequest(New Alarm(CDbl(Me.SplAlarmNumericUpDown.Value), _
                                                                                 CDbl(Me.PeakAlarmNumericUpDown.Value))))
                    Return [step]
                End If
            Case MeterSetup.Offset
                If Me.IsOffsetChanged Then
                    RemoveHandler Me.Protocol.ResponseSetOffsetSettings, AddressOf Protocol_ResponseSetOffset
                    AddHandler Me.Protocol.ResponseSetOffsetSettings, AddressOf Protocol_ResponseSetOffset
                    Me.Protocol.SendRequest(New SetOffsetSettingRequest(Me.NowOffset))
                    Return [step]
                End If
            Case MeterSetup.DateTime
                Dim meterDateTime As DateTime
                ' With synchronize on, the PC time is sent on every update, even when nothing else
                ' changed.
                If Me.SynchronizeWithComputerTimeCheckBox.Checked Then
                    meterDateTime = Now
                Else
                    ' Exit Select skips sending and continues at the recursive call to the next
                    ' step.
                    If Not Me.IsMeterDateTimeChanged Then Exit Select
                    ' Date parts come from the date picker and time parts from the time picker;
                    ' seconds are kept and milliseconds dropped.
                    meterDateTime = New DateTime(Me.MeterDateDateTimePicker.Value.Year, _
                                                 Me.MeterDateDateTimePicker.Value.Month, _
                                                 Me.MeterDateDateTimePicker.Value.Day, _
                                                 Me.MeterTimeDateTimePicker.Value.Hour, _
                                                 Me.MeterTimeDateTimePicker.Value.Minute, _
                                                 Me.MeterTimeDateTimePicker.Value.Second)
                End If
                RemoveHandler Me.Protocol.ResponseSetDateTime, AddressOf Protocol_ResponseSetDateTime
                AddHandler Me.Protocol.ResponseSetDateTime, AddressOf Protocol_ResponseSetDateTime
                Me.Protocol.SendRequest(New SetDateTimeRequest(meterDateTime))
                Return [step]
            Case MeterSetup.MeterConfiguration
                If Me.IsMeterConfigChanged Then
                    RemoveHandler Me.Protocol.ResponseSetMeterConfig, AddressOf Protocol_ResponseSetMeterConfiguration
                    AddHandler Me.Protocol.ResponseSetMeterConfig, AddressOf Protocol_ResponseSetMeterConfiguration
                    Me.Protocol.SendRequest(New SetMeterConfigRequest(Me.GetMeterConfiguration()))
                    Return [step]
                End If
            Case MeterSetup.DoseSetup
                If Me.IsNoiseDoseConfigChanged Then
                    RemoveHandler Me.Protocol.ResponseSetNoiseConfig, AddressOf Protocol_ResponseSetNoiseConfiguration
                    AddHandler Me.Protocol.ResponseSetNoiseConfig, AddressOf Protocol_ResponseSetNoiseConfiguration
                    Me.Protocol.SendRequest(New SetNoiseConfigRequest(Me.NoiseDoseConfiguration))
                    Return [step]
                End If
            Case Else
                ' End of the update: when exiting the app the form closes with OK, otherwise the
                ' controls are re-enabled; either way -1 marks no step pending.
                If Me.IsExitingApp Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    Me.Status = MyStatus.Normal
                End If
                Return CType(-1, MeterSetup)
        End Select
        ' Only reached by a step with nothing to send.
        Return Me.UpdateMeterSetup(CType([step] + 1, MeterSetup))
    End Function

#End Region

#Region " Alarm "

    Private ReadOnly Property IsAlarmChanged() As Boolean
        Get
            ' OldAlarm is the meter's last known alarm, set by the Get and Set alarm replies; the
            ' spin boxes are compared as doubles.
            Return CDbl(Me.SplAlarmNumericUpDown.Value) <> Me.OldAlarm.SPL.Value _
                    OrElse CDbl(Me.PeakAlarmNumericUpDown.Value) <> Me.OldAlarm.Peak.Value
        End Get
    End Property

    Private Sub Protocol_ResponseSetAlarm(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ' Acts only during an update waiting on the alarm step, so a late or unrelated reply is
        ' ignored. The sent values then become OldAlarm, so IsAlarmChanged reads False afterwards.
        If Me.Status = MyStatus.UpdateMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.FirstStep Then
            RemoveHandler Me.Protocol.ResponseSetAlarmSetting, AddressOf Protocol_ResponseSetAlarm
            ' Control reads and the next request run through ControlHelper.UIThread with this
            ' form, since the reply is raised by the protocol rather than by a control.
            ControlHelper.UIThread(Me, Sub()
                                           Me.OldAlarm.SPL = New SoundLevel(CDbl(Me.SplAlarmNumericUpDown.Value))
                                           Me.OldAlarm.Peak = New SoundLevel(CDbl(Me.PeakAlarmNumericUpDown.Value))
                                           Me.UpdateMeterNext()
                                       End Sub)
        End If
    End Sub

    Private Sub Protocol_ResponseGetAlarm(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ' Like its Set twin: only the alarm step of a download takes the reply.
        If Me.Status = MyStatus.DownloadMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.FirstStep Then
            RemoveHandler Me.Protocol.ResponseGetAlarmSetting, AddressOf Protocol_ResponseGetAlarm
            ControlHelper.UIThread(Me, Sub()
                                           ' Keeps the reply as the baseline and copies it into
                                           ' the spin boxes, which take decimals, before the next
                                           ' step.
                                           Me.OldAlarm = DirectCast(e.ResponseData, Alarm)
                                           Me.SplAlarmNumericUpDown.Value = CDec(Me.OldAlarm.SPL.Value)
                                           Me.PeakAlarmNumericUpDown.Value = CDec(Me.OldAlarm.Peak.Value)
                                           Me.DownloadMeterNext()
                                       End Sub)
        End If
    End Sub

#End Region

#Region " Offset "

    Private ReadOnly Property IsOffsetChanged() As Boolean
        Get
            ' Compares all nine cells of the 3 by 3 offset grid (range by frequency weight);
            ' reports no change if either grid is Nothing.
            If Me.OldOffset IsNot Nothing AndAlso Me.NowOffset IsNot Nothing Then
                For range As Integer = 0 To 2
                    For weight As Integer = 0 To 2
                        If Me.OldOffset(range, weight) <> Me.NowOffset(range, weight) Then Return True
                    Next
                Next
            End If
            Return False
        End Get
    End Property

    Private Sub SetOffset(ByVal range As MeasureRange, ByVal frequencyWeight As FrequencyWeight)
        ' Only the signs of the arguments are checked; the cell shown is taken from the two combo
        ' boxes' indices, which both callers here pass in. A negative index (nothing selected)
        ' zeroes and blanks the box.
        If range >= 0 AndAlso frequencyWeight >= 0 Then
            Me.OffsetNumericUpDown.Value = CDec(Me.NowOffset(Me.OffsetRangeComboBox.SelectedIndex, Me.OffsetFrequencyWeightComboBox.SelectedIndex))
        Else
            ' Setting Value to 0 raises ValueChanged, but that handler writes nothing unless both
            ' combo boxes have a selection.
            Me.OffsetNumericUpDown.Value = 0
            Me.OffsetNumericUpDown.Text = ""
        End If
    End Sub

    Private Sub Protocol_ResponseSetOffset(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ' Once the meter accepts the offsets, a copy of NowOffset becomes OldOffset, so later
        ' edits to NowOffset leave the baseline alone.
        If Me.Status = MyStatus.UpdateMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.Offset Then
            RemoveHandler Me.Protocol.ResponseSetOffsetSettings, AddressOf Protocol_ResponseSetOffset
            ControlHelper.UIThread(Me, Sub()
                                           Me.OldOffset = CType(Me.NowOffset.Clone(), Double(,))
                                           Me.UpdateMeterNext()
                                       End Sub)
        End If
    End Sub

    Private Sub Protocol_ResponseGetOffset(ByVal sender As Object, ByVal e As ResponseEventArgs)
        If Me.Status = MyStatus.DownloadMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.Offset Then
            RemoveHandler Me.Protocol.ResponseGetOffsetSettings, AddressOf Protocol_ResponseGetOffset
            ControlHelper.UIThread(Me, Sub()
                                           ' NowOffset is a copy, so edits leave OldOffset as the meter holds it.
                                           Me.OldOffset = DirectCast(e.ResponseData, Double(,))
                                           Me.NowOffset = CType(Me.OldOffset.Clone(), Double(,))
                                           ' Status is still DownloadMeterSetup here, so the
                                           ' ValueChanged raised by SetOffset does not write back
                                           ' into NowOffset.
                                           Me.SetOffset(CType(Me.OffsetRangeComboBox.SelectedIndex, MeasureRange), _
                                                        CType(Me.OffsetFrequencyWeightComboBox.SelectedIndex, FrequencyWeight))
                                           Me.DownloadMeterNext()
                                       End Sub)
        End If
    End Sub

    Private Sub OffsetComboBox_SelectedIndexChanged(ByVal sender As System.Object, _
                                                    ByVal e As System.EventArgs) _
                                                Handles OffsetRangeComboBox.SelectedIndexChanged, _
                                                        OffsetFrequencyWeightComboBox.SelectedIndexChanged
        ' Shows the offset for the newly chosen range and weight; skipped during a download or
        ' update, where the Get offset reply shows it instead.
        If Me.IsOnline AndAlso Me.Status = MyStatus.Normal Then
            Me.SetOffset(CType(Me.OffsetRangeComboBox.SelectedIndex, MeasureRange), _
                         CType(Me.OffsetFrequencyWeightComboBox.SelectedIndex, FrequencyWeight))
        End If
    End Sub

    Private Sub OffsetNumericUpDown_ValueChanged(ByVal sender As System.Object, _
                                                 ByVal e As System.EventArgs) _
                                             Handles OffsetNumericUpDown.ValueChanged
        If Me.IsOnline AndAlso Me.Status = MyStatus.Normal _
            AndAlso Me.OffsetRangeComboBox.SelectedIndex >= 0 _
            AndAlso Me.OffsetFrequencyWeightComboBox.SelectedIndex >= 0 Then
            ' The entered value goes to the selected range and weight only, e.g. range 0, weight 1
            ' and a value of 0.5 set NowOffset(0,1) to 0.5.
            Me.NowOffset(Me.OffsetRangeComboBox.SelectedIndex, Me.OffsetFrequencyWeightComboBox.SelectedIndex) = CDbl(Me.OffsetNumericUpDown.Value)
        End If
        ' Runs even when the write was skipped, so Apply follows every value change.
        Me.ApplyButton.Enabled = Me.IsChanged
    End Sub

#End Region

#Region " Date Time "

    ''' <summary>
    ''' The setter refreshes the Apply button, so anything that sets or clears the flag keeps Apply
    ''' current.
    ''' </summary>
    Private Property IsMeterDateChanged() As Boolean
        Get
            Return Me._IsMeterDateChanged
        End Get
        Set(ByVal value As Boolean)
            Me._IsMeterDateChanged = value
            Me.ApplyButton.Enabled = Me.IsChanged
        End Set
    End Property

    Private Property IsMeterTimeChanged() As Boolean
        Get
            Return Me._IsMeterTimeChanged
        End Get
        Set(ByVal value As Boolean)
            Me._IsMeterTimeChanged = value
            Me.ApplyButton.Enabled = Me.IsChanged
        End Set
    End Property

    ''' <summary>
    ''' True while either picker has been edited since the last accepted date/time upload.
    ''' </summary>
    Private ReadOnly Property IsMeterDateTimeChanged() As Boolean
        Get
            Return Me.IsMeterDateChanged Or Me.IsMeterTimeChanged
        End Get
    End Property

    ''' <summary>
    ''' Makes the same time choice as the DateTime upload step, but sends the request directly, with
    ''' no response handler attached and no change to Status.
    ''' </summary>
    Private Sub UpdateMeterDateTime()
        Dim meterDateTime As DateTime
        If Me.SynchronizeWithComputerTimeCheckBox.Checked Then
            meterDateTime = Now
        Else
            If Not Me.IsMeterDateTimeChanged Then Return
            meterDateTime = New DateTime(Me.MeterDateDateTimePicker.Value.Year, _
                                         Me.MeterDateDateTimePicker.Value.Month, _
                                         Me.MeterDateDateTimePicker.Value.Day, _
                                         Me.MeterTimeDateTimePicker.Value.Hour, _
                                         Me.MeterTimeDateTimePicker.Value.Minute, _
                                         Me.MeterTimeDateTimePicker.Value.Second)
        End If
        Me.Protocol.SendRequest(New SetDateTimeRequest(meterDateTime))
    End Sub

    ''' <summary>
    ''' Both pickers receive the same full value; the upload later takes the date from one and the
    ''' time from the other.
    ''' </summary>
    Private Sub SetMeterDateTime(ByVal dateTime As DateTime)
        Me.MeterDateDateTimePicker.Value = dateTime
        Me.MeterTimeDateTimePicker.Value = dateTime
    End Sub

    Private Sub Protocol_ResponseSetDateTime(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ' Clearing both flags through their setters also refreshes the Apply button before the
        ' chain moves on.
        If Me.Status = MyStatus.UpdateMeterSetup AndAlso Me.MeterSetupStep = MeterSetup.DateTime Then
            RemoveHandler Me.Protocol.ResponseSetDateTime, AddressOf Protocol_ResponseSetDateTime
            ControlHelper.UIThread(Me, Sub()
                                           Me.IsMeterDateChanged = False
                                           Me.IsMeterTimeChanged = False
                                           Me.UpdateMeterNext()
                                       End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Shows the meter's clock, unless the PC time is shown or the user is editing the date or time.
    ''' </summary>
    Private Sub Protocol_ResponseGetDateTime(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ControlHelper.UIThread(Me, Sub()
                                       If Not Me.SynchronizeWithComputerTimeCheckBox.Checked AndAlso Not Me.IsMeterDateTimeChanged Then
                                           Me.SetMeterDateTime(CDate(e.ResponseData))
                                       End If
                                   End Sub)
    End Sub

    Private Sub DateTimeTimer_Tick(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                               Handles DateTimeTimer.Tick
        ' Offline it does nothing. With synchronize on it shows the PC clock locally; otherwise it
        ' polls the meter, sending GetDateTime only when one is not already in flight, so slow
        ' replies do not pile up requests.
        If Me.IsOnline Then
            If Me.SynchronizeWithComputerTimeCheckBox.Checked Then
                Me.SetMeterDateTime(Now)
                Return
            End If
            If Not Me.Protocol.IsSendingRequest(RequestCommand.GetDateTime) Then
                Me.Protocol.SendRequest(New Request(RequestCommand.GetDateTime))
            End If
        End If
    End Sub

    Private Sub MeterDateDateTimePicker_ValueChanged(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
                                                 Handles MeterDateDateTimePicker.ValueChanged
        ' An edit counts only when UserSetValue is true; once set, the flag stays until a
        ' date/time upload is accepted.
        If Me.MeterDateDateTimePicker.UserSetValue Then
            Me.IsMeterDateChanged = True
        End If
    End Sub

    Private Sub MeterTimeDateTimePicker_ValueChanged(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
                                                 Handles MeterTimeDateTimePicker.ValueChanged
        If Me.MeterTimeDateTimePicker.UserSetValue Then
            Me.IsMeterTimeChanged = True
        End If
    End Sub

    Private Sub SynchronizeWithComputerTimeCheckBox_CheckedChanged(ByVal sender As System.Object, _
                                                                   ByVal e As System.EventArgs) _
                                                               Handles SynchronizeWithComputerTimeCheckBox.CheckedChanged
        ' The pickers are editable only while the PC time is not used.
        Me.MeterDateDateTimePicker.Enabled = Not Me.SynchronizeWithComputerTimeCheckBox.Checked
        Me.MeterTimeDateTimePicker.Enabled = Not Me.SynchronizeWithComputerTimeCheckBox.Checked
        ' When switching back to meter time, asks the meter for its clock at once instead of
        ' waiting for the next timer tick, unless that request is already pending.
        If Not Me.SynchronizeWithComputerTimeCheckBox.Checked _
            AndAlso Not Me.Protocol.IsSendingRequest(RequestCommand.GetDateTime) Then
            Me.Protocol.SendRequest(New Request(RequestCommand.GetDateTime))
        End If
        ' The checkbox itself is compared with My.Settings in IsMeterOptionsChanged, so toggling
        ' it can enable Apply.
        Me.ApplyButton.Enabled = Me.IsChanged
    End Sub

#End Region

#Region " Meter Configuration "

    Private ReadOnly Property IsMeterConfigChanged() As Boolean
        Get
            ' Builds the configuration from the controls and compares it with the stored
            ' OldMeterConfiguration using the type's = operator.
            Return Not (Me.OldMeterConfiguration = Me.GetMeterConfiguration())
        End Get
    End Property

#End Region

#End Region

End Class
