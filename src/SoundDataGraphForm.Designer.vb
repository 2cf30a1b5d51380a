<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SoundDataGraphForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SoundDataGraphForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.RealtimeSoundGraphTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SoundDataPlot = New Mithras.Plots.Plot()
        Me.ZoomToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DragToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintSetupToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OptionsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomToolStripButton, Me.DragToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.PrintSetupToolStripButton, Me.toolStripSeparator, Me.OptionsToolStripButton})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'toolStripSeparator
        '
        resources.ApplyResources(Me.toolStripSeparator, "toolStripSeparator")
        Me.toolStripSeparator.Name = "toolStripSeparator"
        '
        'RealtimeSoundGraphTimer
        '
        Me.RealtimeSoundGraphTimer.Interval = 1000
        '
        'SoundDataPlot
        '
        resources.ApplyResources(Me.SoundDataPlot, "SoundDataPlot")
        Me.SoundDataPlot.Dragable = False
        Me.SoundDataPlot.KeyWorkable = True
        Me.SoundDataPlot.Name = "SoundDataPlot"
        Me.SoundDataPlot.ZoomByDrag = False
        Me.SoundDataPlot.ZoomByMouseWheel = False
        Me.SoundDataPlot.ZoomBySelection = False
        '
        'ZoomToolStripButton
        '
        resources.ApplyResources(Me.ZoomToolStripButton, "ZoomToolStripButton")
        Me.ZoomToolStripButton.CheckOnClick = True
        Me.ZoomToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ZoomToolStripButton.Name = "ZoomToolStripButton"
        '
        'DragToolStripButton
        '
        resources.ApplyResources(Me.DragToolStripButton, "DragToolStripButton")
        Me.DragToolStripButton.CheckOnClick = True
        Me.DragToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.DragToolStripButton.Name = "DragToolStripButton"
        '
        'PrintToolStripButton
        '
        resources.ApplyResources(Me.PrintToolStripButton, "PrintToolStripButton")
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        '
        'PrintPreviewToolStripButton
        '
        resources.ApplyResources(Me.PrintPreviewToolStripButton, "PrintPreviewToolStripButton")
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        '
        'PrintSetupToolStripButton
        '
        resources.ApplyResources(Me.PrintSetupToolStripButton, "PrintSetupToolStripButton")
        Me.PrintSetupToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PrintSetupToolStripButton.Name = "PrintSetupToolStripButton"
        '
        'OptionsToolStripButton
        '
        resources.ApplyResources(Me.OptionsToolStripButton, "OptionsToolStripButton")
        Me.OptionsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.OptionsToolStripButton.Name = "OptionsToolStripButton"
        '
        'SoundDataGraphForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SoundDataPlot)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "SoundDataGraphForm"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ZoomToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DragToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RealtimeSoundGraphTimer As System.Windows.Forms.Timer
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintSetupToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SoundDataPlot As Mithras.Plots.Plot
End Class
