Imports System.Globalization

Namespace SoundMeasurement

    ''' <summary>
    ''' One reading of the meter: a level with its range, record kind, weightings and time.
    ''' </summary>
    Public Class SoundLevelDataset
        Implements ICloneable

        ''' <summary>
        ''' The index range of one ReadSoundDatasets request.
        ''' </summary>
        Public NotInheritable Class IndexRange
            Private ReadOnly _Max As Integer

            Public Sub New(ByVal max As Integer)
                _Max = max
            End Sub

            ''' <summary>The most datasets one request asks for.</summary>
            Public ReadOnly Property Max As Integer
                Get
                    Return _Max
                End Get
            End Property
        End Class

        Private Shared ReadOnly _ProtocolIndexRange As New IndexRange(50)

        ''' <summary>The chunk size of the ReadSoundDatasets request (50 datasets).</summary>
        Public Shared ReadOnly Property ProtocolIndexRange As IndexRange
            Get
                Return _ProtocolIndexRange
            End Get
        End Property

        Private Const DateTimeFormat As String = "yyyy-MM-dd HH:mm:ss"

        Private _Value As SoundLevel
        Private ReadOnly _Range As MeasureRange
        Private ReadOnly _RecordKind As RecordKind
        Private ReadOnly _TimeWeight As TimeWeight
        Private ReadOnly _FrequencyWeight As FrequencyWeight
        Private _DateTime As Date

#Region "Constructors"

        ''' <summary>
        ''' A useless dataset (no value).
        ''' </summary>
        Public Sub New()
            _Value = New SoundLevel(Double.NaN)
        End Sub

        Public Sub New(ByVal value As Double, ByVal range As MeasureRange, ByVal kind As RecordKind, ByVal tw As TimeWeight, ByVal fw As FrequencyWeight, ByVal dateTime As Date)
            _Value = New SoundLevel(value)
            _Range = range
            _RecordKind = kind
            _TimeWeight = tw
            _FrequencyWeight = fw
            _DateTime = dateTime
        End Sub

#End Region

#Region "Properties"

        ''' <summary>The level (or its mark).</summary>
        Public ReadOnly Property Value As SoundLevel
            Get
                Return _Value
            End Get
        End Property

        Public ReadOnly Property Range As MeasureRange
            Get
                Return _Range
            End Get
        End Property

        Public ReadOnly Property RecordKind As RecordKind
            Get
                Return _RecordKind
            End Get
        End Property

        Public ReadOnly Property TimeWeight As TimeWeight
            Get
                Return _TimeWeight
            End Get
        End Property

        Public ReadOnly Property FrequencyWeight As FrequencyWeight
            Get
                Return _FrequencyWeight
            End Get
        End Property

        ''' <summary>When the reading was taken.</summary>
        Public Property DateTime As Date
            Get
                Return _DateTime
            End Get
            Set(ByVal value As Date)
                _DateTime = value
            End Set
        End Property

        ''' <summary>True unless the dataset holds no value.</summary>
        Public ReadOnly Property IsUseful As Boolean
            Get
                Return Not Double.IsNaN(_Value.Value)
            End Get
        End Property

        ''' <summary>True when the level is over range ("OL").</summary>
        Public ReadOnly Property IsOverload As Boolean
            Get
                Return Double.IsPositiveInfinity(_Value.Value)
            End Get
        End Property

        ''' <summary>True when the level is under range ("UL").</summary>
        Public ReadOnly Property IsUnderload As Boolean
            Get
                Return Double.IsNegativeInfinity(_Value.Value)
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Drops the value, so that IsUseful becomes False.
        ''' </summary>
        Public Sub ToUseless()
            _Value = New SoundLevel(Double.NaN)
        End Sub

        Public Function Clone() As Object Implements ICloneable.Clone
            Return MemberwiseClone()
        End Function

        ''' <summary>
        ''' Writes the dataset as one line of a sound datasets file:
        ''' date time, value, range, kind, time weighting, frequency weighting, tab-separated.
        ''' </summary>
        Public Sub Write(ByVal writer As System.IO.StreamWriter)
            writer.WriteLine(String.Join(vbTab, _DateTime.ToString(DateTimeFormat, CultureInfo.InvariantCulture), _Value.ToString(),
                                         CInt(_Range), CInt(_RecordKind), CInt(_TimeWeight), CInt(_FrequencyWeight)))
        End Sub

        ''' <summary>
        ''' Reads the next dataset line of a sound datasets file (blank lines are skipped).
        ''' Returns Nothing at the end of the stream.
        ''' </summary>
        ''' <exception cref="FormatException">The line is not a dataset.</exception>
        Public Shared Function Read(ByVal reader As System.IO.StreamReader) As SoundLevelDataset
            Dim line As String
            Do
                line = reader.ReadLine()
                If line Is Nothing Then Return Nothing
            Loop While line.Trim().Length = 0

            Dim fields As String() = line.Split(ControlChars.Tab)
            If fields.Length <> 6 Then Throw New FormatException(line)
            Dim time As Date = Date.ParseExact(fields(0), DateTimeFormat, CultureInfo.InvariantCulture)
            Dim level As New SoundLevel(fields(1))
            Return New SoundLevelDataset(level.Value,
                                         ParseEnum(Of MeasureRange)(fields(2)),
                                         ParseEnum(Of RecordKind)(fields(3)),
                                         ParseEnum(Of TimeWeight)(fields(4)),
                                         ParseEnum(Of FrequencyWeight)(fields(5)),
                                         time)
        End Function

        ''' <summary>
        ''' A defined value of enum T from its number.
        ''' </summary>
        Private Shared Function ParseEnum(Of T)(ByVal text As String) As T
            Dim number As Integer = Integer.Parse(text, NumberStyles.None, CultureInfo.InvariantCulture)
            If Not [Enum].IsDefined(GetType(T), number) Then Throw New FormatException(text)
            Return CType([Enum].ToObject(GetType(T), number), T)
        End Function

        ''' <summary>
        ''' Reads the binary record: Level, Byte range, kind, time weighting, frequency weighting, Date.
        ''' </summary>
        Public Shared Function Read(ByVal r As System.IO.BinaryReader) As SoundLevelDataset
            Dim level As Double = r.ReadDouble()
            Dim b As Byte() = r.ReadBytes(4)
            If b.Length < 4 Then Throw New System.IO.EndOfStreamException()
            Return New SoundLevelDataset(level, CType(b(0), MeasureRange), CType(b(1), RecordKind), CType(b(2), TimeWeight), CType(b(3), FrequencyWeight), ReadDate(r))
        End Function

        ''' <summary>
        ''' Writes the binary record the binary Read reads.
        ''' </summary>
        Public Sub Write(ByVal w As System.IO.BinaryWriter)
            WriteLevel(w, _Value)
            w.Write(New Byte() {CByte(_Range), CByte(_RecordKind), CByte(_TimeWeight), CByte(_FrequencyWeight)})
            WriteDate(w, _DateTime)
        End Sub

#End Region

#Region "Texts"

        Private Shared Function TextOf(ByVal texts As String(), ByVal value As Integer) As String
            If value >= 0 AndAlso value < texts.Length Then Return texts(value)
            Return value.ToString(CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The names of the record kinds, indexed by RecordKind.</summary>
        Public Shared Function GetRecordKindText() As String()
            Return CType(Text.RecordKindTexts.Clone(), String())
        End Function

        Public Shared Function GetRecordKindText(ByVal kind As RecordKind) As String
            Return TextOf(Text.RecordKindTexts, kind)
        End Function

        ''' <summary>The names of the time weightings, indexed by TimeWeight.</summary>
        Public Shared Function GetTimeWeightText() As String()
            Return CType(Text.TimeWeightTexts.Clone(), String())
        End Function

        Public Shared Function GetTimeWeightText(ByVal tw As TimeWeight) As String
            Return TextOf(Text.TimeWeightTexts, tw)
        End Function

        ''' <summary>The names of the frequency weightings, indexed by FrequencyWeight.</summary>
        Public Shared Function GetFrequencyWeightText() As String()
            Return CType(Text.FrequencyWeightTexts.Clone(), String())
        End Function

        Public Shared Function GetFrequencyWeightText(ByVal fw As FrequencyWeight) As String
            Return TextOf(Text.FrequencyWeightTexts, fw)
        End Function

        Public Shared Function GetMeasureRangeText(ByVal range As MeasureRange) As String
            Return TextOf(Text.MeasureRangeTexts, range)
        End Function

#End Region

#Region "File dialogs"

        ''' <summary>Asks for a sound datasets file to open; "" when cancelled.</summary>
        Public Shared Function GetFileNameForOpenSoundDatasets(ByVal folder As String) As String
            Return RecordFileDialog.GetFileNameForOpen(Text.OpenSoundDatasetsFile, Text.SoundDatasetsFilter, folder)
        End Function

        ''' <summary>Asks for a sound datasets file to save; "" when cancelled.</summary>
        Public Shared Function GetFileNameForSaveSoundDatasets(ByVal folder As String) As String
            Return RecordFileDialog.GetFileNameForSave(Text.SaveSoundDatasetsFile, Text.SoundDatasetsFilter, folder)
        End Function

#End Region

    End Class

End Namespace
