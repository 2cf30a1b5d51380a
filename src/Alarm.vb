Imports Selverix.Devices.SoundMeasurement

''' <summary>
''' The meter's alarm levels.
''' </summary>
Public Class Alarm

    Private _SPL As SoundLevel
    Private _Peak As SoundLevel

    Public Sub New(ByVal spl As Double, ByVal peak As Double)
        _SPL = New SoundLevel(spl)
        _Peak = New SoundLevel(peak)
    End Sub

    ''' <summary>The sound pressure level that sets off the alarm.</summary>
    Public Property SPL As SoundLevel
        Get
            Return _SPL
        End Get
        Set(ByVal value As SoundLevel)
            _SPL = value
        End Set
    End Property

    ''' <summary>The peak level that sets off the alarm.</summary>
    Public Property Peak As SoundLevel
        Get
            Return _Peak
        End Get
        Set(ByVal value As SoundLevel)
            _Peak = value
        End Set
    End Property

    ''' <summary>Reads the record: Level SPL, Level Peak.</summary>
    Public Shared Function Read(ByVal r As System.IO.BinaryReader) As Alarm
        Dim spl As Double = r.ReadDouble()
        Return New Alarm(spl, r.ReadDouble())
    End Function

    ''' <summary>Writes the record Read reads.</summary>
    Public Sub Write(ByVal w As System.IO.BinaryWriter)
        WriteLevel(w, SPL)
        WriteLevel(w, Peak)
    End Sub

End Class
