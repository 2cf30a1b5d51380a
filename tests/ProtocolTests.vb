Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports Selverix.Devices
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.SoundMeasurement

''' <summary>
''' The program's protocol over the serial link against the meter stand-in (see MeterLink: run
''' the tests with LD_PRELOAD=stubs/SerialLink/ttyfix.so, under xvfb-run -a).
''' </summary>
Public Class ProtocolTests
    Implements IClassFixture(Of MeterLink)

    ''' <summary>
    ''' One MeterLink is shared by every test in this class through xUnit's class fixture, so all of
    ''' them talk to the same port and the same data file.
    ''' </summary>
    Private ReadOnly Link As MeterLink

    Public Sub New(link As MeterLink)
        Me.Link = link
    End Sub

    <Fact>
    Public Sub Connecter_FindsMeterOnLinkPort_AndProtocolGoesOnline()
        Using p As New Protocol()
            Dim found As Selverix.Communication.ConnecterEventArgs = Nothing, online As Boolean
            AddHandler p.Online, Sub(s, e) online = True
            ' The first port in the list is not the link's port, so finding the meter on Link.Port
            ' shows the connecter moves on past a port that gives no answer to the
            ' device-information request.
            Dim c As New Selverix.Communication.Connecter(p, {"/dev/ttyUSB-none", Link.Port}, New Request(RequestCommand.QueryDeviceInformation))
            AddHandler c.DeviceConnected, Sub(s, e) found = e
            c.Connect("")
            ' Waits up to 8000 ms for DeviceConnected to set found; a False result fails the test
            ' here instead of a null dereference on the next line.
            Assert.True(MeterLink.WaitUntil(Function() found IsNot Nothing, 8000))
            Assert.Equal(Link.Port, found.PortName)
            ' The meter's reported record count must equal the number of S lines in
            ' MeterLink.DataFile, as parsed by ExpectedSoundRecords.
            Assert.Equal(ExpectedSoundRecords().Count, found.DeviceInformation.SlmCount)
            ' Both the Online event and the protocol's state properties are checked, since either
            ' could be right while the other is not.
            Assert.True(online AndAlso p.IsOnline AndAlso p.IsPortOpened)
        End Using
    End Sub

    <Fact>
    Public Sub SoundDatasetsDownloader_ReturnsExactlyTheStoredDatasets()
        ' The downloader is disposed before the protocol it reads from, the reverse of the order
        ' they are declared in.
        Using p As Protocol = OpenOnline(Link.Port), d As New SoundDatasetsDownloader(Nothing, p)
            ' A hung download would never return: cancel it after 20 s.
            Using guard As New Timer(Sub(state) d.Stop(), Nothing, 20000, Timeout.Infinite)
                ' Download blocks this thread until it finishes or until the guard timer calls
                ' Stop.
                Dim datasets As IList = d.Download()
                Dim expected = ExpectedSoundRecords()
                Assert.NotNull(datasets)
                Assert.Equal(expected.Count, datasets.Count)
                ' Order matters: the i-th downloaded dataset is compared with the i-th S line of
                ' the data file, on both its timestamp and its level.
                For i As Integer = 0 To expected.Count - 1
                    Dim ds As SoundLevelDataset = CType(datasets(i), SoundLevelDataset)
                    Assert.Equal(expected(i).Key, ds.DateTime)
                    Assert.Equal(expected(i).Value, ds.Value.Value)
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AlarmSettingWritten_ReadsBack()
        Using p As Protocol = OpenOnline(Link.Port)
            Dim written As Boolean, alarm As Alarm = Nothing
            ' Both handlers are attached before any request is sent, so a fast reply cannot arrive
            ' unobserved.
            AddHandler p.ResponseSetAlarmSetting, Sub(s, e) written = True
            AddHandler p.ResponseGetAlarmSetting, Sub(s, e) alarm = CType(e.ResponseData, Alarm)
            ' Levels with a fractional part show that the decimals survive the round trip through
            ' the meter.
            p.SendRequest(New SetAlarmSettingRequest(New Alarm(85.5, 125.5)))
            Assert.True(MeterLink.WaitUntil(Function() written))
            ' The Get is sent only after the Set was acknowledged, so the alarm read back is the
            ' one just written.
            p.SendRequest(New Request(RequestCommand.GetAlarmSetting))
            Assert.True(MeterLink.WaitUntil(Function() alarm IsNot Nothing))
            Assert.Equal(85.5, alarm.SPL.Value)
            Assert.Equal(125.5, alarm.Peak.Value)
        End Using
    End Sub

    <Fact>
    Public Sub UnansweredRequest_TimesOut_AndClosedLinkGoesOfflineOnce_ThenItsPortReadsClosed()
        ' A link separate from the fixture, so disposing it in the middle of the test leaves Link
        ' usable by the other tests; "0x24" is passed on as it stands.
        Dim silentLink As New MeterLink("0x24")
        Try
            Using p As Protocol = OpenOnline(silentLink.Port)
                Dim failed As Selverix.Communication.Requests.Request = Nothing, offline As Integer, status As Selverix.Communication.CommunicationStatus
                AddHandler p.RequestFailed, Sub(s, r) failed = r
                AddHandler p.Offline, Sub(s, e)
                                          ' The count is kept atomically so the later check can
                                          ' tell one Offline from several; status records the
                                          ' protocol's state at each raise.
                                          Interlocked.Increment(offline)
                                          status = p.CommunicationStatus
                                      End Sub
                Dim ask As New Request(RequestCommand.GetOffsetSettings)
                p.SendRequest(ask)
                ' Right after sending, the request counts as outstanding; within 3 s without a
                ' reply it must come back through RequestFailed as the same object and no longer
                ' count as sending.
                Assert.True(p.IsSendingRequest(RequestCommand.GetOffsetSettings))
                Assert.True(MeterLink.WaitUntil(Function() failed Is ask, 3000))
                Assert.False(p.IsSendingRequest(RequestCommand.GetOffsetSettings))
                ' One unanswered request on its own does not take the protocol offline.
                Assert.True(p.IsOnline)

                ' Closing the link under the open protocol; the Finally block calls Dispose on it
                ' a second time.
                silentLink.Dispose()
                ' Polled as the main window polls; the silence (or the closed port) ends the link.
                Assert.True(MeterLink.WaitUntil(Function()
                                                    ' A new instant-data request is sent only when none
                                                    ' is outstanding, so at most one is pending at a
                                                    ' time.
                                                    If Not p.IsSendingRequest(RequestCommand.QueryInstantSoundData) Then p.SendRequest(New Request(RequestCommand.QueryInstantSoundData))
                                                    Return offline > 0
                                                End Function, 10000))
                ' Exactly one Offline even though polling goes on after the link is lost, until
                ' WaitUntil sees the count.
                Assert.Equal(1, offline)
                ' Giving the port up (as Connect does when nothing answers) is told by Offline too.
                p.ClosePort()
                ' status holds Closed because the Offline raised by ClosePort overwrote the value
                ' captured when the link was lost.
                Assert.False(p.IsOnline)
                Assert.Equal(Selverix.Communication.CommunicationStatus.Closed, status)
            End Using
        Finally
            ' Also covers an assertion failing before the mid-test Dispose, so the extra link is
            ' never left open.
            silentLink.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Recorder_WritesAtItsInterval_AFileTheReaderReadsBack()
        ' GetTempFileName creates the file, so the recorder starts on an existing file; the
        ' Finally deletes it whatever the outcome.
        Dim fileName As String = Path.GetTempFileName()
        Try
            ' A file that exists (its replacing was confirmed in the save dialog) holds one old dataset.
            Using old As New StreamWriter(fileName)
                ' Call New lets a method run on a freshly built object as a statement; this leaves
                ' exactly one dataset in the file.
                Call New SoundLevelDataset(50.0, MeasureRange.High, RecordKind.Max, TimeWeight.Slow, FrequencyWeight.A, Date.Now).Write(old)
            End Using
            Using p As Protocol = OpenOnline(Link.Port), recorder As New Communication.AutoRecord(p, fileName, 1)
                ' Over the roughly 2.7 s run, 2.7 / 0.5 gives about 5 writes, hence the 4 to 6
                ' range accepted below to allow for timer jitter.
                recorder.Interval = 0.5
                recorder.Start()
                Dim watch As Stopwatch = Stopwatch.StartNew()
                ' Keeps one instant-data request outstanding until 2.7 s have passed, as the main
                ' window's polling does; the return value is not checked because the end condition
                ' is elapsed time.
                MeterLink.WaitUntil(Function()
                                        If Not p.IsSendingRequest(RequestCommand.QueryInstantSoundData) Then p.SendRequest(New Request(RequestCommand.QueryInstantSoundData))
                                        Return watch.ElapsedMilliseconds >= 2700
                                    End Function)
                recorder.Stop()
                Assert.InRange(recorder.Index, 4, 6)
                Using reader As New SoundDatasetsReader(Nothing, fileName, "Open", "Reading...", 0)
                    Dim back As IList = reader.Read()
                    ' The count equals recorder.Index with no extra entry, so the old dataset
                    ' written before is gone: starting the recorder replaced the file's content.
                    Assert.Equal(recorder.Index, back.Count)
                    Assert.IsType(Of SoundLevelDataset)(back(0))
                End Using
            End Using
        Finally
            File.Delete(fileName)
        End Try
    End Sub

    ''' <summary>
    ''' Opens <paramref name="port"/> and waits until the meter answered.
    ''' </summary>
    Private Shared Function OpenOnline(port As String) As Protocol
        Dim p As New Protocol()
        ' OpenPort must report success; the device-information request sent next is what makes the
        ' protocol go online once it is answered.
        Assert.True(p.OpenPort(port))
        p.SendRequest(New Request(RequestCommand.QueryDeviceInformation))
        Assert.True(MeterLink.WaitUntil(Function() p.IsOnline))
        Return p
    End Function

    ''' <summary>
    ''' The stand-in's stored sound datasets (S lines of its data file): date and level.
    ''' </summary>
    Private Shared Function ExpectedSoundRecords() As List(Of KeyValuePair(Of Date, Double))
        Dim records As New List(Of KeyValuePair(Of Date, Double))
        For Each line As String In File.ReadLines(MeterLink.DataFile)
            ' Fields are split on spaces or tabs with runs collapsed, so column widths do not
            ' matter; lines with fewer than three fields or not starting with S are skipped.
            Dim f As String() = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If f.Length < 3 OrElse f(0) <> "S" Then Continue For
            ' OL becomes +∞, UL becomes −∞ and -- becomes NaN; other text is parsed with the
            ' invariant culture, so "62.5" gives 62.5 on any machine locale.
            Dim level As Double = If(f(2) = "OL", Double.PositiveInfinity, If(f(2) = "UL", Double.NegativeInfinity,
                                     If(f(2) = "--", Double.NaN, Double.Parse(f(2), CultureInfo.InvariantCulture))))
            ' The timestamp must match exactly, such as 2024-05-14T10:00:00; any other form throws
            ' and fails the calling test.
            records.Add(New KeyValuePair(Of Date, Double)(Date.ParseExact(f(1), "yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture), level))
        Next
        Return records
    End Function
End Class
