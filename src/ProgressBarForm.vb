''' <summary>
''' Shows a percentage bar and a running hh:mm:ss clock for a long operation. InitProgressBar sets
''' the title and message, zeroes the bar and starts timing. ElapsedTimer then redraws the Stopwatch
''' time on each tick. Only the Hours part of the time is shown, so days drop out after 24 hours.
''' ShowProgressBar(Now, Max) uses integer division: 37 of 200 gives 3700 \ 200 = 18%. A Max of zero
''' throws. Cancel and closing the form both end timing through StopProgress.
''' </summary>
Public Class ProgressBarForm
    Private objElapsedTime As Stopwatch

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub ProgressBarForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me.StopProgress()
    End Sub

    Private Sub ElapsedTimer_Tick(sender As Object, e As EventArgs) Handles ElapsedTimer.Tick
        objElapsedTime.Stop()
        ShowElapsedTime(objElapsedTime.Elapsed)
        objElapsedTime.Start()
    End Sub

    Public Sub StartProgress()
        ElapsedTimer.Stop()
        objElapsedTime = Stopwatch.StartNew
        ElapsedTimer.Start()
        ShowElapsedTime(New TimeSpan(0))
    End Sub

    Public Sub StopProgress()
        ElapsedTimer.Stop()
        If objElapsedTime IsNot Nothing Then
            objElapsedTime.Stop()
            objElapsedTime = Nothing
        End If
    End Sub

    Public Sub ShowProgressBar(ByVal intPercentage As Integer)
        Me.PercentageLabel.Text = CStr(intPercentage) & "%"
        Me.WorkingProgressBar.Value = intPercentage
    End Sub

    Public Sub ShowProgressBar(ByVal Now As Long, ByVal Max As Long)
        ShowProgressBar(CInt(Now * 100L \ Max))
    End Sub

    Private Sub ShowElapsedTime(ByVal objTime As TimeSpan)
        Me.ElapsedTime_ValueLabel.Text = String.Format("{0:00}:{1:00}:{2:00}", objTime.Hours, objTime.Minutes, objTime.Seconds)
    End Sub

    Public Sub InitProgressBar(Optional ByRef strTitle As String = Nothing, _
                               Optional ByRef strMessage As String = Nothing)

        Me.Text = strTitle
        Me.MessageLabel.Text = strMessage
        ShowProgressBar(0)

        StartProgress()
    End Sub
End Class
