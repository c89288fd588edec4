' Drives the main form's scenario editor and the timers behind its previews and device checks.
' Choosing a font layout or template sets the preview background, the default text and which
' inputs are shown. The add button checks the text, builds a clsSelectedAnim, and either appends
' it to or replaces a row in one of five scenario lists chosen by the active tab.
' loadAnimationList then rebuilds all five list views, so row n always matches list item n.
' TmrPreview plays whatever the shared animationFileToPreview field points at; the template combo
' and TimerPreviewScenario both set that field, and the latter walks the active tab's list by each
' item's duration. TimerLoading copies animation names into the library combo as they appear,
' while the device timer, the settings dialog and TstDeviceConnected reconnect to and probe the
' devices.
Imports System.Drawing.Text
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Threading
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub ComboBoxFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxFont.SelectedIndexChanged
        Select Case ComboBoxFont.SelectedIndex
            Case 0
                TextBoxLine1.Text = "TEXT HERE"
                TextBoxLine2.Text = "TEXT HERE"
                PictureBoxAnimationPreview.BackgroundImage = GenCross_2Lines
                TextBoxLine1.Visible = True
                TextBoxLine2.Visible = True
                Label2.Visible = True
                CheckBoxFlashing.Visible = True
                CheckBox1.Visible = True
                btnTime1.Visible = True
                btnDate1.Visible = True
                btnTemperature1.Visible = True
                ' The selector is the literal "48_G", so only that branch runs, and it changes
                ' nothing. The 36_G branch, which would hide the second-line controls, is never
                ' reached.
                Select Case "48_G"
                    Case "36_BG"
                    Case "48_G"
                    Case "48_G_Advance"
                    Case "36_G"
                        TextBoxLine2.Visible = False
                        CheckBox1.Visible = False
                    Case "48_G_Dravotra"
                    Case "48_G_BelteFen"
                End Select
            Case 1
                TextBoxLine1.Text = "MyTxt"
                TextBoxLine2.Text = ""
                TextBoxLine2.Visible = False
                PictureBoxAnimationPreview.BackgroundImage = GenCross_1LineTail
                TextBoxLine1.Visible = True
                Label2.Visible = True
                CheckBoxFlashing.Visible = True
                CheckBox1.Visible = False
                btnTime1.Visible = True
                btnDate1.Visible = True
                btnTemperature1.Visible = True
                Select Case "48_G"
                    Case "36_BG"
                    Case "48_G"
                    Case "48_G_Advance"
                    Case "36_G"
                    Case "48_G_Dravotra"
                    Case "48_G_BelteFen"
                End Select
            Case 2
                TextBoxLine1.Text = "TEXT"
                TextBoxLine2.Text = ""
                TextBoxLine2.Visible = False
                PictureBoxAnimationPreview.BackgroundImage = GenCross_1LineBIG
                TextBoxLine1.Visible = True
                Label2.Visible = True
                CheckBoxFlashing.Visible = True
                CheckBox1.Visible = False
                btnTime1.Visible = True
                btnDate1.Visible = True
                btnTemperature1.Visible = True
                Select Case "48_G"
                    Case "36_BG"
                    Case "48_G"
                    Case "48_G_Advance"
                    Case "36_G"
                    Case "48_G_Dravotra"
                    Case "48_G_BelteFen"
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Combo item n maps to animationFile_small(n - 1). "-- Empty Space --" items are ignored, so
    ''' the previous preview keeps playing. If the lookup throws, the preview is blanked and
    ''' TmrPreview idles until a file is set again.
    ''' </summary>
    Private Sub ComboBoxTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxTemplate.SelectedIndexChanged
        If ComboBoxTemplate.Text = "-- Empty Space --" Then
            Exit Sub
        End If
        Try
            animationFileToPreview = animationFile_small(ComboBoxTemplate.SelectedIndex - 1)
            ' Resetting the frame index makes the new file start from its first frame instead of
            ' wherever the old file's counter had reached.
            iiPreviewer = 0
        Catch ex As Exception
            animationFileToPreview = Nothing
            PictureBoxAnimationPreview.Image = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Builds one scenario item from the editor controls. It validates the input, composes a
    ''' description, and stores the item in the list of the active tab, either by appending it or by
    ''' replacing the selected row. It then refreshes every list view. Any failed check returns
    ''' before the list is touched.
    ''' </summary>
    Private Sub ButtonAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        If ComboBoxAnimationLibrary.Text = "-- Empty Space --" Then
            Exit Sub
        End If
        Dim s = New clsSelectedAnim
        Try
            ' A negative index means nothing is selected, so nothing is added.
            If ComboBoxAnimationLibrary.SelectedIndex < 0 Then Exit Sub
            s.animIndex = ComboBoxAnimationLibrary.SelectedIndex
            Try
                s.Description = ComboBoxAnimationLibrary.Text
            Catch ex As Exception
                s.Description = "TEXT"
            End Try
            s.duration = NumericUpDownDuration.Value
            Try
                ' Font and template are required only for library item 0, the text-based
                ' animation. For other library items, a missing selection is stored as -1.
                If ComboBoxFont.SelectedIndex < 0 Or ComboBoxTemplate.SelectedIndex < 0 Then
                    If s.animIndex = 0 Then
                        MsgBox("Παρακαλώ επιβεβαιώστε οτι έχετε επιλέξει γραμματοσειρά και συνοδευτικό γραφικό.")
                        Exit Sub
                    End If
                End If
                s.FontIndex = ComboBoxFont.SelectedIndex
                s.TemplateIndex = ComboBoxTemplate.SelectedIndex
                If TextBoxLine1.Text.IndexOf("[") > -1 Or TextBoxLine1.Text.IndexOf("]") > -1 Or TextBoxLine2.Text.IndexOf("[") > -1 Or TextBoxLine2.Text.IndexOf("]") > -1 Then
                    MsgBox("Παρακαλώ μην χρησιμοποιείται [αγκύλες] στο κείμενό σας.")
                    Exit Sub
                End If
                If TextBoxLine1.Text.IndexOf("\") > -1 Or TextBoxLine2.Text.IndexOf("\") > -1 Then
                    MsgBox("Παρακαλώ μην χρησιμοποιείται ανάποδη κάθετο \ στο κείμενό σας.")
                    Exit Sub

                End If
                If TextBoxLine1.Text.Length > 120 Then
                    MsgBox("Το κείμενο σας είναι πολύ μεγάλο. Επιτρεπόμενο όριο μέχρι 120 χαρακτήρες.")
                    Exit Sub
                End If

                ' Any exception from here to the end of the description block is swallowed by the
                ' empty catch below. The item is still stored with whatever fields had been set by
                ' then.
                s.line1Data = TextBoxLine1.Text
                s.line2Data = TextBoxLine2.Text
                s.line1Flashing = CheckBoxFlashing.Checked
                s.line2Flashing = CheckBox1.Checked
                s.BlueFrame = CheckBoxBlueFrame.Checked

                ' With the fixed selector, only the "48_G" branch runs. For item 0 it appends the
                ' font, template and both lines. For example, library text "X", font "A", template
                ' "B", lines "HI" and "" give "X - A - B (HI)()". Other library items keep the
                ' plain library text.
                Select Case "48_G"
                    Case "36_BG"
                        If s.animIndex = 0 Then
                            If s.BlueFrame = True Then
                                s.Description = s.Description & " - " & ComboBoxFont.Text & " - " & ComboBoxTemplate.Text & " - Μπλέ Πλαίσιο - " & "(" & s.line1Data & ")"
                            Else
                                s.Description = s.Description & " - " & ComboBoxFont.Text & " - " & ComboBoxTemplate.Text & " - " & "(" & s.line1Data & ")"
                            End If
                        End If
                    Case "48_G"
                        If s.animIndex = 0 Then
                            s.Description = s.Description & " - " & ComboBoxFont.Text & " - " & ComboBoxTemplate.Text & " " & "(" & s.line1Data & ")" & "(" & s.line2Data & ")"
                        End If
                    Case "48_G_Advance"
                        If s.animIndex = 0 Then
                            s.Description = s.Description & " - " & ComboBoxFont.Text & " - " & ComboBoxTemplate.Text & " " & "(" & s.line1Data & ")" & "(" & s.line2Data & ")"
                        End If
                    Case "36_G"
                        If s.animIndex = 0 Then
                            s.Description = s.Description & " - " & ComboBoxFont.Text & " - " & ComboBoxTemplate.Text & " " & "(" & s.line1Data & ")" & "(" & s.line2Data & ")"
                        End If
                    Case "48_G_Dravotra"
                        If s.animIndex = 0 Then
                            s.Description = s.Description & " - " & ComboBoxFont.Text & " - " & ComboBoxTemplate.Text & " " & "(" & s.line1Data & ")" & "(" & s.line2Data & ")"
                        End If
                    Case "48_G_BelteFen"
                        If s.animIndex = 0 Then
                            s.Description = s.Description & " - " & ComboBoxFont.Text & " - " & ComboBoxTemplate.Text & " " & "(" & s.line1Data & ")" & "(" & s.line2Data & ")"
                        End If
                End Select


            Catch ex As Exception
            End Try


            ' The button caption selects the mode. "Προσθήκη" appends to the end of the list, and
            ' "Ενημέρωση" replaces the selected row. Tabs 0 to 4 map to MMDLsOpen, MMDLsClosed,
            ' MMDLsOnDuty, MMDLs4 and MMDLs5; any other tab index stores nothing.
            Select Case ButtonAdd.Text
                Case "Προσθήκη"
                    Select Case tabPagesMode.SelectedIndex
                        Case 0
                            MMDLsOpen.Add(s)
                        Case 1
                            MMDLsClosed.Add(s)
                        Case 2
                            MMDLsOnDuty.Add(s)
                        Case 3
                            MMDLs4.Add(s)
                        Case 4
                            MMDLs5.Add(s)
                    End Select
                Case "Ενημέρωση"
                    Select Case tabPagesMode.SelectedIndex
                        Case 0
                            ' Update mode replaces the selected row in place. With no row
                            ' selected, SelectedIndices(0) throws, the outer catch shows the error,
                            ' and nothing is replaced or reloaded.
                            MMDLsOpen(ListViewScenarioOpen.SelectedIndices(0)) = s
                        Case 1
                            MMDLsClosed(ListViewScenarioClosed.SelectedIndices(0)) = s
                        Case 2
                            MMDLsOnDuty(ListViewScenarioOnDuty.SelectedIndices(0)) = s
                        Case 3
                            MMDLs4(ListViewScenario4.SelectedIndices(0)) = s
                        Case 4
                            MMDLs5(ListViewScenario5.SelectedIndices(0)) = s
                    End Select
                    ' After a successful update, the editor returns to add mode: the library combo
                    ' is unlocked, the caption is reset and the group box colour is restored.
                    btnCancel.Visible = False
                    ComboBoxAnimationLibrary.Enabled = True
                    ButtonAdd.Text = "Προσθήκη"
                    GroupBox1.BackColor = SystemColors.Control
            End Select
            ' The mode numbers run one above the tab indexes (mode 1 is tab 0). All five views are
            ' rebuilt, not just the active one.
            loadAnimationList(1)
            loadAnimationList(2)
            loadAnimationList(3)
            loadAnimationList(4)
            loadAnimationList(5)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the list view for mode 1 to 5 and adds one row per list item, in list order, with the
    ''' description and a duration sub-item. The update path relies on this, because
    ''' SelectedIndices(0) is used directly as the list index. An empty list gives n = -1, so the
    ''' loop is skipped and the view stays empty. Any other mode does nothing.
    ''' </summary>
    Private Sub loadAnimationList(ByVal mode As Integer)
        Dim i As Integer
        Select Case mode
            Case 1
                Dim n As Integer = MMDLsOpen.Count - 1
                ListViewScenarioOpen.Items.Clear()
                Dim lstItem As clsSelectedAnim
                For i = 0 To n
                    lstItem = MMDLsOpen(i)
                    ListViewScenarioOpen.Items.Add(lstItem.Description).SubItems.Add(lstItem.duration)
                Next
            Case 2
                Dim n As Integer = MMDLsClosed.Count - 1
                ListViewScenarioClosed.Items.Clear()
                Dim lstItem As clsSelectedAnim
                For i = 0 To n
                    lstItem = MMDLsClosed(i)
                    ListViewScenarioClosed.Items.Add(lstItem.Description).SubItems.Add(lstItem.duration)
                Next
            Case 3
                Dim n As Integer = MMDLsOnDuty.Count - 1
                ListViewScenarioOnDuty.Items.Clear()
                Dim lstItem As clsSelectedAnim
                For i = 0 To n
                    lstItem = MMDLsOnDuty(i)
                    ListViewScenarioOnDuty.Items.Add(lstItem.Description).SubItems.Add(lstItem.duration)
                Next
            Case 4
                Dim n As Integer = MMDLs4.Count - 1
                ListViewScenario4.Items.Clear()
                Dim lstItem As clsSelectedAnim
                For i = 0 To n
                    lstItem = MMDLs4(i)
                    ListViewScenario4.Items.Add(lstItem.Description).SubItems.Add(lstItem.duration)
                Next
            Case 5
                Dim n As Integer = MMDLs5.Count - 1
                ListViewScenario5.Items.Clear()
                Dim lstItem As clsSelectedAnim
                For i = 0 To n
                    lstItem = MMDLs5(i)
                    ListViewScenario5.Items.Add(lstItem.Description).SubItems.Add(lstItem.duration)
                Next
        End Select
    End Sub
    Private Sub TimerLoading_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerLoading.Tick
        ' The timer is stopped while the tick runs so that DoEvents cannot let another tick
        ' re-enter and add the same names twice.
        TimerLoading.Stop()
        Application.DoEvents()

        ' Adds each loaded animation name until it reaches an empty slot. Once endLoading is set,
        ' iiLoader is forced to 255 after the last name, which marks loading as complete.
        While Not animationFile(iiLoader) Is Nothing
            ToolStripStatusLabel1.Text = "Φόρτωση Απικονίσεων"
            ComboBoxAnimationLibrary.Items.Add(animationFile(iiLoader).Description)
            iiLoader += 1
        End While
        ' iiLoader is kept between ticks, so each tick resumes right after the last name added.
        ' Until endLoading is set, the timer restarts and polls again for names that arrive later.
        If endLoading = True Then
            iiLoader = 255
        End If

        If iiLoader >= 255 Then
            ToolStripStatusLabel1.Text = "Φόρτωση Ολοκληρώθηκε"
            ToolStripProgressBar1.Visible = False
        Else
            TimerLoading.Start()
        End If

    End Sub
    ''' <summary>
    ''' Shows one frame per tick. Interval is set to that frame's frameTime before the image is
    ''' shown, so each frame stays up for its own time. For example, frames of 200 ms and 50 ms show
    ''' frame 0, then frame 1 after 200 ms, then frame 0 again after 50 ms. The index wraps to 0 at
    ''' framesCount. The timer restarts even when there is nothing to preview, so it keeps polling
    ''' at the last interval.
    ''' </summary>
    Private Sub TmrPreview_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TmrPreview.Tick
        TmrPreview.Stop()
        If Not animationFileToPreview Is Nothing Then
            If iiPreviewer >= animationFileToPreview.framesCount Then
                iiPreviewer = 0
            End If
            Dim f As clsFrame
            f = animationFileToPreview.FRAMES(iiPreviewer)
            ' Frame times above 10 s, and those below 1 ms that Timer.Interval rejects, are
            ' replaced with 105 ms.
            If f.frameTime > 10000 Or f.frameTime < 1 Then f.frameTime = 105

            TmrPreview.Interval = f.frameTime
            PictureBoxAnimationPreview.Image = f.frameImage
            iiPreviewer += 1
        End If
        TmrPreview.Start()
    End Sub

    ''' <summary>
    ''' Each tick rebuilds the preview for item iiPreviewerScenario of the active tab's list. It
    ''' adds 100 to the cycle counter, which is compared against duration × 1000, and moves to the
    ''' next item once that is exceeded. For a duration of 5, the advance happens on the 51st tick,
    ''' when the counter reaches 5100.
    ''' </summary>
    Private Sub TimerPreviewScenario_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPreviewScenario.Tick
        TimerPreviewScenario.Stop()

        ' Enables the frame timer so that the file chosen below actually animates.
        TmrPreview.Enabled = True
        Try

            Dim d As clsSelectedAnim = Nothing
            Select Case tabPagesMode.SelectedIndex
                Case 0
                    d = MMDLsOpen(iiPreviewerScenario)
                Case 1
                    d = MMDLsClosed(iiPreviewerScenario)
                Case 2
                    d = MMDLsOnDuty(iiPreviewerScenario)
                Case 3
                    d = MMDLs4(iiPreviewerScenario)
                Case 4
                    d = MMDLs5(iiPreviewerScenario)
            End Select

            ' Item 0 uses the same mapping as the editor: background from FontIndex and frames
            ' from animationFile_small(TemplateIndex - 1). Other items play
            ' animationFile(animIndex - 1), which is one slot below their library combo index.
            If d.animIndex = 0 Then
                'NEW ANIMATION BASED
                Try
                    Select Case d.FontIndex
                        Case 0
                            PictureBoxAnimationPreview.BackgroundImage = GenCross_2Lines
                        Case 1
                            PictureBoxAnimationPreview.BackgroundImage = GenCross_1LineTail
                        Case 2
                            PictureBoxAnimationPreview.BackgroundImage = GenCross_1LineBIG
                    End Select
                Catch ex As Exception
                End Try
                Try
                    animationFileToPreview = animationFile_small(d.TemplateIndex - 1)
                Catch ex As Exception
                    animationFileToPreview = Nothing
                    PictureBoxAnimationPreview.Image = Nothing
                End Try
            Else
                PictureBoxAnimationPreview.BackgroundImage = GenCross
                'OLD ANIMATION LINKED
                animationFileToPreview = animationFile(d.animIndex - 1)
            End If
            iiPreviewerScenarioCycleTime += 100
            ' A duration of 0 means the item stays on screen indefinitely. The stored item keeps
            ' its own value.
            Dim previewDuration As Integer = d.duration
            ' The CLng conversion makes the product a Long. Integer.MaxValue × 1000 would overflow
            ' an Integer multiplication and throw, which would reset the previewer to the first
            ' item on every tick.
            If previewDuration = 0 Then previewDuration = Integer.MaxValue
            If iiPreviewerScenarioCycleTime > CLng(previewDuration) * 1000 Then
                iiPreviewerScenario += 1
                iiPreviewerScenarioCycleTime = 0
            End If
        Catch ex As Exception
            ' Reading past the end of the list, or finding no item for the tab, lands here, so the
            ' preview wraps back to the first item.
            iiPreviewerScenario = 0
        End Try

        TimerPreviewScenario.Start()
    End Sub

    ''' <summary>
    ''' When no device is connected, this tries one reconnect and stops the periodic test if that
    ''' fails. When connected, it sends an SOH "Z" address STX "F%" EOT frame and expects the reply
    ''' text between STX and ETX to begin with "E%". A wrong reply or a read error closes the
    ''' communication and jumps back to again, which re-checks the connection.
    ''' </summary>
    Private Sub TimerPeriodicDeviceTest_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPeriodicDeviceTest.Tick
        Try
again:
            If device.DevConnected = False Then
                device.connectDevice(True, False)
                If device.DevConnected = False Then
                    TimerPeriodicDeviceTest.Stop()
                End If

                Exit Sub
            End If
            Dim cmdCheckLink = Chr(1) & "Z" & device.Address & Chr(2) & "F%" & Chr(4)
            Try
                Dim linkReply As String = device.readFromDevice(cmdCheckLink)
                ' The length includes the ETX character itself. For example, a reply with STX at 0
                ' and ETX at 3 gives start 1 and length 3, which is "E%" plus ETX; only the first
                ' two characters are compared. A reply without ETX gives a length of zero or less,
                ' and the code always ends up in the catch.
                linkReply = linkReply.Substring(linkReply.IndexOf(Chr(2)) + 1, linkReply.IndexOf(Chr(3)) - linkReply.IndexOf(Chr(2)))
                If linkReply.Substring(0, 2) <> "E%" Then
                    device.justCloseCommunication()
                    GoTo again
                End If
                Exit Sub
            Catch ex As Exception
                device.justCloseCommunication()
            End Try
            GoTo again

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the second-to-last character of str as a string, so "ABC" gives "B". Input shorter
    ''' than two characters throws.
    ''' </summary>
    Private Function calcTypecd(ByVal str As String) As String
        Return str.Chars(str.Length - 2)
    End Function
    ''' <summary>
    ''' Left-pads val with zeros to dig characters; it performs no hex conversion itself. When val
    ''' is Nothing, the error is shown in a message box and the function returns Nothing.
    ''' </summary>
    Public Function convHex(ByVal val As String, ByVal dig As Integer) As String
        Try

            ' "A" with dig 2 becomes "0A". A value already dig long or longer is returned
            ' unchanged.
            While val.Length < dig
                val = "0" & val
            End While
            Return val
        Catch ex As Exception
            MsgBox(ex.Message, , "Error Code:C0018x0")
        End Try
    End Function

    ''' <summary>
    ''' Greys the main form and its group boxes while the modal settings dialog is open, then
    ''' restores the system colour. lblDeviceInfo gets back its own saved colour, because that
    ''' colour shows the last device test result.
    ''' </summary>
    Private Sub DeviceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeviceToolStripMenuItem.Click
        Dim settingsDialog = New frmSettingDevice
        Me.BackColor = Color.Gray
        GroupBoxAnimations.BackColor = Color.Gray
        GroupBox1.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyOpen.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyClosed.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyOnDuty.BackColor = Color.Gray
        GroupBoxScenario4.BackColor = Color.Gray
        GroupBoxScenario5.BackColor = Color.Gray
        Dim deviceInfoColor = lblDeviceInfo.BackColor
        lblDeviceInfo.BackColor = Color.Gray
        settingsDialog.StartPosition = FormStartPosition.CenterParent
        ' ShowDialog returns a DialogResult. It is stored as MsgBoxResult, and OK and Cancel have
        ' the same values, 1 and 2, in both enums, so the Select below matches correctly.
        Dim dialogResult As MsgBoxResult = settingsDialog.ShowDialog()
        Me.Refresh()
        Me.BackColor = SystemColors.Control
        GroupBoxAnimations.BackColor = SystemColors.Control
        GroupBox1.BackColor = SystemColors.Control
        GroupBoxScenarioWhenPharmacyOpen.BackColor = SystemColors.Control
        GroupBoxScenarioWhenPharmacyClosed.BackColor = SystemColors.Control
        GroupBoxScenarioWhenPharmacyOnDuty.BackColor = SystemColors.Control
        GroupBoxScenario4.BackColor = SystemColors.Control
        GroupBoxScenario5.BackColor = SystemColors.Control
        lblDeviceInfo.BackColor = deviceInfoColor

        Select Case dialogResult
            Case MsgBoxResult.Ok

                ' On OK, the device is disconnected if connected, and after a 500 ms pause every
                ' address is probed again. The upload button is enabled only if all of them
                ' answer.
                Me.Cursor = Cursors.WaitCursor
                If device.DevConnected = True Then
                    device.disconnectDevice(True)
                End If
                System.Threading.Thread.Sleep(500)
                ButtonUploadScenarioOpen.Enabled = TstDeviceConnected()

            Case MsgBoxResult.Cancel

        End Select
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Probes device.No consecutive addresses, starting at device.Address read as hex. For example,
    ''' base "0E" with No 3 tests "0E", "0F" and "10"; FF + 1 becomes "100", with no padding past
    ''' two digits. The base address is put back after each probe. Returns True, turns the label
    ''' green and enables the signal-strength menu only when every address answers. With No = 0, the
    ''' loop is skipped and 0/0 counts as success.
    ''' </summary>
    Private Function TstDeviceConnected(Optional ByVal noMessages As Boolean = False) As Boolean
        Dim answered = 0
        Dim baseAddress = device.Address
        For i As Int16 = 0 To device.No - 1
            device.Address = convHex(Hex(CInt("&H" & baseAddress) + i), 2)
            If device.testDeviceConnection(noMessages) = True Then
                answered += 1
            End If
            device.Address = baseAddress
        Next
        If answered = device.No Then
            lblDeviceInfo.BackColor = Color.Green
            lblDeviceInfo.Text = answered & "/" & device.No & " ΣΥΣΚΕΥΕΣ ΑΝΙΧΝΕΥΤΗΚΑΝ ΚΑΙ ΛΕΙΤΟΥΡΓΟΥΝ"
            lblDeviceInfo.Tag = True
            CheckSignalStrengthToolStripMenuItem.Enabled = True
        Else
            lblDeviceInfo.BackColor = Color.Maroon
            lblDeviceInfo.Text = answered & "/" & device.No & " ΣΥΣΚΕΥΕΣ ΑΝΙΧΝΕΥΤΗΚΑΝ! Οι υπόλοιπες δεν μπορούν να ανιχνευτούν."
            lblDeviceInfo.Tag = False
            CheckSignalStrengthToolStripMenuItem.Enabled = False
        End If
        Return lblDeviceInfo.Tag
    End Function
    Private Sub ExitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem1.Click
        ' The flag is set before Application.Exit, so it is already True when the form-closing
        ' events raised by Exit run.
        ExitFlag = True
        Application.Exit()
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub
End Class
