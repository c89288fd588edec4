<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvancedSettings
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
        Me.btnGetFW = New System.Windows.Forms.Button()
        Me.btnDelAnim = New System.Windows.Forms.Button()
        Me.btnUploadAnim = New System.Windows.Forms.Button()
        Me.cmbAnim = New System.Windows.Forms.ComboBox()
        Me.lblFWVers = New System.Windows.Forms.Label()
        Me.cmbAnimSmall = New System.Windows.Forms.ComboBox()
        Me.chkOnEmpty = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnGetFW
        '
        Me.btnGetFW.Location = New System.Drawing.Point(12, 12)
        Me.btnGetFW.Name = "btnGetFW"
        Me.btnGetFW.Size = New System.Drawing.Size(112, 23)
        Me.btnGetFW.TabIndex = 0
        Me.btnGetFW.Text = "FirmwareVersion:"
        Me.btnGetFW.UseVisualStyleBackColor = True
        '
        'btnDelAnim
        '
        Me.btnDelAnim.Location = New System.Drawing.Point(12, 41)
        Me.btnDelAnim.Name = "btnDelAnim"
        Me.btnDelAnim.Size = New System.Drawing.Size(112, 23)
        Me.btnDelAnim.TabIndex = 1
        Me.btnDelAnim.Text = "Delete Animation:"
        Me.btnDelAnim.UseVisualStyleBackColor = True
        '
        'btnUploadAnim
        '
        Me.btnUploadAnim.Location = New System.Drawing.Point(13, 105)
        Me.btnUploadAnim.Name = "btnUploadAnim"
        Me.btnUploadAnim.Size = New System.Drawing.Size(111, 23)
        Me.btnUploadAnim.TabIndex = 2
        Me.btnUploadAnim.Text = "Upload Animation..."
        Me.btnUploadAnim.UseVisualStyleBackColor = True
        '
        'cmbAnim
        '
        Me.cmbAnim.FormattingEnabled = True
        Me.cmbAnim.Location = New System.Drawing.Point(130, 43)
        Me.cmbAnim.Name = "cmbAnim"
        Me.cmbAnim.Size = New System.Drawing.Size(165, 21)
        Me.cmbAnim.TabIndex = 3
        '
        'lblFWVers
        '
        Me.lblFWVers.AutoSize = True
        Me.lblFWVers.Location = New System.Drawing.Point(130, 17)
        Me.lblFWVers.Name = "lblFWVers"
        Me.lblFWVers.Size = New System.Drawing.Size(0, 13)
        Me.lblFWVers.TabIndex = 4
        '
        'cmbAnimSmall
        '
        Me.cmbAnimSmall.FormattingEnabled = True
        Me.cmbAnimSmall.Location = New System.Drawing.Point(150, 70)
        Me.cmbAnimSmall.Name = "cmbAnimSmall"
        Me.cmbAnimSmall.Size = New System.Drawing.Size(121, 21)
        Me.cmbAnimSmall.TabIndex = 5
        Me.cmbAnimSmall.Visible = False
        '
        'chkOnEmpty
        '
        Me.chkOnEmpty.AutoSize = True
        Me.chkOnEmpty.Location = New System.Drawing.Point(13, 135)
        Me.chkOnEmpty.Name = "chkOnEmpty"
        Me.chkOnEmpty.Size = New System.Drawing.Size(171, 17)
        Me.chkOnEmpty.TabIndex = 6
        Me.chkOnEmpty.Text = "Enable Dot on Empty Scenario"
        Me.chkOnEmpty.UseVisualStyleBackColor = True
        '
        'frmAdvancedSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(314, 162)
        Me.Controls.Add(Me.chkOnEmpty)
        Me.Controls.Add(Me.cmbAnimSmall)
        Me.Controls.Add(Me.lblFWVers)
        Me.Controls.Add(Me.cmbAnim)
        Me.Controls.Add(Me.btnUploadAnim)
        Me.Controls.Add(Me.btnDelAnim)
        Me.Controls.Add(Me.btnGetFW)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(330, 200)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(330, 200)
        Me.Name = "frmAdvancedSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Administration Mode"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGetFW As System.Windows.Forms.Button
    Friend WithEvents btnDelAnim As System.Windows.Forms.Button
    Friend WithEvents btnUploadAnim As System.Windows.Forms.Button
    Friend WithEvents cmbAnim As System.Windows.Forms.ComboBox
    Friend WithEvents lblFWVers As System.Windows.Forms.Label
    Friend WithEvents cmbAnimSmall As System.Windows.Forms.ComboBox
    Friend WithEvents chkOnEmpty As System.Windows.Forms.CheckBox
End Class
