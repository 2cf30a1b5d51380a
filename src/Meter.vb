''' <summary>
''' The meter on the serial port: its protocol and what it told about itself.
''' </summary>
Public Class Meter
    Implements IDisposable

    Private _Protocol As Communication.Protocol
    Private _Information As DeviceInformation

    ''' <summary>
    ''' Creates the meter with its protocol (no port open yet).
    ''' </summary>
    Public Sub New()
        _Protocol = New Communication.Protocol()
    End Sub

    ''' <summary>The protocol that talks with the meter; Nothing after Dispose.</summary>
    Public ReadOnly Property Protocol As Communication.Protocol
        Get
            Return _Protocol
        End Get
    End Property

    ''' <summary>The device information last received from the meter.</summary>
    Public Property Information As DeviceInformation
        Get
            Return _Information
        End Get
        Set(ByVal value As DeviceInformation)
            _Information = value
        End Set
    End Property

    ''' <summary>
    ''' True while the protocol is online and the meter's device information is known.
    ''' </summary>
    Public ReadOnly Property IsOnline As Boolean
        Get
            Return _Protocol IsNot Nothing AndAlso _Protocol.IsOnline AndAlso _Information IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Closes the port and disposes the protocol.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _Protocol IsNot Nothing Then
            _Protocol.Dispose()
            _Protocol = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Writes a record with <paramref name="write"/> and returns its bytes (for value equality).
    ''' </summary>
    Friend Shared Function ToBytes(ByVal write As System.Action(Of System.IO.BinaryWriter)) As Byte()
        Using stream As New System.IO.MemoryStream()
            Using w As New System.IO.BinaryWriter(stream)
                write(w)
            End Using
            Return stream.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' The meter's settings: its own logging, auto play, serial numbers and memories.
    ''' </summary>
    Public Class Configuration

        Private ReadOnly _AutoRecord As AutoRecord
        Private ReadOnly _AutoPlay As AutoPlay
        Private ReadOnly _DeviceSerial As DeviceSerial
        Private ReadOnly _SLMEnabled As Boolean
        Private ReadOnly _NDMEnabled As Boolean

        Public Sub New(ByVal autoRecord As AutoRecord, ByVal autoPlay As AutoPlay, ByVal deviceSerial As DeviceSerial, ByVal slmEnabled As Boolean, ByVal ndmEnabled As Boolean)
            _AutoRecord = autoRecord
            _AutoPlay = autoPlay
            _DeviceSerial = deviceSerial
            _SLMEnabled = slmEnabled
            _NDMEnabled = ndmEnabled
        End Sub

        ''' <summary>The meter's own logging of sound datasets.</summary>
        Public ReadOnly Property AutoRecord As AutoRecord
            Get
                Return _AutoRecord
            End Get
        End Property

        ''' <summary>The schedule that starts a noise-dose run.</summary>
        Public ReadOnly Property AutoPlay As AutoPlay
            Get
                Return _AutoPlay
            End Get
        End Property

        ''' <summary>The serial numbers of meter, microphone and dosimeter.</summary>
        Public ReadOnly Property DeviceSerial As DeviceSerial
            Get
                Return _DeviceSerial
            End Get
        End Property

        ''' <summary>True when the meter has the sound level memory.</summary>
        Public ReadOnly Property SLMEnabled As Boolean
            Get
                Return _SLMEnabled
            End Get
        End Property

        ''' <summary>True when the meter has the noise dose memory.</summary>
        Public ReadOnly Property NDMEnabled As Boolean
            Get
                Return _NDMEnabled
            End Get
        End Property

        ''' <summary>
        ''' Reads the record: AutoRecord (Boolean, Int32 seconds), AutoPlay (Boolean, 8 bytes),
        ''' DeviceSerial (3 strings), Boolean SLMEnabled, Boolean NDMEnabled.
        ''' </summary>
        Public Shared Function Read(ByVal r As System.IO.BinaryReader) As Configuration
            Dim record As New AutoRecord(r.ReadBoolean(), r.ReadInt32())
            Dim play As New AutoPlay()
            play.Enabled = r.ReadBoolean()
            play.Rule = CType(r.ReadByte(), NoiseMeasurement.Rule)
            play.Year = r.ReadByte()
            play.Month = r.ReadByte()
            play.Day = r.ReadByte()
            play.Week = r.ReadByte()
            play.Hour = r.ReadByte()
            play.Minute = r.ReadByte()
            play.Second = r.ReadByte()
            Dim serial As DeviceSerial = DeviceSerial.Read(r)
            Dim slm As Boolean = r.ReadBoolean()
            Return New Configuration(record, play, serial, slm, r.ReadBoolean())
        End Function

        ''' <summary>
        ''' Writes the record Read reads.
        ''' </summary>
        Public Shared Sub Write(ByVal config As Configuration, ByVal w As System.IO.BinaryWriter)
            With config.AutoRecord
                w.Write(.Enabled)
                w.Write(.Interval)
            End With
            With config.AutoPlay
                w.Write(.Enabled)
                w.Write(New Byte() {CByte(.Rule), CByte(.Year), CByte(.Month), CByte(.Day), CByte(.Week), CByte(.Hour), CByte(.Minute), CByte(.Second)})
            End With
            config.DeviceSerial.Write(w)
            w.Write(config.SLMEnabled)
            w.Write(config.NDMEnabled)
        End Sub

        ''' <summary>
        ''' True when both hold the same settings (or both are Nothing).
        ''' </summary>
        Public Shared Operator =(ByVal a As Configuration, ByVal b As Configuration) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is b
            Return ToBytes(Sub(w) Write(a, w)).SequenceEqual(ToBytes(Sub(w) Write(b, w)))
        End Operator

        Public Shared Operator <>(ByVal a As Configuration, ByVal b As Configuration) As Boolean
            Return Not a = b
        End Operator

    End Class

    ''' <summary>
    ''' The meter's own logging of sound datasets.
    ''' </summary>
    Public Class AutoRecord

        Private ReadOnly _Enabled As Boolean
        Private ReadOnly _Interval As Integer

        ''' <param name="interval">Seconds between two records (rounded to whole seconds).</param>
        Public Sub New(ByVal enabled As Boolean, ByVal interval As Double)
            _Enabled = enabled
            _Interval = CInt(interval)
        End Sub

        ''' <summary>True while the meter logs.</summary>
        Public ReadOnly Property Enabled As Boolean
            Get
                Return _Enabled
            End Get
        End Property

        ''' <summary>Seconds between two records.</summary>
        Public ReadOnly Property Interval As Integer
            Get
                Return _Interval
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The schedule on which the meter starts a noise-dose run by itself. Year, Month and Day of
    ''' &amp;HFF mean every day; Year is the offset from 2000; Week &amp;HFF means any weekday.
    ''' </summary>
    Public Class AutoPlay

        ''' <summary>True while the schedule is active.</summary>
        Public Property Enabled As Boolean
        ''' <summary>The rule the run uses.</summary>
        Public Property Rule As NoiseMeasurement.Rule
        ''' <summary>Year offset from 2000, or &amp;HFF.</summary>
        Public Property Year As Integer
        Public Property Month As Integer
        Public Property Day As Integer
        Public Property Week As Integer
        Public Property Hour As Integer
        Public Property Minute As Integer
        Public Property Second As Integer

    End Class

    ''' <summary>
    ''' The serial numbers of the meter, its microphone and its dosimeter.
    ''' </summary>
    Public Class DeviceSerial

        Private ReadOnly _MeterSerial As String
        Private ReadOnly _MicrophoneSerial As String
        Private ReadOnly _DoseSerial As String

        Public Sub New(ByVal meterSerial As String, ByVal microphoneSerial As String, ByVal doseSerial As String)
            _MeterSerial = meterSerial
            _MicrophoneSerial = microphoneSerial
            _DoseSerial = doseSerial
        End Sub

        Public ReadOnly Property MeterSerial As String
            Get
                Return _MeterSerial
            End Get
        End Property

        ''' <summary>The microphone's serial number.</summary>
        Public ReadOnly Property MicrophoneSerial As String
            Get
                Return _MicrophoneSerial
            End Get
        End Property

        Public ReadOnly Property DoseSerial As String
            Get
                Return _DoseSerial
            End Get
        End Property

        ''' <summary>Reads the three strings: meter, microphone, dosimeter.</summary>
        Public Shared Function Read(ByVal r As System.IO.BinaryReader) As DeviceSerial
            Return New DeviceSerial(r.ReadString(), r.ReadString(), r.ReadString())
        End Function

        ''' <summary>Writes the three strings Read reads.</summary>
        Public Sub Write(ByVal w As System.IO.BinaryWriter)
            w.Write(MeterSerial)
            w.Write(MicrophoneSerial)
            w.Write(DoseSerial)
        End Sub

    End Class

End Class
