Namespace Global.Selverix.IO

    ''' <summary>
    ''' The header at the start of the program's binary files: String title, Int32 version,
    ''' Int32 record count.
    ''' </summary>
    Public Class FileHeader

        ''' <summary>
        ''' A header of files of one kind: its title and its layout version.
        ''' </summary>
        Public Sub New(ByVal title As String, ByVal version As Integer)
            _Title = title
            _Version = version
        End Sub

        ''' <summary>The title that names the kind of file.</summary>
        Public ReadOnly Property Title As String

        ''' <summary>The version of the layout of the records that follow.</summary>
        Public ReadOnly Property Version As Integer

        ''' <summary>
        ''' Writes the header of a file that holds count records.
        ''' </summary>
        Public Shared Sub Write(ByVal header As FileHeader, ByVal writer As System.IO.BinaryWriter, ByVal count As Integer)
            writer.Write(If(header.Title, ""))
            writer.Write(header.Version)
            writer.Write(count)
        End Sub

    End Class

End Namespace
