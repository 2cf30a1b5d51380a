''' <summary>
''' The meter's keys on the meter picture: a key pressed with the mouse is drawn down and
''' released on mouse up; every change is reported with the status of all keys.
''' </summary>
Public Class Button
    Inherits Selverix.Painting.Image

#Region "Fields"

    Private ReadOnly Symbols As Symbol()
    Private ReadOnly UpImages As Bitmap()
    Private ReadOnly DownImages As Bitmap()
    Private ReadOnly KeyStatus As Byte() = New Byte(1) {}
    Private PressedKey As Integer = -1

#End Region

#Region "Events"

    ''' <summary>
    ''' A key went down or up.
    ''' </summary>
    Public Event KeyChanged(ByVal sender As Object, ByVal e As ButtonEventArgs)

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The keys of symbols (key n = bit n of the key status; off image = up, on image = down)
    ''' on pictureBox; transparentColor is the colour of their images that is not drawn. All keys
    ''' are drawn up.
    ''' </summary>
    Public Sub New(ByVal pictureBox As PictureBox, ByVal symbols As Symbol(), ByVal transparentColor As Color)
        MyBase.New(pictureBox)
        Me.Symbols = symbols
        ReDim UpImages(symbols.Length - 1)
        ReDim DownImages(symbols.Length - 1)
        For n As Integer = 0 To symbols.Length - 1
            UpImages(n) = MakeTransparentCopy(symbols(n).OffImage, transparentColor)
            DownImages(n) = MakeTransparentCopy(symbols(n).OnImage, transparentColor)
        Next
        Draw(Sub(g As Graphics)
                 For n As Integer = 0 To symbols.Length - 1
                     DrawBitmap(g, UpImages(n), symbols(n).Location)
                 Next
             End Sub)
        AddHandlerToPictureBox()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Releases every key that is down, reporting the change once.
    ''' </summary>
    Public Sub ComplexButtonUp()
        PressedKey = -1
        Dim isChanged As Boolean = False
        For n As Integer = 0 To Symbols.Length - 1
            If IsKeyDown(n) Then
                SetKey(n, False)
                isChanged = True
            End If
        Next
        If isChanged Then RaiseKeyChanged()
    End Sub

    Private Function IsKeyDown(ByVal key As Integer) As Boolean
        Return BitValue(KeyStatus(key \ 8), key Mod 8) = 1
    End Function

    ''' <summary>
    ''' Sets the bit of key and draws it up or down.
    ''' </summary>
    Private Sub SetKey(ByVal key As Integer, ByVal isDown As Boolean)
        If isDown Then
            SetBit(KeyStatus(key \ 8), key Mod 8)
        Else
            ClearBit(KeyStatus(key \ 8), key Mod 8)
        End If
        Draw(Sub(g As Graphics)
                 Restore(g, Symbols(key).Bounds)
                 DrawBitmap(g, If(isDown, DownImages(key), UpImages(key)), Symbols(key).Location)
             End Sub)
    End Sub

    Private Sub RaiseKeyChanged()
        RaiseEvent KeyChanged(Me, New ButtonEventArgs(CType(KeyStatus.Clone(), Byte())))
    End Sub

    ''' <summary>
    ''' The key under point (picture coordinates), or -1.
    ''' </summary>
    Private Function HitTest(ByVal point As Point) As Integer
        For n As Integer = 0 To Symbols.Length - 1
            If Symbols(n).Bounds.Contains(point) Then Return n
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Detaches from the picture box and releases the images.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandlerFromPictureBox()
        For n As Integer = 0 To Symbols.Length - 1
            UpImages(n).Dispose()
            DownImages(n).Dispose()
        Next
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Picture box"

    Private Sub AddHandlerToPictureBox()
        RemoveHandlerFromPictureBox()
        AddHandler PictureBox.MouseDown, AddressOf PictureBox_MouseDown
        AddHandler PictureBox.MouseUp, AddressOf PictureBox_MouseUp
    End Sub

    Private Sub RemoveHandlerFromPictureBox()
        RemoveHandler PictureBox.MouseDown, AddressOf PictureBox_MouseDown
        RemoveHandler PictureBox.MouseUp, AddressOf PictureBox_MouseUp
    End Sub

    ''' <summary>
    ''' A left press on a key puts it down.
    ''' </summary>
    Private Sub PictureBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left OrElse PressedKey >= 0 Then Return
        Dim key As Integer = HitTest(e.Location)
        If key < 0 Then Return
        PressedKey = key
        If Not IsKeyDown(key) Then
            SetKey(key, True)
            RaiseKeyChanged()
        End If
    End Sub

    ''' <summary>
    ''' Releasing the left button lets the pressed key up, wherever the pointer is.
    ''' </summary>
    Private Sub PictureBox_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left OrElse PressedKey < 0 Then Return
        Dim key As Integer = PressedKey
        PressedKey = -1
        If IsKeyDown(key) Then
            SetKey(key, False)
            RaiseKeyChanged()
        End If
    End Sub

#End Region

End Class

''' <summary>
''' The status of the meter keys after a change: bit n (byte n \ 8, bit n Mod 8) is set while
''' key n is down.
''' </summary>
Public Class ButtonEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' A change leaving the keys in keyStatus.
    ''' </summary>
    Public Sub New(ByVal keyStatus As Byte())
        _KeyStatus = keyStatus
    End Sub

    ''' <summary>The status of the keys, two bytes.</summary>
    Public ReadOnly Property KeyStatus As Byte()

End Class
