Namespace Global.Selverix.Painting

    ''' <summary>
    ''' Draws bitmaps onto the picture shown by a picture box; the base of the pictures drawn
    ''' over the meter image.
    ''' </summary>
    Public MustInherit Class Image
        Implements IDisposable

#Region "Fields"

        ''' <summary>The picture as it was before this drawing began.</summary>
        Private ReadOnly Background As Bitmap

#End Region

#Region "Constructors"

        ''' <summary>
        ''' A drawing on the picture of pictureBox.
        ''' </summary>
        Protected Sub New(ByVal pictureBox As PictureBox)
            _PictureBox = pictureBox
            Background = New Bitmap(Surface)
        End Sub

#End Region

#Region "Properties"

        ''' <summary>The picture box drawn on.</summary>
        Protected ReadOnly Property PictureBox As PictureBox

        ''' <summary>True once Dispose has run.</summary>
        Protected ReadOnly Property IsDisposed As Boolean

        ''' <summary>
        ''' The bitmap the picture box shows, drawn on in place.
        ''' </summary>
        Protected ReadOnly Property Surface As Bitmap
            Get
                Return CType(PictureBox.Image, Bitmap)
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' A copy of image whose pixels of transparentColor are transparent.
        ''' </summary>
        Protected Shared Function MakeTransparentCopy(ByVal image As Bitmap, ByVal transparentColor As Color) As Bitmap
            Dim copy As New Bitmap(image)
            copy.MakeTransparent(transparentColor)
            Return copy
        End Function

        ''' <summary>
        ''' Draws on the surface with paint, then repaints the picture box.
        ''' </summary>
        Protected Sub Draw(ByVal paint As Action(Of Graphics))
            If IsDisposed OrElse PictureBox.IsDisposed Then Return
            Using g As Graphics = Graphics.FromImage(Surface)
                paint(g)
            End Using
            PictureBox.Invalidate()
        End Sub

        ''' <summary>
        ''' Puts back in area the picture as it was before this drawing began, so that images
        ''' with transparent parts can be drawn there again.
        ''' </summary>
        Protected Sub Restore(ByVal g As Graphics, ByVal area As Rectangle)
            Dim mode As System.Drawing.Drawing2D.CompositingMode = g.CompositingMode
            g.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy
            g.DrawImage(Background, area, area, GraphicsUnit.Pixel)
            g.CompositingMode = mode
        End Sub

        ''' <summary>
        ''' Draws bitmap pixel for pixel with its top-left corner at location.
        ''' </summary>
        Protected Shared Sub DrawBitmap(ByVal g As Graphics, ByVal bitmap As Bitmap, ByVal location As Point)
            g.DrawImage(bitmap, New Rectangle(location, bitmap.Size))
        End Sub

        ''' <summary>
        ''' Runs action on the picture box's thread without waiting for it (at once when called
        ''' there, or before the picture box has a window).
        ''' </summary>
        Protected Sub BeginOnUIThread(ByVal action As MethodInvoker)
            If IsDisposed OrElse PictureBox.IsDisposed Then Return
            If PictureBox.InvokeRequired Then
                Try
                    PictureBox.BeginInvoke(action)
                Catch ex As InvalidOperationException
                    ' The window is gone; nothing left to draw on.
                End Try
            Else
                action()
            End If
        End Sub

        ''' <summary>
        ''' Stops drawing and releases what the drawing holds.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If IsDisposed Then Return
            Dispose(True)
            _IsDisposed = True
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Detaches from what the drawing follows and releases its bitmaps.
        ''' </summary>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            Background.Dispose()
        End Sub

#End Region

    End Class

End Namespace
