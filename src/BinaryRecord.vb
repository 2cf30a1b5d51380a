Imports Selverix.Devices.SoundMeasurement

''' <summary>
''' The shared pieces of the binary record layouts (protocol description at the top of
''' src/Communication/Protocol.vb): the same bytes go on the wire and into the program's binary files.
''' </summary>
Public Module BinaryRecord

    ''' <summary>
    ''' Reads a date: Int16 year, then one byte each for month, day, hour, minute and second.
    ''' </summary>
    Public Function ReadDate(ByVal r As System.IO.BinaryReader) As Date
        Dim year As Integer = r.ReadInt16()
        Dim b As Byte() = r.ReadBytes(5)
        If b.Length < 5 Then Throw New System.IO.EndOfStreamException()
        Return New Date(year, b(0), b(1), b(2), b(3), b(4))
    End Function

    ''' <summary>
    ''' Writes a date in the 7-byte layout ReadDate reads (whole seconds).
    ''' </summary>
    Public Sub WriteDate(ByVal w As System.IO.BinaryWriter, ByVal d As Date)
        w.Write(CShort(d.Year))
        w.Write(New Byte() {CByte(d.Month), CByte(d.Day), CByte(d.Hour), CByte(d.Minute), CByte(d.Second)})
    End Sub

    ''' <summary>
    ''' Reads a level: a Double in dB (infinities and NaN are the marks).
    ''' </summary>
    Public Function ReadLevel(ByVal r As System.IO.BinaryReader) As SoundLevel
        Return New SoundLevel(r.ReadDouble())
    End Function

    ''' <summary>
    ''' Writes a level as a Double.
    ''' </summary>
    Public Sub WriteLevel(ByVal w As System.IO.BinaryWriter, ByVal level As SoundLevel)
        w.Write(level.Value)
    End Sub

End Module

''' <summary>
''' The file dialogs of the program's record files.
''' </summary>
Friend Module RecordFileDialog

    ''' <summary>
    ''' Asks for a file to open in <paramref name="folder"/>; "" when cancelled.
    ''' </summary>
    Friend Function GetFileNameForOpen(ByVal title As String, ByVal filter As String, ByVal folder As String) As String
        Using dialog As New OpenFileDialog()
            dialog.Title = title
            dialog.Filter = filter
            dialog.InitialDirectory = folder
            dialog.CheckFileExists = True
            If dialog.ShowDialog() = DialogResult.OK Then Return dialog.FileName
        End Using
        Return ""
    End Function

    ''' <summary>
    ''' Asks for a file to save in <paramref name="folder"/>; "" when cancelled.
    ''' </summary>
    Friend Function GetFileNameForSave(ByVal title As String, ByVal filter As String, ByVal folder As String) As String
        Using dialog As New SaveFileDialog()
            dialog.Title = title
            dialog.Filter = filter
            dialog.InitialDirectory = folder
            dialog.OverwritePrompt = True
            If dialog.ShowDialog() = DialogResult.OK Then Return dialog.FileName
        End Using
        Return ""
    End Function

End Module
