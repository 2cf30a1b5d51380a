<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NoiseDataGraphForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NoiseDataGraphForm))
        Me.RealtimeSoundGraphTimer = New System.Windows.Forms.Timer(Me.components)
        Me.NoiseDataPlot = New Mithras.Plots.Plot
        Me.SuspendLayout()
        '
        'RealtimeSoundGraphTimer
        '
        Me.RealtimeSoundGraphTimer.Interval = 1000
        '
        'NoiseDataPlot
        '
        resources.ApplyResources(Me.NoiseDataPlot, "NoiseDataPlot")
        Me.NoiseDataPlot.Dragable = False
        Me.NoiseDataPlot.KeyWorkable = True
        Me.NoiseDataPlot.Name = "NoiseDataPlot"
        Me.NoiseDataPlot.ZoomByDrag = False
        Me.NoiseDataPlot.ZoomByMouseWheel = False
        Me.NoiseDataPlot.ZoomBySelection = False
        '
        'NoiseDataGraphForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.NoiseDataPlot)
        Me.Name = "NoiseDataGraphForm"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RealtimeSoundGraphTimer As System.Windows.Forms.Timer
    Friend WithEvents NoiseDataPlot As Mithras.Plots.Plot
End Class
