''' <summary>
''' The LCD mirror and the keys drawn on the meter picture.
''' </summary>
Public Class DisplayTests

    Private Shared Function Filled(color As Color, width As Integer, height As Integer) As Bitmap
        Dim bmp As New Bitmap(width, height)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(color)
        End Using
        Return bmp
    End Function

    ''' <summary>Brings display data to the protocol as the meter's display report does.</summary>
    Private Shared Sub Report(protocol As Selverix.Devices.Communication.Protocol, data As Byte())
        ' The display data goes straight into ProcessResponse through reflection with the response
        ' code, so no serial port is needed.
        protocol.GetType().GetMethod("ProcessResponse", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(protocol, {&H71, data})
    End Sub

    <Fact>
    Public Sub DisplayTurnsSymbolOnAndOffWithItsBit()
        Using box As New PictureBox With {.Image = Filled(Color.White, 40, 20)},
              protocol As New Selverix.Devices.Communication.Protocol()
            ' Only slot 9 of the 256 is filled, so any other bit set in a report has no symbol to
            ' draw.
            Dim symbols(255) As Selverix.Devices.Symbol
            ' The off image is all transparent: turning the symbol off shows the picture again.
            symbols(9) = New Selverix.Devices.Symbol(Filled(Color.Magenta, 4, 4), Filled(Color.Blue, 4, 4), New Point(10, 5))
            ' Magenta is the colour the existing comment calls transparent, matching the off
            ' image.
            Using display As New Selverix.Devices.Display(box, protocol, symbols, Color.Magenta)
                ' Pixel (11, 6) lies inside the 4 x 4 symbol placed at (10, 5).
                Dim pixel = Function() CType(box.Image, Bitmap).GetPixel(11, 6).ToArgb()
                Assert.Equal(Color.White.ToArgb(), pixel())
                Dim data(31) As Byte
                ' Value 2 in byte 1 is bit 1 of the second byte, the bit this test shows turns on
                ' symbols(9).
                data(1) = 2
                Report(protocol, data)
                Assert.Equal(Color.Blue.ToArgb(), pixel())
                ' An all-zero report turns every symbol off.
                Report(protocol, New Byte(31) {})
                Assert.Equal(Color.White.ToArgb(), pixel())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ButtonRaisesBitOfKeyPressedAndClearsItOnRelease()
        Using box As New PictureBox With {.Image = Filled(Color.Gray, 100, 10)}
            ' Ten 10 x 10 keys lie side by side, so key i covers x from i * 10 to i * 10 + 9.
            Dim symbols = Enumerable.Range(0, 10).Select(Function(i) New Selverix.Devices.Symbol(Filled(Color.White, 10, 10), Filled(Color.Black, 10, 10), New Point(i * 10, 0))).ToArray()
            Using button As New Selverix.Devices.Button(box, symbols, Color.Magenta)
                Dim status As Byte() = Nothing
                AddHandler button.KeyChanged, Sub(sender, e) status = e.KeyStatus
                ' x = 95 falls on key 9, and the status of ten keys takes two bytes, with bit 1 of
                ' the second byte set.
                BaseTests.Raise(box, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 95, 5, 0))
                Assert.Equal(New Byte() {0, 2}, status)
                ' While pressed, the key shows its black image.
                Assert.Equal(Color.Black.ToArgb(), CType(box.Image, Bitmap).GetPixel(95, 5).ToArgb())
                BaseTests.Raise(box, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 95, 5, 0))
                Assert.Equal(New Byte() {0, 0}, status)
            End Using
        End Using
    End Sub

End Class
