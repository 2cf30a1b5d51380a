' Stand-in for the Mithras library's Plot control, written from this program's calls (the sound
' and Ln charts: a PlotSurface to fill, zoom by selection, drag, mouse wheel and keys).

Imports System.Drawing.Drawing2D

Namespace Mithras.Plots

    ''' <summary>
    ''' A control that shows an interactive NPlot surface and lets the user zoom and move its view.
    ''' </summary>
    Public Class Plot
        Inherits UserControl

        Private ReadOnly privatePlotSurface As Global.NPlot.Swf.InteractivePlotSurface2D
        ''' <summary>The transform of the last paint, mapping pointer pixels to world values.</summary>
        Private LastTransform As Global.NPlot.PlotTransform
        Private Selecting, Panning, DragZooming As Boolean
        Private DownAt, LastAt As Point

        Public Sub New()
            privatePlotSurface = New Global.NPlot.Swf.InteractivePlotSurface2D(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = Color.White
            TabStop = True
        End Sub

        ''' <summary>The surface this control shows.</summary>
        Public ReadOnly Property PlotSurface() As Global.NPlot.Swf.InteractivePlotSurface2D
            Get
                Return privatePlotSurface
            End Get
        End Property

        ''' <summary>Dragging with the left button moves the view (unless ZoomBySelection).</summary>
        Public Property Dragable As Boolean
        ''' <summary>Dragging up / down with the right button zooms in / out around where it started.</summary>
        Public Property ZoomByDrag As Boolean
        ''' <summary>The mouse wheel zooms around the pointer.</summary>
        Public Property ZoomByMouseWheel As Boolean
        ''' <summary>A rectangle dragged with the left button becomes the view.</summary>
        Public Property ZoomBySelection As Boolean
        ''' <summary>Arrow keys move the view, +/- and PageUp/PageDown zoom, Home resets.</summary>
        Public Property KeyWorkable As Boolean

#Region "Paint"

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            PlotSurface.Font = Font
            LastTransform = PlotSurface.Render(e.Graphics, ClientRectangle)
            If LastTransform Is Nothing Then Return
            If Selecting Then
                Using pen As New Pen(Color.Black) With {.DashStyle = DashStyle.Dash}
                    e.Graphics.DrawRectangle(pen, SelectionRectangle())
                End Using
            End If
        End Sub

        Private Function SelectionRectangle() As Rectangle
            Return Rectangle.FromLTRB(Math.Min(DownAt.X, LastAt.X), Math.Min(DownAt.Y, LastAt.Y), Math.Max(DownAt.X, LastAt.X), Math.Max(DownAt.Y, LastAt.Y))
        End Function

#End Region

#Region "Mouse"

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            If LastTransform Is Nothing Then Return
            DownAt = e.Location : LastAt = e.Location
            If e.Button = MouseButtons.Left Then
                Selecting = ZoomBySelection
                Panning = Not ZoomBySelection AndAlso Dragable
            ElseIf e.Button = MouseButtons.Right Then
                DragZooming = ZoomByDrag
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If LastTransform IsNot Nothing Then
                If Panning Then
                    PlotSurface.PanPixels(LastTransform, e.X - LastAt.X, e.Y - LastAt.Y)
                ElseIf DragZooming Then
                    PlotSurface.ZoomAt(LastTransform, DownAt, Math.Pow(1.01, LastAt.Y - e.Y))
                End If
            End If
            LastAt = e.Location
            If Selecting OrElse Panning OrElse DragZooming Then Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Selecting AndAlso LastTransform IsNot Nothing Then
                LastAt = e.Location
                PlotSurface.ZoomToPixels(LastTransform, SelectionRectangle())
            End If
            Selecting = False : Panning = False : DragZooming = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not ZoomByMouseWheel OrElse LastTransform Is Nothing Then Return
            PlotSurface.ZoomAt(LastTransform, e.Location, Math.Pow(1.2, e.Delta / 120.0))
            Invalidate()
        End Sub

#End Region

#Region "Keys"

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown, Keys.Home
                    Return KeyWorkable
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim t As Global.NPlot.PlotTransform = LastTransform
            If Not KeyWorkable OrElse t Is Nothing Then Return
            Dim center As New PointF(t.Area.Left + t.Area.Width / 2.0F, t.Area.Top + t.Area.Height / 2.0F)
            Select Case e.KeyCode
                Case Keys.Left : PlotSurface.PanPixels(t, t.Area.Width / 10, 0)
                Case Keys.Right : PlotSurface.PanPixels(t, -t.Area.Width / 10, 0)
                Case Keys.Up : PlotSurface.PanPixels(t, 0, t.Area.Height / 10)
                Case Keys.Down : PlotSurface.PanPixels(t, 0, -t.Area.Height / 10)
                Case Keys.Add, Keys.Oemplus, Keys.PageUp : PlotSurface.ZoomAt(t, center, 1.2)
                Case Keys.Subtract, Keys.OemMinus, Keys.PageDown : PlotSurface.ZoomAt(t, center, 1 / 1.2)
                Case Keys.Home : PlotSurface.ResetView()
                Case Else : Return
            End Select
            e.Handled = True
            Invalidate()
        End Sub

#End Region

    End Class

End Namespace
