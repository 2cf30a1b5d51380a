' Computes Leq and SEL for the sound level datasets selected in the owning list form, restricted
' to a date and time window. On load it takes the owner, bounds the four pickers to the earliest
' and latest selected items, and clears both results. On Calculate, the date and time pickers are
' combined into inclusive bounds, the matching datasets are sorted by time, and at least two are
' required. Leq is an interval-weighted energy average, and SEL adds the span in seconds on a log
' scale.
Imports Selverix
Imports Selverix.Devices.SoundMeasurement

Public Class LeqSelCalculatorForm

    Dim SoundDataForm As SoundDataListForm

#Region "처음 폼을 열어서 설정해주는 초기화 루틴"

    Private Sub LeqSelCalculatorForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Assumes the form was shown with a SoundDataListForm as its owner; every later selection
        ' query goes through this field.
        SoundDataForm = Me.Owner

        '---------------------------------------------------------------------------------------
        '처음 폼이 열릴때 초기화
        InitialForm()

        With LeqTextBox
            .BackColor = SystemColors.Window
            .ForeColor = Color.Black
        End With

        With SelTextBox
            .BackColor = SystemColors.Window
            .ForeColor = Color.Black
        End With

    End Sub

    '처음 폼이 열릴때 초기화
    Public Sub InitialForm()

        Dim firstDateTime As DateTime
        Dim lastDateTime As DateTime

        GetSelectedPeriodOfTime(firstDateTime, lastDateTime)

        ' The pickers are bounded only when the list holds at least two items.
        If SoundDataForm.SoundDataListView.Items.Count > 1 Then

            With Me.FirstDateDateTimePicker
                ' Widened first, so a range later than the last one is not refused.
                .MaxDate = DateTimePicker.MaximumDateTime
                .MinDate = firstDateTime
                .MaxDate = lastDateTime
                .Value = firstDateTime
            End With
            ' The time picker gets the full DateTime, but only its hour, minute and second are
            ' read when the bounds are built.
            Me.FirstTimeDateTimePicker.Value = firstDateTime

            With Me.LastDateDateTimePicker
                .MaxDate = DateTimePicker.MaximumDateTime
                .MinDate = firstDateTime
                .MaxDate = lastDateTime
                .Value = lastDateTime
            End With
            Me.LastTimeDateTimePicker.Value = lastDateTime

        End If

        Me.LeqTextBox.Text = ""
        Me.SelTextBox.Text = ""

    End Sub

    Private Sub GetSelectedPeriodOfTime(ByRef firstDateTime As DateTime, ByRef lastDateTime As DateTime)

        ' The anonymous result is held as Object, so .Min and .Max below are resolved late, at run
        ' time.
        Dim dateRange As Object = Aggregate item In SoundDataForm.GetSelectedSoundDataListItem
                            Into Min(item.Value.DateTime), Max(item.Value.DateTime)
        With dateRange

            firstDateTime = .Min
            lastDateTime = .Max

        End With

    End Sub
#End Region

#Region "Leq 계산과 Sel 계산"

    Private Sub CalculateButton_Click(sender As Object, e As EventArgs) Handles CalculateButton.Click

        ' Nothing here means the first bound is after the last, and it is reported the same way as
        ' an empty selection.
        Dim items() As SoundLevelDataset = GetSelectedSoundDatasets()

        If items Is Nothing OrElse items.Length = 0 Then
            '여기서는 데이터가 없는 경우로
            '선택된 데이터가 한개도 없는 경우로 판정했다.
            MsgBox(Prompt:=Selverix.Devices.Text.GetLeqSel_NoValidDataFound, _
                   Buttons:=(MsgBoxStyle.Critical), _
                   Title:=Me.Text)
            Exit Sub
        ElseIf items.Length = 1 Then
            '2개 이상의 데이터가 있어야 계산이 가능한다.
            MsgBox(Prompt:=Selverix.Devices.Text.GetLeqSel_OnlyOneDataFound, _
                   Buttons:=(MsgBoxStyle.Critical), _
                   Title:=Me.Text)
            Exit Sub
        Else
            '여기서는 2개의 데이터가 이상 있는 것이다.
            Dim leq As Double = Math.Round(GetLEQ(items), 1)

            ' Whole seconds between the earliest and latest sorted items, the same span T that
            ' GetLEQ divides by.
            Dim spanSeconds = DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Second, _
                                                 items(0).DateTime, _
                                                 items(items.Length - 1).DateTime)
            ' SEL is built from the already rounded Leq, e.g. Leq 67.4 over 20 s gives 67.4 + 13.0
            ' = 80.4.
            Dim sel As Double = Math.Round(GetSEL(leq, spanSeconds), 1)

            Me.LeqTextBox.Text = leq.ToString
            Me.SelTextBox.Text = sel.ToString

        End If

    End Sub

    '선택된 소음 데이터 Dataset을 가져옴
    Private Function GetSelectedSoundDatasets() As SoundLevelDataset()

        ' Date parts come from the date picker and time parts from the time picker; milliseconds
        ' are dropped, so both bounds fall on whole seconds.
        Dim firstDateTime As DateTime = New DateTime(Me.FirstDateDateTimePicker.Value.Year, _
                                                     Me.FirstDateDateTimePicker.Value.Month, _
                                                     Me.FirstDateDateTimePicker.Value.Day, _
                                                     Me.FirstTimeDateTimePicker.Value.Hour, _
                                                     Me.FirstTimeDateTimePicker.Value.Minute, _
                                                     Me.FirstTimeDateTimePicker.Value.Second)

        Dim lastDateTime As DateTime = New DateTime(Me.LastDateDateTimePicker.Value.Year, _
                                                    Me.LastDateDateTimePicker.Value.Month, _
                                                    Me.LastDateDateTimePicker.Value.Day, _
                                                    Me.LastTimeDateTimePicker.Value.Hour, _
                                                    Me.LastTimeDateTimePicker.Value.Minute, _
                                                    Me.LastTimeDateTimePicker.Value.Second)

        If firstDateTime.CompareTo(lastDateTime) > 0 Then
            Return Nothing
        End If

        ' Both bounds are inclusive, and the ascending sort lets callers treat the first and last
        ' elements as the span's start and end.
        Dim selectedDatasets = From item In SoundDataForm.GetSelectedSoundDataListItem _
                  Where item.Value.DateTime >= firstDateTime AndAlso item.Value.DateTime <= lastDateTime
                  Select item.Value
                  Order By Value.DateTime

        Return selectedDatasets.ToArray

    End Function

    Private Function GetLEQ(items() As SoundLevelDataset) As Double

        Dim DB As Double
        Dim DT As Long
        Dim LAeqT As Double = 0

        ' Each item's level is weighted by the gap to the next item, so the last item's level
        ' never enters the sum. For example, 60 dB at 0 s, 70 dB at 10 s and 50 dB at 20 s give
        ' 1e6·10 + 1e7·10 = 1.1e8.
        For i As Integer = 0 To items.Length - 1 - 1

            ' Turns a decibel level into relative energy, 10^(L/10).
            DB = Math.Pow(10, (items(i).Value.Value / 10))

            DT = DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Second, _
                                            items(i).DateTime, items(i + 1).DateTime)

            LAeqT = LAeqT + (DB * DT)

        Next i

        ' With the example above, T is 20, so 1.1e8 / 20 = 5.5e6 and the result is about 67.4 dB.
        ' If every item shares one second, both sum and T are zero, and the Double division yields
        ' NaN instead of throwing.
        Dim T As Long = DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Second, _
                                             items(0).DateTime, _
                                             items(items.Length - 1).DateTime)

        Return 10 * Math.Log10(LAeqT / T)

    End Function

    Private Function GetSEL(ByVal LEQ As Double, ByVal T As Long) As Double

        ' Spreads the average level over T seconds as a single one-second exposure.
        Return LEQ + 10 * Math.Log10(T)

    End Function
#End Region

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub SelectAllCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SelectAllCheckBox.CheckedChanged

        ' Jumps all pickers to the bounds set in InitialForm; the time pickers take the same min
        ' and max DateTimes, so their time parts match the range ends.
        If CType(sender, CheckBox).Checked = True Then

            With Me.FirstDateDateTimePicker
                .Value = .MinDate
            End With
            With Me.LastDateDateTimePicker
                .Value = .MaxDate
            End With
            With Me.FirstTimeDateTimePicker
                .Value = FirstDateDateTimePicker.MinDate
            End With
            With Me.LastTimeDateTimePicker
                .Value = LastDateDateTimePicker.MaxDate
            End With

            ' Locks the range while select-all is on; unchecking re-enables it but keeps the
            ' full-range values.
            DateTimeRangePanel.Enabled = False

        Else

            DateTimeRangePanel.Enabled = True

        End If

    End Sub

End Class
