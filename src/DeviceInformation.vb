''' <summary>
''' What the meter reports about itself: which memories it has and how full they are.
''' </summary>
Public Class DeviceInformation

    Private ReadOnly _SLMEnabled As Boolean
    Private ReadOnly _SlmCount As Integer
    Private ReadOnly _SlmCapacity As Integer
    Private ReadOnly _NdmCount As Integer
    Private ReadOnly _NdmCapacity As Integer

    Public Sub New(ByVal slmEnabled As Boolean, ByVal slmCount As Integer, ByVal slmCapacity As Integer, ByVal ndmCount As Integer, ByVal ndmCapacity As Integer)
        _SLMEnabled = slmEnabled
        _SlmCount = slmCount
        _SlmCapacity = slmCapacity
        _NdmCount = ndmCount
        _NdmCapacity = ndmCapacity
    End Sub

    ''' <summary>True when the meter has the sound level memory.</summary>
    Public ReadOnly Property SLMEnabled As Boolean
        Get
            Return _SLMEnabled
        End Get
    End Property

    ''' <summary>Sound datasets held by the meter.</summary>
    Public ReadOnly Property SlmCount As Integer
        Get
            Return _SlmCount
        End Get
    End Property

    ''' <summary>Sound datasets the meter can hold.</summary>
    Public ReadOnly Property SlmCapacity As Integer
        Get
            Return _SlmCapacity
        End Get
    End Property

    ''' <summary>Noise dose datasets held by the meter.</summary>
    Public ReadOnly Property NdmCount As Integer
        Get
            Return _NdmCount
        End Get
    End Property

    ''' <summary>Noise dose datasets the meter can hold.</summary>
    Public ReadOnly Property NdmCapacity As Integer
        Get
            Return _NdmCapacity
        End Get
    End Property

    ''' <summary>
    ''' Reads the record: Boolean SLMEnabled, Boolean NDMEnabled (not kept), Int32 SlmCount,
    ''' SlmCapacity, NdmCount, NdmCapacity.
    ''' </summary>
    Public Shared Function Read(ByVal r As System.IO.BinaryReader) As DeviceInformation
        Dim slmEnabled As Boolean = r.ReadBoolean()
        r.ReadBoolean()
        Return New DeviceInformation(slmEnabled, r.ReadInt32(), r.ReadInt32(), r.ReadInt32(), r.ReadInt32())
    End Function

End Class
