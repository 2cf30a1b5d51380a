' Stand-in for the Mithras library's DateTimePickerUser, written from this program's calls
' (Value set from code, ValueChanged handlers that read UserSetValue).

Namespace Mithras.Controls

    ''' <summary>
    ''' A DateTimePicker that tells whether the last change of Value came from the user or from code.
    ''' </summary>
    Public Class DateTimePickerUser
        Inherits DateTimePicker

        Private SettingFromCode As Boolean
        Private privateUserSetValue As Boolean

        ''' <summary>
        ''' True when the last change of Value came from the user (mouse or keyboard on the control or
        ''' its drop-down calendar); False when it came from code setting Value.
        ''' </summary>
        Public ReadOnly Property UserSetValue() As Boolean
            Get
                Return privateUserSetValue
            End Get
        End Property

        ''' <summary>
        ''' Setting Value here is a change from code: ValueChanged handlers see UserSetValue False.
        ''' </summary>
        Public Shadows Property Value() As Date
            Get
                Return MyBase.Value
            End Get
            Set(ByVal value As Date)
                SettingFromCode = True
                Try
                    MyBase.Value = value
                Finally
                    SettingFromCode = False
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Every change that does not pass through the Value property above comes from the user's
        ''' input handled inside the picker.
        ''' </summary>
        Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
            privateUserSetValue = Not SettingFromCode
            MyBase.OnValueChanged(eventargs)
        End Sub

    End Class

End Namespace
