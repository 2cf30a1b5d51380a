''' <summary>
''' Mirrors the meter's LCD on the meter picture: each symbol is drawn on or off from its bit in
''' the display data the protocol brings (bit n = symbol n: byte n \ 8, bit n Mod 8, LSB first).
''' </summary>
Public Class Display
    Inherits Selverix.Painting.Image

#Region "Fields"

    Private Protocol As Selverix.Devices.Communication.Protocol
    Private ReadOnly Symbols As Symbol()
    Private ReadOnly OffImages As Bitmap()
    Private ReadOnly OnImages As Bitmap()
    Private LastDisplayData As Byte()

#End Region

#Region "Constructors"

    ''' <summary>
    ''' A display drawn on pictureBox from the display data of protocol. symbols holds the symbol
    ''' of each bit (Nothing where a bit has none); transparentColor is the colour of their
    ''' images that is not drawn. All symbols are drawn off until the first display data.
    ''' </summary>
    Public Sub New(ByVal pictureBox As PictureBox, ByVal protocol As Selverix.Devices.Communication.Protocol, ByVal symbols As Symbol(), ByVal transparentColor As Color)
        MyBase.New(pictureBox)
        Me.Symbols = symbols
        ReDim OffImages(symbols.Length - 1)
        ReDim OnImages(symbols.Length - 1)
        For n As Integer = 0 To symbols.Length - 1
            If symbols(n) IsNot Nothing Then
                OffImages(n) = MakeTransparentCopy(symbols(n).OffImage, transparentColor)
                OnImages(n) = MakeTransparentCopy(symbols(n).OnImage, transparentColor)
            End If
        Next
        ShowDisplayData(New Byte((symbols.Length + 7) \ 8 - 1) {})
        Me.Protocol = protocol
        AddHandlerToProtocol()
    End Sub

#End Region

#Region "Protocol"

    Private Sub AddHandlerToProtocol()
        RemoveHandlerFromProtocol()
        If Protocol IsNot Nothing Then
            AddHandler Protocol.ReportDisplayData, AddressOf Protocol_DisplayData
            AddHandler Protocol.ResponseMeterStatus, AddressOf Protocol_DisplayData
        End If
    End Sub

    Private Sub RemoveHandlerFromProtocol()
        If Protocol IsNot Nothing Then
            RemoveHandler Protocol.ReportDisplayData, AddressOf Protocol_DisplayData
            RemoveHandler Protocol.ResponseMeterStatus, AddressOf Protocol_DisplayData
        End If
    End Sub

    ''' <summary>
    ''' Draws the display data of a report or of a meter status reply on the UI thread.
    ''' </summary>
    Private Sub Protocol_DisplayData(ByVal sender As Object, ByVal e As Selverix.Communication.Responses.ResponseEventArgs)
        Dim data As Byte() = CType(e.ResponseData, Byte())
        BeginOnUIThread(Sub() ShowDisplayData(data))
    End Sub

#End Region

#Region "Drawing"

    ''' <summary>
    ''' Draws every symbol on or off from data, unless data is the same as last time: the
    ''' picture under the symbols is put back first, then the off images are drawn, then the on
    ''' images, so a symbol that is on is never covered by an off one that shares its place.
    ''' </summary>
    Private Sub ShowDisplayData(ByVal data As Byte())
        If IsDisposed Then Return
        If LastDisplayData IsNot Nothing AndAlso data.SequenceEqual(LastDisplayData) Then Return
        LastDisplayData = data
        Draw(Sub(g As Graphics)
                 For Each item As Symbol In Symbols
                     If item IsNot Nothing Then Restore(g, item.Bounds)
                 Next
                 For Each drawOn As Boolean In {False, True}
                     For n As Integer = 0 To Symbols.Length - 1
                         If Symbols(n) Is Nothing Then Continue For
                         Dim isOn As Boolean = (n \ 8 < data.Length) AndAlso BitValue(data(n \ 8), n Mod 8) = 1
                         If isOn = drawOn Then DrawBitmap(g, If(isOn, OnImages(n), OffImages(n)), Symbols(n).Location)
                     Next
                 Next
             End Sub)
    End Sub

    ''' <summary>
    ''' Detaches from the protocol and releases the images.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        RemoveHandlerFromProtocol()
        Protocol = Nothing
        For n As Integer = 0 To Symbols.Length - 1
            If OffImages(n) IsNot Nothing Then OffImages(n).Dispose()
            If OnImages(n) IsNot Nothing Then OnImages(n).Dispose()
        Next
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
