Imports System.IO
Imports LEDCross

''' <summary>
''' The jobs that talk to a sign, run from the program's menus, buttons and dialogs against the
''' stand-in sign on its serial line.
''' </summary>
<Collection("Forms")>
Public Class DeviceTests

    ''' <summary>
    ''' Folder of animation files and their .ini lists next to the test binaries; EditorTests reads
    ''' it too, which is why it is Friend, and KeepingLibrary snapshots and restores exactly its
    ''' top-level files.
    ''' </summary>
    Friend Shared ReadOnly Library As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Animations")

    ''' <summary>
    ''' Library entry 0 is the text entry, so the font and template choices apply to it; font 1 here
    ''' differs from the font 0 used by the editor tests' helper of the same name. It must run
    ''' inside Run, like every other control access here.
    ''' </summary>
    Private Shared Sub AddText(ByVal m As frmMain, ByVal line1 As String, ByVal template As Integer)
        m.ComboBoxAnimationLibrary.SelectedIndex = 0
        m.ComboBoxFont.SelectedIndex = 1
        m.ComboBoxTemplate.SelectedIndex = template
        m.TextBoxLine1.Text = line1
        m.ButtonAdd.PerformClick()
    End Sub

    ''' <summary>
    ''' The library index picks which animation is added; 1 is the shipped "Blank" entry and 2 or
    ''' higher are files added during a test.
    ''' </summary>
    Private Shared Sub AddAnimation(ByVal m As frmMain, ByVal index As Integer)
        m.ComboBoxAnimationLibrary.SelectedIndex = index
        m.ButtonAdd.PerformClick()
    End Sub

    ''' <summary>Uploads the scenario of a tab with its button and returns the progress form's last words.</summary>
    Private Shared Function Upload(ByVal m As frmMain, ByVal tab As Integer) As String
        ' Filled by the FormClosing handler, so it holds the progress label's text at the moment
        ' the form shuts; if no progress form ever closes, Nothing is returned.
        Dim result As String = Nothing
        ' The handler is registered before the click that opens the progress form.
        OnDialog(Of frmProgress)(Sub(f) AddHandler f.FormClosing, Sub() result = f.lblProgress.Text)
        Run(Sub()
                ' The tab decides which scenario the shared upload button sends.
                m.tabPagesMode.SelectedIndex = tab
                m.ButtonUploadScenarioOpen.PerformClick()
            End Sub)
        Return result
    End Function

    ''' <summary>The text of message nn as the sign received it in its WTC frames.</summary>
    Private Shared Function Message(ByVal log As List(Of String), ByVal nn As String) As String
        ' Each matching line contributes everything from character 12 on, and the pieces are
        ' joined in log order. For example, "01 WTC01" is 8 characters, so a line "01
        ' WTC01abcdHELLO" adds "HELLO"; the four characters after nn are skipped without being
        ' checked.
        Return String.Concat(log.Where(Function(l) l.StartsWith("01 WTC" & nn)).Select(Function(l) l.Substring(12)))
    End Function

    ''' <summary>Picks a library file in the file dialog and adds it with the Communication menu, or with the given button.</summary>
    Private Shared Sub AddLibraryFile(ByVal m As frmMain, ByVal source As String, ByVal name As String, Optional ByVal button As Button = Nothing)
        ' Copying under a new name in the temp folder makes the picked file carry the name the
        ' program shows, such as "Wave" for Wave.cadf. Overwrite is on so a file left by an
        ' earlier run does not make the copy throw.
        Dim file = Path.Combine(Path.GetTempPath(), name)
        IO.File.Copy(Path.Combine(Library, source), file, True)
        ' The same dialog object serves both firmware files and animation files, so the path has
        ' to be chosen on it before the click.
        ChooseFile(m.ofdFirmwareFile, file)
        Run(Sub()
                ' With no button given, the Communication menu item is used;
                ' AdvancedSettingsAfterLogin passes its own upload button.
                If button Is Nothing Then m.AddNewAnimationFileToolStripMenuItem.PerformClick() Else button.PerformClick()
            End Sub)
    End Sub

    ''' <summary>Runs a job that changes the animation library, then puts the library back as shipped.</summary>
    Friend Shared Sub KeepingLibrary(ByVal m As frmMain, ByVal job As Action)
        ' Every file's bytes are kept in memory, keyed by full path, so the Finally block can undo
        ' both additions and edits or deletions.
        Dim saved = Directory.GetFiles(Library).ToDictionary(Function(f) f, Function(f) IO.File.ReadAllBytes(f))
        Try
            job()
        Finally
            ' Files that were not there before the job, such as Anim2.cadf, are deleted first;
            ' then every saved file is written back, which also restores the .ini lists and any
            ' file the job removed.
            For Each f In Directory.GetFiles(Library).Except(saved.Keys)
                IO.File.Delete(f)
            Next
            For Each kv In saved
                IO.File.WriteAllBytes(kv.Key, kv.Value)
            Next
            ' The job may have restarted the program, so the current main form is fetched again
            ' rather than using the one passed in; assigning the ByVal parameter does not change
            ' the caller's variable.
            m = Main()
            ' Reloads the program's lists from the restored files so the next test sees the
            ' shipped library.
            Run(Sub() m.refreshLists())
        End Try
    End Sub

    <Fact>
    Public Sub StartLogsInSetsTheClockAndCountsSigns()
        ' A sign answering at address 01 has to be running before the restart, because the startup
        ' login is what is checked.
        StartSign("01")
        Dim m = Restart()
        Dim log = Received()
        Run(Sub()
                Assert.StartsWith("1/1 ", m.lblDeviceInfo.Text)
                Assert.Equal(Color.Green, m.lblDeviceInfo.BackColor)
                Assert.True(m.ButtonUploadScenarioOpen.Enabled)
            End Sub)
        ' The startup log-in with password 01020304 gets the P1 reply, and the clock and date
        ' commands go to address 00.
        Assert.Contains("01 PO01020304 -> P1", log)
        Assert.Contains(log, Function(l) l.StartsWith("00 SDT"))
        Assert.Contains(log, Function(l) l.StartsWith("00 SDD"))

        ' With two devices expected and only one answering, the count drops to 1/2, the label
        ' turns maroon and uploading is switched off.
        Global.LEDCross.My.MySettings.Default.NoOfDevices = 2
        Try
            m = Restart()
            Run(Sub()
                    Assert.StartsWith("1/2 ", m.lblDeviceInfo.Text)
                    Assert.Equal(Color.Maroon, m.lblDeviceInfo.BackColor)
                    Assert.False(m.ButtonUploadScenarioOpen.Enabled)
                End Sub)
        Finally
            ' Restored in Finally so a failed assert cannot leave later tests expecting two signs.
            Global.LEDCross.My.MySettings.Default.NoOfDevices = 1
        End Try
    End Sub

    <Fact>
    Public Sub UploadScenarioAndReadItBack()
        Dim m = Connected()
        Run(Sub()
                m.tabPagesMode.SelectedIndex = 0
                m.ButtonRemoveAllOpen.PerformClick()
                ' The scenario holds one text entry on template 1 and then the Blank animation;
                ' the read-back below expects exactly these two entries in this order.
                AddText(m, "HELLO", 1)
                AddAnimation(m, 1)
            End Sub)
        Assert.StartsWith("Αποστολη Ολοκληρώθηκε", Upload(m, 0))
        Dim log = Received()
        ' These lines are checked as whole log lines, so each must match exactly, not only as a
        ' prefix.
        Assert.Contains("01 SSC016", log)
        Assert.Contains("01 SSC017", log)
        Assert.Contains("01 SAC59", log)
        Assert.Contains("HELLO", Message(log, "01"))
        ' Message 5A must equal this text exactly, not merely contain it.
        Assert.Equal("XC010000", Message(log, "5A"))

        ' Communication menu: the scenario the sign holds comes back into the current tab.
        Run(Sub()
                m.ButtonRemoveAllOpen.PerformClick()
                ' Clearing the tab first shows that the two entries come from the sign and not
                ' from the list built above.
                m.ToolStripMenuItemSyncScenario.PerformClick()
                Assert.Equal(2, m.MMDLsOpen.Count)
                Dim text As clsSelectedAnim = m.MMDLsOpen(0)
                Assert.Equal("HELLO", text.line1Data)
                Assert.Equal(1, text.TemplateIndex)
                Assert.Equal(1, CType(m.MMDLsOpen(1), clsSelectedAnim).animIndex)
                Assert.Equal(2, m.ListViewScenarioOpen.Items.Count)
            End Sub)

        ' A line lost while the scenario is being stored is reported as a failure.
        Dim lost = Threading.Tasks.Task.Run(Function() Upload(m, 0))
        ' Waits until storing has begun, so the close below lands in the middle of the transfer.
        Until(Function() Received().Contains("01 SSC016"))
        Run(Sub() frmMain.device.justCloseCommunication())
        ' Result blocks until the worker task's Upload has returned.
        Assert.StartsWith("ΣΦΑΛΜΑ", lost.Result)
    End Sub

    <Fact>
    Public Sub EmptyScenarioFromTheTraySendsTheDotAndAWrongPasswordFails()
        Dim m = Connected()
        Dim result As String = Nothing
        ' Same capture as in Upload, repeated here because the send is started from the tray menu
        ' item, not from a tab's upload button.
        OnDialog(Of frmProgress)(Sub(f) AddHandler f.FormClosing, Sub() result = f.lblProgress.Text)
        Run(Sub()
                m.ButtonRemoveAllClosed.PerformClick()
                m.ToolStripMenuItemClosed.PerformClick()
            End Sub)
        Assert.StartsWith("Αποστολη Ολοκληρώθηκε", result)
        ' An empty scenario still sends message 02, and it must carry a dot rather than a single
        ' space; AdvancedSettingsAfterLogin checks the case where the space is sent.
        Dim dot = Message(Received(), "02")
        Assert.NotEqual(" ", dot)
        Assert.Contains(".", dot)

        Run(Sub()
                ' Disconnecting first makes the next upload log in again, this time with the wrong
                ' password.
                frmMain.device.disconnectDevice(True)
                frmMain.device.Password = "FFFFFFFF"
            End Sub)
        Try
            Assert.StartsWith("ΣΦΑΛΜΑ", Upload(m, 1))
            Assert.Contains("Λάθος Κωδικός!", TakeMessages())
            ' No WTC frame to address 01 means that no message text left after the failed login.
            Assert.DoesNotContain(Received(), Function(l) l.StartsWith("01 WTC"))
        Finally
            ' Puts back the password the sign accepts, the one seen in the startup log-in.
            Run(Sub() frmMain.device.Password = "01020304")
        End Try
    End Sub

    <Fact>
    Public Sub ClockAndSummerTime()
        Dim m = Connected()
        Run(Sub() m.SetTimeDateToolStripMenuItem.PerformClick())
        ' With summer time on, the clock command carries 1.
        Assert.Contains("00 SDM1", Received())
        Assert.Contains("Το ρολόι της συσκευής συγχρονίστηκε με το ρολόι του υπολογιστή σας.", TakeMessages())
        Try
            ' The menu item toggles the saved Daylight setting, which flips here from True to
            ' False.
            Run(Sub() m.SummerToolStripMenuItem.PerformClick())
            Assert.False(Global.LEDCross.My.MySettings.Default.Daylight)
            Run(Sub() m.SetTimeDateToolStripMenuItem.PerformClick())
            Assert.Contains("00 SDM0", Received())
            ' After a restart the saved setting still decides what the sign is told.
            Restart()
            ' Restart sends the clock again at startup, now with 0 taken from the saved setting.
            Assert.Contains("00 SDM0", Received())
        Finally
            ' Restart replaced the form, so Main() fetches the current one; toggling once more
            ' brings Daylight back to True, which the final assert confirms.
            Run(Sub() Main().SummerToolStripMenuItem.PerformClick())
        End Try
        Assert.True(Global.LEDCross.My.MySettings.Default.Daylight)
    End Sub

    <Fact>
    Public Sub BrightnessDialog()
        Dim m = Connected()
        Dim shown As String = Nothing, after As String = Nothing
        ' The dialog is driven while it is open: it first records what it shows, then sets manual
        ' level 5, then automatic mode from 3 to 12, then reads the sign back.
        OnDialog(Of frmBrightness)(Sub(f)
                                       shown = f.TrackBarManualBrightnessLevel.Value & " " & f.RadioButtonManual.Checked
                                       f.TrackBarManualBrightnessLevel.Value = 5
                                       f.btnSetBrightness.PerformClick()
                                       f.RadioButtonAutomatic.Checked = True
                                       f.TrackBarAutoMinLevel.Value = 3
                                       f.TrackBarAutoMaxLevel.Value = 12
                                       f.btnSetBrightness.PerformClick()
                                       f.btnRefresh.PerformClick()
                                       after = f.RadioButtonAutomatic.Checked & " " & f.TrackBarAutoMinLevel.Value & " " & f.TrackBarAutoMaxLevel.Value
                                       f.btnClose.PerformClick()
                                   End Sub)
        Run(Sub() m.SetToolStripMenuItem.PerformClick())
        ' The dialog opened at level 10 in manual mode.
        Assert.Equal("10 True", shown)
        Assert.Equal("True 3 12", after)
        Dim log = Received()
        Assert.Contains("01 E%05,00", log)
        Assert.Contains("01 E%01,22", log)
        ' The automatic limits go out as two hex digits each: 3 is 03 and 12 is 0C.
        Assert.Contains("01 E%L03,0C", log)
        Assert.Contains("01 ES3", log)

        ' Reading a unit that does not answer leaves the sign's own address in place.
        OnDialog(Of frmBrightness)(Sub(f)
                                       ' Address 2 has no sign, so Refresh may throw; the
                                       ' exception is swallowed so the dialog can still be closed.
                                       f.ComboBoxSelectDevice.Text = "2"
                                       Try
                                           f.btnRefresh.PerformClick()
                                       Catch ex As Exception
                                       End Try
                                       f.btnClose.PerformClick()
                                   End Sub)
        Run(Sub() m.SetToolStripMenuItem.PerformClick())
        ' Whatever happened while unit 2 was queried, the device object is back on address 01.
        Assert.Equal("01", Run(Function() frmMain.device.Address))
    End Sub

    <Fact>
    Public Sub ResetSign()
        Dim m = Connected()
        Run(Sub() m.ToolStripMenuItemResetDevice.PerformClick())
        ' The reset command goes to address 00, not to the sign's own address.
        Assert.Contains("00 SF", Received())
    End Sub

    <Fact>
    Public Sub AddAnimationFiles()
        Dim m = Connected()
        KeepingLibrary(m, Sub()
                              ' A file of neither kind is refused before anything is sent or copied.
                              AddLibraryFile(m, "Anim1.cadf", "Wave.txt")
                              Assert.Equal({"Σφάλμα στην εισαγωγή νέου κινούμενου γραφικού στη βιβλιοθήκη!"}, TakeMessages())
                              ' No stray file named "0" is left in the library by the refused
                              ' attempt.
                              Assert.False(IO.File.Exists(Path.Combine(Library, "0")))
                              ' The .cadf becomes library slot 2 beside the shipped Anim1; the
                              ' .madf becomes the second small animation.
                              AddLibraryFile(m, "Anim1.cadf", "Wave.cadf")
                              AddLibraryFile(m, "AnimSmall1.madf", "Dots.madf")
                              Dim log = Received()
                              ' Slot 2 is written to the sign as 2.adf; the prefixes 0001 and FFFF
                              ' must both appear among its WN lines.
                              Assert.Contains(log, Function(l) l.StartsWith("01 WNflash:\G\2.adf 0001"))
                              Assert.Contains(log, Function(l) l.StartsWith("01 WNflash:\G\2.adf FFFF"))
                              ' The small animation goes to 102.adf, not 2.adf.
                              Assert.Contains(log, Function(l) l.StartsWith("01 WNflash:\G\102.adf 0001"))
                              Assert.True(IO.File.Exists(Path.Combine(Library, "Anim2.cadf")))
                              Assert.True(IO.File.Exists(Path.Combine(Library, "AnimSmall2.madf")))
                              ' The small list records the name the file was picked under, so the
                              ' combo below shows "Dots".
                              Assert.Contains("AnimSmall2=Dots.madf", IO.File.ReadAllText(Path.Combine(Library, "Animations_Small.ini")))
                              Run(Sub()
                                      Assert.Equal("Wave", m.ComboBoxAnimationLibrary.Items(2))
                                      Assert.Equal("Dots", m.ComboBoxTemplate.Items(2))
                                      m.CheckBoxPreviewEffect.Checked = True
                                      m.ComboBoxAnimationLibrary.SelectedIndex = 2
                                  End Sub)
                              ' The preview is drawn after a delay, so the image is checked only
                              ' after a pause.
                              Wait(300)
                              Run(Sub()
                                      Assert.NotNull(m.PictureBoxAnimationPreview.Image)
                                      m.CheckBoxPreviewEffect.Checked = False
                                  End Sub)
                          End Sub)
    End Sub

    <Fact>
    Public Sub RemoveAnimationFile()
        Dim m = Connected()
        KeepingLibrary(m, Sub()
                              AddLibraryFile(m, "Anim1.cadf", "Gone.cadf")
                              AddLibraryFile(m, "Anim1.cadf", "Kept.cadf")
                              ' The result is thrown away; the call is made here only for its
                              ' effect on the received log.
                              Received()
                              Run(Sub()
                                      m.tabPagesMode.SelectedIndex = 0
                                      m.ButtonRemoveAllOpen.PerformClick()
                                      ' Two entries use slot 2, the file that will be removed, and
                                      ' one uses slot 3; both slot 2 entries must leave the
                                      ' scenario.
                                      AddAnimation(m, 2)
                                      AddAnimation(m, 2)
                                      AddAnimation(m, 3)
                                      m.ComboBoxAnimationLibrary.SelectedIndex = 2
                                      m.RemoveAnimationFileToolStripMenuItem.PerformClick()
                                      Assert.Equal({"Kept"}, m.MMDLsOpen.Cast(Of clsSelectedAnim).Select(Function(s) s.Description).ToArray())
                                      ' The removed slot stays in the combo as a placeholder, so
                                      ' the indexes of later entries do not shift.
                                      Assert.Equal("-- Empty Space --", m.ComboBoxAnimationLibrary.Items(2))
                                  End Sub)
                              Assert.Contains("00 SEflash:\G\2.adf", Received())
                              ' The list keeps the slot, with a name that points to no file, while
                              ' the file itself is deleted.
                              Assert.Contains("Anim2=FileInMemoryDoesNotExist.cadf", IO.File.ReadAllLines(Path.Combine(Library, "Animations.ini")))
                              Assert.False(IO.File.Exists(Path.Combine(Library, "Anim2.cadf")))

                              ' Removing every animation leaves an empty library.
                              Run(Sub()
                                      ' Removes slot 3 and then the shipped slot 1; afterwards
                                      ' only the text entry is left and the placeholders are gone
                                      ' too.
                                      For Each index In {3, 1}
                                          m.ComboBoxAnimationLibrary.SelectedIndex = index
                                          m.RemoveAnimationFileToolStripMenuItem.PerformClick()
                                      Next
                                      Assert.Equal({"Κείμενο"}, m.ComboBoxAnimationLibrary.Items.Cast(Of String).ToArray())
                                  End Sub)
                              ' Trim lets the list be blank lines and still count as empty.
                              Assert.Empty(IO.File.ReadAllText(Path.Combine(Library, "Animations.ini")).Trim())
                          End Sub)
    End Sub

    <Fact>
    Public Sub SynchronizeLibrary()
        StartSign("01")
        Dim m = Restart()
        ' Clears the messages raised at startup so that sync() sees only its own message.
        TakeMessages()
        Dim upload = Sub(file As String)
                         ' Reconnects only when needed, since each upload may leave the line
                         ' closed.
                         Run(Sub() If Not frmMain.device.DevConnected Then frmMain.device.connectDevice(True, True))
                         ' uploadFileToDevice is private, so it is called by reflection with the
                         ' local file and the target path on the sign.
                         Run(Sub() GetType(frmMain).GetMethod("uploadFileToDevice", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                 Invoke(m, {Path.Combine(Library, file), "flash:\G\1.adf"}))
                     End Sub
        Dim sync = Function()
                       Run(Sub() m.SychnorizeAnimationLibraryToolStripMenuItem.PerformClick())
                       ' Single throws unless exactly one message was raised, so a second message
                       ' fails the test as well.
                       Return TakeMessages().Single()
                   End Function
        Dim notSynchronized = "Η βιβλιοθήκη απεικονίσεων δεν είναι συγχρονισμένη με τη συσκευή."
        Assert.Equal(notSynchronized, sync())
        ' A small animation stored as 1.adf does not match library slot 1, so the library still
        ' counts as out of sync.
        upload("AnimSmall1.madf")
        Assert.Equal(notSynchronized, sync())
        ' Once Anim1.cadf itself is stored as 1.adf, the check reports the library as
        ' synchronized.
        upload("Anim1.cadf")
        Assert.Equal("Η βιβλιοθήκη απεικονίσεων είναι συγχρονισμένη με τη συσκευή.", sync())
        ' The check reads 1.adf back from the sign at address 00.
        Assert.Contains(Received(), Function(l) l.StartsWith("00 GRflash:\G\1.adf -> GRflash:\G\1.adf,"))
    End Sub

    <Fact>
    Public Sub SignalStrength()
        Dim m = Connected()
        Dim dialog As frmSignalStrength = Nothing
        OnDialog(Of frmSignalStrength)(Sub(f)
                                           dialog = f
                                           f.btnStartTesting.PerformClick()
                                       End Sub)
        ' The dialog blocks the menu click until it closes, so the click runs on a worker task
        ' while this thread polls the dialog.
        Dim closed = Threading.Tasks.Task.Run(Sub() Run(Sub() m.CheckSignalStrengthToolStripMenuItem.PerformClick()))
        ' dialog is set by the OnDialog callback, so it is checked for Nothing before its label is
        ' read; 60 is passed as the wait limit.
        Until(Function() dialog IsNot Nothing AndAlso Run(Function() dialog.lblSignalEstimation.Text) <> "", 60)
        Assert.Equal("Εξαιρετικό", Run(Function() dialog.lblSignalEstimation.Text))
        Assert.Equal(100, Run(Function() dialog.ProgressBar1.Value))
        Run(Sub() dialog.btnStopTesting.PerformClick())
        ' Testing has stopped only when Start is enabled again, and closing before that could cut
        ' the test off.
        Until(Function() Run(Function() dialog.btnStartTesting.Enabled), 60)
        Run(Sub() dialog.btnClose.PerformClick())
        ' Makes sure the menu click has fully returned before the log is read.
        closed.Wait()
        Assert.Contains("01 E50000,0000", Received())

        ' Testing a unit that does not answer puts the sign's own address back and logs in again.
        OnDialog(Of frmSignalStrength)(Sub(f)
                                           ' Unit 2 has no sign, so nothing answers the test
                                           ' started here.
                                           f.ComboBoxSelectDevice.Text = "2"
                                           f.btnStartTesting.PerformClick()
                                           f.btnClose.PerformClick()
                                       End Sub)
        Run(Sub() m.CheckSignalStrengthToolStripMenuItem.PerformClick())
        Assert.Equal("01", Run(Function() frmMain.device.Address))
        ' After the unanswered test the program both returns to address 01 and logs in again.
        Assert.True(Run(Function() frmMain.device.DevConnected))
    End Sub

    <Fact>
    Public Sub FirmwareVersion()
        Dim m = Connected()
        Run(Sub() m.DeviceFirmwareVersionToolStripMenuItem.PerformClick())
        Assert.Contains("LC-4.12", TakeMessages())
    End Sub

    <Fact>
    Public Sub DeviceSettingsDialog()
        Dim m = Connected()
        ' Pressing OK with the values as shown is enough to make the program close the line and
        ' log in again.
        OnDialog(Of frmSettingDevice)(Sub(f) f.btnOK.PerformClick())
        Run(Sub() m.DeviceToolStripMenuItem.PerformClick())
        Dim log = Received()
        ' The close command comes before the fresh log-in, and the channel address is saved as 01.
        Assert.Contains("01 PC -> P0", log)
        Assert.Contains("01 PO01020304 -> P1", log)
        Assert.Equal("01", Global.LEDCross.My.MySettings.Default.ChannelAddress)

        OnDialog(Of frmSettingDevice)(Sub(f)
                                          ' The link's click is raised through its protected
                                          ' OnClick, since the code clicks no link directly.
                                          Raise(f.lblForgotPassword, "OnClick", EventArgs.Empty)
                                          f.btnCancel.PerformClick()
                                      End Sub)
        Run(Sub() m.DeviceToolStripMenuItem.PerformClick())
        ' Only the message that shows the serial key is looked for; other messages may be raised
        ' with it.
        Assert.Contains(TakeMessages(), Function(t) t.Contains("Σειριακό Κλειδί: - 7F3A91C2 -"))
    End Sub

    <Fact>
    Public Sub SetPassword()
        Dim m = Connected()
        ' Each part is typed into its own box, then set and closed, all inside one dialog run.
        Dim setTo = Sub(parts As Integer())
                        OnDialog(Of frmSetPassword)(Sub(f)
                                                        f.NumericUpDownPasswordPart1.Value = parts(0)
                                                        f.NumericUpDownPasswordPart2.Value = parts(1)
                                                        f.NumericUpDownPasswordPart3.Value = parts(2)
                                                        f.NumericUpDownPasswordPart4.Value = parts(3)
                                                        f.ButtonSetNewPassword.PerformClick()
                                                        f.btnClose.PerformClick()
                                                    End Sub)
                        Run(Sub() m.SetPasswordToolStripMenuItem.PerformClick())
                    End Sub
        setTo({10, 11, 12, 13})
        Try
            Dim log = Received()
            ' The parts go out in hex, two digits each: 10, 11, 12 and 13 become 0A0B0C0D.
            Assert.Contains("01 SK10A0B0C0D", log)
            ' Right after setting it, the program logs in with the new password, and that password
            ' is saved in the settings.
            Assert.Contains("01 PO0A0B0C0D -> P1", log)
            Assert.Equal("0A0B0C0D", Global.LEDCross.My.MySettings.Default.Password)
            Assert.True(Run(Function() frmMain.device.DevConnected))
        Finally
            ' Puts back 01020304, so later tests can still log in.
            setTo({1, 2, 3, 4})
        End Try
        Assert.Contains("01 PO01020304 -> P1", Received())
    End Sub

    <Fact>
    Public Sub AdvancedSettingsAfterLogin()
        Dim m = Connected()
        KeepingLibrary(m, Sub()
                              Run(Sub()
                                      ' Typing this word into the library combo and pressing Enter
                                      ' opens the login form; the key is raised through the
                                      ' protected OnKeyDown.
                                      m.ComboBoxAnimationLibrary.Text = "ShowAdvancedSettings"
                                      Raise(m.ComboBoxAnimationLibrary, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                      Dim login = Global.LEDCross.My.MyProject.Forms.frmLogin
                                      ' The password the device uses is what the login form
                                      ' accepts.
                                      login.txtPassword.Text = frmMain.device.Password
                                      login.btnOK.PerformClick()
                                  End Sub)
                              ' The advanced form is the project's default instance, the one the
                              ' login opened.
                              Dim adv = Run(Function() Global.LEDCross.My.MyProject.Forms.frmAdvancedSettings)
                              Run(Sub() adv.btnGetFW.PerformClick())
                              Assert.Equal("LC-4.12", Run(Function() adv.lblFWVers.Text))

                              ' Upload through the advanced form's button stores the file as slot
                              ' 2, as the menu does.
                              AddLibraryFile(m, "Anim1.cadf", "Star.cadf", adv.btnUploadAnim)
                              Assert.Contains(Received(), Function(l) l.StartsWith("01 WNflash:\G\2.adf FFFF"))
                              Run(Sub()
                                      Assert.Equal("Star", adv.cmbAnim.Items(2))
                                      adv.cmbAnim.SelectedIndex = 2
                                      adv.btnDelAnim.PerformClick()
                                  End Sub)
                              Assert.Contains("00 SEflash:\G\2.adf", Received())
                              Assert.False(IO.File.Exists(Path.Combine(Library, "Anim2.cadf")))

                              ' Unchecking the box makes uploads of an empty scenario send a space
                              ' where the dot would be.
                              Run(Sub() adv.chkOnEmpty.Checked = False)
                              Try
                                  ' The form is closed first, so the main form's buttons respond
                                  ' again.
                                  Run(Sub() adv.Close())
                                  Run(Sub() m.ButtonRemoveAllOnDuty.PerformClick())
                                  Upload(m, 2)
                                  ' The upload's result is not checked; only message 03 is, and it
                                  ' must be exactly one space.
                                  Assert.Equal(" ", Message(Received(), "03"))
                              Finally
                                  ' Puts dotOnEmpty back to True so that later empty uploads send
                                  ' the dot again, as the tray test expects.
                                  Run(Sub() m.dotOnEmpty = True)
                              End Try
                          End Sub)
    End Sub

End Class
