' Moves meter and noise-dose settings between the options form's controls and the meter's
' configuration objects. SetMeterConfiguration fills the controls from a downloaded
' Meter.Configuration, and GetMeterConfiguration builds one back from them, carrying the SLM and
' NDM flags over from OldMeterConfiguration. Each protocol response handler acts only when Status
' and MeterSetupStep match its step. It then detaches itself and, on the UI thread, records the
' baseline and calls DownloadMeterNext or UpdateMeterNext to advance. The seven noise-dose presets
' live in NoiseDoseConfiguration, are edited by the control handlers while online and idle, and
' are compared with OldNoiseDoseConfiguration to decide whether Apply is enabled. They can also be
' imported from or exported to a binary file.
Imports Selverix.Devices.Meter
Imports Selverix.Devices.NoiseMeasurement
Imports Selverix.Devices.SoundMeasurement
Imports Selverix.Communication
Imports Selverix.Communication.Responses
Imports Mithras.UIThreadHelper
Imports System.Runtime.CompilerServices
Imports Mithras.Controls
Imports System.IO

Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

#Region "Read and Write setup data from Meter Device"

    ''' <summary>
    ''' Fills the meter controls from a downloaded configuration. The auto-record interval, held in
    ''' seconds, is shown as a time of day on today's date. For 90 seconds the picker reads
    ''' 00:01:30. Only the hours, minutes and seconds components of the TimeSpan are used, so whole
    ''' days in an interval are not shown.
    ''' </summary>
    Private Sub SetMeterConfiguration(ByVal config As Selverix.Devices.Meter.Configuration)
        With config
            With config.AutoRecord
                MeterAutoLoggingCheckBox.Checked = .Enabled
                With TimeSpan.FromSeconds(.Interval)
                    MeterAutoRecordIntervalDateTimePicker.Value = New Date(Now.Year, Now.Month, Now.Day, .Hours, .Minutes, .Seconds)
                End With
            End With

            With .AutoPlay
                AutoPlayCheckBox.Checked = .Enabled
                AutoPlayRuleComboBox.SelectedIndex = .Rule
                ' Year, month or day equal to &HFF marks a daily auto-play. GetAutoPlay writes all
                ' three as &HFF for that case, so either radio button round-trips.
                If .Year = &HFF OrElse .Month = &HFF OrElse .Day = &HFF Then
                    AutoPlayEveryDayRadioButton.Checked = True
                Else
                    AutoPlaySpecificDateRadioButton.Checked = True
                End If
                If AutoPlaySpecificDateRadioButton.Checked Then
                    ' The device keeps the year as an offset from 2000, so a stored 7 is shown as
                    ' 2007. This only runs in the specific-date case, where no part is &HFF.
                    AutoPlaySpecificDateDateTimePicker.Value = New Date(.Year + 2000, .Month, .Day)
                End If
                ' The time is placed on today's date only because the picker needs a full Date.
                ' GetAutoPlay reads back just the hour, minute and second.
                AutoPlayTimeDateTimePicker.Value = New Date(Now.Year, Now.Month, Now.Day, .Hour, .Minute, .Second)
            End With

            With .DeviceSerial
                MeterSerialTextBox.Text = .MeterSerial
                MicroPhoneSerialTextBox.Text = .MicrophoneSerial
                DoseSerialTextBox.Text = .DoseSerial
            End With
        End With
    End Sub

    ''' <summary>
    ''' Turns the interval picker's time of day back into seconds, reversing SetMeterConfiguration,
    ''' so 00:01:30 gives 90. The date part of the picker has no effect on the result.
    ''' </summary>
    Private Function GetAutoRecord() As Meter.AutoRecord
        With New TimeSpan(MeterAutoRecordIntervalDateTimePicker.Value.Hour, MeterAutoRecordIntervalDateTimePicker.Value.Minute, MeterAutoRecordIntervalDateTimePicker.Value.Second)
            Return New Meter.AutoRecord(MeterAutoLoggingCheckBox.Checked, .TotalSeconds)
        End With
    End Function

    ''' <summary>
    ''' Builds the auto-play schedule from the controls. The daily choice writes &amp;HFF into year,
    ''' month and day, which SetMeterConfiguration reads back as the every-day case. Otherwise the
    ''' year is stored as an offset from 2000, so 2031 becomes 31.
    ''' </summary>
    Private Function GetAutoPlay() As AutoPlay
        Dim play As New AutoPlay
        play.Enabled = AutoPlayCheckBox.Checked
        ' The rule is cast straight from the combo index, so the combo items must stay in the same
        ' order as the Rule values.
        play.Rule = CType(AutoPlayRuleComboBox.SelectedIndex, Selverix.Devices.NoiseMeasurement.Rule)
        If AutoPlayEveryDayRadioButton.Checked Then
            play.Year = &HFF
            play.Month = &HFF
            play.Day = &HFF
        Else
            play.Year = AutoPlaySpecificDateDateTimePicker.Value.Year - 2000
            play.Month = AutoPlaySpecificDateDateTimePicker.Value.Month
            play.Day = AutoPlaySpecificDateDateTimePicker.Value.Day
        End If
        ' Week is always written as &HFF, and SetMeterConfiguration never reads it back into any
        ' control.
        play.Week = &HFF
        play.Hour = AutoPlayTimeDateTimePicker.Value.Hour
        play.Minute = AutoPlayTimeDateTimePicker.Value.Minute
        play.Second = AutoPlayTimeDateTimePicker.Value.Second
        Return play
    End Function

    Private Function GetDeviceSerial() As DeviceSerial
        ' The text is passed as typed; DeviceSerialTextBox_KeyPress limits typed keys to
        ' upper-case letters, digits and backspace.
        Return New DeviceSerial(MeterSerialTextBox.Text, MicroPhoneSerialTextBox.Text, DoseSerialTextBox.Text)
    End Function

    Private Function GetMeterConfiguration() As Selverix.Devices.Meter.Configuration
        ' The SLM and NDM enabled flags have no controls here, so they are copied from
        ' OldMeterConfiguration. That field must therefore hold a downloaded configuration before
        ' this runs, or reading its properties throws.
        Return New Selverix.Devices.Meter.Configuration(GetAutoRecord(), GetAutoPlay(), GetDeviceSerial(), OldMeterConfiguration.SLMEnabled, OldMeterConfiguration.NDMEnabled)
    End Function

    ''' <summary>
    ''' Handles the meter configuration reply during a download. The status check ignores replies
    ''' that arrive at another step. Removing the handler keeps a later reply from running it again.
    ''' The received object becomes OldMeterConfiguration before it is shown, and then the next
    ''' setup step is requested.
    ''' </summary>
    Private Sub Protocol_ResponseGetMeterConfiguration(ByVal sender As Object, ByVal e As Selverix.Communication.Responses.ResponseEventArgs)
        If Status = MyStatus.DownloadMeterSetup AndAlso MeterSetupStep = MeterSetup.MeterConfiguration Then
            RemoveHandler Protocol.ResponseGetMeterConfig, AddressOf Protocol_ResponseGetMeterConfiguration
            'It might be running in other thread rather than UI thread. So use UIThread
            Mithras.UIThreadHelper.ControlHelper.UIThread(Me,
            Sub()
                ' DirectCast expects the reply data to be a Meter.Configuration and throws for any
                ' other type.
                OldMeterConfiguration = DirectCast(e.ResponseData, Selverix.Devices.Meter.Configuration)
                SetMeterConfiguration(OldMeterConfiguration)
                DownloadMeterNext()
            End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Handles the reply to writing the meter configuration. Once the meter accepts it, the values
    ''' now in the controls become the new baseline in OldMeterConfiguration, so change tracking
    ''' restarts from them, and then the update moves on to its next step.
    ''' </summary>
    Private Sub Protocol_ResponseSetMeterConfiguration(ByVal sender As Object, ByVal e As Selverix.Communication.Responses.ResponseEventArgs)
        If Status = MyStatus.UpdateMeterSetup AndAlso MeterSetupStep = MeterSetup.MeterConfiguration Then
            RemoveHandler Protocol.ResponseSetMeterConfig, AddressOf Protocol_ResponseSetMeterConfiguration
            'It might be running in other thread rather than UI thread. So use UIThread
            Mithras.UIThreadHelper.ControlHelper.UIThread(Me,
            Sub()
                OldMeterConfiguration = GetMeterConfiguration()
                UpdateMeterNext()
            End Sub)
        End If
    End Sub

    Private Sub MeterAutoLoggingCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MeterAutoLoggingCheckBox.CheckedChanged
        ' Greys out the auto-record settings while auto-logging is off. The interval is still kept
        ' and sent by GetAutoRecord.
        MeterAutoLoggingGroupBox.Enabled = MeterAutoLoggingCheckBox.Checked
    End Sub

    Private Sub AutoPlayCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AutoPlayCheckBox.CheckedChanged
        ' Greys out the schedule while auto-play is off. GetAutoPlay still sends the schedule
        ' values.
        AutoPlayGroupBox.Enabled = AutoPlayCheckBox.Checked
    End Sub

    ''' <summary>
    ''' Serial boxes accept only A to Z, 0 to 9 and backspace (ChrW(8)). Lower-case letters are
    ''' turned into upper case. Any other key is swallowed by setting Handled.
    ''' </summary>
    Private Sub DeviceSerialTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DoseSerialTextBox.KeyPress, MicroPhoneSerialTextBox.KeyPress, MeterSerialTextBox.KeyPress
        Select Case (e.KeyChar)
            Case "a"c To "z"c
                e.KeyChar = UCase(e.KeyChar)
            Case "A"c To "Z"c, "0"c To "9"c, ChrW(8)
            Case Else
                e.Handled = True
        End Select
    End Sub

#End Region


#Region "Read and Write Noise Dose Setup from Meter Device and File"


    ''' <summary>
    ''' True when any of the seven presets differs from the copy taken at the last download or
    ''' write. The comparison uses the Configuration type's &lt;&gt; operator. Returns False while
    ''' either array is Nothing, so nothing counts as changed before a download.
    ''' </summary>
    Private ReadOnly Property IsNoiseDoseConfigChanged() As Boolean
        Get

            If OldNoiseDoseConfiguration Is Nothing OrElse NoiseDoseConfiguration Is Nothing Then
                Return False
            End If
            For i As Integer = 0 To 6
                If OldNoiseDoseConfiguration(i) <> NoiseDoseConfiguration(i) Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Checks one preset against what the form can display. Range, SPL weighting and time weighting
    ''' must each lie between the first and last of their enum values. Exchange rate, peak weighting
    ''' and running time must each equal a value in the lists behind their combo boxes. Otherwise
    ''' that combo would have no item to select.
    ''' </summary>
    Private Function IsNoiseDoseConfigOK(ByVal config As Selverix.Devices.NoiseMeasurement.Configuration) As Boolean
        With config
            If .Range >= MeasureRange.LowRange AndAlso
            .Range <= MeasureRange.HighRange AndAlso
            .FrequencyWeightSPL >= FrequencyWeight.A AndAlso
            .FrequencyWeightSPL <= FrequencyWeight.C AndAlso
            .TimeWeight >= Selverix.Devices.SoundMeasurement.TimeWeight.Fast AndAlso
            .TimeWeight <= Selverix.Devices.SoundMeasurement.TimeWeight.Impulse AndAlso
            DoseExchangeRateItem.FirstOrDefault(Function(c) c.Value = .ExchangeRate) IsNot Nothing AndAlso
            DoseFrequencyWeightPeakItem.FirstOrDefault(Function(f) f.Value = .FrequencyWeightPEAK) IsNot Nothing AndAlso
            DoseSpecificDurationItem.FirstOrDefault(Function(d) d.Value = .RunningTime) IsNot Nothing Then
                Return True
            End If
        End With
        Return False
    End Function

    ''' <summary>
    ''' Accepts a preset array only if it has exactly seven entries and each entry at index k has
    ''' Rule equal to k and passes the single-preset check. Nothing, a shorter array or one
    ''' misplaced preset rejects the whole set. For example, an array whose third entry carries Rule
    ''' 3 fails, because index 2 expects Rule 2.
    ''' </summary>
    Private Function IsNoiseDoseConfigOK(ByVal config() As Selverix.Devices.NoiseMeasurement.Configuration) As Boolean
        If config IsNot Nothing AndAlso config.Length = 7 Then
            For k As Integer = 0 To 6
                If config(k).Rule <> k OrElse Not IsNoiseDoseConfigOK(config(k)) Then Return False
            Next
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Shows one preset in the dose controls. Then each field is enabled according to
    ''' NoiseDoseConfigEditState for the rule selected in DoseRuleComboBox, so fields that rule may
    ''' not edit stay visible but greyed.
    ''' </summary>
    Private Sub SetNoiseDoseConfiguration(ByVal config As Selverix.Devices.NoiseMeasurement.Configuration)
        'Set Setting elements
        With config
            ' Range, SPL weighting and time weighting are set by index, which relies on each combo
            ' listing its enum values in order. Exchange rate, peak weighting and running time are
            ' set by value from their bound lists.
            DoseMeasureRangeComboBox.SelectedIndex = .Range
            DoseFrequencyWeightSplComboBox.SelectedIndex = .FrequencyWeightSPL
            DoseTimeWeightComboBox.SelectedIndex = .TimeWeight
            DoseExchangeRateComboBox.SelectedValue = .ExchangeRate
            ' Converted to Integer to match how
            ' DoseFrequencyWeightPeakComboBox_SelectedIndexChanged reads the bound value back with
            ' CInt.
            DoseFrequencyWeightPeakComboBox.SelectedValue = CType(.FrequencyWeightPEAK, Integer)
            DoseThresholdNumericUpDown.Value = .ThresholdLevel.Value
            DoseCriterionNumericUpDown.Value = .CriterionLevel.Value
            DoseSplMinCheckBox.Checked = .SPLMinSelected
            DoseSplMaxCheckBox.Checked = .SPLMaxSelected
            DosePeakMaxCheckBox.Checked = .PeakMaxSelected
            DoseDoseCheckBox.Checked = .DoseSelected
            DoseLnCheckBox.Checked = .LnSelected
            DoseLeqCheckBox.Checked = .LEQSelected
            DoseSelCheckBox.Checked = .SELSelected
            DoseLepCheckBox.Checked = .LEPSelected
            DoseTwaCheckBox.Checked = .TWASelected
            DoseLavgCheckBox.Checked = .LAVGSelected
            ' When a radio button's state changes, DoseSpecificDurationRadioButton_CheckedChanged
            ' runs and enables the duration combo only for a specific duration.
            If .SpecificRunningTime Then
                DoseSpecificDurationRadioButton.Checked = True
            Else
                DoseStandardDurationRadioButton.Checked = True
            End If
            ' The running time is selected even when the standard duration is chosen, so switching
            ' to specific later shows the stored value.
            DoseSpecificDurationComboBox.SelectedValue = .RunningTime
        End With

        'Enable or Disable element according to edit state.
        With NoiseDoseConfigEditState(DoseRuleComboBox.SelectedIndex)
            ' Each label is toggled with its control so the whole field greys out together.
            DoseMeasureRangeLabel.Enabled = .Range
            DoseMeasureRangeComboBox.Enabled = .Range
            DoseFrequencyWeightSplLabel.Enabled = .FrequencyWeightSPL
            DoseFrequencyWeightSplComboBox.Enabled = .FrequencyWeightSPL
            DoseTimeWeightLabel.Enabled = .TimeWeight
            DoseTimeWeightComboBox.Enabled = .TimeWeight
            DoseExchangeRateLabel.Enabled = .ExchangeRate
            DoseExchangeRateComboBox.Enabled = .ExchangeRate
            DoseFrequencyWeightPeakLabel.Enabled = .FrequencyWeightPeak
            DoseFrequencyWeightPeakComboBox.Enabled = .FrequencyWeightPeak
            DoseThresholdLabel.Enabled = .ThresholdLevel
            DoseThresholdNumericUpDown.Enabled = .ThresholdLevel
            DoseCriterionLabel.Enabled = .CriterionLevel
            DoseCriterionNumericUpDown.Enabled = .CriterionLevel

            DoseSplMinCheckBox.Enabled = .SPLMin
            DoseSplMaxCheckBox.Enabled = .SPLMax
            DosePeakMaxCheckBox.Enabled = .PeakMax
            DoseDoseCheckBox.Enabled = .Dose
            DoseLnCheckBox.Enabled = .Ln
            DoseLeqCheckBox.Enabled = .LEQ
            DoseSelCheckBox.Enabled = .SEL
            DoseLepCheckBox.Enabled = .LEP
            DoseTwaCheckBox.Enabled = .TWA
            DoseLavgCheckBox.Enabled = .LAVG
        End With
    End Sub

    ''' <summary>
    ''' Handles the noise-dose reply during a download. The received presets, or the defaults, are
    ''' cloned twice so that the edited array and the baseline hold separate objects. Otherwise an
    ''' edit to one would also change the other, and IsNoiseDoseConfigChanged could never see a
    ''' difference.
    ''' </summary>
    Private Sub Protocol_ResponseGetNoiseConfiguration(ByVal sender As Object, ByVal e As Selverix.Communication.Responses.ResponseEventArgs)
        If Status = MyStatus.DownloadMeterSetup AndAlso MeterSetupStep = MeterSetup.DoseSetup Then
            RemoveHandler Protocol.ResponseGetNoiseConfig, AddressOf Protocol_ResponseGetNoiseConfiguration
            'It might be running in other thread rather than UI thread. So use UIThread
            Mithras.UIThreadHelper.ControlHelper.UIThread(Me,
            Sub()
                ' The meter holds the seven presets; a reply that fails the check falls back to the defaults.
                Dim configs() As Selverix.Devices.NoiseMeasurement.Configuration = TryCast(e.ResponseData, Selverix.Devices.NoiseMeasurement.Configuration())
                If Not IsNoiseDoseConfigOK(configs) Then configs = DefaultNoiseDoseConfiguration
                For i As Integer = 0 To 6
                    ' NoiseDoseConfiguration and OldNoiseDoseConfiguration must already have seven
                    ' slots; they are filled in place here, not created.
                    NoiseDoseConfiguration(i) = CType(configs(i).Clone(), Selverix.Devices.NoiseMeasurement.Configuration)
                    OldNoiseDoseConfiguration(i) = CType(configs(i).Clone(), Selverix.Devices.NoiseMeasurement.Configuration)
                Next
                ' Like an import, the first rule is shown when none is chosen yet; with none, an edit
                ' would go to preset -1.
                If DoseRuleComboBox.SelectedIndex < 0 Then DoseRuleComboBox.SelectedIndex = 0
                ' The preset is shown directly here. Setting the index above only fires
                ' DoseRuleComboBox_SelectedIndexChanged, which skips the display while Status is
                ' still DownloadMeterSetup.
                SetNoiseDoseConfiguration(NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex))
                DownloadMeterNext()
            End Sub)
        End If
    End Sub


    ''' <summary>
    ''' After the meter accepts the presets, each one is cloned into the baseline so later edits are
    ''' compared with what the meter now holds. Then the update advances.
    ''' </summary>
    Private Sub Protocol_ResponseSetNoiseConfiguration(ByVal sender As Object, ByVal e As Selverix.Communication.Responses.ResponseEventArgs)
        If Status = MyStatus.UpdateMeterSetup AndAlso MeterSetupStep = MeterSetup.DoseSetup Then
            RemoveHandler Protocol.ResponseSetNoiseConfig, AddressOf Protocol_ResponseSetNoiseConfiguration
            'It might be running in other thread rather than UI thread. So use UIThread
            Mithras.UIThreadHelper.ControlHelper.UIThread(Me,
            Sub()
                For i As Integer = 0 To 6
                    OldNoiseDoseConfiguration(i) = CType(NoiseDoseConfiguration(i).Clone(), Selverix.Devices.NoiseMeasurement.Configuration)
                Next
                UpdateMeterNext()
            End Sub)
        End If
    End Sub

#End Region

#Region "Editing Window"

    ''' <summary>
    ''' Switching rule shows that preset's settings. With no rule selected, every field is cleared
    ''' and the setup group is disabled. Setting a NumericUpDown's Text to empty leaves the box
    ''' blank instead of showing 0.
    ''' </summary>
    Private Sub DoseRuleComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseRuleComboBox.SelectedIndexChanged
        If DoseRuleComboBox.SelectedIndex < 0 Then
            DoseMeasureRangeComboBox.SelectedIndex = -1
            DoseFrequencyWeightSplComboBox.SelectedIndex = -1
            DoseTimeWeightComboBox.SelectedIndex = -1
            DoseExchangeRateComboBox.SelectedIndex = -1
            DoseFrequencyWeightPeakComboBox.SelectedIndex = -1
            DoseThresholdNumericUpDown.Value = 0
            DoseThresholdNumericUpDown.Text = ""
            DoseCriterionNumericUpDown.Value = 0
            DoseCriterionNumericUpDown.Text = ""

            DoseSplMinCheckBox.Checked = False
            DoseSplMaxCheckBox.Checked = False
            DosePeakMaxCheckBox.Checked = False
            DoseDoseCheckBox.Checked = False
            DoseLnCheckBox.Checked = False
            DoseLeqCheckBox.Checked = False
            DoseSelCheckBox.Checked = False
            DoseLepCheckBox.Checked = False
            DoseTwaCheckBox.Checked = False
            DoseLavgCheckBox.Checked = False

            DoseStandardDurationRadioButton.Checked = False
            DoseSpecificDurationRadioButton.Checked = False
            DoseSpecificDurationComboBox.SelectedIndex = -1

            ' Disabling the group prevents edits while no preset is selected to receive them.
            DoseSetupGroupBox.Enabled = False
        Else
            ' The display is refreshed only while online and idle. In any other status the
            ' controls are left as they are.
            If IsOnline AndAlso Status = MyStatus.Normal Then
                SetNoiseDoseConfiguration(NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex))
            End If
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    ''' <summary>
    ''' Writes the new range straight into the selected preset, cast from the combo index. Every
    ''' editing handler below follows this pattern. It stores the value only while online with
    ''' Status Normal, so values that SetNoiseDoseConfiguration sets during a download or update are
    ''' not written back. Then it recomputes ApplyButton from IsChanged.
    ''' </summary>
    Private Sub DoseMeasureRangeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseMeasureRangeComboBox.SelectedIndexChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).Range = CType(DoseMeasureRangeComboBox.SelectedIndex, MeasureRange)
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseFrequencyWeightSplComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseFrequencyWeightSplComboBox.SelectedIndexChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).FrequencyWeightSPL = CType(DoseFrequencyWeightSplComboBox.SelectedIndex, FrequencyWeight)
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseTimeWeightComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseTimeWeightComboBox.SelectedIndexChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).TimeWeight = CType(DoseTimeWeightComboBox.SelectedIndex, Selverix.Devices.SoundMeasurement.TimeWeight)
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseExchangeRateComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseExchangeRateComboBox.SelectedIndexChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            ' CInt reads the bound value. With nothing selected SelectedValue is Nothing, and CInt
            ' turns that into 0.
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).ExchangeRate = CInt(DoseExchangeRateComboBox.SelectedValue)
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseFrequencyWeightPeakComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseFrequencyWeightPeakComboBox.SelectedIndexChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            ' The peak weighting is bound as an Integer and converted back to the FrequencyWeight
            ' enum.
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).FrequencyWeightPEAK = CType(CInt(DoseFrequencyWeightPeakComboBox.SelectedValue), FrequencyWeight)
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseThresholdNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseThresholdNumericUpDown.ValueChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            ' A new SoundLevel replaces the preset's level instead of changing it, so the baseline
            ' clone's level object is left as it was.
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).ThresholdLevel = New SoundLevel(Convert.ToDouble(DoseThresholdNumericUpDown.Value))
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseCriterionNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseCriterionNumericUpDown.ValueChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).CriterionLevel = New SoundLevel(Convert.ToDouble(DoseCriterionNumericUpDown.Value))
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseSplMinCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseSplMinCheckBox.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).SPLMinSelected = DoseSplMinCheckBox.Checked
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseSplMaxCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseSplMaxCheckBox.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).SPLMaxSelected = DoseSplMaxCheckBox.Checked
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DosePeakMaxCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DosePeakMaxCheckBox.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).PeakMaxSelected = DosePeakMaxCheckBox.Checked
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseDoseCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseDoseCheckBox.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).DoseSelected = DoseDoseCheckBox.Checked
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseLnCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseLnCheckBox.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).LnSelected = DoseLnCheckBox.Checked
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseLeqCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseLeqCheckBox.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).LEQSelected = DoseLeqCheckBox.Checked
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseSelCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseSelCheckBox.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).SELSelected = DoseSelCheckBox.Checked
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseLepCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseLepCheckBox.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).LEPSelected = DoseLepCheckBox.Checked
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseTwaCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseTwaCheckBox.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).TWASelected = DoseTwaCheckBox.Checked
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseLavgCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseLavgCheckBox.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).LAVGSelected = DoseLavgCheckBox.Checked
        End If
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseSpecificDurationRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseSpecificDurationRadioButton.CheckedChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).SpecificRunningTime = DoseSpecificDurationRadioButton.Checked
        End If
        ' The duration combo follows the radio button in every status, not only when the edit is
        ' stored, so the display stays consistent during a download too.
        DoseSpecificDurationComboBox.Enabled = DoseSpecificDurationRadioButton.Checked
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub DoseSpecificDurationComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DoseSpecificDurationComboBox.SelectedIndexChanged
        If IsOnline AndAlso Status = MyStatus.Normal Then
            NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex).RunningTime = CInt(DoseSpecificDurationComboBox.SelectedValue)
        End If

        ApplyButton.Enabled = IsChanged
    End Sub

    ''' <summary>
    ''' Imports all seven presets from a file the user chooses. A failure to open is reported and
    ''' leaves everything unchanged. After a valid header, seven Configuration records are read in
    ''' rule order into the slots. If reading throws, the array is restored from a copy taken first,
    ''' so a half-read file never leaves a mix of old and new presets.
    ''' </summary>
    Private Sub DoseSetupImportButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DoseSetupImportButton.Click
        Dim FileName As String = Selverix.Devices.NoiseMeasurement.Configuration.GetFileNameForOpen(My.Settings.NoiseConfigSaveFolder)
        If String.IsNullOrEmpty(FileName) Then Exit Sub

        Dim fs As FileStream = Nothing
        Dim r As System.IO.BinaryReader = Nothing
        Try
            fs = New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            r = New System.IO.BinaryReader(fs)
        Catch ex As Exception
            If fs IsNot Nothing Then fs.Dispose()
            If r IsNot Nothing Then r.Close()
            MsgBox(Selverix.Text.GetOpenFileErrorMessage(FileName, ex), MsgBoxStyle.Critical, Selverix.Devices.Text.ImportNoiseConfig)
            Exit Sub
        End Try

        ' Array Clone copies the seven references. That is enough here because the loop below
        ' replaces slot references rather than editing the old objects.
        Dim lastConfigurationBackup() As Selverix.Devices.NoiseMeasurement.Configuration = DirectCast(NoiseDoseConfiguration.Clone(), Selverix.Devices.NoiseMeasurement.Configuration())
        Try
            ' IdentifyHeader checks the file against Configuration.FileHeader and the file length.
            ' When it returns False nothing is read and the presets stay as they were.
            If Selverix.Reader.IdentifyHeader(Selverix.Devices.NoiseMeasurement.Configuration.FileHeader, 10, 0, Selverix.Devices.Text.ImportNoiseConfig, r, CInt(FileLen(FileName))) Then
                For i As Integer = 0 To 6
                    NoiseDoseConfiguration(i) = Selverix.Devices.NoiseMeasurement.Configuration.Read(r)
                Next
                ' Setting the index from -1 to 0 fires DoseRuleComboBox_SelectedIndexChanged,
                ' which shows the preset. Otherwise the current preset is shown here directly.
                If DoseRuleComboBox.SelectedIndex < 0 Then
                    DoseRuleComboBox.SelectedIndex = 0
                Else
                    SetNoiseDoseConfiguration(NoiseDoseConfiguration(DoseRuleComboBox.SelectedIndex))
                End If
            End If

        Catch ex As Exception
            ' A clone of the backup is restored, so the backup array itself is never the one being
            ' edited.
            NoiseDoseConfiguration = DirectCast(lastConfigurationBackup.Clone(), Selverix.Devices.NoiseMeasurement.Configuration())
            MsgBox(Selverix.Text.GetFileDataErrorMessage(FileName, Nothing), MsgBoxStyle.Critical, Selverix.Devices.Text.ImportNoiseConfig)
            Exit Sub
        Finally
            If fs IsNot Nothing Then fs.Dispose()
            If r IsNot Nothing Then r.Close()
        End Try

        ' The baseline is not updated by an import, so the imported presets count as changes until
        ' Apply writes them to the meter.
        ApplyButton.Enabled = IsChanged
    End Sub

    ''' <summary>
    ''' Exports the seven presets as a header written with the count 7, followed by one
    ''' Configuration record per rule in order. This is the layout DoseSetupImportButton_Click reads
    ''' back. A write failure is reported, and the streams are closed either way.
    ''' </summary>
    Private Sub DoseSetupExportButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DoseSetupExportButton.Click
        Dim fileName As String = Selverix.Devices.NoiseMeasurement.Configuration.GetFileNameForSave(My.Settings.NoiseConfigSaveFolder)
        If String.IsNullOrEmpty(fileName) Then Exit Sub

        Dim fs As FileStream = Nothing
        Dim w As BinaryWriter = Nothing
        Try
            fs = New FileStream(fileName, FileMode.Create)
            w = New BinaryWriter(fs)
            Selverix.IO.FileHeader.Write(Selverix.Devices.NoiseMeasurement.Configuration.FileHeader, w, 7)

            For i As Integer = 0 To 6
                Selverix.Devices.NoiseMeasurement.Configuration.Write(NoiseDoseConfiguration(i), w)
            Next
        Catch ex As Exception
            MsgBox(Selverix.Text.GetWriteFileErrorMessage(fileName, ex), MsgBoxStyle.Critical, Selverix.Devices.Text.SaveNoiseDatasetsFile)
        End Try
        If fs IsNot Nothing Then fs.Dispose()
        If w IsNot Nothing Then w.Close()
    End Sub

#End Region

#Region "Editing Window"

    Private Sub AutoPlayEveryDayRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AutoPlayEveryDayRadioButton.CheckedChanged
        ' Only Apply is refreshed here. Enabling the date picker is left to
        ' AutoPlaySpecificDateRadioButton_CheckedChanged.
        ApplyButton.Enabled = IsChanged
    End Sub

    Private Sub AutoPlaySpecificDateRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles AutoPlaySpecificDateRadioButton.CheckedChanged
        ' The date picker is usable only when a specific date is chosen.
        AutoPlaySpecificDateDateTimePicker.Enabled = AutoPlaySpecificDateRadioButton.Checked
        ApplyButton.Enabled = IsChanged
    End Sub

#End Region

    ''' <summary>
    ''' Detaches first, so calling this more than once does not attach the same handlers twice and
    ''' run them twice per event. The configuration response handlers are not attached here, and
    ''' they remove themselves after one matching reply.
    ''' </summary>
    Private Sub AddHandlerToProtocol()
        RemoveHandlerFromProtocol()
        If Protocol IsNot Nothing Then
            AddHandler Protocol.Offline, AddressOf Protocol_Offline
            AddHandler Protocol.Online, AddressOf Protocol_Online
            AddHandler Protocol.ResponseGetDateTime, AddressOf Protocol_ResponseGetDateTime
        End If

    End Sub
End Class
