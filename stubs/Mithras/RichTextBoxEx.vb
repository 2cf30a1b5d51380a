' Stand-in for the Mithras library's RichTextBoxEx, written from this program's calls
' (page-by-page printing of a report: FormatRange per page, FormatRangeDone at the end of the job).
' The text is laid out and drawn with System.Drawing in the control's Font and ForeColor.

Imports System.Drawing.Printing

Namespace Mithras.Controls

    ''' <summary>
    ''' A RichTextBox that can print its text page by page.
    ''' </summary>
    Public Class RichTextBoxEx
        Inherits RichTextBox

        ''' <summary>Layout format held for the print job (tab stops, trailing spaces measured).</summary>
        Private PrintFormat As StringFormat

        ''' <summary>
        ''' Lays out Text(charFrom..charTo) line by line, wrapping at words, in e.MarginBounds and
        ''' draws it on e.Graphics (measureOnly is always False here). Returns the index of the first character that
        ''' did not fit (charTo + 1, or TextLength, when everything fitted).
        ''' </summary>
        Public Function FormatRange(ByVal measureOnly As Boolean, ByVal e As PrintPageEventArgs, ByVal charFrom As Integer, ByVal charTo As Integer) As Integer
            Dim text As String = Me.Text
            Dim endIndex As Integer = Math.Min(charTo + 1, text.Length)
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = e.MarginBounds
            If PrintFormat Is Nothing Then
                PrintFormat = New StringFormat(StringFormat.GenericTypographic)
                PrintFormat.FormatFlags = PrintFormat.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
                PrintFormat.SetTabStops(0, {g.MeasureString("00000000", Font, PointF.Empty, PrintFormat).Width})
            End If
            Dim lineHeight As Single = Font.GetHeight(g)
            Dim y As Single = area.Top
            Dim pos As Integer = charFrom
            Using brush As New SolidBrush(ForeColor)
                ' At least one line goes on each page, so a page lower than a line still advances.
                While pos < endIndex AndAlso (y = area.Top OrElse y + lineHeight <= area.Bottom)
                    Dim paragraphEnd As Integer = text.IndexOfAny({ControlChars.Cr, ControlChars.Lf}, pos, endIndex - pos)
                    If paragraphEnd < 0 Then paragraphEnd = endIndex
                    Dim lineEnd As Integer = FitLine(g, text, pos, paragraphEnd, area.Width)
                    g.DrawString(text.Substring(pos, lineEnd - pos), Font, brush, area.Left, y, PrintFormat)
                    y += lineHeight
                    pos = lineEnd
                    If pos = paragraphEnd AndAlso pos < endIndex Then
                        ' Skips the line break: CR LF, LF or CR.
                        pos += If(text(pos) = ControlChars.Cr AndAlso pos + 1 < text.Length AndAlso text(pos + 1) = ControlChars.Lf, 2, 1)
                    End If
                End While
            End Using
            Return Math.Min(pos, endIndex)
        End Function

        ''' <summary>
        ''' End of the characters from start (before paragraphEnd) that fit in width: the whole
        ''' paragraph, else up to the last space that fits, else as many characters as fit (at least one).
        ''' </summary>
        Private Function FitLine(ByVal g As Graphics, ByVal text As String, ByVal start As Integer, ByVal paragraphEnd As Integer, ByVal width As Single) As Integer
            Dim fits As Func(Of Integer, Boolean) = Function(n) g.MeasureString(text.Substring(start, n).TrimEnd(), Font, PointF.Empty, PrintFormat).Width <= width
            If fits(paragraphEnd - start) Then Return paragraphEnd
            ' Binary search for the longest prefix that fits.
            Dim lo As Integer = 1, hi As Integer = paragraphEnd - start
            While lo < hi
                Dim mid As Integer = (lo + hi + 1) \ 2
                If fits(mid) Then lo = mid Else hi = mid - 1
            End While
            Dim lastSpace As Integer = text.LastIndexOf(" "c, start + lo, lo)
            If lastSpace > start Then Return lastSpace + 1
            Return start + lo
        End Function

        ''' <summary>Ends a print job: frees what FormatRange held.</summary>
        Public Sub FormatRangeDone()
            If PrintFormat IsNot Nothing Then
                PrintFormat.Dispose()
                PrintFormat = Nothing
            End If
        End Sub

    End Class

End Namespace
