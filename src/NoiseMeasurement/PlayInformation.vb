Namespace NoiseMeasurement

    ''' <summary>
    ''' When and how a noise-dose run went.
    ''' </summary>
    Public Class PlayInformation

        ''' <summary>
        ''' All six fields are ReadOnly and set only in the constructor, so an instance never
        ''' changes after it is built or read.
        ''' </summary>
        Private ReadOnly _BeginTime As Date
        Private ReadOnly _EndTime As Date
        ''' <summary>
        ''' The elapsed seconds are stored as passed in and are not derived from BeginTime and
        ''' EndTime, so they need not equal the span between them.
        ''' </summary>
        Private ReadOnly _ElapsedSeconds As Integer
        Private ReadOnly _DeviceClass As DeviceClass
        Private ReadOnly _StartReason As StartReason
        Private ReadOnly _StopReason As StopReason

        ''' <param name="elapsedSeconds">The run's measured seconds (pauses excluded).</param>
        Public Sub New(ByVal beginTime As Date, ByVal endTime As Date, ByVal elapsedSeconds As Integer, ByVal deviceClass As DeviceClass, ByVal startReason As StartReason, ByVal stopReason As StopReason)
            _BeginTime = beginTime
            _EndTime = endTime
            _ElapsedSeconds = elapsedSeconds
            _DeviceClass = deviceClass
            _StartReason = startReason
            _StopReason = stopReason
        End Sub

        Public ReadOnly Property BeginTime As Date
            Get
                Return _BeginTime
            End Get
        End Property

        Public ReadOnly Property EndTime As Date
            Get
                Return _EndTime
            End Get
        End Property

        ''' <summary>The run's measured seconds.</summary>
        Public ReadOnly Property ElapsedSeconds As Integer
            Get
                Return _ElapsedSeconds
            End Get
        End Property

        Public ReadOnly Property DeviceClass As DeviceClass
            Get
                Return _DeviceClass
            End Get
        End Property

        Public ReadOnly Property StartReason As StartReason
            Get
                Return _StartReason
            End Get
        End Property

        Public ReadOnly Property StopReason As StopReason
            Get
                Return _StopReason
            End Get
        End Property

        ''' <summary>
        ''' Reads the record: Date begin, Date end, Int32 elapsed seconds, Byte device class,
        ''' Byte start reason, Byte stop reason.
        ''' </summary>
        Public Shared Function Read(ByVal r As System.IO.BinaryReader) As PlayInformation
            ' The reads must run in the same order as the writes in Write (begin, end, seconds,
            ' then three bytes), or every later field is read from the wrong offset.
            Dim beginTime As Date = ReadDate(r)
            Dim endTime As Date = ReadDate(r)
            Dim seconds As Integer = r.ReadInt32()
            ' ReadBytes returns a shorter array at the end of the stream instead of throwing, so a
            ' short read is turned into an EndOfStreamException here.
            Dim b As Byte() = r.ReadBytes(3)
            If b.Length < 3 Then Throw New System.IO.EndOfStreamException()
            ' CType from Byte does not check that the value names an enum member, so an unnamed
            ' value is kept as read and written back unchanged.
            Return New PlayInformation(beginTime, endTime, seconds, CType(b(0), DeviceClass), CType(b(1), StartReason), CType(b(2), StopReason))
        End Function

        ''' <summary>Writes the record Read reads.</summary>
        Public Sub Write(ByVal w As System.IO.BinaryWriter)
            WriteDate(w, BeginTime)
            WriteDate(w, EndTime)
            w.Write(ElapsedSeconds)
            ' The three enums go out as one 3-byte block, which Read takes back with ReadBytes(3);
            ' CByte throws OverflowException if any enum value lies outside 0 to 255.
            w.Write(New Byte() {CByte(DeviceClass), CByte(StartReason), CByte(StopReason)})
        End Sub

    End Class

End Namespace
