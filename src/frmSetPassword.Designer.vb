<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSetPassword
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetPassword))
        Me.NumericUpDownPasswordPart4 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownPasswordPart3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownPasswordPart2 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownPasswordPart1 = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.ButtonSetNewPassword = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownPasswordPart4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownPasswordPart3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownPasswordPart2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownPasswordPart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumericUpDownPasswordPart4
        '
        resources.ApplyResources(Me.NumericUpDownPasswordPart4, "NumericUpDownPasswordPart4")
        Me.NumericUpDownPasswordPart4.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownPasswordPart4.Name = "NumericUpDownPasswordPart4"
        '
        'NumericUpDownPasswordPart3
        '
        resources.ApplyResources(Me.NumericUpDownPasswordPart3, "NumericUpDownPasswordPart3")
        Me.NumericUpDownPasswordPart3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownPasswordPart3.Name = "NumericUpDownPasswordPart3"
        '
        'NumericUpDownPasswordPart2
        '
        resources.ApplyResources(Me.NumericUpDownPasswordPart2, "NumericUpDownPasswordPart2")
        Me.NumericUpDownPasswordPart2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownPasswordPart2.Name = "NumericUpDownPasswordPart2"
        '
        'NumericUpDownPasswordPart1
        '
        resources.ApplyResources(Me.NumericUpDownPasswordPart1, "NumericUpDownPasswordPart1")
        Me.NumericUpDownPasswordPart1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownPasswordPart1.Name = "NumericUpDownPasswordPart1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Name = "Label2"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'ButtonSetNewPassword
        '
        resources.ApplyResources(Me.ButtonSetNewPassword, "ButtonSetNewPassword")
        Me.ButtonSetNewPassword.Name = "ButtonSetNewPassword"
        Me.ButtonSetNewPassword.UseVisualStyleBackColor = True
        '
        'frmSetPassword
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Controls.Add(Me.ButtonSetNewPassword)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.NumericUpDownPasswordPart4)
        Me.Controls.Add(Me.NumericUpDownPasswordPart3)
        Me.Controls.Add(Me.NumericUpDownPasswordPart2)
        Me.Controls.Add(Me.NumericUpDownPasswordPart1)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSetPassword"
        Me.Opacity = 0.95R
        CType(Me.NumericUpDownPasswordPart4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownPasswordPart3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownPasswordPart2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownPasswordPart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NumericUpDownPasswordPart4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownPasswordPart3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownPasswordPart2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownPasswordPart1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents ButtonSetNewPassword As System.Windows.Forms.Button
End Class
