' Shared helpers for numbers and bits, plus a message box raised from a background thread. Tables
' of single-bit masks and their complements back the routines that read, set and clear one bit,
' where bit 0 is the least significant and the index must stay within the table length (8, 16 or
' 32) or the array access throws. The digit counters, decimal-place counters, range checks and hex
' formatter stand alone. The message path runs ModalessMsgBox, then the worker's DoWork, then
' ShowBackgroundMessage, which marshals onto the owner form's UI thread before calling MsgBox, so
' the caller does not wait for the user.
Imports System.ComponentModel

Module Misc

    ''' <summary>
    ''' Delegate types with the shapes of the framework's Action and Func, with In parameters and
    ''' Out results.
    ''' </summary>
    Public Delegate Sub Action()
    Public Delegate Sub Action(Of In T)(obj As T)
    Public Delegate Sub Action(Of In T1, In T2)(arg1 As T1, arg2 As T2)
    Public Delegate Function Func(Of Out TResult)() As TResult
    Public Delegate Function Func(Of In T, Out TResult)(arg As T) As TResult
    Public Delegate Function Func(Of In T1, In T2, Out TResult)(arg1 As T1, arg2 As T2) As TResult

    ''' <summary>
    ''' Entry i of a mask table is 2^i, and entry i of its INV table is that mask with every bit
    ''' flipped, e.g. 255 - 4 = 251 for bit 2. ANDing with an INV entry clears exactly bit i.
    ''' </summary>
    Public U8Bits() As Byte = {1, 2, 4, 8, 16, 32, 64, 128}
    Public U8BitsINV() As Byte = {254, 253, 251, 247, 239, 223, 191, 127}

    ''' <summary>
    ''' In the signed 16-bit tables the top bit is the sign bit, so mask 15 is -32768. Each INV
    ''' entry is Not of its mask: Not 1 = -2 and Not -32768 = 32767.
    ''' </summary>
    Public S16Bits() As Short = {1, 2, 4, 8, 16, 32, 64, 128, 256, 512, 1024, 2048, 4096, 8192, 16384, -32768}
    Public S16BitsINV() As Short = {-2, -3, -5, -9, -17, -33, -65, -129, -257, -513, -1025, -2049, -4097, -8193, -16385, 32767}

    Public U16Bits() As UShort = {1, 2, 4, 8, 16, 32, 64, 128, 256, 512, 1024, 2048, 4096, 8192, 16384, 32768}
    Public U16BitsINV() As UShort = {65534, 65533, 65531, 65527, 65519, 65503, 65471, 65407, 65279, 65023, 64511, 63487, 61439, 57343, 49151, 32767}

    ''' <summary>
    ''' Same layout for 32-bit signed values: bit 31 is -2147483648, and its complement is
    ''' 2147483647.
    ''' </summary>
    Public S32Bits() As Integer = {1, 2, 4, 8, 16, 32, 64, 128, 256, 512, 1024, 2048, 4096, 8192, 16384, 32768, 65536, 131072, 262144, 524288, 1048576, 2097152, 4194304, 8388608, 16777216, 33554432, 67108864, 134217728, 268435456, 536870912, 1073741824, -2147483648}
    Public S32BitsINV() As Integer = {-2, -3, -5, -9, -17, -33, -65, -129, -257, -513, -1025, -2049, -4097, -8193, -16385, -32769, -65537, -131073, -262145, -524289, -1048577, -2097153, -4194305, -8388609, -16777217, -33554433, -67108865, -134217729, -268435457, -536870913, -1073741825, 2147483647}

    ''' <summary>
    ''' The UI suffix is needed because 2147483648 is outside the Integer range a bare literal would
    ''' take.
    ''' </summary>
    Public U32Bits() As UInteger = {1, 2, 4, 8, 16, 32, 64, 128, 256, 512, 1024, 2048, 4096, 8192, 16384, 32768, 65536, 131072, 262144, 524288, 1048576, 2097152, 4194304, 8388608, 16777216, 33554432, 67108864, 134217728, 268435456, 536870912, 1073741824, 2147483648UI}
    Public U32BitsINV() As UInteger = {4294967294UI, 4294967293UI, 4294967291UI, 4294967287UI, 4294967279UI, 4294967263UI, 4294967231UI, 4294967167UI, 4294967039UI, 4294966783UI, 4294966271UI, 4294965247UI, 4294963199UI, 4294959103UI, 4294950911UI, 4294934527UI, 4294901759UI, 4294836223UI, 4294705151UI, 4294443007UI, 4293918719UI, 4292870143UI, 4290772991UI, 4286578687UI, 4278190079UI, 4261412863UI, 4227858431UI, 4160749567UI, 4026531839UI, 3758096383UI, 3221225471UI, 2147483647UI}

    ''' <summary>
    ''' Convert a Byte Array into a HEX string
    ''' </summary>
    ''' <param name="Bytes">The byte array</param>
    ''' <returns>A string object</returns>
    Public Function BytesArrayToHEX(Bytes() As Byte) As String
        ' Each byte becomes two uppercase hex digits and a space, so {10, 255} gives "0A FF " with
        ' a trailing space. An empty array gives "", and a Nothing array throws on Bytes.Length.
        Dim Value As String = ""
        For i As Integer = 0 To Bytes.Length - 1
            Value &= String.Format("{0:X2} ", Bytes(i))
        Next
        Return Value
    End Function

    ''' <summary>
    ''' Counts decimal digits by comparing against powers of ten, first splitting at 100000 to halve
    ''' the comparisons. For example, 4567 passes the first test, fails &lt;10, &lt;100 and
    ''' &lt;1000, then gives 4. Zero and all negatives fall into the &lt;10 case and return 1.
    ''' Values of 10^9 and above use Log10, so 2147483647 gives Truncate(9.33) + 1 = 10.
    ''' </summary>
    Public Function GetIntegerLength(Value As Integer) As Integer
        Dim Res As Integer

        If Value < 100000 Then
            If Value < 10 Then
                Res = 1
            ElseIf Value < 100 Then
                Res = 2
            ElseIf Value < 1000 Then
                Res = 3
            ElseIf Value < 10000 Then
                Res = 4
            Else
                Res = 5
            End If
        Else
            If Value < 1000000 Then
                Res = 6
            ElseIf Value < 10000000 Then
                Res = 7
            ElseIf Value < 100000000 Then
                Res = 8
            ElseIf Value < 1000000000 Then
                Res = 9
            Else
                Res = CInt(Math.Truncate(Math.Log10(Value)) + 1)
            End If
        End If

        Return Res
    End Function

    ''' <summary>
    ''' Only the integer part counts because the tests are plain comparisons, so 99.9 gives 2. NaN
    ''' fails every comparison and reaches the Log10 branch.
    ''' </summary>
    Public Function GetIntegerLength(Value As Single) As Integer

        Dim Res As Integer

        If Value < 100000 Then
            If Value < 10 Then
                Res = 1
            ElseIf Value < 100 Then
                Res = 2
            ElseIf Value < 1000 Then
                Res = 3
            ElseIf Value < 10000 Then
                Res = 4
            Else
                Res = 5
            End If
        Else
            If Value < 1000000 Then
                Res = 6
            ElseIf Value < 10000000 Then
                Res = 7
            ElseIf Value < 100000000 Then
                Res = 8
            ElseIf Value < 1000000000 Then
                Res = 9
            Else
                Res = CInt(Math.Truncate(Math.Log10(Value)) + 1)
            End If
        End If

        Return Res
    End Function

    ''' <summary>
    ''' Same ladder as the Single overload. Large doubles rely on Log10, so 1E+15 gives 15 + 1 = 16.
    ''' </summary>
    Public Function GetIntegerLength(Value As Double) As Integer

        Dim Res As Integer

        If Value < 100000 Then
            If Value < 10 Then
                Res = 1
            ElseIf Value < 100 Then
                Res = 2
            ElseIf Value < 1000 Then
                Res = 3
            ElseIf Value < 10000 Then
                Res = 4
            Else
                Res = 5
            End If
        Else
            If Value < 1000000 Then
                Res = 6
            ElseIf Value < 10000000 Then
                Res = 7
            ElseIf Value < 100000000 Then
                Res = 8
            ElseIf Value < 1000000000 Then
                Res = 9
            Else
                Res = CInt(Math.Truncate(Math.Log10(Value)) + 1)
            End If
        End If

        Return Res
    End Function

    ''' <summary>
    ''' Math.Log10 takes only Double, so the Decimal is converted first. The largest Decimal, about
    ''' 7.9E+28, gives 29.
    ''' </summary>
    Public Function GetIntegerLength(Value As Decimal) As Integer

        Dim Res As Integer

        If Value < 100000 Then
            If Value < 10 Then
                Res = 1
            ElseIf Value < 100 Then
                Res = 2
            ElseIf Value < 1000 Then
                Res = 3
            ElseIf Value < 10000 Then
                Res = 4
            Else
                Res = 5
            End If
        Else
            If Value < 1000000 Then
                Res = 6
            ElseIf Value < 10000000 Then
                Res = 7
            ElseIf Value < 100000000 Then
                Res = 8
            ElseIf Value < 1000000000 Then
                Res = 9
            Else
                Res = CInt(Math.Truncate(Math.Log10(CDbl(Value))) + 1)
            End If
        End If

        Return Res
    End Function

    Public Function GetDecimalPlaceLength(Value As Single) As Integer
        Dim String_Value As String = Value.ToString(Globalization.CultureInfo.InvariantCulture)
        ' The invariant culture always writes a '.' separator. For example, 12.345 gives "12.345",
        ' with the dot at index 2, and 6 - 2 - 1 = 3 places. A minus sign stands before the dot, so
        ' it is not counted. Text without a '.' returns 0.
        Dim Res As Integer = String_Value.IndexOf("."c)

        If Res >= 0 Then
            Res = String_Value.Length - Res - 1
        Else
            Return 0
        End If

        Return Res
    End Function

    ''' <summary>
    ''' Counts every character after the dot in the invariant text form, so 0.25 gives "0.25" and 2,
    ''' and a whole number such as 3.0 prints as "3" and gives 0.
    ''' </summary>
    Public Function GetDecimalPlaceLength(Value As Double) As Integer
        Dim String_Value As String = Value.ToString(Globalization.CultureInfo.InvariantCulture)
        Dim Res As Integer = String_Value.IndexOf("."c)

        If Res >= 0 Then
            Res = String_Value.Length - Res - 1
        Else
            Return 0
        End If

        Return Res
    End Function

    ''' <summary>
    ''' Decimal text keeps the scale's trailing zeros, so 1.50D prints "1.50" and gives 2, while the
    ''' Double overload given 1.5 gives 1.
    ''' </summary>
    Public Function GetDecimalPlaceLength(Value As Decimal) As Integer
        Dim String_Value As String = Value.ToString(Globalization.CultureInfo.InvariantCulture)
        Dim Res As Integer = String_Value.IndexOf("."c)

        If Res >= 0 Then
            Res = String_Value.Length - Res - 1
        Else
            Return 0
        End If

        Return Res
    End Function

    ''' <summary>
    ''' Both bounds are inclusive. If Min is greater than Max, no value satisfies both tests, so the
    ''' result is False.
    ''' </summary>
    Public Function IsBetween(Value As Byte, Min As Byte, Max As Byte) As Boolean
        Return (Value >= Min) AndAlso (Value <= Max)
    End Function

    Public Function IsBetween(Value As Short, Min As Short, Max As Short) As Boolean
        Return (Value >= Min) AndAlso (Value <= Max)
    End Function

    Public Function IsBetween(Value As UShort, Min As UShort, Max As UShort) As Boolean
        Return (Value >= Min) AndAlso (Value <= Max)
    End Function

    Public Function IsBetween(Value As Integer, Min As Integer, Max As Integer) As Boolean
        Return (Value >= Min) AndAlso (Value <= Max)
    End Function

    Public Function IsBetween(Value As UInteger, Min As UInteger, Max As UInteger) As Boolean
        Return (Value >= Min) AndAlso (Value <= Max)
    End Function

    ''' <summary>
    ''' Any NaN argument makes a comparison False, so the result is False.
    ''' </summary>
    Public Function IsBetween(Value As Single, Min As Single, Max As Single) As Boolean
        Return (Value >= Min) AndAlso (Value <= Max)
    End Function

    Public Function IsBetween(Value As Double, Min As Double, Max As Double) As Boolean
        Return (Value >= Min) AndAlso (Value <= Max)
    End Function

    Public Function IsBetween(Value As Decimal, Min As Decimal, Max As Decimal) As Boolean
        Return (Value >= Min) AndAlso (Value <= Max)
    End Function

    ''' <summary>
    ''' Returns 0 or 1 as an Integer, not a Boolean, by ANDing with the table mask. For example,
    ''' Value 6 with bit 1 gives 6 And 2 = 2, which is non-zero, so 1.
    ''' </summary>
    Public Function BitValue(Value As Byte, BitNumber As Integer) As Integer
        If (Value And U8Bits(BitNumber)) = 0 Then
            BitValue = 0
        Else
            BitValue = 1
        End If
    End Function

    ''' <summary>
    ''' For bit 15 the mask is -32768, so the result is 1 exactly when the Short is negative.
    ''' </summary>
    Public Function BitValue(Value As Short, BitNumber As Integer) As Integer
        If (Value And S16Bits(BitNumber)) = 0 Then
            BitValue = 0
        Else
            BitValue = 1
        End If
    End Function

    Public Function BitValue(Value As UShort, BitNumber As Integer) As Integer
        If (Value And U16Bits(BitNumber)) = 0 Then
            BitValue = 0
        Else
            BitValue = 1
        End If
    End Function

    Public Function BitValue(Value As Integer, BitNumber As Integer) As Integer
        If (Value And S32Bits(BitNumber)) = 0 Then
            BitValue = 0
        Else
            BitValue = 1
        End If
    End Function

    Public Function BitValue(Value As UInteger, BitNumber As Integer) As Integer
        If (Value And U32Bits(BitNumber)) = 0 Then
            BitValue = 0
        Else
            BitValue = 1
        End If
    End Function

    ''' <summary>
    ''' ByRef writes the result back into the caller's variable. Setting a bit that is already set
    ''' leaves the value unchanged.
    ''' </summary>
    Public Sub SetBit(ByRef Value As Byte, BitNumber As Integer)
        Value = Value Or U8Bits(BitNumber)
    End Sub

    Public Sub SetBit(ByRef Value As Short, BitNumber As Integer)
        Value = Value Or S16Bits(BitNumber)
    End Sub

    Public Sub SetBit(ByRef Value As UShort, BitNumber As Integer)
        Value = Value Or U16Bits(BitNumber)
    End Sub

    Public Sub SetBit(ByRef Value As Integer, BitNumber As Integer)
        Value = Value Or S32Bits(BitNumber)
    End Sub

    Public Sub SetBit(ByRef Value As UInteger, BitNumber As Integer)
        Value = Value Or U32Bits(BitNumber)
    End Sub

    ''' <summary>
    ''' Shifts the field down to bit 0, then keeps its low length bits. For example, value 180
    ''' (10110100), start 2, length 3: 180 &gt;&gt; 2 = 45 (101101), the mask is (1 &lt;&lt; 3) - 1
    ''' = 7, and 45 And 7 = 5. In VB &gt;&gt; binds tighter than And, so the shift happens before
    ''' the mask.
    ''' </summary>
    Function ExtractBitsRL(value As Short, start As Integer, length As Integer) As Short
        Return CShort(value >> start And (CShort(1) << length) - 1)
    End Function

    Function ExtractBitsRL(value As UShort, start As Integer, length As Integer) As UShort
        Return CUShort(value >> start And (CUShort(1) << length) - 1)
    End Function

    ''' <summary>
    ''' Signed &gt;&gt; copies the sign bit into the top. The mask drops those bits when length is
    ''' below the width, so a negative value still yields a non-negative field.
    ''' </summary>
    Function ExtractBitsRL(value As Integer, start As Integer, length As Integer) As Integer
        Return (value >> start And (1 << length) - 1)
    End Function

    Function ExtractBitsRL(value As UInteger, start As Integer, length As Integer) As UInteger
        Return CUInt(value >> start And (CUInt(1) << length) - 1)
    End Function

    Function ExtractBitsRL(value As Long, start As Integer, length As Integer) As Long
        Return (value >> start And (CLng(1) << length) - 1)
    End Function

    Function ExtractBitsRL(value As ULong, start As Integer, length As Integer) As ULong
        Return CULng(value >> start And (CULng(1) << length) - 1)
    End Function

    ''' <summary>
    ''' ANDing with the complement mask zeroes only the chosen bit. Clearing a bit that is already
    ''' clear changes nothing.
    ''' </summary>
    Public Sub ClearBit(ByRef Value As Byte, BitNumber As Integer)
        Value = Value And U8BitsINV(BitNumber)
    End Sub

    Public Sub ClearBit(ByRef Value As Short, BitNumber As Integer)
        Value = Value And S16BitsINV(BitNumber)
    End Sub

    Public Sub ClearBit(ByRef Value As UShort, BitNumber As Integer)
        Value = Value And U16BitsINV(BitNumber)
    End Sub

    Public Sub ClearBit(ByRef Value As Integer, BitNumber As Integer)
        Value = Value And S32BitsINV(BitNumber)
    End Sub

    Public Sub ClearBit(ByRef Value As UInteger, BitNumber As Integer)
        Value = Value And U32BitsINV(BitNumber)
    End Sub

    ''' <summary>
    ''' Its signature matches ShowBackgroundMessage, so that method can be handed to Control.Invoke.
    ''' </summary>
    Private Delegate Sub BackgoundMsgDelegate(Owner As Form, Prompt As Object, Buttons As MsgBoxStyle, Title As Object)

    ''' <summary>
    ''' Runs on the worker's pool thread and unpacks the array in the order ModalessMsgBox packed
    ''' it: owner, prompt, buttons, title.
    ''' </summary>
    Private Sub MessageBackground_DoWork(sender As Object, e As DoWorkEventArgs)
        Dim Objects() As Object = DirectCast(e.Argument, Object())

        ShowBackgroundMessage(DirectCast(Objects(0), Form), Objects(1), CType(Objects(2), MsgBoxStyle), Objects(3))

    End Sub

    Private Sub ShowBackgroundMessage(Owner As Form, Prompt As Object, Buttons As MsgBoxStyle, Title As Object)
        ' The first call comes from the worker thread, where InvokeRequired is True, so the method
        ' re-enters itself through Invoke on the form's UI thread. There InvokeRequired is False
        ' and MsgBox runs. Invoke blocks the worker until the box closes, and the MsgBox result is
        ' discarded.
        If Owner.InvokeRequired Then
            Dim d As New BackgoundMsgDelegate(AddressOf ShowBackgroundMessage)
            Owner.Invoke(d, New Object() {Owner, Prompt, Buttons, Title})
        Else
            MsgBox(Prompt, Buttons, Title)
        End If
    End Sub

    ''' <summary>
    ''' Returns as soon as the worker starts. The box appears once the UI thread services the
    ''' Invoke, so code after this call runs before the user answers.
    ''' </summary>
    Public Sub ModalessMsgBox(Owner As Form, Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = Nothing)

        Dim Thread As New BackgroundWorker()

        AddHandler Thread.DoWork, AddressOf MessageBackground_DoWork

        ' The argument order here must match the indexes read in MessageBackground_DoWork.
        Thread.RunWorkerAsync(New Object() {Owner, Prompt, Buttons, Title})

    End Sub
End Module
