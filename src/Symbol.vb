''' <summary>
''' A symbol drawn on the meter picture: its image when off and when on, and the point of its
''' top-left corner on the picture.
''' </summary>
Public Class Symbol

    ''' <summary>
    ''' A symbol drawn at location as offImage or onImage.
    ''' </summary>
    Public Sub New(ByVal offImage As Bitmap, ByVal onImage As Bitmap, ByVal location As Point)
        _OffImage = offImage
        _OnImage = onImage
        _Location = location
    End Sub

    ''' <summary>The image when off (a key: released).</summary>
    Public ReadOnly Property OffImage As Bitmap

    ''' <summary>The image when on (a key: pressed).</summary>
    Public ReadOnly Property OnImage As Bitmap

    ''' <summary>The top-left corner on the picture.</summary>
    Public ReadOnly Property Location As Point

    ''' <summary>The rectangle the images cover on the picture.</summary>
    Public ReadOnly Property Bounds As Rectangle
        Get
            Return New Rectangle(Location, New Size(Math.Max(OffImage.Width, OnImage.Width), Math.Max(OffImage.Height, OnImage.Height)))
        End Get
    End Property

End Class
