' Prepares the main form at startup and handles its animation-library controls. frmMain_Load runs
' these steps in order: an optional RF module reset, scenario deserialization, parsing the two
' animation .ini lists into the animationFile_small and animationFile arrays, filling the combos
' from those arrays, and copying settings into the shared device before testing the connection.
' The parsers must run before loadAnimes, because the library combo lists array slots in order
' after a fixed first item, so combo index k maps to animationFile(k-1). frmMain_Activated picks
' the cross images used as the preview background. The selection handlers then switch the form
' between text entry and animation preview.
Imports System.IO
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds 32 untyped slots, indexes 0 to 31, shared by every frmMain instance.
    ''' </summary>
    Public Shared clrObjAr(31) ' Array for colors picked from a colordialog
    ''' <summary>
    ''' Set to True at the end of loadAnimationFiles and reloadAnimationFiles, whether or not the
    ''' .ini file was found.
    ''' </summary>
    Public Shared endLoading As Boolean = False            'gia na min allazei to indication sto progressbar kata tin apothikefsi tou scenario
    ''' <summary>
    ''' Shared device object whose port, address, count, password and link flags are copied from
    ''' My.Settings in frmMain_Load before TstDeviceConnected is called.
    ''' </summary>
    Public Shared device As New clsDevice()
    ''' <summary>
    ''' Starts as True but is overwritten with My.Settings.Daylight during load.
    ''' </summary>
    Public Shared DaylightSavingTime As Boolean = True
    Public Shared AdvancePharmacyFlag As Boolean = False

    ''' <summary>
    ''' Startup sequence; the cursor stays in a busy state until frmMain_Activated resets it to
    ''' Default.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.AppStarting
        ' The selector is the literal "48_G", which matches none of these cases, so the window
        ' title keeps its designer value.
        Select Case "48_G"
            Case "48_G_Dravotra"
                Me.Text = "LED Cross - [Partner Cooperative]"
            Case "48_G_Advance"
                Me.Text = "LED Cross - [Partner Chain]"
            Case "48_G_GreenPharmacy"
                Me.Text = "LED Cross - [PARTNER STORE]"
            Case Else
        End Select

        ' Select Case True runs only the first setting that is True, so with both flags set the
        ' Bluetooth branch wins and no RF reset happens.
        Select Case True
            Case My.Settings.BTCommunication
            Case My.Settings.RFCommunication
                Try
                    ' Process.Start returns without waiting for the batch file. The sleeps below
                    ' give it about 7.5 seconds in total, and DoEvents lets the form repaint
                    ' between the waits.
                    Process.Start(Application.StartupPath + "\ResetRFmodule.bat")

                    Thread.Sleep(1500)
                    Application.DoEvents()

                    Thread.Sleep(1000)
                    Application.DoEvents()
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    Thread.Sleep(1000)
                    Application.DoEvents()
                Catch ex As Exception

                End Try
            Case Else
        End Select

        ' A failed deserialization is only reported, and loading continues with the remaining
        ' steps.
        Try
            deserializeScenario(Application.StartupPath, "loader")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' The small list is parsed first. Both arrays must be filled before loadAnimes reads them.
        loadAnimationFiles_small()
        loadAnimationFiles()
        ' If loadAnimes throws, the loadAnimationList calls after it in this Try are skipped.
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

        ' The device fields must be set before TstDeviceConnected below.
        device.PortNumber = My.Settings.PortNumber
        device.Address = My.Settings.ChannelAddress
        device.No = My.Settings.NoOfDevices
        device.Password = My.Settings.Password
        device.RFCommunication = My.Settings.RFCommunication
        device.BTCommunication = My.Settings.BTCommunication

        SummerToolStripMenuItem.Checked = My.Settings.Daylight
        DaylightSavingTime = My.Settings.Daylight
        Me.Cursor = Cursors.WaitCursor

        ' The upload button is enabled only when the connection test returns True.
        ButtonUploadScenarioOpen.Enabled = TstDeviceConnected(True)
        ' Tag is read as a Boolean here, and the clock sync runs only when it holds a true value.
        If lblDeviceInfo.Tag Then
            device.syncTimeDate()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the cross images shown behind the preview and resets the cursor left busy by
    ''' frmMain_Load.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Cursor = Cursors.Default
        ' The selector is the literal "48_G", so only the "48_G" branch runs. It takes the four
        ' images from PictureBox4, PictureBox3, PictureBox2 and PictureBox1.
        Select Case "48_G"
            Case "36_BG"
                GenCross = PictureBox4_cross.BackgroundImage
                GenCross_1LineBIG = PictureBox_text.BackgroundImage
                GenCross_1LineTail = PictureBox_text.InitialImage
                GenCross_2Lines = PictureBox_text.ErrorImage
            Case "48_G"
                GenCross = PictureBox4.BackgroundImage
                GenCross_1LineBIG = PictureBox3.BackgroundImage
                GenCross_1LineTail = PictureBox2.BackgroundImage
                GenCross_2Lines = PictureBox1.BackgroundImage
            Case "48_G_Advance"
                GenCross = PictureBox4.BackgroundImage
                GenCross_1LineBIG = PictureBox3.BackgroundImage
                GenCross_1LineTail = PictureBox2.BackgroundImage
                GenCross_2Lines = PictureBox1.BackgroundImage
            Case "36_G"
                GenCross = PictureBox4_cross.InitialImage
                GenCross_2Lines = PictureBox6.ErrorImage
                GenCross_1LineBIG = PictureBox6.BackgroundImage
                GenCross_1LineTail = PictureBox6.InitialImage
            Case "48_G_Dravotra"
                GenCross = PictureBox4.BackgroundImage
                GenCross_1LineBIG = PictureBox3.BackgroundImage
                GenCross_1LineTail = PictureBox2.BackgroundImage
                GenCross_2Lines = PictureBox1.BackgroundImage
            Case "48_G_GreenPharmacy"
                GenCross = PictureBox4.BackgroundImage
                GenCross_1LineBIG = PictureBox3.BackgroundImage
                GenCross_1LineTail = PictureBox2.BackgroundImage
                GenCross_2Lines = PictureBox1.BackgroundImage

        End Select

        PictureBoxAnimationPreview.BackgroundImage = GenCross
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Parses Animations.ini into animationFile without clearing it first. Slots not named in the
    ''' file keep their earlier objects, and unchanged files can be skipped through the CRC check.
    ''' </summary>
    Private Sub loadAnimationFiles()
        Dim lineOfText As String
        ' If the .ini file is missing, no slot is touched and only a message box is shown.
        If My.Computer.FileSystem.FileExists(Application.StartupPath + "\Animations\Animations.ini") Then
            ' The TextBox is used only to split the file text into lines through its Lines
            ' property.
            Dim textBox1 As New TextBox()


            textBox1.Multiline = True
            Dim animationFilesDescription As String = My.Computer.FileSystem.ReadAllText(Application.StartupPath + "\Animations\Animations.ini", System.Text.Encoding.Default)

            textBox1.Text = animationFilesDescription
            ' The counter is Int16, so files longer than 32767 lines would overflow it.
            For i As Int16 = 0 To textBox1.Lines.Length - 1
                lineOfText = textBox1.Lines(i)
                ' Blank lines are skipped, as in reloadAnimationFiles.
                If lineOfText = "" Then Continue For
                Try
                    ' A line such as "Anim12=Spin.cadf" skips its first four characters and gives
                    ' index 12 and description "Spin". A line without "=" or ".cadf", or with a
                    ' non-numeric index, throws. The Catch then stops parsing all later lines.
                    Dim animationIndex As Int16 = lineOfText.Substring(4, lineOfText.IndexOf("=") - 4)
                    Dim animationDescription As String = lineOfText.Substring(lineOfText.IndexOf("=") + 1, lineOfText.IndexOf(".cadf") - lineOfText.IndexOf("=") - 1)
                    ' A listed file that is missing on disk gets a placeholder, so the entries
                    ' after it stay visible in the combo.
                    If Not File.Exists(Application.StartupPath + "\Animations\Anim" & animationIndex & ".cadf") Then
                        ' The placeholder gets no CRC or framesCount, only a description, zoom and
                        ' frame rate.
                        Dim emptyAnimFile As clsAnimationFile = New clsAnimationFile()
                        emptyAnimFile.Description = animationDescription
                        emptyAnimFile.ZoomFactor = PictureBoxAnimationPreview.Width
                        emptyAnimFile.frameRate = 10
                        ' An entry whose index is 0 gives slot -1, which throws, and the Catch
                        ' below then stops parsing.
                        animationFile(animationIndex - 1) = emptyAnimFile
                        Continue For
                    End If
                    ' The CRC is taken over the whole file content. If it matches the stored
                    ' value, the existing object is kept and the file is not parsed again.
                    Dim animFileInBytes As Byte() = My.Computer.FileSystem.ReadAllBytes(Application.StartupPath + "\Animations\Anim" & animationIndex & ".cadf")
                    Dim crc32 As New clsCRC32()
                    Dim crc As Integer = crc32.GetCrc32(animFileInBytes)

                    Dim existingCRC As Integer
                    Try
                        ' A slot holding Nothing throws here, and the Catch turns that into -1 so
                        ' that a fresh object is always built for it.
                        existingCRC = animationFile(i).CRC
                    Catch ex As Exception
                        existingCRC = -1
                    End Try


                    If existingCRC = crc Then     'an to crc den allakse, min kaneis tipota!
                        Continue For
                    End If

                    ' The second argument is False here, while the small-animation loader passes
                    ' True.
                    Dim newAnimFile As clsAnimationFile = New clsAnimationFile(Application.StartupPath + "\Animations\Anim" & animationIndex & ".cadf", False)
                    newAnimFile.CRC = crc
                    newAnimFile.Description = animationDescription
                    newAnimFile.ZoomFactor = PictureBoxAnimationPreview.Width       'Preview Default when loading program
                    newAnimFile.frameRate = 10                                      'Preview Default when loading program
                    ' framesCount is copied from the parsed FRAMES so that the duration formula in
                    ' the library combo handler can use it.
                    newAnimFile.framesCount = newAnimFile.FRAMES.Count              'Preview Default when loading program
                    animationFile(animationIndex - 1) = newAnimFile
                Catch ex As Exception
                    Exit For
                End Try
            Next
        Else
            MsgBox("Δεν Βρέθηκε το Αρχείο!", MsgBoxStyle.Exclamation)
        End If
        endLoading = True
    End Sub
    ''' <summary>
    ''' Rebuilds animationFile from scratch. Unlike loadAnimationFiles, it clears the array first,
    ''' so every listed file is parsed again whatever its CRC.
    ''' </summary>
    Private Sub reloadAnimationFiles()
        'με αυτή τη διαδικασία διαβάζω το αρχείο Animations.ini το οποίο μου έχει τιςα αντιστοιχίσεις για τα εκάστοτε animations που θα πρέπει να
        'προσθεθούν στη λίστα. Επίσης, αποθηκεύω στη μνήμη το description του αντίστοιχου animation και παίρνω και το CRC για να ελέγχω τις αποθηκευμένες
        'animations με αυτές που  υπάρχουν στο φάκελο. Με τον τρόπο αυτό θα υπάρχει απλά ένα animationdefinedfile σε κάθε location κάθε φορά
        Dim lineOfText As String

        If My.Computer.FileSystem.FileExists(Application.StartupPath + "\Animations\Animations.ini") Then

            ' Only the first 255 slots are cleared. A slot not named in the .ini then stays
            ' Nothing, and loadAnimes stops listing at that gap.
            System.Array.Clear(animationFile, 0, 255)           'reset the file first

            Dim textBox1 As New TextBox()
            textBox1.Multiline = True
            Dim animationFilesDescription As String = My.Computer.FileSystem.ReadAllText(Application.StartupPath + "\Animations\Animations.ini", System.Text.Encoding.Default)

            textBox1.Text = animationFilesDescription
            For i As Int16 = 0 To textBox1.Lines.Length - 1
                ' Blank lines are skipped here, as in loadAnimationFiles.
                If textBox1.Lines(i) = "" Then
                    Continue For
                End If
                lineOfText = textBox1.Lines(i)
                animationFile(i) = Nothing
                'dimiourgei to animation kai kanei ta apaitoumena settings

                Try
                    ' Same parsing as loadAnimationFiles: "Anim7=Wave.cadf" gives index 7,
                    ' description "Wave", and slot 6.
                    Dim animationIndex As Int16 = lineOfText.Substring(4, lineOfText.IndexOf("=") - 4)
                    Dim animationDescription As String = lineOfText.Substring(lineOfText.IndexOf("=") + 1, lineOfText.IndexOf(".cadf") - lineOfText.IndexOf("=") - 1)

                    If File.Exists(Application.StartupPath + "\Animations\Anim" & animationIndex & ".cadf") Then
                        Dim animFileInBytes As Byte() = My.Computer.FileSystem.ReadAllBytes(Application.StartupPath + "\Animations\Anim" & animationIndex & ".cadf")
                        Dim crc32 As New clsCRC32()
                        Dim crc As Integer = crc32.GetCrc32(animFileInBytes)

                        Dim existingCRC As Integer
                        Try
                            ' After the clear above, this slot is usually Nothing, so existingCRC
                            ' ends up as -1. The value is not compared below.
                            existingCRC = animationFile(i).CRC
                        Catch ex As Exception
                            existingCRC = -1
                        End Try

                        Dim newAnimFile As clsAnimationFile = New clsAnimationFile(Application.StartupPath + "\Animations\Anim" & animationIndex & ".cadf", False)
                        newAnimFile.CRC = crc
                        newAnimFile.Description = animationDescription
                        newAnimFile.ZoomFactor = PictureBoxAnimationPreview.Width       'Preview Default when loading program
                        newAnimFile.frameRate = 10                                      'Preview Default when loading program
                        newAnimFile.framesCount = newAnimFile.FRAMES.Count              'Preview Default when loading program
                        ' Each entry is stored by the index written in the file, not by its line
                        ' number, so the order of lines does not matter.
                        animationFile(animationIndex - 1) = newAnimFile                 'pernei to animation ston pinaka me ta animations
                    Else
                        Dim newAnimFile As clsAnimationFile = New clsAnimationFile()    'dimiourgeia kenou pinaka
                        newAnimFile.Description = animationDescription
                        newAnimFile.ZoomFactor = PictureBoxAnimationPreview.Width       'Preview Default when loading program
                        newAnimFile.frameRate = 10                                      'Preview Default when loading program
                        animationFile(animationIndex - 1) = newAnimFile
                        Continue For
                    End If
                Catch ex As Exception
                    Exit For            'If I find something wrong, exit this operation
                End Try
            Next
        Else
            MsgBox("Δεν Βρέθηκε το Αρχείο!", MsgBoxStyle.Exclamation)
        End If
        endLoading = True
    End Sub
    ''' <summary>
    ''' Parses Animations_Small.ini into animationFile_small. It uses the same scheme as the large
    ''' list, but with no CRC check and no blank-line skip, and it does not set endLoading.
    ''' </summary>
    Private Sub loadAnimationFiles_small()
        Dim lineOfText As String
        If My.Computer.FileSystem.FileExists(Application.StartupPath + "\Animations\Animations_Small.ini") Then
            ' Clearing the first 255 slots means that only entries listed in this pass can reach
            ' ComboBoxTemplate.
            System.Array.Clear(animationFile_small, 0, 255)

            Dim textBox1 As New TextBox()
            textBox1.Multiline = True
            Dim animationFilesDescription As String = My.Computer.FileSystem.ReadAllText(Application.StartupPath + "\Animations\Animations_Small.ini", System.Text.Encoding.Default)

            textBox1.Text = animationFilesDescription
            For i As Int16 = 0 To textBox1.Lines.Length - 1
                lineOfText = textBox1.Lines(i)
                ' This assignment uses the line number, while the parsed entry below is stored at
                ' its own index, so the two slots can differ.
                animationFile_small(i) = Nothing
                'dimiourgei to animation kai kanei ta apaitoumena settings
                Try
                    ' Skips the nine-character prefix: "AnimSmall4=Frame.madf" gives index 4,
                    ' description "Frame", and slot 3. A blank line makes Substring throw, and all
                    ' later lines are dropped.
                    Dim animationIndex As Int16 = lineOfText.Substring(9, lineOfText.IndexOf("=") - 9)
                    Dim animationDescription As String = lineOfText.Substring(lineOfText.IndexOf("=") + 1, lineOfText.IndexOf(".madf") - lineOfText.IndexOf("=") - 1)

                    If File.Exists(Application.StartupPath + "\Animations\AnimSmall" & animationIndex & ".madf") Then

                        ' True selects the small-file mode of the constructor, matching the .madf
                        ' extension.
                        Dim newAnimFile As clsAnimationFile = New clsAnimationFile(Application.StartupPath + "\Animations\AnimSmall" & animationIndex & ".madf", True)

                        newAnimFile.Description = animationDescription
                        newAnimFile.ZoomFactor = PictureBoxAnimationPreview.Width       'Preview Default when loading program
                        newAnimFile.frameRate = 10                                      'Preview Default when loading program
                        newAnimFile.framesCount = newAnimFile.FRAMES.Count              'Preview Default when loading program
                        animationFile_small(animationIndex - 1) = newAnimFile    'pernei to animation ston pinaka me ta animations
                    Else
                        ' A listed but missing file still fills its slot, so later template
                        ' entries keep their combo positions.
                        Dim newAnimFile As clsAnimationFile = New clsAnimationFile()    'dimiourgeia kenou pinaka
                        newAnimFile.Description = animationDescription
                        newAnimFile.ZoomFactor = PictureBoxAnimationPreview.Width       'Preview Default when loading program
                        newAnimFile.frameRate = 10                                      'Preview Default when loading program
                        animationFile_small(animationIndex - 1) = newAnimFile
                    End If
                Catch ex As Exception
                    Exit For            'If I find something wrong, exit this operation
                End Try

            Next
        Else
            MsgBox("Δεν Βρέθηκε το Αρχείο!", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Fills ComboBoxAnimationLibrary and ComboBoxTemplate from the two arrays. Each loop stops at
    ''' the first slot that is Nothing, and iiLoader and iiLoader_small are left holding the number
    ''' of listed entries.
    ''' </summary>
    Private Sub loadAnimes()

        ComboBoxAnimationLibrary.Items.Clear()                          'καθαρισμός του combo στην προεπιλεγμένη κατάσταση
        ' This fixed text item takes index 0, which is why the library selection handler reads
        ' animationFile(SelectedIndex - 1).
        ComboBoxAnimationLibrary.Items.Add("Κείμενο")
        iiLoader = 0
        ' The loop does no bounds check of its own. A fully filled array would throw past its end,
        ' and frmMain_Load's Catch would report that.
        While animationFile(iiLoader) IsNot Nothing
            ToolStripStatusLabel1.Text = "Φόρτωση Απικονίσεων"

            ' Only a Description exactly equal to the marker string gets the placeholder text. Any
            ' other value, including "", is listed as it stands, so there is one combo item per
            ' slot and the index mapping holds.
            If animationFile(iiLoader).Description <> "FileInMemoryDoesNotExist" Or animationFile(iiLoader).Description = "" Then              'an to arxeio den einai keno kanto
                ComboBoxAnimationLibrary.Items.Add(animationFile(iiLoader).Description)
            Else
                'An einai keno to memory bale ena mhnuma giati mallon de diltirwse kala to arxeio scenarioDescription.ini
                ComboBoxAnimationLibrary.Items.Add("-- Empty Space --")
            End If
            iiLoader += 1
        End While

        ComboBoxTemplate.Items.Clear()                          'καθαρισμός του combo στην προεπιλεγμένη κατάσταση
        ' As in the library combo, the first item means no template, so template entry k is at
        ' combo index k.
        ComboBoxTemplate.Items.Add("Χωρίς")
        iiLoader_small = 0
        While animationFile_small(iiLoader_small) IsNot Nothing
            ToolStripStatusLabel1.Text = "Φόρτωση Απικονίσεων"

            If animationFile_small(iiLoader_small).Description <> "FileInMemoryDoesNotExist" Then              'an to arxeio den einai keno kanto
                ComboBoxTemplate.Items.Add(animationFile_small(iiLoader_small).Description)
            Else
                'An einai keno to memory bale ena mhnuma giati mallon de diltirwse kala to arxeio scenarioDescription.ini
                ComboBoxTemplate.Items.Add("-- Empty Space --")
            End If
            iiLoader_small += 1
        End While

        ToolStripStatusLabel1.Text = "Φόρτωση Ολοκληρώθηκε"
        ' The progress bar is hidden once both combos are built.
        ToolStripProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Turning on the effect preview disables the five scenario-preview check boxes and starts
    ''' TmrPreview. Clearing the image removes any leftover preview frame.
    ''' </summary>
    Private Sub CheckBoxPreviewEffect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxPreviewEffect.CheckedChanged
        CheckBoxPreviewScenarioOpen.Enabled = Not CheckBoxPreviewEffect.Checked

        CheckBoxPreviewScenarioClosed.Enabled = Not CheckBoxPreviewEffect.Checked
        CheckBoxPreviewScenarioOnDuty.Enabled = Not CheckBoxPreviewEffect.Checked
        CheckBoxPreviewScenario4.Enabled = Not CheckBoxPreviewEffect.Checked
        CheckBoxPreviewScenario5.Enabled = Not CheckBoxPreviewEffect.Checked

        TmrPreview.Enabled = CheckBoxPreviewEffect.Checked
        PictureBoxAnimationPreview.Image = Nothing
    End Sub

    Private Sub ComboBoxAnimationLibrary_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBoxAnimationLibrary.KeyDown
        ' Typing the keyword and pressing Enter clears the combo text, disables this form, and
        ' opens frmLogin.
        If e.KeyCode = Keys.Enter And ComboBoxAnimationLibrary.Text = "ShowAdvancedSettings" Then
            ComboBoxAnimationLibrary.Text = Nothing
            Me.Enabled = False
            frmLogin.Show()
        End If
    End Sub

    Private Sub ComboBoxAnimationLibrary_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxAnimationLibrary.SelectedIndexChanged
        ' Selecting a placeholder item does nothing, so the previous preview and visible controls
        ' stay as they were.
        If ComboBoxAnimationLibrary.Text = "-- Empty Space --" Then
            Return
        End If

        ' Index 0 switches to text mode. The preview is cleared, the font controls are shown, and
        ' the duration is set to 10.
        If ComboBoxAnimationLibrary.SelectedIndex = 0 Then              'To κείμενο είναι πάντα στη θέση 0 της λίστας
            animationFileToPreview = Nothing
            PictureBoxAnimationPreview.Image = Nothing
            ComboBoxFont.Visible = True
            lblFont.Visible = True

            ' The selector is the literal "48_G", so only the template combo and its label are
            ' shown here.
            Select Case "48_G"
                Case "36_BG"
                    ComboBoxFont.SelectedIndex = 2
                    ComboBoxFont.Enabled = False
                    CheckBoxBlueFrame.Visible = True
                    ComboBoxTemplate.Visible = True
                    lblTemplate.Visible = True
                    CheckBoxBlueFrame.Text = "Μπλέ Πλαίσιο"
                Case "48_G"
                    ComboBoxTemplate.Visible = True
                    lblTemplate.Visible = True
                Case "48_G_Advance"
                    ComboBoxTemplate.Visible = True
                    lblTemplate.Visible = True
                Case "36_G"
                    ComboBoxFont.Items(0) = "1 Γραμμή(8χ8), Κεφ."
                    ComboBoxTemplate.Visible = True
                    lblTemplate.Visible = True
                Case "48_G_Dravotra"
                    ComboBoxTemplate.Visible = True
                    lblTemplate.Visible = True
                Case "48_G_GreenPharmacy"
                    ComboBoxTemplate.Visible = True
                    lblTemplate.Visible = True
                Case Else
            End Select
            lblDuration.Visible = True
            NumericUpDownDuration.Visible = True
            NumericUpDownDuration.Value = 10
        Else
            ' Any exception in this branch is swallowed, which can leave the controls only partly
            ' reset.
            Try
                PictureBoxAnimationPreview.BackgroundImage = GenCross


                ComboBoxFont.Text = ""
                ComboBoxFont.SelectedIndex = -1
                ComboBoxFont.Visible = False
                ComboBoxTemplate.Visible = False
                ComboBoxTemplate.SelectedIndex = -1

                lblFont.Visible = False                          'Reset everything
                lblTemplate.Visible = False                          'Reset everything

                TextBoxLine1.Visible = False                    'Reset everything
                TextBoxLine2.Visible = False                    'Reset everything
                Label2.Visible = False                          'Reset everything
                CheckBoxFlashing.Visible = False                'Reset everything
                CheckBox1.Visible = False                       'Reset everything
                btnTime1.Visible = False                        'Reset everything
                btnDate1.Visible = False                        'Reset everything
                btnTemperature1.Visible = False                 'Reset everything
                CheckBoxBlueFrame.Visible = False               'Reset everything
                ' Combo index k previews animationFile(k-1). For example, selecting index 3
                ' previews slot 2, the entry read from an "Anim3=" line.
                animationFileToPreview = animationFile(ComboBoxAnimationLibrary.SelectedIndex - 1)

                ' Restarting iiPreviewer at 0 makes the preview begin from the first frame.
                iiPreviewer = 0
                lblDuration.Visible = True
                NumericUpDownDuration.Visible = True
                ' The duration is twice the playing time, rounded up. For example, 25 frames at 10
                ' fps gives 0.1 × 25 × 2 = 5, and 33 frames gives 6.6, shown as 7.
                NumericUpDownDuration.Value = Math.Ceiling(1 / animationFileToPreview.frameRate * animationFileToPreview.framesCount * 2)  'En teleia stin *2 den leei kati

            Catch ex As Exception

            End Try
        End If
    End Sub

End Class
