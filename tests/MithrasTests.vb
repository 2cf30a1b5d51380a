Imports System.Drawing.Printing
Imports Mithras.Controls
Imports Mithras.UIThreadHelper

''' <summary>
''' The stand-ins for the UI helper, the controls and the plot library (stubs/Mithras).
''' </summary>
Public Class MithrasTests

    ''' <summary>A picker that receives keys as the focused control does.</summary>
    Private Class KeyedPicker
        Inherits DateTimePickerUser
        ''' <summary>
        ''' Calls the protected OnKeyDown once per key, in the order given, so the picker handles
        ''' them as the focused control would handle real key presses.
        ''' </summary>
        Public Sub Press(ParamArray keys As Keys())
            For Each k As Keys In keys
                OnKeyDown(New KeyEventArgs(k))
            Next
        End Sub
    End Class

    <Fact>
    Public Sub UIThreadRunsActionFromWorkerOnControlThread()
        Using c As New Control()
            ' Reading Handle creates the control's window on the test thread, which makes this
            ' thread the one ControlHelper.UIThread has to run the action on.
            Dim handle As IntPtr = c.Handle
            Dim uiThread As Integer = Threading.Thread.CurrentThread.ManagedThreadId
            Dim ranOn As Integer = -1
            ' ranOn starts at -1, which no managed thread id takes, so the final check fails if
            ' the action never ran.
            Dim worker = Threading.Tasks.Task.Run(Sub() ControlHelper.UIThread(c, Sub() ranOn = Threading.Thread.CurrentThread.ManagedThreadId))
            Dim deadline As Date = Date.Now.AddSeconds(10)
            ' The control's thread pumps messages while the worker waits in Invoke.
            While Not worker.IsCompleted AndAlso Date.Now < deadline
                ' Pumping messages lets the call the worker marshals to the control run; without
                ' it the worker stays blocked until the deadline and the IsCompleted check fails.
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            End While
            Assert.True(worker.IsCompleted)
            Assert.Equal(uiThread, ranOn)
        End Using
    End Sub

    <Fact>
    Public Sub PickerTellsUserChangeFromCodeChange()
        Using form As New Form()
            Dim picker As New KeyedPicker With {.Format = DateTimePickerFormat.Time, .ShowUpDown = True}
            form.Controls.Add(picker)
            form.Show()
            Dim seen As New List(Of Boolean)
            ' The handler reads UserSetValue while ValueChanged is raised, so the expected {False,
            ' True} means the code assignment raises one event with the flag clear and the two
            ' keys together raise one event with it set.
            AddHandler picker.ValueChanged, Sub() seen.Add(picker.UserSetValue)
            picker.Value = New Date(2020, 1, 1, 10, 0, 0)
            Assert.False(picker.UserSetValue)
            picker.Focus()
            picker.Press(Keys.Right, Keys.Down)
            Assert.NotEqual(New Date(2020, 1, 1, 10, 0, 0), picker.Value)
            Assert.True(picker.UserSetValue)
            Assert.Equal(New Boolean() {False, True}, seen.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub FormatRangeSplitsLongTextOverPages()
        Using box As New RichTextBoxEx(), page As New Bitmap(600, 800), g As Graphics = Graphics.FromImage(page)
            box.Text = String.Join(vbLf, Enumerable.Range(1, 60).Select(Function(i) "Line " & i & " of a report that wraps at the margin of the page"))
            ' About 40 lines fit, so the text takes two pages.
            Dim height As Integer = CInt(box.Font.GetHeight(g) * 40)
            Dim e As New PrintPageEventArgs(g, New Rectangle(50, 50, 500, height), New Rectangle(0, 0, 600, 800), Nothing)
            ' The first call, over the whole text, must stop partway, and the second call,
            ' starting at that index, must reach TextLength, so the returned value is where the
            ' next page begins.
            Dim firstNotDrawn As Integer = box.FormatRange(False, e, 0, box.TextLength)
            Assert.InRange(firstNotDrawn, 1, box.TextLength - 1)
            Assert.Equal(box.TextLength, box.FormatRange(False, e, firstNotDrawn, box.TextLength))
            box.FormatRangeDone()
        End Using
    End Sub

    <Fact>
    Public Sub LinePlotDrawsInsideAxesArea()
        Dim surface As New NPlot.InteractivePlotSurface2D()
        Dim start As New Date(2024, 5, 1, 12, 0, 0)
        Dim line As New NPlot.Plots.LinePlot(New Double() {50, 50}, New Date() {start, start.AddMinutes(1)}) With {.Color = Color.Red}
        ' Both points sit at 50 on a 0 to 100 y range and span the one-minute x range, so the line
        ' should be level at half height.
        surface.Add(line, NPlot.XAxisPosition.Bottom, NPlot.YAxisPosition.Left, True, True, start, start.AddMinutes(1), 0, 100, 0)
        Using bitmap As New Bitmap(400, 300)
            Using g As Graphics = Graphics.FromImage(bitmap)
                surface.Draw(g, New Rectangle(0, 0, 400, 300))
            End Using
            Dim red As New List(Of Point)
            For x As Integer = 0 To bitmap.Width - 1
                For y As Integer = 0 To bitmap.Height - 1
                    Dim c As Color = bitmap.GetPixel(x, y)
                    ' The loose thresholds accept anti-aliased shades of red as well as pure red.
                    If c.R > 200 AndAlso c.G < 80 AndAlso c.B < 80 Then red.Add(New Point(x, y))
                Next
            Next
            ' A level line halfway up the y range: across most of the width, near mid-height,
            ' clear of the tick labels on the left and below.
            Assert.NotEmpty(red)
            ' Worked bounds on the 400 by 300 bitmap: a span over 250 px, a left end between 20
            ' and 100 px, a mean y between 100 and 170 px around the middle, and at most 2 px of
            ' vertical spread for a level line.
            Assert.True(red.Max(Function(p) p.X) - red.Min(Function(p) p.X) > 250)
            Assert.InRange(red.Min(Function(p) p.X), 20, 100)
            Assert.InRange(red.Average(Function(p) p.Y), 100.0, 170.0)
            Assert.True(red.Max(Function(p) p.Y) - red.Min(Function(p) p.Y) <= 2)
        End Using
    End Sub

End Class
