' Plots sound level readings against time, either once from a list a caller passes in or live from
' readings that a protocol object reports. In live mode the protocol event handler stores only the
' latest useful reading as pending, and each timer tick moves it into a rolling list, trims points
' that left the time window and redraws. The event handler and the tick share three fields: the
' rolling list, the pending reading and the last reading added. BeginRealTimeSoundData must run
' before the timer ticks, since it creates these fields. Printing scales the plot to fit the page
' margins, and a one-time printer setup comes before the first direct print.
Imports System.Drawing.Printing
Imports Mithras.Utilities
Imports NPlot
Imports Mithras.Plots
Imports Selverix.Devices.SoundMeasurement
Imports Selverix.Devices.Communication
Imports Selverix.Communication.Responses

Public Class SoundDataGraphForm

    ''' <summary>
    ''' The timer is stopped and the event handler detached, so readings reported after closing no
    ''' longer touch the form's fields or redraw it.
    ''' </summary>
    Private Sub SoundDataGraphForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RealtimeSoundGraphTimer.Stop()
        RemoveHandlerFromProtocol()
    End Sub


    Private Sub SoundDataGraphForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SoundDataPlot.PlotSurface.TicksIndependentOfPhysicalExtent = True
        SoundDataPlot.PlotSurface.TicksInsideOriginalWorld = True
        SoundDataPlot.PlotSurface.LargestAllowedZoomInRatio = 1000
        SoundDataPlot.PlotSurface.SmallestAllowedZoomOutRatio = 1
        SoundDataPlot.PlotSurface.xAxisMinimumPixelDistanceForSelect = 5
        SoundDataPlot.PlotSurface.yAxisMinimumPixelDistanceForSelect = 5
        SoundDataPlot.PlotSurface.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        SoundDataPlot.PlotSurface.ShowCoordinates = False
    End Sub

    ''' <summary>
    ''' Passing False only turns off zoom by selection and leaves the cursor as it was; only True
    ''' sets the cross cursor.
    ''' </summary>
    Private WriteOnly Property Zoom() As Boolean
        Set(ByVal value As Boolean)
            SoundDataPlot.ZoomBySelection = value
            If value Then
                SoundDataPlot.PlotSurface.plotCursor = NPlot.CursorType.Cross
            End If
        End Set
    End Property

    Private WriteOnly Property Drag() As Boolean
        Set(ByVal value As Boolean)
            SoundDataPlot.Dragable = value
            SoundDataPlot.ZoomByDrag = value
            If value Then
                SoundDataPlot.PlotSurface.plotCursor = NPlot.CursorType.Pan
            End If
        End Set
    End Property


    ''' <summary>
    ''' This acts only when the button is checked. Unchecking it calls no setter, so the plot keeps
    ''' its current mode. Setting the other button's Checked to False raises that button's handler,
    ''' which then does nothing because it is unchecked, so the two handlers do not call each other
    ''' in a loop.
    ''' </summary>
    Private Sub UpdateDragToolStripButton()
        If DragToolStripButton.Checked Then
            Drag = True
            Zoom = False
            ZoomToolStripButton.Checked = False
        End If
    End Sub

    Private Sub UpdateZoomToolStripButton()
        If ZoomToolStripButton.Checked Then
            Zoom = True
            Drag = False
            DragToolStripButton.Checked = False
        End If
    End Sub

    Private Sub DragToolStripButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DragToolStripButton.CheckedChanged
        UpdateDragToolStripButton()
    End Sub

    Private Sub ZoomToolStripButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripButton.CheckedChanged
        UpdateZoomToolStripButton()
    End Sub

    ''' <summary>
    ''' An empty list gives two zero-length arrays, which is how BeginRealTimeSoundData draws an
    ''' empty chart with only the axes.
    ''' </summary>
    Public Overloads Sub DrawChart(ByVal datasets As List(Of SoundLevelDataset), ByVal minSoundLevelScale As Object, ByVal maxSoundLevelScale As Object, ByVal minDateTime As Object, ByVal maxDateTime As Object, ByVal lineColor As Color)
        Dim xs(datasets.Count - 1) As DateTime
        Dim ys(datasets.Count - 1) As Double
        For i As Integer = 0 To datasets.Count - 1
            xs(i) = datasets(i).DateTime
            ys(i) = datasets(i).Value.Value
        Next

        DrawChart(xs, ys, minSoundLevelScale, maxSoundLevelScale, minDateTime, maxDateTime, lineColor)
    End Sub


    ''' <summary>
    ''' Each call clears the surface and adds a single new line plot, so only one series is ever
    ''' shown. The toolbar's drag or zoom mode is applied again on every redraw.
    ''' </summary>
    Public Overloads Sub DrawChart(ByVal xs() As DateTime, ByVal ys() As Double, ByVal minSoundLevelScale As Object, ByVal maxSoundLevelScale As Object, ByVal minDateTime As Object, ByVal maxDateTime As Object, ByVal lineColor As Color)
        SoundDataPlot.PlotSurface.Clear()

        UpdateDragToolStripButton()
        UpdateZoomToolStripButton()
        SoundDataPlot.PlotSurface.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim lp As New NPlot.Plots.LinePlot(ys, xs)
        lp.Color = lineColor
        lp.Pen.Width = 1
        SoundDataPlot.PlotSurface.Add(lp, XAxisPosition.Bottom, YAxisPosition.Left, True, True, _
                                                   minDateTime, maxDateTime, _
                                                   minSoundLevelScale, maxSoundLevelScale, 0)


        SoundDataPlot.PlotSurface.Refresh()
    End Sub

    ''' <summary>
    ''' RealtimeSoundDatasets holds the points on screen. NewRealtimeSoundDataset is the pending
    ''' reading, written by the event handler and used up by the tick. LastValidSoundDataset is the
    ''' last point added, and it is used to detect that a new series has begun.
    ''' </summary>
    Dim RealtimeSoundDatasets As List(Of SoundLevelDataset)
    Dim NewRealtimeSoundDataset As SoundLevelDataset
    Dim LastValidSoundDataset As SoundLevelDataset
    Private Protocol As Protocol

    Public Overloads Sub BeginRealTimeSoundData(ByVal protocol As Protocol)
        ' Detached from the protocol it had, so starting again with another leaves none behind.
        RemoveHandlerFromProtocol()
        Me.Protocol = protocol
        BeginRealTimeSoundData()
    End Sub

    ''' <summary>
    ''' The timer is stopped before the fields are replaced, so no tick runs against a half-reset
    ''' state. Calling this again throws away all points already collected.
    ''' </summary>
    Public Overloads Sub BeginRealTimeSoundData()
        RealtimeSoundGraphTimer.Stop()

        RealtimeSoundDatasets = New List(Of SoundLevelDataset)
        NewRealtimeSoundDataset = New SoundLevelDataset
        LastValidSoundDataset = New SoundLevelDataset

        Dim now As DateTime = Microsoft.VisualBasic.Now
        ' The first window is one second short of the configured width. For example, a width of 60
        ' spans now to now+59 s, whereas the tick's windows span the full 60 s.
        Dim later As DateTime = DateAdd(DateInterval.Second, My.Settings.RealtimeSoundGraphTimeWidth - 1, now)
        DrawChart(RealtimeSoundDatasets, My.Settings.RealtimeSoundGraphYScaleMin, My.Settings.RealtimeSoundGraphYScaleMax, now, later, My.Settings.RealtimeSoundGraphColor)

        AddHandlerToProtocol()

        RealtimeSoundGraphTimer.Start()
    End Sub

    ''' <summary>
    ''' The handler is removed first because AddHandler would otherwise attach the same method a
    ''' second time, and every reading would then be handled twice.
    ''' </summary>
    Private Sub AddHandlerToProtocol()
        RemoveHandlerFromProtocol()
        If Protocol IsNot Nothing Then
            AddHandler Protocol.ResponseNowSoundDataset, AddressOf Protocol_ResponseNowSoundData
        End If
    End Sub

    Private Sub RemoveHandlerFromProtocol()
        If Protocol IsNot Nothing Then
            RemoveHandler Protocol.ResponseNowSoundDataset, AddressOf Protocol_ResponseNowSoundData
        End If
    End Sub

    ''' <summary>
    ''' A clone is stored instead of the response's own dataset. The device time is replaced by the
    ''' arrival time. A reading that arrives while the timer is stopped is dropped, and readings
    ''' between two ticks overwrite one another, so only the latest one is plotted.
    ''' </summary>
    Private Sub Protocol_ResponseNowSoundData(ByVal sender As Object, ByVal e As ResponseEventArgs)
        Dim sld As SoundLevelDataset = DirectCast(DirectCast(e.Response, Selverix.Devices.Communication.Responses.NowSoundDatasetResponse).NowSoundDataset.Clone(), SoundLevelDataset)

        If sld.IsUseful AndAlso RealtimeSoundGraphTimer.Enabled Then
            NewRealtimeSoundDataset = sld
            NewRealtimeSoundDataset.DateTime = Microsoft.VisualBasic.Now
        End If

    End Sub


    Private Sub RealtimeSoundGraphTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RealtimeSoundGraphTimer.Tick
        With NewRealtimeSoundDataset
            If .IsUseful Then
                ' A pending time later than now means the clock went back. The list and the last
                ' reading are reset, and the pending reading is dropped without being plotted.
                If Microsoft.VisualBasic.Now < NewRealtimeSoundDataset.DateTime Then
                    RealtimeSoundDatasets.Clear()
                    LastValidSoundDataset.ToUseless()
                Else
                    If LastValidSoundDataset.IsUseful Then
                        ' A change of record kind, time weight or frequency weight, or a timestamp
                        ' earlier than the last point, starts a new series, so the old points are
                        ' cleared.
                        If .RecordKind <> LastValidSoundDataset.RecordKind OrElse _
                           .TimeWeight <> LastValidSoundDataset.TimeWeight OrElse _
                           .FrequencyWeight <> LastValidSoundDataset.FrequencyWeight OrElse _
                           .DateTime < LastValidSoundDataset.DateTime Then

                            LastValidSoundDataset = NewRealtimeSoundDataset
                            RealtimeSoundDatasets.Clear()
                        End If
                    End If
                    RealtimeSoundDatasets.Add(NewRealtimeSoundDataset)
                    LastValidSoundDataset = NewRealtimeSoundDataset
                End If
                ' The pending reading, now in the list, is replaced by a useless one, so a tick with
                ' no new reading adds no point.
                NewRealtimeSoundDataset = New SoundLevelDataset
            End If

        End With

        Dim minDateTime As DateTime
        Dim maxDateTime As DateTime

        ' The window is chosen in one of three ways. With no points, it runs from now to now plus
        ' the width. While the first point is still less than the width old, it is anchored at
        ' that point and the line grows to the right. After that, the window slides so that it
        ' ends at now.
        If RealtimeSoundDatasets.Count = 0 Then
            minDateTime = Microsoft.VisualBasic.Now
            maxDateTime = DateAdd(DateInterval.Second, My.Settings.RealtimeSoundGraphTimeWidth, minDateTime)
        ElseIf DateDiff(DateInterval.Second, RealtimeSoundDatasets(0).DateTime, Microsoft.VisualBasic.Now) < My.Settings.RealtimeSoundGraphTimeWidth Then
            minDateTime = RealtimeSoundDatasets(0).DateTime
            maxDateTime = DateAdd(DateInterval.Second, My.Settings.RealtimeSoundGraphTimeWidth, minDateTime)
        Else
            maxDateTime = Microsoft.VisualBasic.Now
            minDateTime = DateAdd(DateInterval.Second, -My.Settings.RealtimeSoundGraphTimeWidth, maxDateTime)

            ' This is the index of the first point inside the window, minus one. RemoveRange
            ' removes exactly that many points, so one point just before the window stays and the
            ' line reaches the left edge. Example: with a width of 60 and points 70, 65, 55 and 50
            ' seconds old, the first point in the window is at index 2, so ind is 1 and only the
            ' 70 s point is removed. If no point is in the window, FindIndex gives -1, ind becomes
            ' -2 and nothing is removed.
            Dim ind As Integer = RealtimeSoundDatasets.FindIndex(Function(x As SoundLevelDataset) x.DateTime >= minDateTime) - 1
            If ind >= 0 Then
                RealtimeSoundDatasets.RemoveRange(0, ind)
            End If
        End If

        ' The chart is redrawn on every tick even when no new reading came in, so the window keeps
        ' moving with the clock.
        DrawChart(RealtimeSoundDatasets, My.Settings.RealtimeSoundGraphYScaleMin, My.Settings.RealtimeSoundGraphYScaleMax, minDateTime, maxDateTime, My.Settings.RealtimeSoundGraphColor)

    End Sub

#Region "Print"


    ''' <summary>
    ''' The same document is used for preview, setup and print, so printer settings chosen in setup
    ''' carry over to later prints.
    ''' </summary>
    Private WithEvents GraphPrintDOC As New PrintDocument

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        Using dlg As New PrintPreviewDialog
            ' Mono keeps whatever controller the document holds (print setup wraps one), so the
            ' preview and the print each set their own.
            GraphPrintDOC.PrintController = New PreviewPrintController()
            dlg.Document = GraphPrintDOC
            dlg.ShowDialog()
        End Using

    End Sub

    Private Sub PrintSetupToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintSetupToolStripButton.Click
        SetUpPrint()
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        ' Because OrElse short-circuits, the setup dialog appears only before the first print that
        ' follows no confirmed setup. If that dialog is cancelled, nothing is printed.
        If EverSetUpPrint OrElse SetUpPrint() Then
            GraphPrintDOC.PrintController = New StandardPrintController()
            GraphPrintDOC.Print()
        End If
    End Sub


    Private Sub GraphPrintDOC_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GraphPrintDOC.BeginPrint
        ' The drawing location is worked out from the margin bounds in PrintPage (Mono ignores
        ' OriginAtMargins).
        GraphPrintDOC.OriginAtMargins = False
    End Sub

    Private Sub GraphPrintDOC_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles GraphPrintDOC.PrintPage
        Dim printscale As Double
        ' The larger ratio is used so both sides fit. Example: plot 800x600, margins 400x500 gives
        ' scales 2 and 1.2, so 2 is used, printing 400x300 at (0,100) within the margins.
        Dim xScale As Double = Me.SoundDataPlot.Width / e.MarginBounds.Width
        Dim yScale As Double = Me.SoundDataPlot.Height / e.MarginBounds.Height
        'Use scale factor that fits all page within printable region
        printscale = Math.Max(xScale, yScale)
        ' The Double results are converted implicitly to Integer, which rounds them to the nearest
        ' whole pixel.
        Dim printSize As Size = New Size(Me.SoundDataPlot.Width / printscale, Me.SoundDataPlot.Height / printscale)
        'Center graph on paper
        Dim location As Point = New Point(e.MarginBounds.Left + (e.MarginBounds.Width - printSize.Width) / 2.0, _
                                          e.MarginBounds.Top + (e.MarginBounds.Height - printSize.Height) / 2.0)

        'Draw the graph to the Graphics object
        Me.SoundDataPlot.PlotSurface.Draw(e.Graphics, New Rectangle(location, printSize))
    End Sub

    ''' <summary>
    ''' This is set only when a setup dialog ends with OK, and it is never reset afterwards.
    ''' </summary>
    Private EverSetUpPrint As Boolean


    ''' <summary>
    ''' Printer settings are copied back to the document only on OK, so a cancelled dialog leaves
    ''' the earlier choice in place. The return value tells PrintToolStripButton_Click whether to go
    ''' ahead and print.
    ''' </summary>
    Private Function SetUpPrint() As Boolean
        Using frm As New PrintDialog
            frm.Document = GraphPrintDOC
            If GraphPrintDOC.PrinterSettings IsNot Nothing Then
                frm.PrinterSettings = GraphPrintDOC.PrinterSettings
            End If
            Dim dr As DialogResult = frm.ShowDialog()
            If dr = DialogResult.OK Then
                EverSetUpPrint = True
                GraphPrintDOC.PrinterSettings = frm.PrinterSettings
            End If

            Return dr = DialogResult.OK

        End Using
    End Function

#End Region

End Class
