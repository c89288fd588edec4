<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettingDevice
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettingDevice))
        Me.lblCommPort = New System.Windows.Forms.Label()
        Me.ComboBoxPortNumber = New System.Windows.Forms.ComboBox()
        Me.ComboBoxNoOfDevices = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.CheckBoxRFCommunication = New System.Windows.Forms.CheckBox()
        Me.NumericUpDownPasswordPart1 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownPasswordPart2 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownPasswordPart3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDownPasswordPart4 = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxChannelAddress = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblForgotPassword = New System.Windows.Forms.Label()
        Me.CheckBoxBluetoothCommunication = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownPasswordPart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownPasswordPart2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownPasswordPart3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownPasswordPart4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCommPort
        '
        resources.ApplyResources(Me.lblCommPort, "lblCommPort")
        Me.lblCommPort.ForeColor = System.Drawing.Color.Black
        Me.lblCommPort.Name = "lblCommPort"
        '
        'ComboBoxPortNumber
        '
        Me.ComboBoxPortNumber.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxPortNumber, "ComboBoxPortNumber")
        Me.ComboBoxPortNumber.Name = "ComboBoxPortNumber"
        '
        'ComboBoxNoOfDevices
        '
        Me.ComboBoxNoOfDevices.FormattingEnabled = True
        Me.ComboBoxNoOfDevices.Items.AddRange(New Object() {resources.GetString("ComboBoxNoOfDevices.Items"), resources.GetString("ComboBoxNoOfDevices.Items1"), resources.GetString("ComboBoxNoOfDevices.Items2"), resources.GetString("ComboBoxNoOfDevices.Items3"), resources.GetString("ComboBoxNoOfDevices.Items4"), resources.GetString("ComboBoxNoOfDevices.Items5"), resources.GetString("ComboBoxNoOfDevices.Items6"), resources.GetString("ComboBoxNoOfDevices.Items7"), resources.GetString("ComboBoxNoOfDevices.Items8"), resources.GetString("ComboBoxNoOfDevices.Items9")})
        resources.ApplyResources(Me.ComboBoxNoOfDevices, "ComboBoxNoOfDevices")
        Me.ComboBoxNoOfDevices.Name = "ComboBoxNoOfDevices"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Name = "Label2"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'CheckBoxRFCommunication
        '
        resources.ApplyResources(Me.CheckBoxRFCommunication, "CheckBoxRFCommunication")
        Me.CheckBoxRFCommunication.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxRFCommunication.Name = "CheckBoxRFCommunication"
        Me.CheckBoxRFCommunication.UseVisualStyleBackColor = True
        '
        'NumericUpDownPasswordPart1
        '
        resources.ApplyResources(Me.NumericUpDownPasswordPart1, "NumericUpDownPasswordPart1")
        Me.NumericUpDownPasswordPart1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownPasswordPart1.Name = "NumericUpDownPasswordPart1"
        '
        'NumericUpDownPasswordPart2
        '
        resources.ApplyResources(Me.NumericUpDownPasswordPart2, "NumericUpDownPasswordPart2")
        Me.NumericUpDownPasswordPart2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownPasswordPart2.Name = "NumericUpDownPasswordPart2"
        '
        'NumericUpDownPasswordPart3
        '
        resources.ApplyResources(Me.NumericUpDownPasswordPart3, "NumericUpDownPasswordPart3")
        Me.NumericUpDownPasswordPart3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownPasswordPart3.Name = "NumericUpDownPasswordPart3"
        '
        'NumericUpDownPasswordPart4
        '
        resources.ApplyResources(Me.NumericUpDownPasswordPart4, "NumericUpDownPasswordPart4")
        Me.NumericUpDownPasswordPart4.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NumericUpDownPasswordPart4.Name = "NumericUpDownPasswordPart4"
        '
        'ComboBoxChannelAddress
        '
        Me.ComboBoxChannelAddress.FormattingEnabled = True
        Me.ComboBoxChannelAddress.Items.AddRange(New Object() {resources.GetString("ComboBoxChannelAddress.Items"), resources.GetString("ComboBoxChannelAddress.Items1"), resources.GetString("ComboBoxChannelAddress.Items2"), resources.GetString("ComboBoxChannelAddress.Items3"), resources.GetString("ComboBoxChannelAddress.Items4"), resources.GetString("ComboBoxChannelAddress.Items5"), resources.GetString("ComboBoxChannelAddress.Items6"), resources.GetString("ComboBoxChannelAddress.Items7")})
        resources.ApplyResources(Me.ComboBoxChannelAddress, "ComboBoxChannelAddress")
        Me.ComboBoxChannelAddress.Name = "ComboBoxChannelAddress"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Name = "Label3"
        '
        'lblForgotPassword
        '
        Me.lblForgotPassword.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblForgotPassword.ForeColor = System.Drawing.Color.WhiteSmoke
        resources.ApplyResources(Me.lblForgotPassword, "lblForgotPassword")
        Me.lblForgotPassword.Name = "lblForgotPassword"
        '
        'CheckBoxBluetoothCommunication
        '
        resources.ApplyResources(Me.CheckBoxBluetoothCommunication, "CheckBoxBluetoothCommunication")
        Me.CheckBoxBluetoothCommunication.Checked = True
        Me.CheckBoxBluetoothCommunication.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxBluetoothCommunication.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxBluetoothCommunication.Name = "CheckBoxBluetoothCommunication"
        Me.CheckBoxBluetoothCommunication.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSettingDevice
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.CheckBoxBluetoothCommunication)
        Me.Controls.Add(Me.lblForgotPassword)
        Me.Controls.Add(Me.ComboBoxChannelAddress)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumericUpDownPasswordPart4)
        Me.Controls.Add(Me.NumericUpDownPasswordPart3)
        Me.Controls.Add(Me.NumericUpDownPasswordPart2)
        Me.Controls.Add(Me.NumericUpDownPasswordPart1)
        Me.Controls.Add(Me.CheckBoxRFCommunication)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBoxNoOfDevices)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBoxPortNumber)
        Me.Controls.Add(Me.lblCommPort)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSettingDevice"
        CType(Me.NumericUpDownPasswordPart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownPasswordPart2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownPasswordPart3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownPasswordPart4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCommPort As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPortNumber As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxNoOfDevices As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents CheckBoxRFCommunication As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDownPasswordPart1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownPasswordPart2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownPasswordPart3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownPasswordPart4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBoxChannelAddress As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblForgotPassword As System.Windows.Forms.Label
    Friend WithEvents CheckBoxBluetoothCommunication As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
