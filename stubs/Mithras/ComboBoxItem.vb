' Stand-in for the Mithras library's ComboBoxItem, written from this program's calls
' (New ComboBoxItem(text, value); bound with DisplayMember "Text" / ValueMember "Value").

Namespace Mithras.Controls

    ''' <summary>
    ''' A text shown in a list together with the integer value it stands for.
    ''' </summary>
    Public Class ComboBoxItem

        Private ReadOnly privateText As String
        Private ReadOnly privateValue As Integer

        Public Sub New(ByVal text As String, ByVal value As Integer)
            privateText = text
            privateValue = value
        End Sub

        ''' <summary>The text shown (DisplayMember "Text").</summary>
        Public ReadOnly Property Text() As String
            Get
                Return privateText
            End Get
        End Property

        ''' <summary>The value behind the text (ValueMember "Value").</summary>
        Public ReadOnly Property Value() As Integer
            Get
                Return privateValue
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return privateText
        End Function

    End Class

End Namespace
