' Reads scenario animation sequences and firmware text from the connected display device and turns
' them into the form's scenario lists, and keeps each scenario's name in step across its tab,
' group box and menu item. A sync starts by asking the device which memory position holds the
' active scenario, then reads that position, joins the frame payloads, splits them into
' "[np]"-terminated entries and parses each into a clsSelectedAnim. The parsed list replaces the
' list picked by tabFlag, and all five lists are reloaded. Parsing borrows the font, template and
' library combo boxes to build descriptions, so it changes their selection while running.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unticks every preview box first, then rebuilds the animation library and all five scenario
    ''' lists. A failure in the list loading only shows its message, so the cursor is still reset
    ''' afterwards.
    ''' </summary>
    Sub refreshLists()
        CheckBoxPreviewEffect.Checked = False
        CheckBoxPreviewScenarioClosed.Checked = False
        CheckBoxPreviewScenarioOnDuty.Checked = False
        CheckBoxPreviewScenarioOpen.Checked = False
        CheckBoxPreviewScenario4.Checked = False
        CheckBoxPreviewScenario5.Checked = False

        Me.Cursor = Cursors.WaitCursor
        ' Runs the empty-last-entry check for both flag values before any list is reloaded.
        detectEmptyLastEntry(False)
        detectEmptyLastEntry(True)
        loadAnimationFiles_small()
        reloadAnimationFiles()  'reload combo box animation library
        Try
            loadAnimes()
            loadAnimationList(1)
            loadAnimationList(2)
            loadAnimationList(3)
            loadAnimationList(4)
            loadAnimationList(5)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Function readScenarioPosition()
        Dim queryPosStr, reply, position As String

        ' The query frame is Chr(1), "Z", the device address as two hex digits, Chr(2), the
        ' command and Chr(4).
        queryPosStr = Chr(1) & "Z" & convHex(device.Address, 2) & Chr(2) & "RTC5A" & Chr(4)

        If device.DevConnected = False Then
            device.connectDevice(True, False)
        End If

        reply = device.readFromDevice(queryPosStr) 'Read a memory position

        ' The two characters after "XC" are the position; a reply without "XC" yields "None",
        ' which the sync handler treats as nothing to read.
        If reply.IndexOf("XC") > -1 Then
            position = reply.Substring(reply.IndexOf("XC") + 2, 2) 'mm or nn or 00
        Else
            position = "None"
        End If

        Return position
    End Function

    ''' <summary>
    ''' Fills the scenario list chosen by tabFlag from device memory at the given position,
    ''' replacing that list's previous contents.
    ''' </summary>
    Private Sub readScenario(ByVal position As String)
        'First read the device configuration

        Dim text, message, queryStr As String
        Dim anims As ArrayList

        queryStr = Chr(1) & "Z" & convHex(device.Address, 2) & Chr(2) & "RTC" & position & Chr(4)

        If device.DevConnected = False Then
            device.connectDevice(True, False)
        End If

        text = device.readDeviceMemory(queryStr, position) 'returns the desired scenario animation sequences

        message = ""

        ' Each loop takes the payload of the first frame still marked with this position, then
        ' drops text up to and including the first Chr(4), so every pass moves on by one frame.
        While text.IndexOf(Chr(2) & "WTC" & position) > -1
            message = message + midString(text, position)
            text = text.Substring(text.IndexOf(Chr(4)) + 1)
        End While

        Dim entries As ArrayList
        Dim j, strLength As Integer

        entries = New ArrayList

        ' Splits the joined payload into entries that each end with "[np]", keeping the marker;
        ' any tail without it becomes the last entry. For example "A[np]B[np]C" gives "A[np]",
        ' "B[np]" and "C". The loop ends once message is empty, because an empty string compares
        ' equal to Nothing.
        While message <> Nothing
            If message.IndexOf("[np]") > -1 Then
                strLength = message.IndexOf("[np]") + 4
            Else
                strLength = message.Length
            End If

            entries.Add(message.Substring(0, strLength))
            ' entries(j) is always a prefix of message, so removing its first occurrence drops
            ' exactly the entry just taken.
            message = replaceFirst(message, entries(j), Nothing)
            j = j + 1
        End While


        Dim anim As clsSelectedAnim
        Dim entry As String
        Dim flashDigit As Integer

        anims = New ArrayList

        For i As Integer = 0 To entries.Count - 1

            entry = entries(i)
            anim = New clsSelectedAnim

            If entry.IndexOf("[et2]") > -1 Then 'Template Animation

                ' Duration is the number between "[pt" and "o0]" divided by 10, so "[pt50o0]"
                ' gives 5.
                anim.duration = CInt(entry.Substring(entry.IndexOf("[pt") + 3, entry.IndexOf("o0]") - entry.IndexOf("[pt") - 3)) / 10

                If entry.IndexOf("[fo") > -1 Then
                    anim.FontIndex = CInt((entry.Substring(entry.IndexOf("[fo") + 3, entry.IndexOf("][xy,1,1,") - entry.IndexOf("[fo") - 3)))
                Else
                    ' A missing "[fo" tag falls back to font 2, and font 3 below is also folded
                    ' into 2.
                    anim.FontIndex = 2 'empty
                End If

                If anim.FontIndex = 3 Then
                    anim.FontIndex = 2
                End If

                ' The marker "[f51,99,48,3,1," is 15 characters long, so this reads the single
                ' digit right after it: 3 clears line-1 flashing, 4 sets it, and any other digit
                ' leaves the field untouched.
                flashDigit = CInt(entry.Substring(entry.IndexOf("[f51,99,48,3,1,") + 15, 1))

                If flashDigit = 3 Then
                    anim.line1Flashing = False
                ElseIf flashDigit = 4 Then
                    anim.line1Flashing = True
                End If

                If anim.FontIndex = 0 Then

                    flashDigit = CInt(entry.Substring(entry.IndexOf("[f51,99,48,3,2,") + 15, 1))

                    If flashDigit = 3 Then
                        anim.line2Flashing = False
                    ElseIf flashDigit = 4 Then
                        anim.line2Flashing = True
                    End If
                End If

                If entry.IndexOf("[a") > -1 Then
                    ' The three characters after "[a" are the template number offset by 100, so
                    ' "[a103" gives template 3.
                    anim.TemplateIndex = CDbl(entry.Substring(entry.IndexOf("[a") + 2, 3)) - 100
                End If

                If anim.FontIndex = 0 Then 'font condencedBold

                    anim.line1Data = entry.Substring(entry.IndexOf("[f51,99,48,3,1,") + 16, entry.IndexOf("][xy,1,10") - entry.IndexOf("[f51,99,48,3,1,") - 16)
                    anim.line1Data = replaceInfo(anim.line1Data)

                    anim.line2Data = entry.Substring(entry.IndexOf("[f51,99,48,3,2,") + 16, entry.IndexOf("][xy,81") - entry.IndexOf("[f51,99,48,3,2,") - 16)
                    anim.line2Data = replaceInfo(anim.line2Data)
                Else
                    anim.line1Data = entry.Substring(entry.IndexOf("[f51,99,48,3,1,") + 16, entry.IndexOf("][xy,81") - entry.IndexOf("[f51,99,48,3,1,") - 16)
                    anim.line1Data = replaceInfo(anim.line1Data)
                End If


                ' The combo boxes are set only so their Text can build the description, and the
                ' font and template text are cleared again after use.
                ComboBoxAnimationLibrary.SelectedIndex = 0 'to set text label
                ComboBoxFont.SelectedIndex = anim.FontIndex

                If anim.TemplateIndex = 0 Then
                    ComboBoxTemplate.SelectedIndex = anim.TemplateIndex
                Else
                    ComboBoxTemplate.SelectedIndex = anim.TemplateIndex
                End If

                anim.Description = ComboBoxAnimationLibrary.Text & " - " & ComboBoxFont.Text & " - " & ComboBoxTemplate.Text & " (" & anim.line1Data & ")(" & anim.line2Data & ")"

                ' Blue frame is not encoded in the entry, so it takes the current checkbox state;
                ' oldDuration starts equal to the parsed duration.
                anim.BlueFrame = CheckBoxBlueFrame.Checked
                anim.oldDuration = anim.duration

                ComboBoxFont.Text = Nothing
                ComboBoxTemplate.Text = Nothing

            Else

                anim.duration = CInt(entry.Substring(entry.IndexOf("[pt") + 3, entry.IndexOf("o0]") - entry.IndexOf("[pt") - 3)) / 10

                If entry.IndexOf("[np]") > -1 Then
                    ' The library index sits between "][a" and the closing bracket, with an extra
                    ' "][np]" (5 characters) to skip when present. For "[pt30o0][a12][np]": "][a"
                    ' is at 7, start is 10, length is 17-5-7-3 = 2, giving "12".
                    anim.animIndex = CInt(entry.Substring(entry.IndexOf("][a") + 3, entry.Length - 5 - entry.IndexOf("][a") - 3))
                Else
                    anim.animIndex = CInt(entry.Substring(entry.IndexOf("][a") + 3, entry.Length - 1 - entry.IndexOf("][a") - 3))
                End If

                ' The description is the library entry's text at that index, after which the combo
                ' returns to index 0.
                ComboBoxAnimationLibrary.SelectedIndex = anim.animIndex
                anim.Description = ComboBoxAnimationLibrary.Text

                ComboBoxAnimationLibrary.SelectedIndex = 0
                anim.line1Data = ""
                anim.line2Data = ""

                ' Library animations carry no line text, so the flashing flags come from the
                ' form's checkboxes.
                anim.line1Flashing = CheckBoxFlashing.Checked
                anim.line2Flashing = CheckBox1.Checked
                anim.BlueFrame = CheckBoxBlueFrame.Checked

            End If

            anims.Add(anim)
        Next

        ' Clear empties the old list object before the field is pointed at the new one, so
        ' anything still holding the old list sees it empty.
        Select Case tabFlag
            Case 1
                MMDLsOpen.Clear()
                MMDLsOpen = anims
            Case 2
                MMDLsClosed.Clear()
                MMDLsClosed = anims
            Case 3
                MMDLsOnDuty.Clear()
                MMDLsOnDuty = anims
            Case 4
                MMDLs4.Clear()
                MMDLs4 = anims
            Case 5
                MMDLs5.Clear()
                MMDLs5 = anims
        End Select

        loadAnimationList(1)
        loadAnimationList(2)
        loadAnimationList(3)
        loadAnimationList(4)
        loadAnimationList(5)
    End Sub

    ''' <summary>
    ''' Because both date formats map to "#DATE#", the displayed text no longer shows which date
    ''' format the device used.
    ''' </summary>
    Private Function replaceInfo(ByVal s As String) As String
        'replace all modeBox styles with user-friendly text

        s = s.Replace("%H%%%M", "#TIME#")
        s = s.Replace("%D/%N/%Y", "#DATE#")
        s = s.Replace("%D.%N.%y", "#DATE#")
        s = s.Replace("%T", "#TEMP#")

        Return s
    End Function

    ''' <summary>
    ''' Removes or replaces only the first occurrence; text without a match is returned as is, and a
    ''' Nothing replacement is joined as empty text.
    ''' </summary>
    Private Function replaceFirst(ByVal text As String, ByVal search As String, ByVal replace As String)
        Dim result As Integer

        result = text.IndexOf(search)

        If (result < 0) Then
            Return text
        End If

        Return text.Substring(0, result) & replace & text.Substring(result + search.Length)
    End Function

    Function getFirmware() As String
        Dim queryStr, text, firmware As String

        ' Unlike the memory queries, this frame adds Chr(3) and a four-hex-digit checksum of "F)8"
        ' before Chr(4).
        queryStr = Chr(1) & "Z" & convHex(device.Address, 2) & Chr(2) & "F)8" & Chr(3) & convHex(device.calcCheckSum("F)8"), 4) & Chr(4)

        If device.DevConnected = False Then
            device.connectDevice(True, False)
        End If

        text = device.readFromDevice(queryStr)
        ' The firmware text is everything between "E)8" and the first Chr(3) in the reply.
        firmware = text.Substring(text.IndexOf("E)8") + 3, text.IndexOf(Chr(3)) - text.IndexOf("E)8") - 3)

        Return firmware
    End Function

    ''' <summary>
    ''' Returns one frame's payload: from 10 characters past the start of the marker (the marker
    ''' plus four more characters when position has two characters) up to the first Chr(3). If the
    ''' offsets fail, the empty Catch leaves payload unset, so Nothing is returned and adds nothing
    ''' to the caller's message.
    ''' </summary>
    Private Function midString(ByVal total As String, ByVal position As String) As String

        Dim startMarker As String
        Dim endMarker As String

        Dim payload As String

        startMarker = Chr(2) & "WTC" & position
        endMarker = Chr(3)

        Try
            payload = total.Substring(total.IndexOf(startMarker) + 10, total.IndexOf(endMarker) - total.IndexOf(startMarker) - 10)
            payload = payload.Replace(startMarker, "").Replace(endMarker, "")
        Catch ex As Exception

        End Try

        Return payload
    End Function

    ''' <summary>
    ''' A name that is empty or a single space is replaced by the default name; the tab, group box
    ''' and menu item then always show the text box's name.
    ''' </summary>
    Private Sub scenario1()
        If txtScnNameOpen.Text = Nothing Or txtScnNameOpen.Text = " " Then
            txtScnNameOpen.Text = "Σενάριο 1"
            GroupBoxScenarioWhenPharmacyOpen.Text = "Σενάριο 1"
            ToolStripMenuItemOpen.Text = "Σενάριο 1"
        End If

        TabPage1.Text = txtScnNameOpen.Text
        GroupBoxScenarioWhenPharmacyOpen.Text = txtScnNameOpen.Text
        ToolStripMenuItemOpen.Text = txtScnNameOpen.Text
    End Sub
    Private Sub scenario2()
        If txtScnNameClosed.Text = Nothing Or txtScnNameClosed.Text = " " Then
            txtScnNameClosed.Text = "Σενάριο 2"
            GroupBoxScenarioWhenPharmacyClosed.Text = "Σενάριο 2"
            ToolStripMenuItemClosed.Text = "Σενάριο 2"
        End If

        TabPage2.Text = txtScnNameClosed.Text
        GroupBoxScenarioWhenPharmacyClosed.Text = txtScnNameClosed.Text
        ToolStripMenuItemClosed.Text = txtScnNameClosed.Text
    End Sub
    Private Sub scenario3()
        If txtScnNameDuty.Text = Nothing Or txtScnNameDuty.Text = " " Then
            txtScnNameDuty.Text = "Σενάριο 3"
            GroupBoxScenarioWhenPharmacyOnDuty.Text = "Σενάριο 3"
            ToolStripMenuItemOnDuty.Text = "Σενάριο 3"
        End If

        TabPage3.Text = txtScnNameDuty.Text
        GroupBoxScenarioWhenPharmacyOnDuty.Text = txtScnNameDuty.Text
        ToolStripMenuItemOnDuty.Text = txtScnNameDuty.Text
    End Sub
    Private Sub scenario4()
        If txtScnName4.Text = Nothing Or txtScnName4.Text = " " Then
            txtScnName4.Text = "Σενάριο 4"
            GroupBoxScenario4.Text = "Σενάριο 4"
            ToolStripMenuItemScenario4.Text = "Σενάριο 4"
        End If

        TabPage4.Text = txtScnName4.Text
        GroupBoxScenario4.Text = txtScnName4.Text
        ToolStripMenuItemScenario4.Text = txtScnName4.Text
    End Sub
    Private Sub scenario5()
        If txtScnName5.Text = Nothing Or txtScnName5.Text = " " Then
            txtScnName5.Text = "Σενάριο 5"
            GroupBoxScenario5.Text = "Σενάριο 5"
            ToolStripMenuItemScenario5.Text = "Σενάριο 5"
        End If

        TabPage5.Text = txtScnName5.Text
        GroupBoxScenario5.Text = txtScnName5.Text
        ToolStripMenuItemScenario5.Text = txtScnName5.Text

    End Sub


    ''' <summary>
    ''' Leaving a scenario name box updates that scenario's captions at once.
    ''' </summary>
    Private Sub txtScnNameClosed_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScnNameClosed.LostFocus
        scenario2()
    End Sub
    Private Sub txtScnNameDuty_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScnNameDuty.LostFocus
        scenario3()
    End Sub
    Private Sub txtScnNameOpen_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScnNameOpen.LostFocus
        scenario1()
    End Sub
    Private Sub txtScnName4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScnName4.LostFocus
        scenario4()
    End Sub
    Private Sub txtScnName5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScnName5.LostFocus
        scenario5()
    End Sub

    ''' <summary>
    ''' Opens the support web page in the default browser and reports any failure in a message box
    ''' instead of throwing.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.MouseClick
        Try
            System.Diagnostics.Process.Start("http://www.led-vendor.example/gr/support.html")
        Catch ex As Exception
            MessageBox.Show("Δεν ήταν δυνατό το άνοιγμα της διασύνδεσης.")
        End Try
    End Sub

    ''' <summary>
    ''' The hand cursor over the picture marks it as a link; leaving restores the default.
    ''' </summary>
    Private Sub PictureBox5_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.MouseHover
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub PictureBox5_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the active position first and stops quietly on "None"; otherwise the scenario at that
    ''' position goes into the list of the current tabFlag.
    ''' </summary>
    Private Sub SyncSenarioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSyncScenario.Click
        Dim position As String

        Me.Cursor = Cursors.WaitCursor

        position = readScenarioPosition()

        If position = "None" Then
            Me.Cursor = Cursors.Default
            Exit Sub
        Else
            readScenario(position)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Shows the firmware text from getFirmware, with the wait cursor shown during the device round
    ''' trip.
    ''' </summary>
    Private Sub DeviceFirmwareVersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeviceFirmwareVersionToolStripMenuItem.Click
        Dim firmware As String

        Me.Cursor = Cursors.WaitCursor

        firmware = getFirmware()

        MessageBox.Show(firmware, "Firmware Συσκευής")

        Me.Cursor = Cursors.Default
    End Sub

End Class
