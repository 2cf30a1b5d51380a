Imports System.Reflection
Imports Selverix.Devices
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.NoiseMeasurement
Imports Selverix.Devices.SoundMeasurement

''' <summary>
''' The Options dialog's meter pages against the meter stand-in over the serial link (see MeterLink:
''' run with LD_PRELOAD=stubs/SerialLink/ttyfix.so, under xvfb-run -a); each test has its own meter.
''' </summary>
Public Class OptionsTests

    <Fact>
    Public Sub Download_FillsEveryPageFromTheMetersReplies()
        Dim settings As Object = GetType(Meter).Assembly.GetType("Selverix.Devices.My.MySettings").GetProperty("Default").GetValue(Nothing)
        ' The colour setting is saved so the job can put it back after checking that the PC page
        ' shows it.
        Dim recordedColor As Color = settings("RecordedSoundGraphColor")
        settings("RecordedSoundGraphColor") = Color.Red
        WithOptions(Sub(meter)
                        Dim offsets(2, 2) As Double
                        offsets(0, 1) = 1.5 : offsets(1, 1) = 1.5 : offsets(2, 1) = 1.5
                        Send(meter, New SetOffsetSettingRequest(offsets))
                        Send(meter, New SetDateTimeRequest(New Date(2030, 1, 2, 3, 4, 5)))
                    End Sub,
                    Sub(form)
                        Assert.Equal(90D, Find(form, "SplAlarmNumericUpDown").Value)
                        Assert.Equal(135D, Find(form, "PeakAlarmNumericUpDown").Value)
                        Find(form, "OffsetRangeComboBox").SelectedIndex = 0
                        Find(form, "OffsetFrequencyWeightComboBox").SelectedIndex = 1
                        ' Range 0 with weight index 1 picks the entry offsets(0, 1) set above, so
                        ' 1.5 shows.
                        Assert.Equal(1.5D, Find(form, "OffsetNumericUpDown").Value)
                        ' Polls for the 2030 date sent in prepare instead of reading the control
                        ' once.
                        Assert.True(MeterLink.WaitUntil(Function() Find(form, "MeterDateDateTimePicker").Value.Year = 2030))
                        Assert.Equal(10, Find(form, "MeterAutoRecordIntervalDateTimePicker").Value.Second)
                        Assert.True(Find(form, "AutoPlayEveryDayRadioButton").Checked)
                        Assert.Equal("ST130-00417", Find(form, "MeterSerialTextBox").Text)
                        ' Combo box indices follow the order of the Rule and MeasureRange values.
                        Assert.Equal(Rule.OSHA, Find(form, "DoseRuleComboBox").SelectedIndex)
                        Assert.Equal(MeasureRange.Middle, Find(form, "DoseMeasureRangeComboBox").SelectedIndex)
                        ' Switching to the User preset shows its exchange rate 4 and threshold 75
                        ' while Apply stays disabled, so merely viewing another preset is not a
                        ' change.
                        Find(form, "DoseRuleComboBox").SelectedIndex = Rule.User
                        Assert.Equal(4, Find(form, "DoseExchangeRateComboBox").SelectedValue)
                        Assert.Equal(75D, Find(form, "DoseThresholdNumericUpDown").Value)
                        Assert.False(Find(form, "ApplyButton").Enabled)
                        ' An offset entered for one range leaves the other ranges' offsets as they are.
                        Find(form, "OffsetNumericUpDown").Value = 3D
                        Find(form, "OffsetRangeComboBox").SelectedIndex = 1
                        Assert.Equal(1.5D, Find(form, "OffsetNumericUpDown").Value)
                        ' The PC page shows the recorded graph's own colour.
                        Assert.Equal(Color.Red.ToArgb(), Find(form, "RecordedSoundGraphColorPictureBox").BackColor.ToArgb())
                        settings("RecordedSoundGraphColor") = recordedColor
                    End Sub)
    End Sub

    <Fact>
    Public Sub Update_SendsOnlyWhatChanged_AndEndsNormal()
        Dim sent As New List(Of String)
        WithOptions(Sub(meter)
                        ' Each handler records which set reply came back, so the list shows what
                        ' Apply actually sent.
                        AddHandler meter.Protocol.ResponseSetAlarmSetting, Sub(s, e) sent.Add("alarm")
                        AddHandler meter.Protocol.ResponseSetOffsetSettings, Sub(s, e) sent.Add("offset")
                        AddHandler meter.Protocol.ResponseSetDateTime, Sub(s, e) sent.Add("clock")
                        AddHandler meter.Protocol.ResponseSetMeterConfig, Sub(s, e) sent.Add("config")
                        AddHandler meter.Protocol.ResponseSetNoiseConfig, Sub(s, e) sent.Add("presets")
                    End Sub,
                    Sub(form)
                        Find(form, "SplAlarmNumericUpDown").Value = 95D
                        Find(form, "DoseRuleComboBox").SelectedIndex = Rule.User
                        Find(form, "DoseThresholdNumericUpDown").Value = 72D
                        Find(form, "ApplyButton").PerformClick()
                        ' Waits for two replies and Normal status; the exact list then proves only
                        ' the alarm and the presets were sent, in that order, and nothing for
                        ' offsets, clock or meter config.
                        Assert.True(MeterLink.WaitUntil(Function() Status(form) = "Normal" AndAlso sent.Count = 2))
                        Assert.Equal({"alarm", "presets"}, sent)
                        Assert.False(Find(form, "ApplyButton").Enabled)
                        ' After the update the sent presets become the new baseline: the User
                        ' entry of OldNoiseDoseConfiguration holds 72.
                        Assert.Equal(72.0, CType(Field(form, "OldNoiseDoseConfiguration"), Configuration())(Rule.User).ThresholdLevel.Value)
                    End Sub)
    End Sub

    <Fact>
    Public Sub PresetsFailingTheCheck_FallBackToTheDefaults()
        WithOptions(Sub(meter)
                        ' An exchange rate of 7 dB is none of the dialog's choices.
                        Dim level As New SoundLevel(80.0)
                        ' All seven presets carry exchange rate 7, so each one fails the dialog's
                        ' check.
                        Dim bad As Configuration() = Enumerable.Range(0, 7).Select(Function(i) New Configuration(7, CType(i, Rule), MeasureRange.High, TimeWeight.Slow, FrequencyWeight.A, FrequencyWeight.Z,
                                                                                                                  level, level, False, 28800, True, True, True, True, True, True, True, True, True, True)).ToArray()
                        Send(meter, New SetNoiseConfigRequest(bad))
                    End Sub,
                    Sub(form)
                        Dim defaults = CType(Field(form, "DefaultNoiseDoseConfiguration"), Configuration())
                        For Each name In {"NoiseDoseConfiguration", "OldNoiseDoseConfiguration"}
                            Dim configs = CType(Field(form, name), Configuration())
                            ' Equal in value to the defaults but distinct instances, so editing
                            ' the working or old presets cannot change the defaults.
                            Assert.True(Enumerable.Range(0, 7).All(Function(i) configs(i) = defaults(i) AndAlso configs(i) IsNot defaults(i)), name)
                        Next
                        Find(form, "DoseRuleComboBox").SelectedIndex = Rule.OSHA
                        ' The OSHA default shows an exchange rate of 5, and Apply stays disabled
                        ' since the fallback is also the baseline.
                        Assert.Equal(5, Find(form, "DoseExchangeRateComboBox").SelectedValue)
                        Assert.False(Find(form, "ApplyButton").Enabled)
                    End Sub)
    End Sub

    ''' <summary>
    ''' Connects a meter to a fresh stand-in, runs <paramref name="prepare"/> on it, opens Options as
    ''' the main window does (without PC-time sync) and runs <paramref name="job"/> once the download is done.
    ''' </summary>
    Private Shared Sub WithOptions(prepare As Action(Of Meter), job As Action(Of OptionsForm))
        ' The meter is disposed before the link, as Using releases in reverse order.
        Using link As New MeterLink(), meter As New Meter()
            ' The device-information reply is stored on the meter; the query below is then sent
            ' and the test waits for IsOnline before going on.
            AddHandler meter.Protocol.ResponseDeviceInformation, Sub(s, e) meter.Information = CType(e.ResponseData, DeviceInformation)
            Assert.True(meter.Protocol.OpenPort(link.Port))
            meter.Protocol.SendRequest(New Request(RequestCommand.QueryDeviceInformation))
            Assert.True(MeterLink.WaitUntil(Function() meter.IsOnline))
            ' prepare runs after the meter is online and before the dialog opens, so the dialog's
            ' download sees what prepare sent.
            prepare(meter)
            Dim settings As Object = GetType(Meter).Assembly.GetType("Selverix.Devices.My.MySettings").GetProperty("Default").GetValue(Nothing)
            ' With PC-time sync off the dialog leaves the meter's clock alone, which the download
            ' test needs to read back 2030.
            settings("SynchronizeMeterWithPcTime") = False
            Using form As New OptionsForm()
                form.Initialize(meter)
                ' Under Mono a text box can fail to lay out when its window is made during Show.
                form.Handle.ToString()
                form.Show()
                Try
                    ' Status Normal marks the end of the download; 8000 ms gives it longer than
                    ' the 5000 ms default. Close runs in Finally so a failed check still closes
                    ' the dialog.
                    Assert.True(MeterLink.WaitUntil(Function() Status(form) = "Normal", 8000))
                    job(form)
                Finally
                    form.Close()
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>Sends <paramref name="request"/> and waits for its reply.</summary>
    Private Shared Sub Send(meter As Meter, request As Request)
        meter.Protocol.SendRequest(request)
        ' Done once the protocol no longer reports a request with this command as being sent.
        Assert.True(MeterLink.WaitUntil(Function() Not meter.Protocol.IsSendingRequest(request.Command)))
    End Sub

    Private Shared Function Find(form As Form, name As String) As Object
        Return form.Controls.Find(name, True)(0)
    End Function

    Private Shared Function Field(form As Form, name As String) As Object
        ' Reads a private instance field of OptionsForm by name.
        Return GetType(OptionsForm).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form)
    End Function

    Private Shared Function Status(form As Form) As String
        ' The private Status property is turned into text to compare with "Normal".
        Return GetType(OptionsForm).GetProperty("Status", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form).ToString()
    End Function

End Class
