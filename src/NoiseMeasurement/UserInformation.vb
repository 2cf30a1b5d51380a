Namespace NoiseMeasurement

    ''' <summary>
    ''' Who wore the dosimeter, for the noise-dose report.
    ''' </summary>
    Public Class UserInformation

        ''' <summary>
        ''' One shared header instance serves every user information file, and the FileHeader
        ''' property always returns this same object.
        ''' </summary>
        Private Shared ReadOnly _FileHeader As New Selverix.IO.FileHeader("Noise Dose User Information", 1)

        ''' <summary>The header of a user information file.</summary>
        Public Shared ReadOnly Property FileHeader As Selverix.IO.FileHeader
            Get
                Return _FileHeader
            End Get
        End Property

        ''' <summary>Company, Wearer, Location, Department, JobFunction, PayrollNumber, IdNumber, Note.</summary>
        Private ReadOnly Fields As String()

        Public Sub New(ByVal company As String, ByVal wearer As String, ByVal location As String, ByVal department As String,
                       ByVal jobFunction As String, ByVal payrollNumber As String, ByVal idNumber As String, ByVal note As String)
            ' The array positions set the order of the properties and of the record: for example,
            ' Wearer is index 1, so it is the second string that Write emits and Read takes back.
            Fields = New String() {company, wearer, location, department, jobFunction, payrollNumber, idNumber, note}
        End Sub

        Public ReadOnly Property Company As String
            Get
                Return Fields(0)
            End Get
        End Property

        Public ReadOnly Property Wearer As String
            Get
                Return Fields(1)
            End Get
        End Property

        Public ReadOnly Property Location As String
            Get
                Return Fields(2)
            End Get
        End Property

        Public ReadOnly Property Department As String
            Get
                Return Fields(3)
            End Get
        End Property

        Public ReadOnly Property JobFunction As String
            Get
                Return Fields(4)
            End Get
        End Property

        Public ReadOnly Property PayrollNumber As String
            Get
                Return Fields(5)
            End Get
        End Property

        Public ReadOnly Property IdNumber As String
            Get
                Return Fields(6)
            End Get
        End Property

        Public ReadOnly Property Note As String
            Get
                Return Fields(7)
            End Get
        End Property

        ''' <summary>Reads the record: 8 strings in constructor order.</summary>
        Public Shared Function Read(ByVal reader As System.IO.BinaryReader) As UserInformation
            ' In VB, s(7) gives an upper bound of 7, so the array holds eight elements, 0 to 7.
            Dim s(7) As String
            For i As Integer = 0 To 7
                ' BinaryReader.ReadString reads a length-prefixed string; if the stream ends early
                ' it throws, so no partly filled object is returned.
                s(i) = reader.ReadString()
            Next
            Return New UserInformation(s(0), s(1), s(2), s(3), s(4), s(5), s(6), s(7))
        End Function

        ''' <summary>Writes the record Read reads.</summary>
        Public Sub Write(ByVal writer As System.IO.BinaryWriter)
            For Each s As String In Fields
                ' BinaryWriter.Write(String) throws ArgumentNullException on Nothing, so every
                ' field must be non-Nothing when the record is written, even though the
                ' constructor accepts Nothing.
                writer.Write(s)
            Next
        End Sub

    End Class

End Namespace
