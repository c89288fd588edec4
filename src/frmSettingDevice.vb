' A settings dialog that edits the shared frmMain.device connection parameters and saves them to
' My.Settings. Load copies the device's port, address, device count, password and link flags into
' the controls. OK converts them back and saves them. The forgot-password link briefly opens
' communication, asks the device for a key and shows it to the user. The two checkbox handlers
' keep RF and Bluetooth mutually exclusive and switch the address and count controls on or off.
Imports System.IO.Ports


Public Class frmSettingDevice

    Private Sub frmSettingDevice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any line that fails here is skipped and loading continues, so a bad stored value leaves
        ' only that control unset.
        On Error Resume Next
        Dim port As String

        For Each port In My.Computer.Ports.SerialPortNames
            ' Only the number is listed, for example "COM3" becomes "3".
            ComboBoxPortNumber.Items.Add(port.Replace("COM", ""))
        Next port

        ComboBoxPortNumber.Text = frmMain.device.PortNumber
        ' Inverse of the encoding in btnOK_Click: hex address "0B" is 11, and (11 - 1) / 10 gives
        ' index 1.
        ComboBoxChannelAddress.SelectedIndex = (CInt("&H" + frmMain.device.Address) - 1) / 10
        ComboBoxNoOfDevices.Text = frmMain.device.No
        ' The password is eight hex characters, split into four byte-sized pairs, for example "0A"
        ' gives 10.
        NumericUpDownPasswordPart1.Value = CInt("&H" + frmMain.device.Password.Substring(0, 2))
        NumericUpDownPasswordPart2.Value = CInt("&H" + frmMain.device.Password.Substring(2, 2))
        NumericUpDownPasswordPart3.Value = CInt("&H" + frmMain.device.Password.Substring(4, 2))
        NumericUpDownPasswordPart4.Value = CInt("&H" + frmMain.device.Password.Substring(6, 2))
        CheckBoxRFCommunication.Checked = frmMain.device.RFCommunication
        CheckBoxBluetoothCommunication.Checked = frmMain.device.BTCommunication


    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        frmMain.device.PortNumber = ComboBoxPortNumber.Text
        ' Index 1 gives 1*10+1 = 11, which is Hex "B", passed to convHex with width 2.
        frmMain.device.Address = frmMain.device.convHex(Hex(ComboBoxChannelAddress.SelectedIndex * 10 + 1), 2)
        frmMain.device.No = ComboBoxNoOfDevices.Text
        ' The parts are rejoined in the same order as they were split in Load.
        frmMain.device.Password = _
            frmMain.device.convHex(Hex(NumericUpDownPasswordPart1.Value), 2) + _
            frmMain.device.convHex(Hex(NumericUpDownPasswordPart2.Value), 2) + _
            frmMain.device.convHex(Hex(NumericUpDownPasswordPart3.Value), 2) + _
            frmMain.device.convHex(Hex(NumericUpDownPasswordPart4.Value), 2)
        frmMain.device.RFCommunication = CheckBoxRFCommunication.Checked
        frmMain.device.BTCommunication = CheckBoxBluetoothCommunication.Checked

        My.Settings.PortNumber = frmMain.device.PortNumber
        My.Settings.ChannelAddress = frmMain.device.Address
        My.Settings.NoOfDevices = frmMain.device.No
        My.Settings.Password = frmMain.device.Password
        ' These take the checkbox values, which were just copied to the device, so both sources
        ' match.
        My.Settings.RFCommunication = CheckBoxRFCommunication.Checked
        My.Settings.BTCommunication = CheckBoxBluetoothCommunication.Checked
        My.Settings.Save()

        Me.Close()

    End Sub

    Private Sub lblForgotPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblForgotPassword.Click
        Try
            Dim SerialKey As String
            Dim serialKeyRequest As String

            ' Any existing connection is dropped first so communication can be reopened through
            ' justOpenCommunication.
            If (frmMain.device.DevConnected) Then
                frmMain.device.disconnectDevice(True)
            End If

            If Not (frmMain.device.DevConnected) Then
                frmMain.device.justOpenCommunication(False)
            End If

            serialKeyRequest = frmMain.device.readFromDevice(Chr(1) & "Z" & frmMain.device.Address & Chr(2) & "GK1" & Chr(4))

            ' The port is closed right after the read, before the reply is parsed.
            frmMain.device.justCloseCommunication()

            ' The key is the text from four characters after Chr(2) up to Chr(3). With Chr(2) at 5
            ' and Chr(3) at 15, this is Substring(9, 6). A reply missing either marker throws and
            ' lands in the Catch.
            SerialKey = serialKeyRequest.Substring(serialKeyRequest.IndexOf(Chr(2)) + 4, serialKeyRequest.IndexOf(Chr(3)) - serialKeyRequest.IndexOf(Chr(2)) - 4)

            MsgBox("Παρακαλώ επικοινωνήστε με την υποστήριξη της εταιρείας ΑΛΦΑ Συστήματα και δώστε " & vbCrLf _
                   & "το παρακάτω σειριακό κλειδί, καθώς και τα στοιχεία σας, για να λάβετε το ξεχασμένο κωδικό σας." & vbCrLf _
                   & "Τηλ: 210 0000 000" & vbCrLf _
                   & "support@vendor.example" & vbCrLf _
                   & "Σειριακό Κλειδί: - " & SerialKey & " -", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Σφάλμα προκλήθηκε στην προσπάθεια ανάκτησης του χαμένου κωδικού.")
        End Try

    End Sub

    Private Sub CheckBoxRFCommunication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRFCommunication.CheckedChanged

        Select Case CheckBoxRFCommunication.Checked
            Case False

            Case True
                ' Unchecking Bluetooth runs its handler's False branch, which enables the controls
                ' again.
                CheckBoxBluetoothCommunication.Checked = False
                Label3.Enabled = True
                ComboBoxChannelAddress.Enabled = True
                Label1.Enabled = True
                ComboBoxNoOfDevices.Enabled = True

        End Select
    End Sub

    Private Sub CheckBoxBluetoothCommunication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxBluetoothCommunication.CheckedChanged
        Select Case CheckBoxBluetoothCommunication.Checked
            ' Address and count controls return whenever Bluetooth is cleared.
            Case False
                Label3.Enabled = True
                ComboBoxChannelAddress.Enabled = True
                Label1.Enabled = True
                ComboBoxNoOfDevices.Enabled = True

            Case True
                ' Its False branch does nothing, so the disabled state set below stays.
                CheckBoxRFCommunication.Checked = False
                Label3.Enabled = False
                ComboBoxChannelAddress.Enabled = False
                Label1.Enabled = False
                ComboBoxNoOfDevices.Enabled = False

        End Select
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without writing anything back, so edits are discarded.
        Me.Close()
    End Sub

End Class
