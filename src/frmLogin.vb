Public Class frmLogin

    Dim loggedIn As Boolean = False

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Only the sign's own password opens the advanced settings.
        If txtPassword.Text = frmMain.device.Password Then
            loggedIn = True
            frmAdvancedSettings.Show()
            Me.Close()
        Else
            MsgBox("Λάθος Κωδικός!", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmLogin_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Without a successful login the main form, disabled by its caller, is enabled again.
        If Not loggedIn Then frmMain.Enabled = True
    End Sub

End Class
