<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NoiseReportUserForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NoiseReportUserForm))
        Me.UserCompanyNameLabel = New System.Windows.Forms.Label()
        Me.UserCompanyNameTextBox = New System.Windows.Forms.TextBox()
        Me.UserWearerNameLabel = New System.Windows.Forms.Label()
        Me.UserWearerNameTextBox = New System.Windows.Forms.TextBox()
        Me.UserLocationLabel = New System.Windows.Forms.Label()
        Me.UserLocationTextBox = New System.Windows.Forms.TextBox()
        Me.UserDepartmentLabel = New System.Windows.Forms.Label()
        Me.UserDepartmentTextBox = New System.Windows.Forms.TextBox()
        Me.UserJobFunctionLabel = New System.Windows.Forms.Label()
        Me.UserJobFunctionTextBox = New System.Windows.Forms.TextBox()
        Me.UserPayrollNumberLabel = New System.Windows.Forms.Label()
        Me.UserPayrollNumberTextBox = New System.Windows.Forms.TextBox()
        Me.UserIdNumberLabel = New System.Windows.Forms.Label()
        Me.UserIdNumberTextBox = New System.Windows.Forms.TextBox()
        Me.UserNoteLabel = New System.Windows.Forms.Label()
        Me.UserNoteTextBox = New System.Windows.Forms.TextBox()
        Me.UserOKButton = New System.Windows.Forms.Button()
        Me.UserCancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'UserCompanyNameLabel
        '
        resources.ApplyResources(Me.UserCompanyNameLabel, "UserCompanyNameLabel")
        Me.UserCompanyNameLabel.Name = "UserCompanyNameLabel"
        '
        'UserCompanyNameTextBox
        '
        resources.ApplyResources(Me.UserCompanyNameTextBox, "UserCompanyNameTextBox")
        Me.UserCompanyNameTextBox.Name = "UserCompanyNameTextBox"
        '
        'UserWearerNameLabel
        '
        resources.ApplyResources(Me.UserWearerNameLabel, "UserWearerNameLabel")
        Me.UserWearerNameLabel.Name = "UserWearerNameLabel"
        '
        'UserWearerNameTextBox
        '
        resources.ApplyResources(Me.UserWearerNameTextBox, "UserWearerNameTextBox")
        Me.UserWearerNameTextBox.Name = "UserWearerNameTextBox"
        '
        'UserLocationLabel
        '
        resources.ApplyResources(Me.UserLocationLabel, "UserLocationLabel")
        Me.UserLocationLabel.Name = "UserLocationLabel"
        '
        'UserLocationTextBox
        '
        resources.ApplyResources(Me.UserLocationTextBox, "UserLocationTextBox")
        Me.UserLocationTextBox.Name = "UserLocationTextBox"
        '
        'UserDepartmentLabel
        '
        resources.ApplyResources(Me.UserDepartmentLabel, "UserDepartmentLabel")
        Me.UserDepartmentLabel.Name = "UserDepartmentLabel"
        '
        'UserDepartmentTextBox
        '
        resources.ApplyResources(Me.UserDepartmentTextBox, "UserDepartmentTextBox")
        Me.UserDepartmentTextBox.Name = "UserDepartmentTextBox"
        '
        'UserJobFunctionLabel
        '
        resources.ApplyResources(Me.UserJobFunctionLabel, "UserJobFunctionLabel")
        Me.UserJobFunctionLabel.Name = "UserJobFunctionLabel"
        '
        'UserJobFunctionTextBox
        '
        resources.ApplyResources(Me.UserJobFunctionTextBox, "UserJobFunctionTextBox")
        Me.UserJobFunctionTextBox.Name = "UserJobFunctionTextBox"
        '
        'UserPayrollNumberLabel
        '
        resources.ApplyResources(Me.UserPayrollNumberLabel, "UserPayrollNumberLabel")
        Me.UserPayrollNumberLabel.Name = "UserPayrollNumberLabel"
        '
        'UserPayrollNumberTextBox
        '
        resources.ApplyResources(Me.UserPayrollNumberTextBox, "UserPayrollNumberTextBox")
        Me.UserPayrollNumberTextBox.Name = "UserPayrollNumberTextBox"
        '
        'UserIdNumberLabel
        '
        resources.ApplyResources(Me.UserIdNumberLabel, "UserIdNumberLabel")
        Me.UserIdNumberLabel.Name = "UserIdNumberLabel"
        '
        'UserIdNumberTextBox
        '
        resources.ApplyResources(Me.UserIdNumberTextBox, "UserIdNumberTextBox")
        Me.UserIdNumberTextBox.Name = "UserIdNumberTextBox"
        '
        'UserNoteLabel
        '
        resources.ApplyResources(Me.UserNoteLabel, "UserNoteLabel")
        Me.UserNoteLabel.Name = "UserNoteLabel"
        '
        'UserNoteTextBox
        '
        resources.ApplyResources(Me.UserNoteTextBox, "UserNoteTextBox")
        Me.UserNoteTextBox.Name = "UserNoteTextBox"
        '
        'UserOKButton
        '
        Me.UserOKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.UserOKButton, "UserOKButton")
        Me.UserOKButton.Name = "UserOKButton"
        Me.UserOKButton.UseVisualStyleBackColor = True
        '
        'UserCancelButton
        '
        Me.UserCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.UserCancelButton, "UserCancelButton")
        Me.UserCancelButton.Name = "UserCancelButton"
        Me.UserCancelButton.UseVisualStyleBackColor = True
        '
        'NoiseReportUserForm
        '
        Me.AcceptButton = Me.UserOKButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.UserCancelButton
        Me.Controls.Add(Me.UserCancelButton)
        Me.Controls.Add(Me.UserOKButton)
        Me.Controls.Add(Me.UserNoteTextBox)
        Me.Controls.Add(Me.UserNoteLabel)
        Me.Controls.Add(Me.UserIdNumberTextBox)
        Me.Controls.Add(Me.UserIdNumberLabel)
        Me.Controls.Add(Me.UserPayrollNumberTextBox)
        Me.Controls.Add(Me.UserPayrollNumberLabel)
        Me.Controls.Add(Me.UserJobFunctionTextBox)
        Me.Controls.Add(Me.UserJobFunctionLabel)
        Me.Controls.Add(Me.UserDepartmentTextBox)
        Me.Controls.Add(Me.UserDepartmentLabel)
        Me.Controls.Add(Me.UserLocationTextBox)
        Me.Controls.Add(Me.UserLocationLabel)
        Me.Controls.Add(Me.UserWearerNameTextBox)
        Me.Controls.Add(Me.UserWearerNameLabel)
        Me.Controls.Add(Me.UserCompanyNameTextBox)
        Me.Controls.Add(Me.UserCompanyNameLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NoiseReportUserForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UserCompanyNameLabel As System.Windows.Forms.Label
    Friend WithEvents UserCompanyNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UserWearerNameLabel As System.Windows.Forms.Label
    Friend WithEvents UserWearerNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UserLocationLabel As System.Windows.Forms.Label
    Friend WithEvents UserLocationTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UserDepartmentLabel As System.Windows.Forms.Label
    Friend WithEvents UserDepartmentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UserJobFunctionLabel As System.Windows.Forms.Label
    Friend WithEvents UserJobFunctionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UserPayrollNumberLabel As System.Windows.Forms.Label
    Friend WithEvents UserPayrollNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UserIdNumberLabel As System.Windows.Forms.Label
    Friend WithEvents UserIdNumberTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UserNoteLabel As System.Windows.Forms.Label
    Friend WithEvents UserNoteTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UserOKButton As System.Windows.Forms.Button
    Friend WithEvents UserCancelButton As System.Windows.Forms.Button
End Class
