<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgress))
        Me.lblProgress = New System.Windows.Forms.Label
        Me.pgrsBrProgress = New System.Windows.Forms.ProgressBar
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lblProgress
        '
        resources.ApplyResources(Me.lblProgress, "lblProgress")
        Me.lblProgress.ForeColor = System.Drawing.Color.Black
        Me.lblProgress.Name = "lblProgress"
        '
        'pgrsBrProgress
        '
        resources.ApplyResources(Me.pgrsBrProgress, "pgrsBrProgress")
        Me.pgrsBrProgress.BackColor = System.Drawing.Color.White
        Me.pgrsBrProgress.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.pgrsBrProgress.MarqueeAnimationSpeed = 10
        Me.pgrsBrProgress.Name = "pgrsBrProgress"
        Me.pgrsBrProgress.Step = 1
        Me.pgrsBrProgress.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'frmProgress
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ControlBox = False
        Me.Controls.Add(Me.pgrsBrProgress)
        Me.Controls.Add(Me.lblProgress)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmProgress"
        Me.Opacity = 0.8
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents pgrsBrProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
