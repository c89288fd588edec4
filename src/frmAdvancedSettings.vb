''' <summary>
''' Advanced-settings dialog that disables frmMain while it is open and re-enables it when disposed.
''' It copies frmMain's animation and template lists into its own combo boxes, then passes firmware
''' reads, uploads, deletions and the dot-on-empty flag on to frmMain. Choosing item 0 in cmbAnim
''' shows cmbAnimSmall, and deletion then targets the small list instead.
''' </summary>
Public Class frmAdvancedSettings
    
    Private Sub frmAdvancedSettings_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        frmMain.Enabled = True
    End Sub

    Private Sub frmAdvancedSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        refreshComboBox()
        ' Set after the lists are copied; the Disposed handler undoes it.
        frmMain.Enabled = False
        ' Setting Checked here also fires chkOnEmpty_CheckedChanged, which writes the same value
        ' back to frmMain.
        chkOnEmpty.Checked = frmMain.dotOnEmpty
    End Sub

    Private Sub removeAnim()
        ' Nothing to delete when no item is chosen or the placeholder is chosen.
        If cmbAnim.Text = "-- Empty Space --" Or cmbAnim.Text = Nothing Then Exit Sub
        ' Item 0 switches to the small list; its device index is offset by 100, so small item 3
        ' deletes device file 103.
        If cmbAnim.SelectedIndex = 0 Then
            If cmbAnimSmall.SelectedIndex = 0 Or cmbAnimSmall.Text = "-- Empty Space --" Or cmbAnimSmall.Text = Nothing Then Exit Sub
            Dim animIndex As String = cmbAnimSmall.SelectedIndex
            Try
                ' Steps run in order; if one throws, the remaining deletions are skipped and only
                ' the message box is shown.
                frmMain.deleteFileFromDevice(cmbAnimSmall.SelectedIndex + 100)
                frmMain.deleteEntryFromFile_Small(animIndex)
                frmMain.deleteAnimFile_Small(animIndex)
            Catch ex As Exception
                MessageBox.Show("Αποτυχία διαγραφής αρχείου")
            End Try
        Else
            Dim animIndex As String = cmbAnim.SelectedIndex
            Dim animFilename As String = cmbAnim.Text
            Try
                ' The large-list index goes to the device unchanged, so item 3 deletes device file
                ' 3; the MMDLs entry is matched by file name, not index.
                frmMain.deleteFileFromDevice(animIndex)
                frmMain.deleteEntryFromMMDLs(animFilename)
                frmMain.deleteEntryFromFile(animIndex)
                frmMain.deleteAnimFile(animIndex)
            Catch ex As Exception
                MessageBox.Show("Αποτυχία διαγραφής αρχείου")
            End Try
        End If
    End Sub

    Private Sub refreshComboBox()
        ' Clear the ComboBox
        cmbAnim.Items.Clear()
        ' Loop through ComboBoxAnimationLibrary and populate cmbAnim
        For Each item As String In frmMain.ComboBoxAnimationLibrary.Items
            cmbAnim.Items.Add(item)
        Next
        cmbAnimSmall.Items.Clear()
        'add templates on small combobox
        For Each item As String In frmMain.ComboBoxTemplate.Items
            cmbAnimSmall.Items.Add(item)
        Next
    End Sub

    Private Sub btnGetFW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetFW.Click
        Me.Cursor = Cursors.WaitCursor
        lblFWVers.Text = frmMain.getFirmware()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnDelAnim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelAnim.Click
        ' This repeats removeAnim's guard so the previews are left alone when nothing is chosen.
        If cmbAnim.Text = "-- Empty Space --" Or cmbAnim.Text = Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        frmMain.CheckBoxPreviewEffect.Checked = False
        frmMain.CheckBoxPreviewScenarioOpen.Checked = False
        frmMain.CheckBoxPreviewScenarioClosed.Checked = False
        frmMain.CheckBoxPreviewScenarioOnDuty.Checked = False
        removeAnim()
        ' frmMain's lists must be refreshed first, because refreshComboBox copies from them.
        frmMain.refreshLists()
        refreshComboBox()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnUploadAnim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadAnim.Click
        Me.Cursor = Cursors.WaitCursor
        ' The upload is passed on to frmMain's own menu handler, with this form as the sender.
        frmMain.AddNewAnimationFileToolStripMenuItem_Click(Me, e)
        refreshComboBox()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmbAnim_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAnim.SelectedIndexChanged
        ' The small list is hidden for every other index, including -1 when nothing is selected.
        If cmbAnim.SelectedIndex = 0 Then
            cmbAnimSmall.Visible = True
        Else
            cmbAnimSmall.Visible = False
        End If
    End Sub


    Private Sub chkOnEmpty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOnEmpty.CheckedChanged
        ' The flag is written to frmMain as soon as the box changes, not when the form closes.
        If chkOnEmpty.Checked = True Then
            frmMain.dotOnEmpty = True
        ElseIf chkOnEmpty.Checked = False Then
            frmMain.dotOnEmpty = False
        End If
    End Sub
End Class
