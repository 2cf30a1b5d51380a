Imports System.IO
Imports System.Diagnostics
Imports Selverix.Devices
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Requests
Imports Selverix.Devices.NoiseMeasurement
Imports Selverix.Devices.SoundMeasurement

''' <summary>
''' Runs alone: the main window's port monitor tries every port that appears meanwhile.
''' </summary>
<CollectionDefinition("MainJobs", DisableParallelization:=True)>
Public Class MainJobsCollection
End Class

''' <summary>
''' The main window's jobs, run through MainForm as a user runs them, against the meter stand-in
''' over the serial link (see MeterLink: run with LD_PRELOAD=stubs/SerialLink/ttyfix.so, under xvfb-run -a).
''' </summary>
<Collection("MainJobs")>
Public Class MainJobsTests
    Implements IClassFixture(Of MeterLink)

    Private ReadOnly Link As MeterLink

    Public Sub New(link As MeterLink)
        Me.Link = link
    End Sub

    <Fact>
    Public Sub Start_ConnectsToTheLastPort_AndMirrorsTheMetersLcd()
        WithMainForm(Link.Port,
            Sub(form)
                ' The bottom status bar shows the port name once connected.
                Assert.Equal(Link.Port, Item(form, "BottomStatusStrip", "PortStatusToolStripStatusLabel").Text)
                ' The stand-in always shows "dB" (symbol 177 at 220, 134; drawn black when on).
                Dim picture As PictureBox = CType(form.Controls.Find("MeterPictureBox", True)(0), PictureBox)
                Assert.True(MeterLink.WaitUntil(Function() CType(picture.Image, Bitmap).GetPixel(225, 139).ToArgb() = Color.Black.ToArgb()))
            End Sub)
    End Sub

    <Fact>
    Public Sub StatusBar_ShowsTheMetersClock()
        WithMainForm(Link.Port,
            Sub(form)
                ' The label shows the clock as the meter reports it: the current culture's short
                ' date, then " 03:0", which holds from 03:04 through 03:09, so the check does not
                ' depend on the seconds.
                form.Meter.Protocol.SendRequest(New SetDateTimeRequest(New Date(2020, 1, 2, 3, 4, 5)))
                Dim label As ToolStripItem = Item(form, "TopStatusStrip", "DateTimeToolStripStatusLabel")
                Assert.True(MeterLink.WaitUntil(Function() label.Text.StartsWith(String.Format("{0:d} 03:0", New Date(2020, 1, 2)))), label.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ClickingTheUpKey_ChangesTheMetersFrequencyWeighting()
        WithMainForm(Link.Port,
            Sub(form)
                ' -1 marks that no sound dataset has arrived yet.
                Dim weight As FrequencyWeight = CType(-1, FrequencyWeight)
                AddHandler form.Meter.Protocol.ResponseNowSoundDataset, Sub(s, e) weight = CType(e.ResponseData, SoundLevelDataset).FrequencyWeight
                Assert.True(MeterLink.WaitUntil(Function() weight >= 0))
                Dim before As FrequencyWeight = weight
                ' The Up key is drawn at 364, 59 (40 x 25) on the meter picture.
                Dim picture As Control = form.Controls.Find("MeterPictureBox", True)(0)
                ' The click lands at the middle of the Up key: 364 + 20, 59 + 12.
                BaseTests.Raise(picture, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 384, 71, 0))
                BaseTests.Raise(picture, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 384, 71, 0))
                ' The key steps the weighting to the next of three, wrapping from 2 back to 0.
                Assert.True(MeterLink.WaitUntil(Function() weight = CType((before + 1) Mod 3, FrequencyWeight)))
            End Sub)
    End Sub

    <Fact>
    Public Sub PortMonitor_ClosesAVanishedPort_AndConnectsWhenItAppearsAgain()
        ' A separate link is used because its port link is deleted.
        Using ownLink As New MeterLink()
            WithMainForm(ownLink.Port,
                Sub(form)
                    ' readlink gives the target the port link points to, so ln -s can restore it.
                    Dim target As String = Run("readlink", ownLink.Port)
                    File.Delete(ownLink.Port)
                    ' With the link gone the port monitor must close the port.
                    Assert.True(MeterLink.WaitUntil(Function() Not form.Meter.Protocol.IsPortOpened))
                    Run("ln", "-s " & target & " " & ownLink.Port)
                    ' Reconnecting waits up to 8000 ms, longer than the other waits.
                    Assert.True(MeterLink.WaitUntil(Function() form.Meter.IsOnline, 8000))
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub GraphicMode_HidesTheFrameAroundTheMeter_AndTheMenuBringsItBack()
        WithMainForm(Link.Port,
            Sub(form)
                Dim menu As ToolStripItem = CType(Item(form, "MenuStrip1", "ViewToolStripMenuItem"), ToolStripMenuItem).DropDownItems("GraphicModeToolStripMenuItem")
                ' The pointer may have entered the meter already: the first click leaves graphic mode.
                menu.PerformClick()
                Dim picture As Control = form.Controls.Find("MeterPictureBox", True)(0)
                ' The picture's screen position and the window's location are taken before graphic
                ' mode is entered.
                Dim onScreen As Point = picture.PointToScreen(Point.Empty), location As Point = form.Location
                menu.PerformClick()
                ' In graphic mode, the pointer entering the meter hides the frame and the menu.
                BaseTests.Raise(picture, "OnMouseEnter", EventArgs.Empty)
                Assert.Equal(FormBorderStyle.None, form.FormBorderStyle)
                Assert.False(form.Controls.Find("MenuStrip1", True)(0).Visible)
                ' The picture stays at the same point on screen, so the window moves to make up
                ' for the frame it lost.
                Assert.Equal(onScreen, picture.PointToScreen(Point.Empty))
                menu.PerformClick()
                Assert.NotEqual(FormBorderStyle.None, form.FormBorderStyle)
                ' Leaving graphic mode puts the window back where it was.
                Assert.Equal(location, form.Location)
            End Sub)
    End Sub

    <Fact>
    Public Sub SoundChart_DrawsTheLiveReadings()
        WithMainForm(Link.Port,
            Sub(form)
                Item(form, "ToolStrip1", "ViewSoundChartToolStripButton").PerformClick()
                ' The sound chart button sets this form property.
                Dim chart As Form = form.RealtimeSoundGraphForm
                Assert.NotNull(chart)
                Assert.True(MeterLink.WaitUntil(Function() BluePixels(chart, "SoundDataPlot") > 0))
                ' A second click closes and disposes the chart.
                Item(form, "ToolStrip1", "ViewSoundChartToolStripButton").PerformClick()
                Assert.True(chart.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub NoiseChart_CountsTheLiveReadingsIntoLnBars()
        WithMainForm(Link.Port,
            Sub(form)
                Item(form, "ToolStrip1", "ViewNoiseChartToolStripButton").PerformClick()
                ' Exactly one noise chart form must be open.
                Dim chart As Form = Application.OpenForms.OfType(Of NoiseDataGraphForm)().Single()
                ' Bars rise from the 0 dB line once readings are counted (a tick throwing fails the wait).
                Assert.True(MeterLink.WaitUntil(Function() BluePixels(chart, "NoiseDataPlot") > 500))
                ' Closed, the chart takes no more readings from the protocol.
                Item(form, "ToolStrip1", "ViewNoiseChartToolStripButton").PerformClick()
                ' Visual Basic keeps an event's handlers in a private field named after the event
                ' with Event appended; reading it gives the protocol's current subscribers.
                Dim handlers As [Delegate] = CType(GetType(Protocol).GetField("ResponseNowSoundDatasetEvent", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(form.Meter.Protocol), [Delegate])
                Assert.DoesNotContain(handlers.GetInvocationList(), Function(d) d.Target Is chart)
            End Sub)
    End Sub

    <Fact>
    Public Sub NoiseDownload_ReturnsTheStoredRecords()
        Using p As New Protocol()
            Assert.True(p.OpenPort(Link.Port))
            ' The device information query brings the protocol online before a download.
            p.SendRequest(New Request(RequestCommand.QueryDeviceInformation))
            Assert.True(MeterLink.WaitUntil(Function() p.IsOnline))
            Using d As New NoiseDatasetsDownloader(Nothing, p)
                Dim records As NoiseDoseList = CType(d.Download(), NoiseDoseList)
                Dim begins = File.ReadLines(MeterLink.DataFile).Where(Function(l) l.StartsWith("N ")).
                    Select(Function(l) Date.Parse(l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)(2), Globalization.CultureInfo.InvariantCulture))
                Assert.Equal(begins, records.Select(Function(r) r.PlayInfo.BeginTime))
                Assert.NotNull(records.MeterConfig)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CancelInTheProgressDialog_EndsTheDownloadWithNothing()
        Using p As New Protocol()
            Assert.True(p.OpenPort(Link.Port))
            p.SendRequest(New Request(RequestCommand.QueryDeviceInformation))
            Assert.True(MeterLink.WaitUntil(Function() p.IsOnline))
            Dim chunks As Integer
            ' Cancel as the user does, right after the first of the three chunks arrived.
            AddHandler p.ResponseReadSoundDatasets,
                Sub(s, e)
                    chunks += 1
                    ' Only the first chunk presses Cancel.
                    If chunks > 1 Then Return
                    Dim dialog As Form = Application.OpenForms.OfType(Of ProgressBarForm)().Single()
                    ' The click runs on the dialog's thread through UIThread.
                    Mithras.UIThreadHelper.ControlHelper.UIThread(dialog, Sub() CType(dialog.Controls.Find("cmdCancel", True)(0), System.Windows.Forms.Button).PerformClick())
                End Sub
            Using d As New SoundDatasetsDownloader(Nothing, p)
                ' A cancelled download returns Nothing.
                Assert.Null(d.Download())
            End Using
            ' The pause gives any later chunks time to arrive; the count staying at 1 shows that
            ' cancelling stopped the transfer, not only the result.
            Threading.Thread.Sleep(300)
            Assert.Equal(1, chunks)
        End Using
    End Sub

    <Fact>
    Public Sub EraseReply_RefreshesTheCountsToZero()
        ' A separate link is used because erasing empties the meter's records, which the download
        ' test reads.
        Using ownLink As New MeterLink()
            WithMainForm(ownLink.Port,
                Sub(form)
                    Dim label As ToolStripItem = Item(form, "BottomStatusStrip", "SoundLogCountToolStripStatusLabel")
                    ' The count label starts with the sound record count followed by a slash.
                    Assert.StartsWith(form.Meter.Information.SlmCount & "/", label.Text)
                    Assert.True(form.Meter.Information.SlmCount > 0 AndAlso form.Meter.Information.NdmCount > 0)
                    ' What the Erase command sends once the user confirmed.
                    form.Meter.Protocol.SendRequest(New Request(RequestCommand.EraseMeter))
                    Assert.True(MeterLink.WaitUntil(Function() form.Meter.Information.SlmCount = 0 AndAlso form.Meter.Information.NdmCount = 0))
                    Assert.StartsWith("0/", label.Text)
                    ' With nothing left to erase, the Erase button is disabled.
                    Assert.False(Item(form, "ToolStrip1", "EraseToolStripButton").Enabled)
                End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Starts the main window with <paramref name="port"/> as the last port used, runs <paramref name="job"/>
    ''' once it is online and closes it (closing lets the port go).
    ''' </summary>
    Private Shared Sub WithMainForm(port As String, job As Action(Of MainForm))
        ' The settings object is reached through reflection and its PortName is set late-bound
        ' before the window starts, so the window reads it as the last port used.
        Dim settings As Object = GetType(MainForm).Assembly.GetType("Selverix.Devices.My.MySettings").GetProperty("Default").GetValue(Nothing)
        settings("PortName") = port
        Using form As New MainForm()
            Try
                form.Show()
                ' The job runs only once the meter is online; otherwise the test fails here.
                Assert.True(MeterLink.WaitUntil(Function() form.Meter.IsOnline))
                job(form)
            Finally
                ' Closing in Finally means a failing job still lets the port go for the next test.
                form.Close()
            End Try
        End Using
    End Sub

    Private Shared Function Item(form As Form, strip As String, name As String) As ToolStripItem
        ' Both searches include child controls and items and take the first match by name.
        Return CType(form.Controls.Find(strip, True)(0), ToolStrip).Items.Find(name, True)(0)
    End Function

    ''' <summary>The blue pixels (the charts' default colour) of a chart drawn afresh.</summary>
    Private Shared Function BluePixels(chart As Form, plot As String) As Integer
        Dim surface = CType(chart.Controls.Find(plot, True)(0), Mithras.Plots.Plot).PlotSurface
        ' The chart is drawn on a fresh 400 x 300 bitmap, so the count does not depend on the
        ' window's size or state.
        Using bmp As New Bitmap(400, 300), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            surface.Draw(g, New Rectangle(0, 0, 400, 300))
            ' A pixel counts as blue when B > 200 while R and G stay below 150; pure blue counts,
            ' grey 128, 128, 128 does not.
            Return Enumerable.Range(0, 400 * 300).Select(Function(i) bmp.GetPixel(i Mod 400, i \ 400)).Count(Function(c) c.B > 200 AndAlso c.R < 150 AndAlso c.G < 150)
        End Using
    End Function

    Private Shared Function Run(fileName As String, arguments As String) As String
        ' Redirecting standard output needs UseShellExecute set to False.
        Using p As Process = Process.Start(New ProcessStartInfo(fileName, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Output is read before WaitForExit so a full pipe cannot block the child, and Trim
            ' drops readlink's trailing newline.
            Dim output As String = p.StandardOutput.ReadToEnd().Trim()
            p.WaitForExit()
            Return output
        End Using
    End Function
End Class
