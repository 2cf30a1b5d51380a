<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgressBarForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgressBarForm))
        Me.WorkingProgressBar = New System.Windows.Forms.ProgressBar()
        Me.PercentageLabel = New System.Windows.Forms.Label()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ElapsedTime_ValueLabel = New System.Windows.Forms.Label()
        Me.ElapsedTimer = New System.Windows.Forms.Timer(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'WorkingProgressBar
        '
        resources.ApplyResources(Me.WorkingProgressBar, "WorkingProgressBar")
        Me.WorkingProgressBar.Name = "WorkingProgressBar"
        '
        'PercentageLabel
        '
        resources.ApplyResources(Me.PercentageLabel, "PercentageLabel")
        Me.PercentageLabel.Name = "PercentageLabel"
        '
        'MessageLabel
        '
        resources.ApplyResources(Me.MessageLabel, "MessageLabel")
        Me.MessageLabel.Name = "MessageLabel"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ElapsedTime_ValueLabel
        '
        resources.ApplyResources(Me.ElapsedTime_ValueLabel, "ElapsedTime_ValueLabel")
        Me.ElapsedTime_ValueLabel.Name = "ElapsedTime_ValueLabel"
        '
        'ElapsedTimer
        '
        Me.ElapsedTimer.Interval = 1000
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'ProgressBarForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.WorkingProgressBar)
        Me.Controls.Add(Me.ElapsedTime_ValueLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.PercentageLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProgressBarForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WorkingProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents PercentageLabel As System.Windows.Forms.Label
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ElapsedTime_ValueLabel As System.Windows.Forms.Label
    Friend WithEvents ElapsedTimer As System.Windows.Forms.Timer
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
