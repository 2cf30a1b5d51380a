Imports System.Globalization

Namespace SoundMeasurement

    ''' <summary>
    ''' A sound level in dB, or one of the meter's marks: over range ("OL", positive infinity),
    ''' under range ("UL", negative infinity) or no value ("--", NaN). Immutable.
    ''' </summary>
    Public Class SoundLevel

        Public Const OverRangeMark As String = "OL"
        Public Const UnderRangeMark As String = "UL"
        Public Const NoValueMark As String = "--"

        Private ReadOnly _Value As Double

        ''' <summary>
        ''' A level in dB (infinities and NaN stand for the marks).
        ''' </summary>
        Public Sub New(ByVal value As Double)
            _Value = value
        End Sub

        ''' <summary>
        ''' A level from its text: "OL", "UL", "--" or a number in invariant culture.
        ''' </summary>
        ''' <exception cref="FormatException">The text is neither a mark nor a number.</exception>
        Public Sub New(ByVal text As String)
            Select Case If(text, "").Trim()
                Case OverRangeMark
                    _Value = Double.PositiveInfinity
                Case UnderRangeMark
                    _Value = Double.NegativeInfinity
                Case NoValueMark
                    _Value = Double.NaN
                Case Else
                    _Value = Double.Parse(text, NumberStyles.Float, CultureInfo.InvariantCulture)
                    If Double.IsNaN(_Value) OrElse Double.IsInfinity(_Value) Then Throw New FormatException(text)
            End Select
        End Sub

        ''' <summary>
        ''' The level in dB; PositiveInfinity = over range, NegativeInfinity = under range, NaN = no value.
        ''' </summary>
        Public ReadOnly Property Value As Double
            Get
                Return _Value
            End Get
        End Property

        ''' <summary>
        ''' The level with one decimal (invariant culture), or its mark.
        ''' </summary>
        Public Overrides Function ToString() As String
            If Double.IsPositiveInfinity(_Value) Then Return OverRangeMark
            If Double.IsNegativeInfinity(_Value) Then Return UnderRangeMark
            If Double.IsNaN(_Value) Then Return NoValueMark
            Return _Value.ToString("0.0", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Two levels are equal when their values are (NaN equals NaN).
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim other As SoundLevel = TryCast(obj, SoundLevel)
            Return other IsNot Nothing AndAlso _Value.Equals(other._Value)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return _Value.GetHashCode()
        End Function

    End Class

End Namespace
