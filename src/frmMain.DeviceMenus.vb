Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' -----------------------------------------
    ' -----------    Variables  ---------------
    ' -----------------------------------------

    ' Some large arrays to keep messages and such
    Dim animationFile(255) As clsAnimationFile
    ''' <summary>
    ''' Holds up to 256 template animations, indices 0 to 255. Template combo entry n previews
    ''' animationFile_small(n - 1), and template files on the sign are numbered from 100 upward.
    ''' </summary>
    Dim animationFile_small(255) As clsAnimationFile
    ''' <summary>
    ''' These five lists hold the clsSelectedAnim items for scenario tabs 0 to 4 in order. ButtonAdd
    ''' fills them by tab index, and deleteEntryFromMMDLs removes items by description.
    ''' </summary>
    Public MMDLsOpen As New ArrayList
    Public MMDLsClosed As New ArrayList
    Public MMDLsOnDuty As New ArrayList
    Public MMDLs4 As New ArrayList
    Public MMDLs5 As New ArrayList
    ''' <summary>
    ''' This is the next slot of animationFile that TimerLoading_Tick adds to the library combo. The
    ''' value 255 marks loading as complete.
    ''' </summary>
    Dim iiLoader As Integer = 0
    Dim iiLoader_small As Integer = 0
    Dim serializer As New BinaryFormatter  'Used to serialize file structure
    Dim txtboxLineSelected As Integer = 1
    ''' <summary>
    ''' Set to True by the exit menu item just before Application.Exit is called.
    ''' </summary>
    Dim ExitFlag As Boolean = False
    Dim tabFlag As Integer = 1
    Public dotOnEmpty As Boolean = True
    Dim tempMMDLs As ArrayList = New ArrayList

    ' -----------------------------------------
    ' -----------   Routines   ---------------
    ' -----------------------------------------

    Private Sub SetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetToolStripMenuItem.Click
        ' Greys the main form and its group boxes and disables the form while the brightness
        ' dialog is open, then puts back the Control colour. The wait cursor stays set until the
        ' dialog closes.
        Cursor = Cursors.WaitCursor
        ' [ Set custom settings form properties ]
        Dim brightnessDialog As New frmBrightness
        Me.Enabled = False
        Me.BackColor = Color.Gray
        GroupBoxAnimations.BackColor = Color.Gray
        GroupBox1.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyOpen.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyClosed.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyOnDuty.BackColor = Color.Gray
        GroupBoxScenario4.BackColor = Color.Gray
        GroupBoxScenario5.BackColor = Color.Gray


        ' lblDeviceInfo shows connection status through its colour (green or maroon), so its
        ' colour is saved here and restored rather than reset to Control.
        Dim tempColor As Color = lblDeviceInfo.BackColor
        lblDeviceInfo.BackColor = Color.Gray
        brightnessDialog.StartPosition = FormStartPosition.CenterParent
        ' ShowDialog blocks until the dialog closes, so the restore steps below run only
        ' afterwards.
        brightnessDialog.ShowDialog()
        Me.BackColor = System.Drawing.SystemColors.Control
        GroupBoxAnimations.BackColor = System.Drawing.SystemColors.Control
        GroupBox1.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyOpen.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyClosed.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyOnDuty.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenario4.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenario5.BackColor = System.Drawing.SystemColors.Control
        lblDeviceInfo.BackColor = tempColor
        Me.Enabled = True
        Cursor = Cursors.Default
    End Sub

    Private Sub RemoveAnimationFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveAnimationFileToolStripMenuItem.Click
        ' Every scenario preview checkbox is cleared before the animation is removed and the lists
        ' are refreshed.
        CheckBoxPreviewEffect.Checked = False
        CheckBoxPreviewScenarioOpen.Checked = False
        CheckBoxPreviewScenarioClosed.Checked = False
        CheckBoxPreviewScenarioOnDuty.Checked = False
        CheckBoxPreviewScenario4.Checked = False
        CheckBoxPreviewScenario5.Checked = False
        removeAnim()
        refreshLists()
    End Sub

    ''' <summary>
    ''' Has two branches. The first handles a template (library index 0): the sign file is template
    ''' index + 100, so template 3 deletes sign file "103", entry 3 in Animations_Small.ini and
    ''' AnimSmall3.madf. The second handles a library animation at index n: it deletes sign file n,
    ''' every scenario item with that description, entry n in Animations.ini and Anim n.cadf. If any
    ''' step throws, a message is shown and the method stops, and steps already done stay done.
    ''' </summary>
    Private Sub removeAnim()
        ' Placeholder entries have nothing to delete.
        If ComboBoxAnimationLibrary.Text = "-- Empty Space --" Then Exit Sub
        If ComboBoxAnimationLibrary.SelectedIndex = 0 Then ' if selected index is template  offset = 100 (small template animations are saved on 100 - 255 space..)
            ' Template index 0 is never removed.
            If ComboBoxTemplate.SelectedIndex = 0 Then Exit Sub
            ' The index is kept as a string for the file name and converted back to Integer by
            ' deleteEntryFromFile_Small.
            Dim fileNumber As String = ComboBoxTemplate.SelectedIndex
            Try
                deleteFileFromDevice((ComboBoxTemplate.SelectedIndex + 100).ToString)
                deleteEntryFromFile_Small(fileNumber)
                deleteAnimFile_Small(fileNumber)

            Catch ex As Exception
                MessageBox.Show("Αποτυχία διαγραφής αρχείου")
                Exit Sub
            End Try
        Else
            ' The description is read before any deletion, because deleteEntryFromMMDLs matches
            ' scenario items by exact description text.
            Dim fileNumber As String = ComboBoxAnimationLibrary.SelectedIndex
            Dim description As String = ComboBoxAnimationLibrary.Text
            Try
                deleteFileFromDevice(fileNumber)
                deleteEntryFromMMDLs(description)
                deleteEntryFromFile(fileNumber)
                deleteAnimFile(fileNumber)
            Catch ex As Exception
                MessageBox.Show("Αποτυχία διαγραφής αρχείου")
                Exit Sub
            End Try
        End If
    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Refuses to open unless device.DevConnected is True. Unlike the brightness handler, the form
    ''' is only greyed and not disabled, but ShowDialog is modal anyway.
    ''' </summary>
    Private Sub SetPasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPasswordToolStripMenuItem.Click
        If device.DevConnected = False Then
            MsgBox("Make sure you are connected to the device")
            Exit Sub
        End If
        '[ Set this forms background]
        Me.BackColor = Color.Gray
        GroupBoxAnimations.BackColor = Color.Gray
        GroupBox1.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyOpen.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyClosed.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyOnDuty.BackColor = Color.Gray
        GroupBoxScenario4.BackColor = Color.Gray
        GroupBoxScenario5.BackColor = Color.Gray

        ' Set custom settings form properties ]

        Dim tempColor As Color = lblDeviceInfo.BackColor
        lblDeviceInfo.BackColor = Color.Gray
        Dim passwordDialog As New frmSetPassword
        passwordDialog.StartPosition = FormStartPosition.CenterParent
        With passwordDialog
            .ShowDialog()
        End With

        Me.BackColor = System.Drawing.SystemColors.Control
        GroupBoxAnimations.BackColor = System.Drawing.SystemColors.Control
        GroupBox1.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyOpen.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyClosed.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyOnDuty.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenario4.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenario5.BackColor = System.Drawing.SystemColors.Control
        lblDeviceInfo.BackColor = tempColor

    End Sub

    ''' <summary>
    ''' When minimised, the form keeps its taskbar button and the tray icon is shown with its
    ''' tooltip text.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        If WindowState = FormWindowState.Minimized Then
            ' Set the Notify icon text and show the icon on the taskbar
            Me.ShowInTaskbar = True
            Me.NotifyIconLEDCross.Visible = True
            Me.NotifyIconLEDCross.Text = "LED Cross Service"
        End If
    End Sub

    ''' <summary>
    ''' First checks every sign quietly with TstDeviceConnected(True). It then disconnects and
    ''' reconnects each of the device.No consecutive addresses, and if any connect fails it restores
    ''' the base address and stops. It sends the stop frame once, waits about a second, closes
    ''' communication, waits about three more seconds and reopens it.
    ''' </summary>
    Private Sub ToolStripMenuItemResetDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemResetDevice.Click
        If TstDeviceConnected(True) = False Then Exit Sub
        Dim baseAddress As String = device.Address
        ' This frame carries the fixed address field "00", not device.Address.
        Dim stopString As String = Chr(1) & "Z00" & Chr(2) & "SF" & Chr(4) ' "Exit animation and go into playlist mode"

        device.disconnectDevice(True)

        For i As Int16 = 0 To device.No - 1
            ' Works out the i-th address in hex. For example, base "0A" with i = 2 gives
            ' CInt("&H0A") + 2 = 12, which Hex turns into "C" and convHex pads to "0C".
            device.Address = (convHex(Hex(CInt("&H" & baseAddress) + i), 2))
            If i = 0 Then
                ' Only the first address is connected with True as the first argument. After a
                ' failure the base address is restored before the early exit.
                If device.connectDevice(True, False) = False Then device.Address = baseAddress : Exit Sub
            Else
                If device.connectDevice(False, False) = False Then device.Address = baseAddress : Exit Sub
            End If
            ' The base address is restored every iteration, so device.Address ends up as it
            ' started.
            device.Address = baseAddress
        Next
        device.writeToDevice(stopString)

        ' Thread.Sleep blocks the UI thread. The DoEvents after each one lets queued window
        ' messages run between the pauses.
        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()
        device.justCloseCommunication()

        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()

        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()

        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()
        device.justOpenCommunication(False)

    End Sub

    ''' <summary>
    ''' Unlike SetPassword, this handler does not check the connection first. TstDeviceConnected
    ''' enables this menu item only when every sign answers.
    ''' </summary>
    Private Sub CheckSignalStrengthToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckSignalStrengthToolStripMenuItem.Click
        Me.BackColor = Color.Gray
        GroupBoxAnimations.BackColor = Color.Gray
        GroupBox1.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyOpen.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyClosed.BackColor = Color.Gray
        GroupBoxScenarioWhenPharmacyOnDuty.BackColor = Color.Gray
        GroupBoxScenario4.BackColor = Color.Gray
        GroupBoxScenario5.BackColor = Color.Gray
        ' Set custom settings form properties ]
        Dim tempColor As Color = lblDeviceInfo.BackColor
        lblDeviceInfo.BackColor = Color.Gray
        Dim signalStrengthDialog As New frmSignalStrength
        signalStrengthDialog.StartPosition = FormStartPosition.CenterParent
        With signalStrengthDialog
            .ShowDialog()
        End With
        Me.BackColor = System.Drawing.SystemColors.Control
        GroupBoxAnimations.BackColor = System.Drawing.SystemColors.Control
        GroupBox1.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyOpen.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyClosed.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenarioWhenPharmacyOnDuty.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenario4.BackColor = System.Drawing.SystemColors.Control
        GroupBoxScenario5.BackColor = System.Drawing.SystemColors.Control
        lblDeviceInfo.BackColor = tempColor

    End Sub

    Private Sub AboutToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem1.Click
        ' The splash form is reused as an About box. A tool-window border and control box let the
        ' user close it.
        Dim sfAbout As New SplashScreen1
        sfAbout.FormBorderStyle = FormBorderStyle.FixedToolWindow
        sfAbout.ControlBox = True
        sfAbout.ShowDialog()
        sfAbout.FormBorderStyle = FormBorderStyle.None
        sfAbout.ControlBox = False

    End Sub


    ''' <summary>
    ''' The menu item's Checked state at click time becomes DaylightSavingTime and is stored in
    ''' My.Settings.Daylight for the next settings save.
    ''' </summary>
    Private Sub SummerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SummerToolStripMenuItem.Click
        DaylightSavingTime = SummerToolStripMenuItem.Checked
        My.Settings.Daylight = DaylightSavingTime

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Checked shows the large one-line cross background and unchecked shows the one-line tail
    ''' background. These are the same images used for fonts 2 and 1.
    ''' </summary>
    Private Sub CheckBoxBlueFrame_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxBlueFrame.CheckedChanged
        If CheckBoxBlueFrame.Checked = True Then
            PictureBoxAnimationPreview.BackgroundImage = GenCross_1LineBIG
        Else
            PictureBoxAnimationPreview.BackgroundImage = GenCross_1LineTail
        End If
    End Sub

    ''' <summary>
    ''' The wait cursor covers the whole SyncAnimationsWithCross call, and a message reports whether
    ''' the library matched the sign.
    ''' </summary>
    Private Sub SychnorizeAnimationLibraryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SychnorizeAnimationLibraryToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor
        If SyncAnimationsWithCross() Then
            MsgBox("Η βιβλιοθήκη απεικονίσεων είναι συγχρονισμένη με τη συσκευή.", MsgBoxStyle.Information)
        Else
            MsgBox("Η βιβλιοθήκη απεικονίσεων δεν είναι συγχρονισμένη με τη συσκευή.", MsgBoxStyle.Exclamation)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds up the lengths of all files under the Animations folder, subfolders included. On any
    ''' error it shows the message and returns -1.
    ''' </summary>
    Function getFolderSize() As Long
        Dim dirInfo As IO.DirectoryInfo
        Dim fileInfo() As IO.FileInfo
        Dim subFile As IO.FileInfo
        Try
            Dim folderSize As Long = 0
            dirInfo = New IO.DirectoryInfo(Application.StartupPath + "\Animations")
            fileInfo = dirInfo.GetFiles("*", SearchOption.AllDirectories)
            For Each subFile In fileInfo
                folderSize += subFile.Length
            Next
            Return folderSize
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
            Return -1

        End Try
    End Function

    ''' <summary>
    ''' Each Animations.ini line is a 4-character prefix, the entry number, "=" and a file name. For
    ''' a line "XXXX7=name", Substring(4, 5 - 4) gives "7", and Remove(5 + 1) keeps "XXXX7=". The
    ''' placeholder is then appended after the "=". Every line with a matching number is changed,
    ''' and the whole file is rewritten with the same encoding it was read with.
    ''' </summary>
    Sub deleteEntryFromFile(ByVal whichEntry As Integer)
        Dim tempList As New ArrayList
        Dim fileList As New StreamReader(Application.StartupPath & "\Animations\Animations.ini", System.Text.Encoding.Default)
        Dim tempString As String = fileList.ReadLine

        Do Until tempString Is Nothing
            tempList.Add(tempString)
            tempString = fileList.ReadLine
        Loop
        fileList.Close()

        'Find the line that starts with cadf (the filename)
        For i As Integer = 0 To tempList.Count - 1
            Dim line As String = CStr(tempList.Item(i))
            Dim equalsIndex As Integer = line.IndexOf("=")
            ' A line with no "=" before position 4, or with a non-numeric key, throws here. In
            ' removeAnim that ends in the failure message.
            Dim numberText As String = line.Substring(4, equalsIndex - 4)
            Dim entryNumber As Integer = CInt(numberText)
            If entryNumber = whichEntry Then
                Dim entryKey As String = line.Remove(5 + numberText.Length)
                Dim placeholderLine As String = entryKey.Insert(5 + numberText.Length, "FileInMemoryDoesNotExist.cadf")
                tempList.Item(i) = placeholderLine
            End If
        Next
        Dim fileListWriter As New StreamWriter(Application.StartupPath & "\Animations\Animations.ini", False, System.Text.Encoding.Default)
        For Each item As String In tempList
            fileListWriter.WriteLine(item)
        Next
        fileListWriter.Close()

    End Sub

    ''' <summary>
    ''' Deletes Anim&lt;n&gt;.cadf from the Animations folder. A missing file is skipped without
    ''' error.
    ''' </summary>
    Sub deleteAnimFile(ByVal fileNumber As String)
        Dim fileName As String = "Anim" & fileNumber & ".cadf"
        If File.Exists(Application.StartupPath & "\Animations\" & fileName) Then
            File.Delete(Application.StartupPath & "\Animations\" & fileName)
        End If
    End Sub

    ''' <summary>
    ''' The same as deleteEntryFromFile, except the prefix is 9 characters and the placeholder ends
    ''' in .madf. For "XXXXXXXXX3=name" the number is "3", and the first 11 characters are kept.
    ''' </summary>
    Sub deleteEntryFromFile_Small(ByVal whichEntry As Integer)
        Dim tempList As New ArrayList
        Dim fileList As New StreamReader(Application.StartupPath & "\Animations\Animations_Small.ini", System.Text.Encoding.Default)
        Dim tempString As String = fileList.ReadLine

        Do Until tempString Is Nothing
            tempList.Add(tempString)
            tempString = fileList.ReadLine
        Loop
        fileList.Close()

        'Find the line that starts with cadf (the filename)
        For i As Integer = 0 To tempList.Count - 1
            Dim line As String = CStr(tempList.Item(i))
            Dim equalsIndex As Integer = line.IndexOf("=")
            Dim numberText As String = line.Substring(9, equalsIndex - 9)
            Dim entryNumber As Integer = CInt(numberText)
            If entryNumber = whichEntry Then
                Dim entryKey As String = line.Remove(10 + numberText.Length)
                Dim placeholderLine As String = entryKey.Insert(10 + numberText.Length, "FileInMemoryDoesNotExist.madf")
                tempList.Item(i) = placeholderLine
            End If
        Next
        Dim fileListWriter As New StreamWriter(Application.StartupPath & "\Animations\Animations_Small.ini", False, System.Text.Encoding.Default)
        For Each item As String In tempList
            fileListWriter.WriteLine(item)
        Next
        fileListWriter.Close()

    End Sub

    ''' <summary>
    ''' Deletes AnimSmall&lt;n&gt;.madf. A missing file is skipped without error.
    ''' </summary>
    Sub deleteAnimFile_Small(ByVal fileNumber As String)
        Dim fileName As String = "AnimSmall" & fileNumber & ".madf"
        If File.Exists(Application.StartupPath & "\Animations\" & fileName) Then
            File.Delete(Application.StartupPath & "\Animations\" & fileName)
        End If
    End Sub

    ''' <summary>
    ''' Sends one delete command for flash:\G\&lt;n&gt;.adf, after making sure each of the device.No
    ''' addresses is connected. Connect results are ignored here, unlike in the reset handler. About
    ''' four seconds of blocking pauses follow the write.
    ''' </summary>
    Sub deleteFileFromDevice(ByVal numberOfFile As String)
        Dim baseAddress As String = device.Address
        Dim deleteString As String = Chr(1) & "Z00" & Chr(2) & "SEflash:\G\" & numberOfFile & ".adf" & Chr(4)
        For i As Int16 = 0 To device.No - 1
            device.Address = (convHex(Hex(CInt("&H" & baseAddress) + i), 2))
            If i = 0 Then
                If device.DevConnected = False Then
                    device.connectDevice(True, False)
                End If
            Else
                If device.DevConnected = False Then
                    device.connectDevice(False, False)
                End If
            End If
            device.Address = baseAddress
        Next
        device.writeToDevice(deleteString)

        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()
        System.Threading.Thread.Sleep(1000)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Removes every item whose Description exactly equals the text from all five scenario lists.
    ''' The index moves on only when nothing was removed, so consecutive matches are not skipped.
    ''' Generated entries carry longer descriptions, so they match only on the full text.
    ''' </summary>
    Sub deleteEntryFromMMDLs(ByVal description As String)
        Dim i As Integer = 0
        While i < MMDLsOpen.Count
            ' Description is read late-bound from an Object held in an ArrayList. An item without
            ' that member throws at run time.
            If MMDLsOpen.Item(i).Description = description Then MMDLsOpen.RemoveAt(i) Else i += 1
        End While

        i = 0
        While i < MMDLsClosed.Count
            If MMDLsClosed.Item(i).Description = description Then MMDLsClosed.RemoveAt(i) Else i += 1
        End While

        i = 0
        While i < MMDLsOnDuty.Count
            If MMDLsOnDuty.Item(i).Description = description Then MMDLsOnDuty.RemoveAt(i) Else i += 1
        End While

        i = 0
        While i < MMDLs4.Count
            If MMDLs4.Item(i).Description = description Then MMDLs4.RemoveAt(i) Else i += 1
        End While

        i = 0
        While i < MMDLs5.Count
            If MMDLs5.Item(i).Description = description Then MMDLs5.RemoveAt(i) Else i += 1
        End While

    End Sub

    ''' <summary>
    ''' Returns the entry number of the first line in Animations.ini that holds the placeholder. If
    ''' no line does, it returns Count + 1, so a 5-line file gives 6. That matches the next number
    ''' only when lines are numbered 1 to Count with no gaps.
    ''' </summary>
    Private Function detectFreeMemoryPosition()
        Dim tempList As New ArrayList
        Dim fileList As New StreamReader(Application.StartupPath & "\Animations\Animations.ini", System.Text.Encoding.Default)
        Dim tempString As String = fileList.ReadLine

        Do Until tempString Is Nothing
            tempList.Add(tempString)
            tempString = fileList.ReadLine
        Loop
        fileList.Close()

        'Find the line that starts with cadf (the filename)
        For i As Integer = 0 To tempList.Count - 1
            Dim tempString2 As String = CStr(tempList.Item(i))
            ' The test uses > 0, so the placeholder counts only after a prefix. Lines written by
            ' deleteEntryFromFile always have one.
            If tempString2.IndexOf("FileInMemoryDoesNotExist.cadf") > 0 Then
                Dim tempIndex As Integer = tempString2.IndexOf("=")
                Return CInt(tempString2.Substring(4, tempIndex - 4))
            End If
        Next
        Return tempList.Count + 1
    End Function

    ''' <summary>
    ''' The template version reads Animations_Small.ini and parses the number after its 9-character
    ''' prefix.
    ''' </summary>
    Private Function detectFreeMemoryPosition_Small()
        Dim tempList As New ArrayList
        Dim fileList As New StreamReader(Application.StartupPath & "\Animations\Animations_Small.ini", System.Text.Encoding.Default)
        Dim tempString As String = fileList.ReadLine

        Do Until tempString Is Nothing
            tempList.Add(tempString)
            tempString = fileList.ReadLine
        Loop
        fileList.Close()

        'Find the line that starts with cadf (the filename)
        For i As Integer = 0 To tempList.Count - 1
            Dim tempString2 As String = CStr(tempList.Item(i))
            If tempString2.IndexOf("FileInMemoryDoesNotExist.madf") > 0 Then
                Dim tempIndex As Integer = tempString2.IndexOf("=")
                Return CInt(tempString2.Substring(9, tempIndex - 9))
            End If
        Next
        Return tempList.Count + 1
    End Function



    ''' <summary>
    ''' Returns False as soon as any line in the chosen ini file holds the placeholder, and True
    ''' otherwise, including for an empty file. When it returns False, detectFreeMemoryPosition
    ''' gives that slot's number.
    ''' </summary>
    Private Function newEntry(Optional ByVal small As Object = False) As Boolean
        Dim fileName As String
        Dim fileExtension As String
        If small Then
            fileName = "Animations_Small.ini"
            fileExtension = ".madf"
        Else
            fileName = "Animations.ini"
            fileExtension = ".cadf"
        End If
        Dim tempList As New ArrayList
        Dim fileList As New StreamReader(Application.StartupPath & "\Animations\" & fileName, System.Text.Encoding.Default)
        Dim tempString As String = fileList.ReadLine

        Do Until tempString Is Nothing
            tempList.Add(tempString)
            tempString = fileList.ReadLine
        Loop
        fileList.Close()

        'Find the line that starts with cadf (the filename)
        For i As Integer = 0 To tempList.Count - 1
            Dim tempString2 As String = CStr(tempList.Item(i))
            If tempString2.IndexOf("FileInMemoryDoesNotExist" & fileExtension) > 0 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Replaces the placeholder in line position - 1 with fileName, which treats position as a
    ''' 1-based line number. That matches entry number position only when line k holds entry k. A
    ''' line without the placeholder is left as it was, but the file is still rewritten.
    ''' </summary>
    Private Sub modifyExistingEntry(ByRef position As Integer, ByVal fileName As String, Optional ByVal small As Boolean = False)
        Dim fileStringIni As String
        Dim fileExtension As String
        If small = True Then
            fileStringIni = "Animations_Small.ini"
            fileExtension = ".madf"
        Else
            fileStringIni = "Animations.ini"
            fileExtension = ".cadf"
        End If

        Dim tempList As New ArrayList
        Dim fileList As New StreamReader(Application.StartupPath & "\Animations\" & fileStringIni, System.Text.Encoding.Default)
        Dim tempString As String = fileList.ReadLine

        Do Until tempString Is Nothing
            tempList.Add(tempString)
            tempString = fileList.ReadLine
        Loop
        fileList.Close()

        'Find the line that starts with cadf (the filename)
        Dim entry As String = CStr(tempList.Item(position - 1))
        tempList.Item(position - 1) = entry.Replace("FileInMemoryDoesNotExist" & fileExtension, fileName)
        Dim fileListWriter As New StreamWriter(Application.StartupPath & "\Animations\" & fileStringIni, False, System.Text.Encoding.Default)
        For Each item As String In tempList
            fileListWriter.WriteLine(item)
        Next
        fileListWriter.Close()


    End Sub

    ''' <summary>
    ''' The chosen file's size plus the current Animations folder size must stay under 1,000,000
    ''' bytes. For example, 900,000 + 150,000 = 1,050,000, which returns False.
    ''' </summary>
    Private Function enoughSpace() As Boolean
        Dim freeSize As Long
        Dim fInfo As New IO.FileInfo(ofdFirmwareFile.FileName)
        Dim size As Long = fInfo.Length
        freeSize = getFolderSize()
        If freeSize + size < 1000000 Then Return True
        Return False
    End Function

    Private Sub detectEmptyLastEntry(Optional ByVal small As Boolean = False)
        Dim fileString As String
        If small = True Then
            fileString = "Animations_Small.ini"
        Else
            fileString = "Animations.ini"
        End If
        Dim tempList As New ArrayList
        Dim fileList As New StreamReader(Application.StartupPath & "\Animations\" & fileString, System.Text.Encoding.Default)
        Dim tempString As String = fileList.ReadLine
        Do Until tempString Is Nothing
            tempList.Add(tempString)
            tempString = fileList.ReadLine
        Loop
        fileList.Close()

        Dim lastIndex As Integer
        Dim lastEntry As String
        Do
            ' A list emptied of its last placeholder is written back empty.
            If tempList.Count = 0 Then Exit Do
            lastIndex = tempList.Count - 1
            lastEntry = CStr(tempList.Item(lastIndex))
            If lastEntry.IndexOf("FileInMemoryDoesNotExist") > 0 Then tempList.RemoveAt(lastIndex)
            If tempList.Count = 0 Then Exit Do
        Loop While tempList.Item(tempList.Count - 1).IndexOf("FileInMemoryDoesNotExist") > 0
        Dim fileListWriter As New StreamWriter(Application.StartupPath & "\Animations\" & fileString, False, System.Text.Encoding.Default)
        For Each item As String In tempList
            fileListWriter.WriteLine(item)
        Next
        fileListWriter.Close()
    End Sub

    ''' <summary>
    ''' Shows the default frmAdvancedSettings instance directly from the main form.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        frmAdvancedSettings.Show()
    End Sub
End Class
