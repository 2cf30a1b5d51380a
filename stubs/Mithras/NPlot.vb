' Stand-in for the NPlot charting library, written from this program's calls (the real-time and
' recorded sound charts and the Ln bar chart): surfaces, axes and the drawables they show.

Imports System.Drawing.Drawing2D

Namespace NPlot

    ''' <summary>Mouse cursor shown over an interactive plot.</summary>
    Public Enum CursorType
        Cross
        Pan
    End Enum

    ''' <summary>Edge of the plot area an x axis is drawn on.</summary>
    Public Enum XAxisPosition
        Bottom
    End Enum

    ''' <summary>Edge of the plot area a y axis is drawn on.</summary>
    Public Enum YAxisPosition
        Left
    End Enum

    ''' <summary>Anything a surface draws in world coordinates.</summary>
    Public Interface IDrawable
        ''' <summary>Draws into the plot area of <paramref name="t"/> (the caller clips to it).</summary>
        Sub Draw(ByVal g As Graphics, ByVal t As PlotTransform)
    End Interface

    ''' <summary>A drawable with data, whose extent sets the world when no bounds are given.</summary>
    Public Interface IPlot
        Inherits IDrawable
        ''' <summary>{x min, x max, y min, y max} of the data, or Nothing without data.</summary>
        Function DataBounds() As Double()
        ''' <summary>True when the abscissa holds dates (world x = Date.Ticks).</summary>
        ReadOnly Property AbscissaIsDate() As Boolean
    End Interface

    ''' <summary>Makes the brush a rectangle (a bar) is filled with.</summary>
    Public Interface IRectangleBrush
        Function CreateBrush(ByVal rect As RectangleF) As Brush
    End Interface

    ''' <summary>
    ''' Maps world coordinates to the pixels of a plot area and back.
    ''' </summary>
    Public Class PlotTransform
        Public ReadOnly Area As Rectangle
        Public ReadOnly XMin, XMax, YMin, YMax As Double

        Public Sub New(ByVal area As Rectangle, ByVal xMin As Double, ByVal xMax As Double, ByVal yMin As Double, ByVal yMax As Double)
            Me.Area = area : Me.XMin = xMin : Me.XMax = xMax : Me.YMin = yMin : Me.YMax = yMax
        End Sub

        ''' <summary>Pixel x of world x (kept within a range GDI+ can draw).</summary>
        Public Function X(ByVal wx As Double) As Single
            Return Clip(Area.Left + (wx - XMin) / (XMax - XMin) * Area.Width)
        End Function

        ''' <summary>Pixel y of world y (world y grows upwards).</summary>
        Public Function Y(ByVal wy As Double) As Single
            Return Clip(Area.Bottom - (wy - YMin) / (YMax - YMin) * Area.Height)
        End Function

        Public Function WorldX(ByVal px As Double) As Double
            Return XMin + (px - Area.Left) / Math.Max(1, Area.Width) * (XMax - XMin)
        End Function

        Public Function WorldY(ByVal py As Double) As Double
            Return YMin + (Area.Bottom - py) / Math.Max(1, Area.Height) * (YMax - YMin)
        End Function

        Private Shared Function Clip(ByVal v As Double) As Single
            If Double.IsNaN(v) Then Return 0
            Return CSng(Math.Max(-100000.0, Math.Min(100000.0, v)))
        End Function
    End Class

#Region "Axes"

    ''' <summary>
    ''' A numeric axis: a world range, tick marks at round values and their labels.
    ''' </summary>
    Public Class Axis
        Implements ICloneable

        Public Property WorldMin As Double
        Public Property WorldMax As Double = 1
        ''' <summary>True: about six ticks whatever the size; False: one tick per ~80 pixels.</summary>
        Public Property TicksIndependentOfPhysicalExtent As Boolean
        ''' <summary>True: labels right after the tick marks; False: one gap further out.</summary>
        Public Property TickTextNextToAxis As Boolean = True
        Public Property HideTickText As Boolean
        Public Property LargeTickSize As Integer = 6

        ''' <summary>Shallow copy; derived axes copy their own lists.</summary>
        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            Return MemberwiseClone()
        End Function

        Friend Function TickCount(ByVal pixels As Integer) As Integer
            If TicksIndependentOfPhysicalExtent Then Return 6
            Return Math.Max(2, pixels \ 80)
        End Function

        ''' <summary>A round step near range / count: 1, 2 or 5 times a power of ten.</summary>
        Friend Shared Function NiceStep(ByVal range As Double, ByVal count As Integer) As Double
            Dim raw As Double = range / Math.Max(1, count)
            Dim mag As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            Dim n As Double = raw / mag
            Return If(n <= 1, 1, If(n <= 2, 2, If(n <= 5, 5, 10))) * mag
        End Function

        ''' <summary>Tick mark positions and their labels within the world range.</summary>
        Friend Overridable Function Ticks(ByVal pixels As Integer) As List(Of KeyValuePair(Of Double, String))
            Dim result As New List(Of KeyValuePair(Of Double, String))
            Dim range As Double = WorldMax - WorldMin
            If Not range > 0 OrElse Double.IsInfinity(range) Then Return result
            Dim stp As Double = NiceStep(range, TickCount(pixels))
            Dim decimals As Integer = Math.Max(0, CInt(-Math.Floor(Math.Log10(stp) + 0.000001)))
            For k As Double = Math.Ceiling(WorldMin / stp - 0.000001) To Math.Floor(WorldMax / stp + 0.000001)
                result.Add(New KeyValuePair(Of Double, String)(k * stp, (k * stp).ToString("F" & decimals)))
            Next
            Return result
        End Function

        ''' <summary>Positions of the tick marks; the labels' positions unless a derived axis says otherwise.</summary>
        Friend Overridable Function TickMarks(ByVal pixels As Integer) As List(Of Double)
            Return Ticks(pixels).Select(Function(t) t.Key).ToList()
        End Function

        ''' <summary>
        ''' Draws the axis line, its tick marks (outwards) and labels along one edge of the area,
        ''' skipping positions outside [limitMin, limitMax].
        ''' </summary>
        Friend Sub DrawAxis(ByVal g As Graphics, ByVal t As PlotTransform, ByVal edge As DockStyle, ByVal font As Font, ByVal limitMin As Double, ByVal limitMax As Double)
            Dim a As Rectangle = t.Area
            Dim horizontal As Boolean = edge = DockStyle.Bottom OrElse edge = DockStyle.Top
            Dim sign As Integer = If(edge = DockStyle.Bottom, 1, -1)
            Dim baseLine As Single = If(edge = DockStyle.Bottom, a.Bottom, If(edge = DockStyle.Top, a.Top, a.Left))
            Dim pixels As Integer = If(horizontal, a.Width, a.Height)
            Dim eps As Double = (WorldMax - WorldMin) * 0.000001
            Dim inside As Func(Of Double, Boolean) = Function(v As Double) v >= Math.Max(WorldMin, limitMin) - eps AndAlso v <= Math.Min(WorldMax, limitMax) + eps
            Dim pos As Func(Of Double, Single) = Function(v As Double) If(horizontal, t.X(v), t.Y(v))
            If horizontal Then
                g.DrawLine(Pens.Black, a.Left, baseLine, a.Right, baseLine)
            Else
                g.DrawLine(Pens.Black, baseLine, a.Top, baseLine, a.Bottom)
            End If
            If LargeTickSize > 0 Then
                For Each v As Double In TickMarks(pixels).Where(inside)
                    Dim p As Single = pos(v)
                    If horizontal Then
                        g.DrawLine(Pens.Black, p, baseLine, p, baseLine + sign * LargeTickSize)
                    Else
                        g.DrawLine(Pens.Black, baseLine, p, baseLine + sign * LargeTickSize, p)
                    End If
                Next
            End If
            If HideTickText Then Return
            Dim gap As Single = Math.Max(0, LargeTickSize) + If(TickTextNextToAxis, 2, 6)
            For Each tick In Ticks(pixels).Where(Function(k) inside(k.Key))
                Dim size As SizeF = g.MeasureString(tick.Value, font)
                Dim p As Single = pos(tick.Key)
                Dim x As Single, y As Single
                Select Case edge
                    Case DockStyle.Bottom : x = p - size.Width / 2 : y = baseLine + gap
                    Case DockStyle.Top : x = p - size.Width / 2 : y = baseLine - gap - size.Height
                    Case Else : x = baseLine - gap - size.Width : y = p - size.Height / 2
                End Select
                g.DrawString(tick.Value, font, Brushes.Black, x, y)
            Next
        End Sub

        ''' <summary>Room the labels and ticks need outside the plot area (width for a vertical axis, height for a horizontal one).</summary>
        Friend Function Extent(ByVal g As Graphics, ByVal font As Font, ByVal horizontal As Boolean, ByVal pixels As Integer) As Single
            Dim room As Single = Math.Max(0, LargeTickSize) + If(TickTextNextToAxis, 2, 6) + 4
            If HideTickText Then Return room
            Dim most As Single = 0
            For Each tick In Ticks(pixels)
                Dim size As SizeF = g.MeasureString(tick.Value, font)
                most = Math.Max(most, If(horizontal, size.Height, size.Width))
            Next
            Return room + If(most > 0, most, font.GetHeight(g))
        End Function
    End Class

    ''' <summary>An axis over dates: world values are Date.Ticks, labels are times or dates.</summary>
    Public Class DateTimeAxis
        Inherits Axis

        Private Shared ReadOnly StepSeconds() As Double = {1, 2, 5, 10, 15, 30, 60, 120, 300, 600, 900, 1800, 3600, 7200, 10800, 21600, 43200, 86400, 172800, 604800, 2592000, 31536000}

        Friend Shared Function ToDate(ByVal value As Double) As Date
            Return New Date(CLng(Math.Max(0, Math.Min(Date.MaxValue.Ticks, value))))
        End Function

        Friend Overrides Function Ticks(ByVal pixels As Integer) As List(Of KeyValuePair(Of Double, String))
            Dim result As New List(Of KeyValuePair(Of Double, String))
            Dim range As Double = WorldMax - WorldMin
            If Not range > 0 OrElse Double.IsInfinity(range) Then Return result
            Dim raw As Double = range / TimeSpan.TicksPerSecond / TickCount(pixels)
            Dim seconds As Double = StepSeconds.FirstOrDefault(Function(s) s >= raw)
            If seconds = 0 Then seconds = NiceStep(raw / 31536000, 1) * 31536000
            Dim stp As Double = seconds * TimeSpan.TicksPerSecond
            Dim fmt As String = If(seconds < 60, "HH:mm:ss", If(seconds < 86400, "HH:mm", "yyyy-MM-dd"))
            Dim lastDay As Date = Date.MinValue
            For k As Double = Math.Ceiling(WorldMin / stp) To Math.Floor(WorldMax / stp)
                Dim d As Date = ToDate(k * stp)
                Dim text As String = d.ToString(fmt)
                ' Time labels name the date under the first tick and wherever the day changes.
                If seconds < 86400 AndAlso d.Date <> lastDay Then text &= vbLf & d.ToString("yyyy-MM-dd")
                lastDay = d.Date
                result.Add(New KeyValuePair(Of Double, String)(k * stp, text))
            Next
            Return result
        End Function
    End Class

#End Region

    ''' <summary>A horizontal line across the plot area at a world y.</summary>
    Public Class HorizontalLine
        Implements IDrawable

        Private ReadOnly Value As Double
        Private ReadOnly LineColor As Color

        Public Sub New(ByVal value As Double, ByVal color As Color)
            Me.Value = value
            LineColor = color
        End Sub

        Public Sub Draw(ByVal g As Graphics, ByVal t As PlotTransform) Implements IDrawable.Draw
            Using pen As New Pen(LineColor)
                Dim y As Single = t.Y(Value)
                g.DrawLine(pen, t.Area.Left, y, t.Area.Right, y)
            End Using
        End Sub
    End Class

#Region "Surfaces"

    ''' <summary>
    ''' Holds drawables and the axes around them, and draws both into a rectangle.
    ''' </summary>
    Public Class PlotSurface2D

        Private ReadOnly Drawables As New List(Of IDrawable)
        Private X1, X2, Y1 As Axis

        ''' <summary>Given to the axes this surface makes (see Axis).</summary>
        Public Property TicksIndependentOfPhysicalExtent As Boolean
        ''' <summary>Smoothing of the drawables' lines.</summary>
        Public Property SmoothingMode As SmoothingMode = SmoothingMode.None
        ''' <summary>Font of the tick labels.</summary>
        Public Property Font As Font = SystemFonts.DefaultFont

        ''' <summary>The bottom x axis (index 0; the surface has one per edge), made by Add.</summary>
        Public Property XAxis1(Optional ByVal index As Integer = 0) As Axis
            Get
                Return X1
            End Get
            Set(ByVal value As Axis)
                X1 = value
            End Set
        End Property

        ''' <summary>The top x axis (index 0), drawn over the same world as XAxis1 when set.</summary>
        Public Property XAxis2(Optional ByVal index As Integer = 0) As Axis
            Get
                Return X2
            End Get
            Set(ByVal value As Axis)
                X2 = value
            End Set
        End Property

        ''' <summary>The left y axis, made by Add.</summary>
        Public ReadOnly Property YAxis1() As Axis
            Get
                Return Y1
            End Get
        End Property

        ''' <summary>Adds a drawable in the current world.</summary>
        Public Sub Add(ByVal drawable As IDrawable)
            Drawables.Add(drawable)
        End Sub

        ''' <summary>
        ''' Adds a drawable and makes new axes over a world where each bound given (a Date or a
        ''' number) is used and each Nothing is fitted to the data of all plots added so far.
        ''' Drawables are drawn in the order they were added.
        ''' </summary>
        Public Sub Add(ByVal drawable As IDrawable, ByVal xAxisPosition As XAxisPosition, ByVal yAxisPosition As YAxisPosition, ByVal showXAxis As Boolean, ByVal showYAxis As Boolean, ByVal xMin As Object, ByVal xMax As Object, ByVal yMin As Object, ByVal yMax As Object, ByVal zOrder As Integer)
            Drawables.Add(drawable)
            Dim plots = Drawables.OfType(Of IPlot)().ToList()
            Dim isDate As Boolean = plots.Any(Function(p) p.AbscissaIsDate)
            Dim data = plots.Select(Function(p) p.DataBounds()).Where(Function(b) b IsNot Nothing).ToList()
            Dim xr() As Double = Fit(data, 0, xMin, xMax, 0, If(isDate, 30 * TimeSpan.TicksPerSecond, 0.5))
            If isDate AndAlso data.Count = 0 AndAlso xMin Is Nothing AndAlso xMax Is Nothing Then xr = {Date.Now.Ticks, Date.Now.AddMinutes(1).Ticks}
            Dim yr() As Double = Fit(data, 2, yMin, yMax, 0.05, 1)
            X1 = If(isDate, New DateTimeAxis(), New Axis())
            X1.TicksIndependentOfPhysicalExtent = TicksIndependentOfPhysicalExtent
            Y1 = New Axis() With {.TicksIndependentOfPhysicalExtent = TicksIndependentOfPhysicalExtent}
            X1.WorldMin = xr(0) : X1.WorldMax = xr(1)
            Y1.WorldMin = yr(0) : Y1.WorldMax = yr(1)
            OnWorldSet()
        End Sub

        ''' <summary>One world range: given bounds, else the data's extent widened by pad (a share) or, when empty, by half.</summary>
        Private Shared Function Fit(ByVal data As List(Of Double()), ByVal i As Integer, ByVal givenMin As Object, ByVal givenMax As Object, ByVal pad As Double, ByVal half As Double) As Double()
            Dim lo As Double = If(data.Count = 0, 0, data.Min(Function(b) b(i)))
            Dim hi As Double = If(data.Count = 0, 1, data.Max(Function(b) b(i + 1)))
            If hi <= lo Then lo -= half : hi += half
            Dim margin As Double = (hi - lo) * pad
            lo = If(givenMin Is Nothing, lo - margin, ToWorld(givenMin))
            hi = If(givenMax Is Nothing, hi + margin, ToWorld(givenMax))
            If hi <= lo Then hi = lo + half * 2
            Return {lo, hi}
        End Function

        Private Shared Function ToWorld(ByVal value As Object) As Double
            If TypeOf value Is Date Then Return CDate(value).Ticks
            Return CDbl(value)
        End Function

        ''' <summary>Called after Add has set the world.</summary>
        Protected Overridable Sub OnWorldSet()
        End Sub

        ''' <summary>Removes every drawable and axis.</summary>
        Public Sub Clear()
            Drawables.Clear()
            X1 = Nothing : X2 = Nothing : Y1 = Nothing
        End Sub

        ''' <summary>
        ''' Draws the plot (white background, drawables, axes) into bounds, e.g. onto a printed page,
        ''' through a bitmap of three times its size: Mono's printer graphics place text at another
        ''' scale than lines.
        ''' </summary>
        Public Sub Draw(ByVal g As Graphics, ByVal bounds As Rectangle)
            Using bmp As New Bitmap(Math.Max(1, bounds.Width * 3), Math.Max(1, bounds.Height * 3)), bg As Graphics = Graphics.FromImage(bmp)
                bg.ScaleTransform(3, 3)
                Render(bg, New Rectangle(0, 0, bounds.Width, bounds.Height))
                g.DrawImage(bmp, bounds)
            End Using
        End Sub

        ''' <summary>World x and y limits outside which no ticks are drawn.</summary>
        Protected Overridable Function TickLimits() As Double()
            Return {Double.MinValue, Double.MaxValue, Double.MinValue, Double.MaxValue}
        End Function

        ''' <summary>Draws into bounds and returns the transform used, Nothing when there is nothing to draw.</summary>
        Friend Function Render(ByVal g As Graphics, ByVal bounds As Rectangle) As PlotTransform
            g.FillRectangle(Brushes.White, bounds)
            If X1 Is Nothing OrElse Y1 Is Nothing Then Return Nothing
            If X2 IsNot Nothing Then X2.WorldMin = X1.WorldMin : X2.WorldMax = X1.WorldMax
            Dim left As Single = Y1.Extent(g, Font, False, bounds.Height)
            Dim bottom As Single = X1.Extent(g, Font, True, bounds.Width)
            Dim top As Single = If(X2 IsNot Nothing, X2.Extent(g, Font, True, bounds.Width), 10)
            ' Labels centred on the end ticks of the x axis reach half their width beyond the area.
            Dim halfLabel As Single = If(Not X1.HideTickText, X1.Ticks(bounds.Width).Select(Function(k) g.MeasureString(k.Value, Font).Width / 2).DefaultIfEmpty(0).Max() + 2, 0)
            left = Math.Max(left, halfLabel)
            Dim right As Single = Math.Max(10, halfLabel)
            Dim area As New Rectangle(CInt(bounds.Left + left), CInt(bounds.Top + top), CInt(Math.Max(1, bounds.Width - left - right)), CInt(Math.Max(1, bounds.Height - top - bottom)))
            Dim t As New PlotTransform(area, X1.WorldMin, X1.WorldMax, Y1.WorldMin, Y1.WorldMax)

            Dim state As GraphicsState = g.Save()
            g.SetClip(area)
            g.SmoothingMode = SmoothingMode
            For Each d As IDrawable In Drawables
                d.Draw(g, t)
            Next
            g.Restore(state)

            Dim limits() As Double = TickLimits()
            g.DrawRectangle(Pens.Black, area)
            X1.DrawAxis(g, t, DockStyle.Bottom, Font, limits(0), limits(1))
            Y1.DrawAxis(g, t, DockStyle.Left, Font, limits(2), limits(3))
            If X2 IsNot Nothing Then X2.DrawAxis(g, t, DockStyle.Top, Font, limits(0), limits(1))
            Return t
        End Function
    End Class

    ''' <summary>
    ''' A surface whose view can be zoomed and moved within limits around the world Add set.
    ''' </summary>
    Public Class InteractivePlotSurface2D
        Inherits PlotSurface2D

        Private Original() As Double = {0, 1, 0, 1}

        ''' <summary>True: ticks only inside the world Add set, even when the view goes beyond it.</summary>
        Public Property TicksInsideOriginalWorld As Boolean
        ''' <summary>Largest ratio of the original extent to the view's extent.</summary>
        Public Property LargestAllowedZoomInRatio As Double = 1000000.0
        ''' <summary>Smallest ratio of the original extent to the view's extent (1: never beyond the original).</summary>
        Public Property SmallestAllowedZoomOutRatio As Double = 0.01
        ''' <summary>A selection narrower than this (pixels) leaves the x range as it is.</summary>
        Public Property xAxisMinimumPixelDistanceForSelect As Integer = 5
        ''' <summary>A selection lower than this (pixels) leaves the y range as it is.</summary>
        Public Property yAxisMinimumPixelDistanceForSelect As Integer = 5

        Protected Overrides Sub OnWorldSet()
            Original = {XAxis1.WorldMin, XAxis1.WorldMax, YAxis1.WorldMin, YAxis1.WorldMax}
        End Sub

        Protected Overrides Function TickLimits() As Double()
            If TicksInsideOriginalWorld Then Return Original
            Return MyBase.TickLimits()
        End Function

        ''' <summary>Sets the view, kept within the zoom ratios and, when narrower than the original world, inside it.</summary>
        Friend Sub SetView(ByVal xMin As Double, ByVal xMax As Double, ByVal yMin As Double, ByVal yMax As Double)
            If XAxis1 Is Nothing OrElse YAxis1 Is Nothing Then Return
            Dim x() As Double = Limit(xMin, xMax, Original(0), Original(1))
            Dim y() As Double = Limit(yMin, yMax, Original(2), Original(3))
            XAxis1.WorldMin = x(0) : XAxis1.WorldMax = x(1)
            YAxis1.WorldMin = y(0) : YAxis1.WorldMax = y(1)
        End Sub

        Private Function Limit(ByVal lo As Double, ByVal hi As Double, ByVal oLo As Double, ByVal oHi As Double) As Double()
            Dim ext As Double = hi - lo, oExt As Double = oHi - oLo
            Dim wanted As Double = Math.Max(oExt / LargestAllowedZoomInRatio, Math.Min(oExt / SmallestAllowedZoomOutRatio, ext))
            Dim mid As Double = (lo + hi) / 2
            lo = mid - wanted / 2 : hi = mid + wanted / 2
            Dim shift As Double = 0
            If wanted <= oExt Then
                If lo < oLo Then shift = oLo - lo Else If hi > oHi Then shift = oHi - hi
            Else
                If lo > oLo Then shift = oLo - lo Else If hi < oHi Then shift = oHi - hi
            End If
            Return {lo + shift, hi + shift}
        End Function

        ''' <summary>Back to the world Add set.</summary>
        Friend Sub ResetView()
            SetView(Original(0), Original(1), Original(2), Original(3))
        End Sub

        ''' <summary>Zooms by factor (above 1 zooms in) keeping the world point under pixel p in place.</summary>
        Friend Sub ZoomAt(ByVal t As PlotTransform, ByVal p As PointF, ByVal factor As Double)
            Dim wx As Double = t.WorldX(p.X), wy As Double = t.WorldY(p.Y)
            SetView(wx - (wx - t.XMin) / factor, wx + (t.XMax - wx) / factor, wy - (wy - t.YMin) / factor, wy + (t.YMax - wy) / factor)
        End Sub

        ''' <summary>Moves the view so the world follows a pointer move of (dx, dy) pixels.</summary>
        Friend Sub PanPixels(ByVal t As PlotTransform, ByVal dx As Double, ByVal dy As Double)
            Dim wx As Double = dx * (t.XMax - t.XMin) / Math.Max(1, t.Area.Width)
            Dim wy As Double = dy * (t.YMax - t.YMin) / Math.Max(1, t.Area.Height)
            SetView(t.XMin - wx, t.XMax - wx, t.YMin + wy, t.YMax + wy)
        End Sub

        ''' <summary>Zooms into a selected pixel rectangle; a side below the minimum distance keeps its range.</summary>
        Friend Sub ZoomToPixels(ByVal t As PlotTransform, ByVal r As Rectangle)
            Dim useX As Boolean = r.Width >= xAxisMinimumPixelDistanceForSelect
            Dim useY As Boolean = r.Height >= yAxisMinimumPixelDistanceForSelect
            If Not useX AndAlso Not useY Then Return
            SetView(If(useX, t.WorldX(r.Left), t.XMin), If(useX, t.WorldX(r.Right), t.XMax), If(useY, t.WorldY(r.Bottom), t.YMin), If(useY, t.WorldY(r.Top), t.YMax))
        End Sub
    End Class

#End Region

    Namespace Swf

        ''' <summary>
        ''' An interactive surface shown in a Windows Forms control (the host).
        ''' </summary>
        Public Class InteractivePlotSurface2D
            Inherits Global.NPlot.InteractivePlotSurface2D

            Private ReadOnly Host As Control

            Public Sub New(ByVal host As Control)
                Me.Host = host
            End Sub

            ''' <summary>Set False by the callers: no coordinates are shown under the pointer.</summary>
            Public Property ShowCoordinates As Boolean

            ''' <summary>The mouse cursor over the host: a cross or a hand.</summary>
            Public WriteOnly Property plotCursor() As CursorType
                Set(ByVal value As CursorType)
                    Host.Cursor = If(value = CursorType.Pan, Cursors.Hand, Cursors.Cross)
                End Set
            End Property

            ''' <summary>Repaints the host.</summary>
            Public Sub Refresh()
                Host.Invalidate()
            End Sub
        End Class

    End Namespace

    Namespace Axes

        ''' <summary>An axis showing text labels at given world values.</summary>
        Public Class LabelAxis
            Inherits Axis

            Private Labels As New List(Of KeyValuePair(Of Double, String))

            ''' <summary>A label axis over the world and with the settings of <paramref name="axis"/>.</summary>
            Public Sub New(ByVal axis As Axis)
                WorldMin = axis.WorldMin : WorldMax = axis.WorldMax
                TicksIndependentOfPhysicalExtent = axis.TicksIndependentOfPhysicalExtent
                TickTextNextToAxis = axis.TickTextNextToAxis
                HideTickText = axis.HideTickText
                LargeTickSize = axis.LargeTickSize
            End Sub

            ''' <summary>True: tick marks halfway between the labels instead of at them.</summary>
            Public Property TicksBetweenText As Boolean

            Public Sub AddLabel(ByVal text As String, ByVal value As Double)
                Labels.Add(New KeyValuePair(Of Double, String)(value, text))
                Labels.Sort(Function(a, b) a.Key.CompareTo(b.Key))
            End Sub

            Public Overrides Function Clone() As Object
                Dim copy As LabelAxis = DirectCast(MyBase.Clone(), LabelAxis)
                copy.Labels = New List(Of KeyValuePair(Of Double, String))(Labels)
                Return copy
            End Function

            Friend Overrides Function Ticks(ByVal pixels As Integer) As List(Of KeyValuePair(Of Double, String))
                Return Labels.ToList()
            End Function

            Friend Overrides Function TickMarks(ByVal pixels As Integer) As List(Of Double)
                If Not TicksBetweenText OrElse Labels.Count = 0 Then Return MyBase.TickMarks(pixels)
                Dim v = Labels.Select(Function(l) l.Key).ToList()
                Dim half As Double = If(v.Count > 1, (v(1) - v(0)) / 2, 0.5)
                Dim marks As New List(Of Double) From {v(0) - half}
                For i As Integer = 1 To v.Count - 1
                    marks.Add((v(i - 1) + v(i)) / 2)
                Next
                marks.Add(v(v.Count - 1) + If(v.Count > 1, (v(v.Count - 1) - v(v.Count - 2)) / 2, 0.5))
                Return marks
            End Function
        End Class

    End Namespace

    Namespace Plots

        ''' <summary>A line through (abscissa(i), ordinate(i)) with dates on the abscissa.</summary>
        Public Class LinePlot
            Implements IPlot

            Private ReadOnly Xs() As Double
            Private ReadOnly Ys() As Double

            Public Sub New(ByVal ordinate As Double(), ByVal abscissa As Date())
                Dim n As Integer = Math.Min(ordinate.Length, abscissa.Length)
                Xs = abscissa.Take(n).Select(Function(d) CDbl(d.Ticks)).ToArray()
                Ys = ordinate.Take(n).ToArray()
            End Sub

            ''' <summary>The line's pen (its colour follows Color).</summary>
            Public ReadOnly Property Pen As New Pen(Drawing.Color.Black)

            Public WriteOnly Property Color() As Color
                Set(ByVal value As Color)
                    Pen.Color = value
                End Set
            End Property

            Public ReadOnly Property AbscissaIsDate() As Boolean Implements IPlot.AbscissaIsDate
                Get
                    Return True
                End Get
            End Property

            ''' <summary>The extent of the data; over (OL) and under (UL) range values and NaN do not widen it.</summary>
            Public Function DataBounds() As Double() Implements IPlot.DataBounds
                If Xs.Length = 0 Then Return Nothing
                Dim finite() As Double = Ys.Where(Function(y) Not Double.IsNaN(y) AndAlso Not Double.IsInfinity(y)).DefaultIfEmpty(0).ToArray()
                Return {Xs.Min(), Xs.Max(), finite.Min(), finite.Max()}
            End Function

            Public Sub Draw(ByVal g As Graphics, ByVal t As PlotTransform) Implements IDrawable.Draw
                Dim points() As PointF = Xs.Select(Function(x, i) New PointF(t.X(x), t.Y(Ys(i)))).ToArray()
                If points.Length = 1 Then
                    Using b As New SolidBrush(Pen.Color)
                        g.FillEllipse(b, points(0).X - 2, points(0).Y - 2, 4, 4)
                    End Using
                ElseIf points.Length > 1 Then
                    g.DrawLines(Pen, points)
                End If
            End Sub
        End Class

        ''' <summary>Bars at AbscissaData from OrdinateDataBottom to OrdinateDataTop.</summary>
        Public Class BarPlot
            Implements IPlot

            Public Property AbscissaData As Double()
            Public Property OrdinateDataTop As Double()
            Public Property OrdinateDataBottom As Double()
            Public Property FillBrush As IRectangleBrush = New RectangleBrushes.Solid(Color.Gray)

            Private ReadOnly Property Count() As Integer
                Get
                    If AbscissaData Is Nothing OrElse OrdinateDataTop Is Nothing Then Return 0
                    Return Math.Min(AbscissaData.Length, OrdinateDataTop.Length)
                End Get
            End Property

            Private Function Bottom(ByVal i As Integer) As Double
                If OrdinateDataBottom Is Nothing OrElse i >= OrdinateDataBottom.Length Then Return 0
                Return OrdinateDataBottom(i)
            End Function

            ''' <summary>The smallest distance between neighbouring abscissas (1 for a single bar).</summary>
            Private Function Spacing() As Double
                Dim xs = AbscissaData.Take(Count).OrderBy(Function(x) x).ToList()
                Dim s As Double = Double.MaxValue
                For i As Integer = 1 To xs.Count - 1
                    If xs(i) > xs(i - 1) Then s = Math.Min(s, xs(i) - xs(i - 1))
                Next
                Return If(s = Double.MaxValue, 1, s)
            End Function

            Public ReadOnly Property AbscissaIsDate() As Boolean Implements IPlot.AbscissaIsDate
                Get
                    Return False
                End Get
            End Property

            Public Function DataBounds() As Double() Implements IPlot.DataBounds
                Dim n As Integer = Count
                If n = 0 Then Return Nothing
                Dim half As Double = Spacing() / 2
                Dim ends = Enumerable.Range(0, n).SelectMany(Function(i) {OrdinateDataTop(i), Bottom(i)}).ToList()
                Return {AbscissaData.Take(n).Min() - half, AbscissaData.Take(n).Max() + half, ends.Min(), ends.Max()}
            End Function

            Public Sub Draw(ByVal g As Graphics, ByVal t As PlotTransform) Implements IDrawable.Draw
                If Count = 0 Then Return
                Dim half As Double = Spacing() * 0.4
                For i As Integer = 0 To Count - 1
                    Dim x0 As Single = t.X(AbscissaData(i) - half), x1 As Single = t.X(AbscissaData(i) + half)
                    Dim y0 As Single = t.Y(Math.Max(OrdinateDataTop(i), Bottom(i))), y1 As Single = t.Y(Math.Min(OrdinateDataTop(i), Bottom(i)))
                    Dim r As New RectangleF(x0, y0, x1 - x0, y1 - y0)
                    If r.Height <= 0 Then Continue For
                    Using b As Brush = FillBrush.CreateBrush(r)
                        g.FillRectangle(b, r)
                    End Using
                    g.DrawRectangle(Pens.Black, r.X, r.Y, r.Width, r.Height)
                Next
            End Sub
        End Class

    End Namespace

    Namespace RectangleBrushes

        ''' <summary>Fills with one colour.</summary>
        Public Class Solid
            Implements IRectangleBrush

            Private ReadOnly FillColor As Color

            Public Sub New(ByVal color As Color)
                FillColor = color
            End Sub

            Public Function CreateBrush(ByVal rect As RectangleF) As Brush Implements IRectangleBrush.CreateBrush
                Return New SolidBrush(FillColor)
            End Function
        End Class

    End Namespace

End Namespace
