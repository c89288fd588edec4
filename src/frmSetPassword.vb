''' <summary>
''' Lets the user edit a four-byte password, writes it to each address in a consecutive range, then
''' saves it to settings and reconnects; Load fills the four fields from the current password.
''' </summary>
Public Class frmSetPassword

    Private Sub ButtonSetNewPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetNewPassword.Click

        ' Addresses are read as hex and offset by i, so a start of 0A with No of 3 targets 0A, 0B
        ' and 0C; the base address is restored after each pass.
        Dim oldAddress As String = frmMain.device.Address
        Dim i As Short
        ' If No is 0 the loop is skipped and this default becomes the saved password.
        Dim newPassword As String = "01020304"

        Me.Cursor = Cursors.WaitCursor

        For i = 0 To frmMain.device.No - 1
            frmMain.device.Address = frmMain.device.convHex(Hex(CInt("&H" & oldAddress) + i), 2)

            newPassword = frmMain.device.convHex(Hex(NumericUpDownPasswordPart1.Value), 2) & _
                          frmMain.device.convHex(Hex(NumericUpDownPasswordPart2.Value), 2) & _
                          frmMain.device.convHex(Hex(NumericUpDownPasswordPart3.Value), 2) & _
                          frmMain.device.convHex(Hex(NumericUpDownPasswordPart4.Value), 2)
            frmMain.device.setPassword(newPassword)
            frmMain.device.disconnectDevice(True)
            frmMain.device.Address = oldAddress
        Next

        frmMain.device.Password = newPassword
        My.Settings.Password = frmMain.device.Password

        My.Settings.Save()

        frmMain.device.connectDevice(True, False)

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub frmSetPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Password needs at least eight hex characters; each pair fills one field, so 0A0B0C0D
        ' gives 10, 11, 12 and 13.
        NumericUpDownPasswordPart1.Value = CInt("&H" & frmMain.device.Password.Substring(0, 2))
        NumericUpDownPasswordPart2.Value = CInt("&H" & frmMain.device.Password.Substring(2, 2))
        NumericUpDownPasswordPart3.Value = CInt("&H" & frmMain.device.Password.Substring(4, 2))
        NumericUpDownPasswordPart4.Value = CInt("&H" & frmMain.device.Password.Substring(6, 2))

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
