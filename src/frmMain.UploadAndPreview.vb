' Handles the main form's work on display lines, the animation library, device uploads, scenario
' previews and the tray menu. Text-box focus events record which line is active, so the
' placeholder buttons know where to insert. Adding an animation picks a library slot and sends the
' file through uploadFileToDevice as hex frames, each acknowledged in turn. Only after that does
' it copy the file into the local Animations folder and its ini list. Scenario uploads pick a list
' by tabFlag, which the tab control sets, and hand it to a modal progress form while the main form
' and its timers are held.
Imports System.Threading
Imports System.IO
Imports System.IO.Ports
Imports System.Threading.Thread

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inserts the date placeholder into whichever line text box last had focus. Clicking the
    ''' button takes focus from the text box, but txtboxLineSelected keeps the last line and the box
    ''' keeps its caret, so the placeholder lands where the user left off. A value other than 1 or
    ''' 2, such as before either box was focused, inserts nothing.
    ''' </summary>
    Private Sub btnDate1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDate1.Click

        Select Case txtboxLineSelected

            Case 1
                'If the line is 1 i try to detect if there is a selection.
                Try
                    ' Only the selected text is replaced; with no selection the placeholder goes
                    ' in at the caret.
                    TextBoxLine1.SelectedText = "#DATE#"
                    'If there is no seletion i just add the DATE parameter.
                Catch ex As Exception
                    ' The text is rebuilt with the placeholder spliced in at SelectionStart, e.g.
                    ' "AB" with the caret at 1 becomes "A#DATE#B".
                    TextBoxLine1.Text = TextBoxLine1.Text.Insert(TextBoxLine1.SelectionStart, "#DATE#")
                End Try


            Case 2
                'the same here for line 2.
                Try
                    TextBoxLine2.SelectedText = "#DATE#"
                Catch ex As Exception
                    TextBoxLine2.Text = TextBoxLine2.Text.Insert(TextBoxLine2.SelectionStart, "#DATE#")
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same insertion logic as the date button, with the temperature placeholder; the
    ''' Catch branches splice "#TEMP#" in at the caret of the chosen line.
    ''' </summary>
    Private Sub btnTemperature1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTemperature1.Click
        Select Case txtboxLineSelected
            Case 1
                'If line 1 is selected the same way as with the #DATE# param is done here too.
                Try
                    TextBoxLine1.SelectedText = "#TEMP#"
                Catch ex As Exception
                    TextBoxLine1.Text = TextBoxLine1.Text.Insert(TextBoxLine1.SelectionStart, "#TEMP#")
                End Try
            Case 2
                'Adding the #TEMP# parameter when line 2 is selected.
                Try
                TextBoxLine2.SelectedText = "#TEMP#"
                Catch ex As Exception
                    TextBoxLine2.Text = TextBoxLine2.Text.Insert(TextBoxLine2.SelectionStart, "#TEMP#")
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' Connects first if needed, then queries each library slot in use for its .adf file on flash;
    ''' the reply must contain the slot's CRC in hex. Any exception, including a mismatch after the
    ''' retries or a failed read, disconnects the device and yields False. True means every
    ''' non-empty slot among 1 to 100 matched, the same numbers used for big animations when they
    ''' are added.
    ''' </summary>
    Private Function SyncAnimationsWithCross() As Boolean
        'Check if the animation library is synchronized with the device. Returns true if it is synchronizd and false if not.
        Try
            If device.DevConnected = False Then
                device.connectDevice(True, False)
            End If

            ' Library slots 1 to 100 (animationFile(0) to animationFile(99)) are checked, and any
            ' slot whose entry is Nothing is skipped.
            For i As Integer = 1 To 100
                If Not animationFile(i - 1) Is Nothing Then
                    ' The request is framed with Chr(1), the fixed "Z00" prefix, Chr(2), a "GR"
                    ' command naming flash:\G\<slot>.adf, and Chr(4); for slot 7 the path is
                    ' flash:\G\7.adf.
                    Dim message As String = Chr(1) & "Z00" & Chr(2) & "GRflash:\G\" & i & ".adf" & Chr(4)
                    Dim receivedMessage As String = ""
                    ' retries = 2 allows three reads per animation: two misses count down, and the
                    ' third throws so the function returns False.
                    Dim retries As Int16 = 2
                    Do
                        receivedMessage = device.readFromDevice(message)
                        ' The test is <= 0, so the CRC text must appear after the first character
                        ' of the reply to count as a match.
                        If receivedMessage.IndexOf(Hex(animationFile(i - 1).CRC)) <= 0 Then
                            If retries = 0 Then
                                Throw New Exception("Animation library is not sychronized with the device.")
                            Else
                                retries -= 1
                            End If
                        End If
                    Loop While receivedMessage.IndexOf(Hex(animationFile(i - 1).CRC)) <= 0
                End If
            Next
            Return True
        Catch ex As Exception
            ' Disconnects on every failure path before returning False, including when
            ' connectDevice itself throws.
            device.disconnectDevice(True)
            Return False
        End Try


    End Function

    
    Private Sub TextBoxLine1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxLine1.GotFocus
        'A flag is set when the Line 1 txt box gets the focus, so when we insert a special parameter 
        'we know in which line to add it (Line 1 or 2).
        txtboxLineSelected = 1
    End Sub
    Private Sub TextBoxLine2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxLine2.GotFocus
        'Same as above but for line 2.
        txtboxLineSelected = 2

    End Sub
    ''' <summary>
    ''' Sends a local file to the given device path. The whole file is read into memory and turned
    ''' into one hex string. FrameCreationW wraps it into Chr(4)-terminated frames, and these go out
    ''' one at a time, each waiting for an acknowledgement before the next. Failure reaches the
    ''' caller as an exception; there is no return value.
    ''' </summary>
    Private Sub uploadFileToDevice(ByVal path As String, ByVal deviceFilePath As String)

        Dim packetsToSend As String
        Dim allFileData As String
        Dim receivedMessage As String
        Dim packetArrivalID As Int16
        Dim retries As Int16
        Dim tempData As String
        Dim packetSize As Int32
        Dim myPacket As New clsPacket
        Dim myData() As Byte

        myData = My.Computer.FileSystem.ReadAllBytes(path)

        allFileData = ""
        ' Each byte becomes its Hex text, which has no leading zero (byte 10 gives "A"), passed
        ' through convHex with width 2 before being appended.
        For i As Integer = 0 To myData.Length - 1
            allFileData += convHex(Hex(myData(i)), 2)
        Next

        ' Takes the address, device type, hex data and target path; the result is used below as a
        ' sequence of frames, each ending in Chr(4).
        packetsToSend = myPacket.FrameCreationW(device.Address, calcTypecd(device.DeviceType), allFileData, 1, "N"c, "C"c, deviceFilePath)

        ' Both control messages carry the address through convHex with width 2. "SP" is written
        ' once before any frame, and "GP" is the request that fetches the acknowledgement after
        ' each frame.
        Dim messageStartToDevice = Chr(1) & "Z" & convHex(device.Address, 2) & Chr(2) & "SP" & Chr(4)
        Dim messageGetFromDevice = Chr(1) & "Z" & convHex(device.Address, 2) & Chr(2) & "GP" & Chr(4)

        device.writeToDevice(messageStartToDevice)

        ' packetArrivalID is the acknowledgement number the next reply must carry, retries the
        ' misses left for the current frame, and packetSize the chunk length in characters used on
        ' RF links.
        packetArrivalID = 2
        retries = 5
        packetSize = 240
        Do While packetsToSend.Length > 0

            Dim currentPacket As String
            Dim wholePacket As String
            ' A frame runs up to and including the first Chr(4); for "AB" & Chr(4) & "CD" & Chr(4)
            ' the first frame is "AB" & Chr(4). wholePacket keeps it because the RF branch
            ' consumes currentPacket while chunking.
            currentPacket = packetsToSend.Substring(0, packetsToSend.IndexOf(Chr(4)) + 1)
            wholePacket = currentPacket
            Do
                receivedMessage = ""
                ' With device.RFCommunication the frame is written in chunks and the
                ' acknowledgement is requested separately; otherwise the frame and the "GP"
                ' request go out in one readFromDevice call.
                If device.RFCommunication Then
                    Do While currentPacket.Length > 0
                        Try
                            ' Substring throws when fewer than packetSize characters remain, and
                            ' the Catch then sends that remainder as the last chunk. A
                            ' 500-character frame goes out as 240, 240 and 20 characters.
                            tempData = currentPacket.Substring(0, packetSize)
                            currentPacket = currentPacket.Remove(0, packetSize)
                        Catch ex As Exception
                            tempData = currentPacket
                            currentPacket = ""
                        End Try
                        device.writeToDevice(tempData)
                        Thread.Sleep(100)
                        ' The extra 600 ms pause follows My.Settings.RFCommunication, a separate
                        ' flag from device.RFCommunication, which chose this branch.
                        If My.Settings.RFCommunication Then Thread.Sleep(600)
                    Loop
                    ' Restored so that a missed acknowledgement resends the complete frame on the
                    ' next pass.
                    currentPacket = wholePacket
                    receivedMessage = device.readFromDevice(messageGetFromDevice)
                    Thread.Sleep(100)
                    If My.Settings.RFCommunication Then Thread.Sleep(600)
                Else
                    receivedMessage = device.readFromDevice(currentPacket & messageGetFromDevice)
                    Thread.Sleep(100)
                End If

                ' A frame counts as accepted only when the reply contains "SP" followed by
                ' packetArrivalID in hex, passed through convHex with width 4. The expected number
                ' starts at 2, rises by 2 per accepted frame and by 1 per missed reply. For example,
                ' if the first frame is missed once and then matched at 3, the second frame waits
                ' for 5.
                If receivedMessage.IndexOf("SP" & device.convHex(Hex(packetArrivalID), 4)) >= 0 Then
                    ' On acceptance the next frame expects a number two higher and gets a fresh
                    ' allowance of misses.
                    packetArrivalID += 2
                    retries = 5
                    Exit Do
                Else
                    packetArrivalID += 1
                    ' retries starts at 5 and is reset to 5 after each accepted frame, so
                    ' one frame may miss six replies. The sixth miss throws and ends the whole
                    ' upload, and frames already written stay on the device.
                    If retries = 0 Then
                        Throw New Exception("Could Not Upload File To Device")
                    Else
                        retries -= 1
                    End If
                End If
                ' Pause between attempts on the same frame; an accepted frame leaves through Exit
                ' Do and skips it.
                Thread.Sleep(100)
                If My.Settings.RFCommunication Then Thread.Sleep(600)
            Loop
            ' Drops the acknowledged frame, including its Chr(4), from the queue; the outer loop
            ' ends when nothing is left.
            packetsToSend = packetsToSend.Remove(0, packetsToSend.IndexOf(Chr(4)) + 1)
        Loop
    End Sub

    ''' <summary>
    ''' Adds an animation file chosen by the user to both the device and the local library. The
    ''' extension decides the library, ini file and section. A free slot is found, space is checked
    ''' and the file is uploaded; only after a successful upload is it copied locally and recorded.
    ''' A failed upload therefore leaves the local library unchanged. Any other error, including a
    ''' name with neither extension, ends in the general error message with the cursor restored.
    ''' </summary>
    Public Sub AddNewAnimationFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewAnimationFileToolStripMenuItem.Click
        Try
            Dim fileListFileName As String = ""
            Dim sectionName As String = ""
            Dim isSmallAnimation As Boolean = False
            Dim fileExtension As String = ""

            Dim animationFileAddress As Int32
            Dim isNewAnimation As Boolean

            ' Cancelling the dialog skips everything and shows nothing.
            If ofdFirmwareFile.ShowDialog() = Windows.Forms.DialogResult.OK Then

                'The system keeps two different libraries small and big, depending from the type of animation (small or big display)

                If ofdFirmwareFile.SafeFileName.IndexOf(".cadf") > 0 Then
                    ' The extension may appear anywhere in the file name after its first
                    ' character. A name matching neither extension is refused through the error
                    ' message below.
                    fileListFileName = "Animations.ini"
                    sectionName = "Anim"
                    fileExtension = ".cadf"
                    isSmallAnimation = False
                ElseIf ofdFirmwareFile.SafeFileName.IndexOf(".madf") > 0 Then
                    fileListFileName = "Animations_Small.ini"
                    sectionName = "AnimSmall"
                    fileExtension = ".madf"
                    isSmallAnimation = True
                Else
                    Throw New Exception("Not an animation file")
                End If

                'Find the first empty spot in the animation files names library (either small or big).
                Select Case sectionName
                    ' The detect call gives the slot number, and newEntry decides whether the slot
                    ' gets a new ini line or has its existing one rewritten later.
                    Case "Anim"
                        animationFileAddress = detectFreeMemoryPosition()
                        isNewAnimation = newEntry(False)
                    Case "AnimSmall"
                        animationFileAddress = detectFreeMemoryPosition_Small()
                        isNewAnimation = newEntry(True)
                End Select

                'Check if there is enough space in the library or not.
                If enoughSpace() = False Then
                    MessageBox.Show("Ανεπαρκής μνήμη. Διαγράψτε πρώτα κάποια απεικόνιση")
                    Exit Sub 'Exit if there is not enough space.
                End If
                ' The modal message box blocks until dismissed; the wait cursor is set after it,
                ' for the upload that follows.
                MsgBox("Παρακαλώ περιμένετε μέχρι να ολοκληρωθεί η διαδικασία", MsgBoxStyle.Information)
                Me.Cursor = Cursors.WaitCursor

                'Upload the file to the device
                Try
                    ' If connecting throws, the Catch below reports that the file was not stored.
                    If device.DevConnected = False Then
                        device.connectDevice(True, False) 'Connect to the device if it is not already connected.
                    End If

                    Select Case sectionName
                        Case "Anim"

                            ' Big animations keep their slot number as the file name, e.g. slot 7
                            ' becomes flash:\G\7.adf.
                            uploadFileToDevice(ofdFirmwareFile.FileName, "flash:\G\" & animationFileAddress & ".adf")

                        Case "AnimSmall"

                            ' Small animations share the flash:\G\ folder with big ones and are
                            ' offset by 100, so small slot 5 is stored as 105.adf while big slot 5
                            ' is 5.adf.
                            uploadFileToDevice(ofdFirmwareFile.FileName, "flash:\G\" & (animationFileAddress + 100) & ".adf")

                    End Select

                Catch ex As Exception
                    ' Restores the cursor and leaves before any local copy or ini change.
                    Me.Cursor = Cursors.Default
                    MessageBox.Show("Το αρχείο δεν αποθηκεύθηκε στη συσκευή")
                    Exit Sub
                End Try


                'Copy the file also in the computer library.
                My.Computer.FileSystem.CopyFile(ofdFirmwareFile.FileName, Application.StartupPath & "\Animations\" & sectionName & animationFileAddress & fileExtension, True)

                'Add a line in the respective animation entries library file (Animations or Animations_Small).
                If isNewAnimation Then
                    ' The local copy above is named section, slot and extension, e.g. Anim7.cadf,
                    ' and overwrites any older file in that slot. The line appended here is then
                    ' Anim7=<chosen file name> followed by CRLF.
                    My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\Animations\" & fileListFileName, sectionName & animationFileAddress & "=" & ofdFirmwareFile.SafeFileName & vbCrLf, True)
                Else
                    ' Rewrites the existing entry for this slot with the new file name instead of
                    ' appending a second line with the same key.
                    modifyExistingEntry(animationFileAddress, ofdFirmwareFile.SafeFileName, isSmallAnimation)
                End If

                'Refresh the animation library lists with the new entry.
                refreshLists()
                Me.Cursor = Cursors.Default
                MsgBox("Επιτυχής εισαγωγή νέου κινούμενου γραφικού στη βιβλιοθήκη", MsgBoxStyle.Information)
            End If


        Catch ex As Exception
            ' Reached for a file with neither extension and for failures outside the inner upload
            ' block, such as the copy or the ini write.
            Me.Cursor = Cursors.Default
            MsgBox("Σφάλμα στην εισαγωγή νέου κινούμενου γραφικού στη βιβλιοθήκη!", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'When the cancel button is clicked i just revert button text and groupp box visuality back to normal.
        btnCancel.Visible = False
        ComboBoxAnimationLibrary.Enabled = True
        ButtonAdd.Text = "Προσθήκη"
        GroupBox1.BackColor = System.Drawing.SystemColors.Control
    End Sub

#Region "previewer"
    ''' <summary>
    ''' Each scenario preview box works the same way. While it is checked, the effect box and the
    ''' other scenario boxes are disabled, so none of them can be checked. Both preview timers run
    ''' only while it is checked, the scenario step and cycle-time counters restart at 0, and the
    ''' current preview image and file are cleared. This one also reruns the library selection
    ''' handler at the end.
    ''' </summary>
    Private Sub CheckBoxPreviewScenarioOpen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPreviewScenarioOpen.CheckedChanged

        CheckBoxPreviewEffect.Enabled = Not (CheckBoxPreviewScenarioOpen.Checked)
        CheckBoxPreviewScenarioOnDuty.Enabled = Not (CheckBoxPreviewScenarioOpen.Checked)
        CheckBoxPreviewScenarioClosed.Enabled = Not (CheckBoxPreviewScenarioOpen.Checked)
        CheckBoxPreviewScenario4.Enabled = Not (CheckBoxPreviewScenarioOpen.Checked)
        CheckBoxPreviewScenario5.Enabled = Not (CheckBoxPreviewScenarioOpen.Checked)
        iiPreviewerScenario = 0
        iiPreviewerScenarioCycleTime = 0
        TimerPreviewScenario.Enabled = CheckBoxPreviewScenarioOpen.Checked
        TmrPreview.Enabled = CheckBoxPreviewScenarioOpen.Checked
        PictureBoxAnimationPreview.Image = Nothing
        animationFileToPreview = Nothing
        ComboBoxAnimationLibrary_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Same pattern for the on-duty scenario, without rerunning the library selection handler.
    ''' </summary>
    Private Sub CheckBoxPreviewScenarioOnDuty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPreviewScenarioOnDuty.CheckedChanged
        CheckBoxPreviewEffect.Enabled = Not (CheckBoxPreviewScenarioOnDuty.Checked)
        CheckBoxPreviewScenarioOpen.Enabled = Not (CheckBoxPreviewScenarioOnDuty.Checked)
        CheckBoxPreviewScenarioClosed.Enabled = Not (CheckBoxPreviewScenarioOnDuty.Checked)
        CheckBoxPreviewScenario4.Enabled = Not (CheckBoxPreviewScenarioOnDuty.Checked)
        CheckBoxPreviewScenario5.Enabled = Not (CheckBoxPreviewScenarioOnDuty.Checked)
        iiPreviewerScenario = 0
        iiPreviewerScenarioCycleTime = 0
        TimerPreviewScenario.Enabled = CheckBoxPreviewScenarioOnDuty.Checked
        TmrPreview.Enabled = CheckBoxPreviewScenarioOnDuty.Checked
        PictureBoxAnimationPreview.Image = Nothing
        animationFileToPreview = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern for the closed scenario, also without rerunning the library selection handler.
    ''' </summary>
    Private Sub CheckBoxPreviewScenarioClosed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPreviewScenarioClosed.CheckedChanged
        CheckBoxPreviewEffect.Enabled = Not (CheckBoxPreviewScenarioClosed.Checked)
        CheckBoxPreviewScenarioOpen.Enabled = Not (CheckBoxPreviewScenarioClosed.Checked)
        CheckBoxPreviewScenarioOnDuty.Enabled = Not (CheckBoxPreviewScenarioClosed.Checked)
        CheckBoxPreviewScenario4.Enabled = Not (CheckBoxPreviewScenarioClosed.Checked)
        CheckBoxPreviewScenario5.Enabled = Not (CheckBoxPreviewScenarioClosed.Checked)
        iiPreviewerScenario = 0
        iiPreviewerScenarioCycleTime = 0
        TimerPreviewScenario.Enabled = CheckBoxPreviewScenarioClosed.Checked
        TmrPreview.Enabled = CheckBoxPreviewScenarioClosed.Checked
        PictureBoxAnimationPreview.Image = Nothing
        animationFileToPreview = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern for scenario 4, including the call to the library selection handler.
    ''' </summary>
    Private Sub CheckBoxPreviewScenario4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPreviewScenario4.CheckedChanged
        CheckBoxPreviewEffect.Enabled = Not (CheckBoxPreviewScenario4.Checked)
        CheckBoxPreviewScenarioOnDuty.Enabled = Not (CheckBoxPreviewScenario4.Checked)
        CheckBoxPreviewScenarioClosed.Enabled = Not (CheckBoxPreviewScenario4.Checked)
        CheckBoxPreviewScenarioOpen.Enabled = Not (CheckBoxPreviewScenario4.Checked)
        CheckBoxPreviewScenario5.Enabled = Not (CheckBoxPreviewScenario4.Checked)
        iiPreviewerScenario = 0
        iiPreviewerScenarioCycleTime = 0
        TimerPreviewScenario.Enabled = CheckBoxPreviewScenario4.Checked
        TmrPreview.Enabled = CheckBoxPreviewScenario4.Checked
        PictureBoxAnimationPreview.Image = Nothing
        animationFileToPreview = Nothing
        ComboBoxAnimationLibrary_SelectedIndexChanged(sender, e)

    End Sub

    ''' <summary>
    ''' Same pattern for scenario 5, including the call to the library selection handler.
    ''' </summary>
    Private Sub CheckBoxPreviewScenario5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPreviewScenario5.CheckedChanged
        CheckBoxPreviewEffect.Enabled = Not (CheckBoxPreviewScenario5.Checked)
        CheckBoxPreviewScenarioOnDuty.Enabled = Not (CheckBoxPreviewScenario5.Checked)
        CheckBoxPreviewScenarioClosed.Enabled = Not (CheckBoxPreviewScenario5.Checked)
        CheckBoxPreviewScenarioOpen.Enabled = Not (CheckBoxPreviewScenario5.Checked)
        CheckBoxPreviewScenario4.Enabled = Not (CheckBoxPreviewScenario5.Checked)
        iiPreviewerScenario = 0
        iiPreviewerScenarioCycleTime = 0
        TimerPreviewScenario.Enabled = CheckBoxPreviewScenario5.Checked
        TmrPreview.Enabled = CheckBoxPreviewScenario5.Checked
        PictureBoxAnimationPreview.Image = Nothing
        animationFileToPreview = Nothing
        ComboBoxAnimationLibrary_SelectedIndexChanged(sender, e)

    End Sub
#End Region

    ''' <summary>
    ''' Unchecking every preview box fires the CheckedChanged handler of any box that was checked,
    ''' which stops the preview timers. tabFlag is the tab index plus one.
    ''' ButtonUploadScenarioOpen_Click maps 1 to the Open list, 2 to Closed, 3 to OnDuty, and 4 and
    ''' 5 to the last two.
    ''' </summary>
    Private Sub tabPagesMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabPagesMode.SelectedIndexChanged

        CheckBoxPreviewScenarioOpen.Checked = False
        CheckBoxPreviewScenarioClosed.Checked = False
        CheckBoxPreviewScenarioOnDuty.Checked = False
        CheckBoxPreviewScenario4.Checked = False
        CheckBoxPreviewScenario5.Checked = False
        tabFlag = tabPagesMode.SelectedIndex + 1
    End Sub

    ''' <summary>
    ''' Uploads the scenario of the current tab through a modal frmProgress and restores the form
    ''' afterwards. Timer states are recorded first and written back at the end. Timers that were
    ''' off therefore stay off, even though TmrPreview is started right after the dialog.
    ''' </summary>
    Private Sub ButtonUploadScenarioOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUploadScenarioOpen.Click
        'Upload a scenario to the device.

        Dim loadingTimer As Boolean = TimerLoading.Enabled
        Dim previewTimer As Boolean = TmrPreview.Enabled
        Dim scenarioPreviewTimer As Boolean = TimerPreviewScenario.Enabled
        Dim devicePollTimer As Boolean = TimerPeriodicDeviceTest.Enabled

        'initiate a new instance of the Upload progress form.
        Dim UploadProgressForm = New frmProgress
        Select Case tabFlag
            Case 1
                UploadProgressForm.MMDLs_All = MMDLsOpen
            Case 2
                UploadProgressForm.MMDLs_All = MMDLsClosed
            Case 3
                UploadProgressForm.MMDLs_All = MMDLsOnDuty
            Case 4
                UploadProgressForm.MMDLs_All = MMDLs4
            Case 5
                UploadProgressForm.MMDLs_All = MMDLs5
        End Select
        ' An empty list is replaced, when dotOnEmpty is set, by tempMMDLs holding the single dot
        ' entry built by addDotToCross.
        If UploadProgressForm.MMDLs_All.Count = 0 And dotOnEmpty = True Then
            addDotToCross()
            UploadProgressForm.MMDLs_All = tempMMDLs
        End If

        UploadProgressForm.scenarioTypeFlag = tabFlag
        ' The form is disabled and greyed for the whole modal upload, and the label's own colour
        ' is saved so it can be restored exactly.
        Me.Enabled = False
        Me.BackColor = System.Drawing.Color.Gray
        GroupBoxAnimations.BackColor = System.Drawing.Color.Gray
        GroupBox1.BackColor = System.Drawing.Color.Gray
        GroupBoxScenarioWhenPharmacyOpen.BackColor = System.Drawing.Color.Gray
        GroupBoxScenarioWhenPharmacyClosed.BackColor = System.Drawing.Color.Gray
        GroupBoxScenarioWhenPharmacyOnDuty.BackColor = System.Drawing.Color.Gray
        GroupBoxScenario4.BackColor = System.Drawing.Color.Gray
        GroupBoxScenario5.BackColor = System.Drawing.Color.Gray
        Dim deviceInfoColor As System.Drawing.Color = lblDeviceInfo.BackColor
        lblDeviceInfo.BackColor = System.Drawing.Color.Gray
        ' A minimized main form has no visible area to centre on, so the dialog is centred on the
        ' screen instead.
        If WindowState = FormWindowState.Minimized Then
            UploadProgressForm.StartPosition = FormStartPosition.CenterScreen
        Else
            UploadProgressForm.StartPosition = FormStartPosition.CenterParent
        End If
        ' device.Address is saved and written back after the dialog, so whatever address the
        ' upload left in place does not carry over to the main form.
        Dim originalAddress = device.Address
        TmrPreview.Stop()
        UploadProgressForm.ShowDialog()
        TmrPreview.Start()
        device.Address = originalAddress
        Me.BackColor = System.Drawing.SystemColors.Control
        GroupBoxAnimations.BackColor = System.Drawing.SystemColors.Control
        GroupBox1.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyOpen.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyClosed.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyOnDuty.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenario4.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenario5.BackColor = System.Drawing.SystemColors.Control
        lblDeviceInfo.BackColor = deviceInfoColor


        Me.Enabled = True

        ' Puts each timer back to the state it had before the upload, overriding the unconditional
        ' TmrPreview.Start above.
        TimerLoading.Enabled = loadingTimer
        TmrPreview.Enabled = previewTimer
        TimerPreviewScenario.Enabled = scenarioPreviewTimer
        TimerPeriodicDeviceTest.Enabled = devicePollTimer
    End Sub

    Private Sub addDotToCross()
        'Insert the dot animation to the animation coordinate file when the no animation option is selected.
        Dim tempAnim As New clsSelectedAnim
        tempAnim.animIndex = 0
        tempAnim.Description = "Dot"
        tempAnim.duration = 0
        tempAnim.FontIndex = 2
        tempAnim.line1Data = "."
        tempAnim.line1Flashing = False
        tempMMDLs.Clear()
        tempMMDLs.Add(tempAnim)
    End Sub

    ''' <summary>
    ''' Restores the window from the tray: hides the tray icon, puts the form back in the taskbar
    ''' and shows it in normal state.
    ''' </summary>
    Private Sub NotifyIconLEDCross_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIconLEDCross.MouseDoubleClick
        NotifyIconLEDCross.Visible = False
        Me.ShowInTaskbar = True
        Me.WindowState = FormWindowState.Normal
        Me.Show()
    End Sub

    ''' <summary>
    ''' Sets the tray icon from this menu item's image through a bitmap icon handle before restoring
    ''' the window.
    ''' </summary>
    Private Sub ToolStripMenuItemLEDCross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLEDCross.Click
        Dim bm As Bitmap = New Bitmap(ToolStripMenuItemLEDCross.Image)
        NotifyIconLEDCross.Icon = System.Drawing.Icon.FromHandle(bm.GetHicon)
        NotifyIconLEDCross.Visible = False
        Me.ShowInTaskbar = True
        Me.WindowState = FormWindowState.Normal
        Me.Show()
    End Sub

    ''' <summary>
    ''' Tray shortcut for the Open scenario. The other items are unchecked, the tray menu is
    ''' disabled during the upload so it cannot start another, and the icon changes to this item's
    ''' image. When SelectedIndex changes to 0, the tab handler sets tabFlag to 1 before the upload
    ''' handler runs.
    ''' </summary>
    Private Sub ToolStripMenuItemOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOpen.Click
        ToolStripMenuItemClosed.Checked = False
        ToolStripMenuItemOnDuty.Checked = False
        ToolStripMenuItemAuto.Checked = False
        ToolStripMenuItemScenario4.Checked = False
        ToolStripMenuItemScenario5.Checked = False
        ContextMenuStripSystemTray.Enabled = False

        Dim bm As Bitmap = New Bitmap(ToolStripMenuItemOpen.Image)
        NotifyIconLEDCross.Icon = System.Drawing.Icon.FromHandle(bm.GetHicon)
        tabPagesMode.SelectedIndex = 0
        ButtonUploadScenarioOpen_Click(sender, e)
        ContextMenuStripSystemTray.Enabled = True
    End Sub

    ''' <summary>
    ''' Same as the Open item, with tab index 1 giving tabFlag 2.
    ''' </summary>
    Private Sub ToolStripMenuItemClosed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemClosed.Click
        ToolStripMenuItemOpen.Checked = False
        ToolStripMenuItemOnDuty.Checked = False
        ToolStripMenuItemAuto.Checked = False
        ToolStripMenuItemScenario4.Checked = False
        ToolStripMenuItemScenario5.Checked = False
        ContextMenuStripSystemTray.Enabled = False
        ContextMenuStripSystemTray.Enabled = False
        Dim bm As Bitmap = New Bitmap(ToolStripMenuItemClosed.Image)
        NotifyIconLEDCross.Icon = System.Drawing.Icon.FromHandle(bm.GetHicon)
        tabPagesMode.SelectedIndex = 1
        ButtonUploadScenarioOpen_Click(sender, e)
        ContextMenuStripSystemTray.Enabled = True
    End Sub
    ''' <summary>
    ''' Same as the Open item, with tab index 2 giving tabFlag 3.
    ''' </summary>
    Private Sub ToolStripMenuItemOnDuty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOnDuty.Click
        ToolStripMenuItemOpen.Checked = False
        ToolStripMenuItemClosed.Checked = False
        ToolStripMenuItemAuto.Checked = False
        ToolStripMenuItemScenario4.Checked = False
        ToolStripMenuItemScenario5.Checked = False
        ContextMenuStripSystemTray.Enabled = False
        Dim bm As Bitmap = New Bitmap(ToolStripMenuItemOnDuty.Image)
        NotifyIconLEDCross.Icon = System.Drawing.Icon.FromHandle(bm.GetHicon)
        tabPagesMode.SelectedIndex = 2
        ButtonUploadScenarioOpen_Click(sender, e)
        ContextMenuStripSystemTray.Enabled = True
    End Sub

    ''' <summary>
    ''' Same as the Open item, with tab index 3 giving tabFlag 4.
    ''' </summary>
    Private Sub ToolStripMenuItemScenario4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemScenario4.Click
        ToolStripMenuItemOpen.Checked = False
        ToolStripMenuItemClosed.Checked = False
        ToolStripMenuItemAuto.Checked = False
        ToolStripMenuItemOnDuty.Checked = False
        ToolStripMenuItemScenario5.Checked = False
        ContextMenuStripSystemTray.Enabled = False
        Dim bm As Bitmap = New Bitmap(ToolStripMenuItemScenario4.Image)
        NotifyIconLEDCross.Icon = System.Drawing.Icon.FromHandle(bm.GetHicon)
        tabPagesMode.SelectedIndex = 3
        ButtonUploadScenarioOpen_Click(sender, e)
        ContextMenuStripSystemTray.Enabled = True
    End Sub

    ''' <summary>
    ''' Same as the Open item, with tab index 4 giving tabFlag 5.
    ''' </summary>
    Private Sub ToolStripMenuItemScenario5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemScenario5.Click
        ToolStripMenuItemOpen.Checked = False
        ToolStripMenuItemClosed.Checked = False
        ToolStripMenuItemAuto.Checked = False
        ToolStripMenuItemOnDuty.Checked = False
        ToolStripMenuItemScenario4.Checked = False
        ContextMenuStripSystemTray.Enabled = False
        Dim bm As Bitmap = New Bitmap(ToolStripMenuItemScenario5.Image)
        NotifyIconLEDCross.Icon = System.Drawing.Icon.FromHandle(bm.GetHicon)
        tabPagesMode.SelectedIndex = 4
        ButtonUploadScenarioOpen_Click(sender, e)
        ContextMenuStripSystemTray.Enabled = True
    End Sub

    ''' <summary>
    ''' Only clears the other items and changes the icon; no tab is selected and no upload is
    ''' started.
    ''' </summary>
    Private Sub ToolStripMenuItemAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAuto.Click
        ToolStripMenuItemOpen.Checked = False
        ToolStripMenuItemClosed.Checked = False
        ToolStripMenuItemOnDuty.Checked = False
        ToolStripMenuItemScenario4.Checked = False
        ToolStripMenuItemScenario5.Checked = False
        ContextMenuStripSystemTray.Enabled = False
        Dim bm As Bitmap = New Bitmap(ToolStripMenuItemAuto.Image)
        NotifyIconLEDCross.Icon = System.Drawing.Icon.FromHandle(bm.GetHicon)
        ContextMenuStripSystemTray.Enabled = True
    End Sub

    ''' <summary>
    ''' Delegates to the main exit menu handler.
    ''' </summary>
    Private Sub ToolStripMenuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExit.Click
        ExitToolStripMenuItem1_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Refresh repaints the form before the blocking sync call; the message shown depends only on
    ''' the Boolean returned by syncTimeDate.
    ''' </summary>
    Private Sub SetTimeDateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetTimeDateToolStripMenuItem.Click
        Me.Refresh()
        If device.syncTimeDate() Then
            MsgBox("Το ρολόι της συσκευής συγχρονίστηκε με το ρολόι του υπολογιστή σας.")
        Else
            MsgBox("Δεν ήταν δυνατός ο συγχρονισμός του ρολογιού της συσκευής. Ελέξτε τις ρυθμίσεις επικοινωνίας.")
        End If
    End Sub
End Class
