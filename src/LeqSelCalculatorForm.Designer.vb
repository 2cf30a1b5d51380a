<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LeqSelCalculatorForm
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '<p>Windows Form 디자이너에 필요합니다.</p>
    Private components As System.ComponentModel.IContainer

    '<p>Windows Form 디자이너를 사용하여 수정할 수 있습니다.
    '코드 편집기를 사용해서 수정하지 마십시오.</p>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LeqSelCalculatorForm))
        Me.FirstDateDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.LastDateDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.FirstDateTimeLabel = New System.Windows.Forms.Label()
        Me.LastDateTimeLabel = New System.Windows.Forms.Label()
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SelectAllCheckBox = New System.Windows.Forms.CheckBox()
        Me.DateTimeRangeGroupBox = New System.Windows.Forms.GroupBox()
        Me.DateTimeRangePanel = New System.Windows.Forms.Panel()
        Me.LastTimeDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.FirstTimeDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SelTextBox = New System.Windows.Forms.TextBox()
        Me.LeqTextBox = New System.Windows.Forms.TextBox()
        Me.SelLabel = New System.Windows.Forms.Label()
        Me.LeqLabel = New System.Windows.Forms.Label()
        Me.DateTimeRangeGroupBox.SuspendLayout()
        Me.DateTimeRangePanel.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FirstDateDateTimePicker
        '
        resources.ApplyResources(Me.FirstDateDateTimePicker, "FirstDateDateTimePicker")
        Me.FirstDateDateTimePicker.Name = "FirstDateDateTimePicker"
        '
        'LastDateDateTimePicker
        '
        resources.ApplyResources(Me.LastDateDateTimePicker, "LastDateDateTimePicker")
        Me.LastDateDateTimePicker.Name = "LastDateDateTimePicker"
        '
        'FirstDateTimeLabel
        '
        resources.ApplyResources(Me.FirstDateTimeLabel, "FirstDateTimeLabel")
        Me.FirstDateTimeLabel.Name = "FirstDateTimeLabel"
        '
        'LastDateTimeLabel
        '
        resources.ApplyResources(Me.LastDateTimeLabel, "LastDateTimeLabel")
        Me.LastDateTimeLabel.Name = "LastDateTimeLabel"
        '
        'CalculateButton
        '
        resources.ApplyResources(Me.CalculateButton, "CalculateButton")
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        resources.ApplyResources(Me.CloseButton, "CloseButton")
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'SelectAllCheckBox
        '
        resources.ApplyResources(Me.SelectAllCheckBox, "SelectAllCheckBox")
        Me.SelectAllCheckBox.Name = "SelectAllCheckBox"
        Me.SelectAllCheckBox.UseVisualStyleBackColor = True
        '
        'DateTimeRangeGroupBox
        '
        resources.ApplyResources(Me.DateTimeRangeGroupBox, "DateTimeRangeGroupBox")
        Me.DateTimeRangeGroupBox.Controls.Add(Me.DateTimeRangePanel)
        Me.DateTimeRangeGroupBox.Controls.Add(Me.SelectAllCheckBox)
        Me.DateTimeRangeGroupBox.Name = "DateTimeRangeGroupBox"
        Me.DateTimeRangeGroupBox.TabStop = False
        '
        'DateTimeRangePanel
        '
        resources.ApplyResources(Me.DateTimeRangePanel, "DateTimeRangePanel")
        Me.DateTimeRangePanel.Controls.Add(Me.LastTimeDateTimePicker)
        Me.DateTimeRangePanel.Controls.Add(Me.FirstDateDateTimePicker)
        Me.DateTimeRangePanel.Controls.Add(Me.FirstTimeDateTimePicker)
        Me.DateTimeRangePanel.Controls.Add(Me.LastDateTimeLabel)
        Me.DateTimeRangePanel.Controls.Add(Me.FirstDateTimeLabel)
        Me.DateTimeRangePanel.Controls.Add(Me.LastDateDateTimePicker)
        Me.DateTimeRangePanel.Name = "DateTimeRangePanel"
        '
        'LastTimeDateTimePicker
        '
        resources.ApplyResources(Me.LastTimeDateTimePicker, "LastTimeDateTimePicker")
        Me.LastTimeDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.LastTimeDateTimePicker.Name = "LastTimeDateTimePicker"
        Me.LastTimeDateTimePicker.ShowUpDown = True
        '
        'FirstTimeDateTimePicker
        '
        resources.ApplyResources(Me.FirstTimeDateTimePicker, "FirstTimeDateTimePicker")
        Me.FirstTimeDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.FirstTimeDateTimePicker.Name = "FirstTimeDateTimePicker"
        Me.FirstTimeDateTimePicker.ShowUpDown = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.SelTextBox)
        Me.GroupBox1.Controls.Add(Me.LeqTextBox)
        Me.GroupBox1.Controls.Add(Me.SelLabel)
        Me.GroupBox1.Controls.Add(Me.CalculateButton)
        Me.GroupBox1.Controls.Add(Me.LeqLabel)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'SelTextBox
        '
        resources.ApplyResources(Me.SelTextBox, "SelTextBox")
        Me.SelTextBox.Name = "SelTextBox"
        '
        'LeqTextBox
        '
        resources.ApplyResources(Me.LeqTextBox, "LeqTextBox")
        Me.LeqTextBox.Name = "LeqTextBox"
        '
        'SelLabel
        '
        resources.ApplyResources(Me.SelLabel, "SelLabel")
        Me.SelLabel.BackColor = System.Drawing.SystemColors.Control
        Me.SelLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SelLabel.Name = "SelLabel"
        '
        'LeqLabel
        '
        resources.ApplyResources(Me.LeqLabel, "LeqLabel")
        Me.LeqLabel.BackColor = System.Drawing.SystemColors.Control
        Me.LeqLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LeqLabel.Name = "LeqLabel"
        '
        'LeqSelCalculatorForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DateTimeRangeGroupBox)
        Me.Controls.Add(Me.CloseButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LeqSelCalculatorForm"
        Me.DateTimeRangeGroupBox.ResumeLayout(False)
        Me.DateTimeRangeGroupBox.PerformLayout()
        Me.DateTimeRangePanel.ResumeLayout(False)
        Me.DateTimeRangePanel.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FirstDateDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents LastDateDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents FirstDateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents LastDateTimeLabel As System.Windows.Forms.Label
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DateTimeRangeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LastTimeDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents FirstTimeDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DateTimeRangePanel As System.Windows.Forms.Panel
    Friend WithEvents SelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LeqTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SelLabel As System.Windows.Forms.Label
    Friend WithEvents LeqLabel As System.Windows.Forms.Label
End Class
