Imports LEDCross

''' <summary>
''' The jobs that need no sign, through frmMain's own controls and handlers.
''' </summary>
<Collection("Forms")>
Public Class EditorTests

    Private Shared Sub ClearScenarios(ByVal m As frmMain)
        ' An entry being edited is cancelled first, so the Add button is back in add mode before
        ' the lists are emptied.
        m.btnCancel.PerformClick()
        m.ButtonRemoveAllOpen.PerformClick()
        m.ButtonRemoveAllClosed.PerformClick()
        m.ButtonRemoveAllOnDuty.PerformClick()
        m.ButtonRemoveAll4.PerformClick()
        m.ButtonRemoveAll5.PerformClick()
        ' Leaves tab 0 selected, so the helpers add to the scenario held in MMDLsOpen.
        m.tabPagesMode.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Same as the device tests' helper but with font 0 and template 0 by default.
    ''' </summary>
    Private Shared Sub AddText(ByVal m As frmMain, ByVal line1 As String, Optional ByVal template As Integer = 0)
        m.ComboBoxAnimationLibrary.SelectedIndex = 0
        m.ComboBoxFont.SelectedIndex = 0
        m.ComboBoxTemplate.SelectedIndex = template
        m.TextBoxLine1.Text = line1
        m.ButtonAdd.PerformClick()
    End Sub

    Private Shared Sub AddAnimation(ByVal m As frmMain)
        ' Index 1 is the shipped "Blank" animation.
        m.ComboBoxAnimationLibrary.SelectedIndex = 1
        m.ButtonAdd.PerformClick()
    End Sub

    Private Shared Function Rows(ByVal lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub StartShowsTheWindowTheLibraryAndNoSign()
        ' No sign is running, so the start shows 0/1 devices.
        StopSign()
        Dim m = Restart()
        Run(Sub()
                Assert.Equal(5, m.tabPagesMode.TabCount)
                ' The text entry always heads the library combo, followed by the shipped Blank.
                Assert.Equal({"Κείμενο", "Blank"}, m.ComboBoxAnimationLibrary.Items.Cast(Of String).ToArray())
                Assert.Equal({"Χωρίς", "Blank"}, m.ComboBoxTemplate.Items.Cast(Of String).ToArray())
                Assert.StartsWith("0/1 ", m.lblDeviceInfo.Text)
                Assert.Equal(Color.Maroon, m.lblDeviceInfo.BackColor)
                Assert.False(m.ButtonUploadScenarioOpen.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddTextEntryAndItsRefusals()
        Dim m = Main()
        TakeMessages()
        Run(Sub()
                ClearScenarios(m)
                m.ComboBoxAnimationLibrary.SelectedIndex = 0
                ' With no font selected, the first Add is refused.
                m.ComboBoxFont.SelectedIndex = -1
                m.ButtonAdd.PerformClick()
                ' Brackets and a backslash are each refused, and so is a line of 121 characters,
                ' so the scenario stays empty.
                AddText(m, "A[B]")
                AddText(m, "A\B")
                AddText(m, New String("x"c, 121))
                Assert.Empty(m.MMDLsOpen)
                AddText(m, "ΚΑΛΗΜΕΡΑ", 1)
            End Sub)
        ' One message for each of the four refusals and none for the accepted text.
        Assert.Equal(4, TakeMessages().Count)
        Run(Sub()
                Assert.Equal({"Κείμενο - 2 Γραμμές - Blank (ΚΑΛΗΜΕΡΑ)(TEXT HERE)"}, Rows(m.ListViewScenarioOpen))
                Dim s As clsSelectedAnim = m.MMDLsOpen(0)
                Assert.Equal(0, s.animIndex)
                Assert.Equal(1, s.TemplateIndex)
                ' A new entry starts with a duration of 10.
                Assert.Equal(10, s.duration)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddAnimationThenEditUpdateAndCancel()
        Dim m = Main()
        Run(Sub()
                ClearScenarios(m)
                AddAnimation(m)
                Assert.Equal({"Blank"}, Rows(m.ListViewScenarioOpen))
                Assert.Equal("1", m.ListViewScenarioOpen.Items(0).SubItems(1).Text)

                ' Selecting a row switches the form to edit mode: the Add button becomes an update
                ' button and the library combo is locked.
                m.ListViewScenarioOpen.Items(0).Selected = True
                Assert.Equal("Ενημέρωση", m.ButtonAdd.Text)
                Assert.False(m.ComboBoxAnimationLibrary.Enabled)
                m.NumericUpDownDuration.Value = 7
                m.ButtonAdd.PerformClick()
                Assert.Equal("Προσθήκη", m.ButtonAdd.Text)
                ' Updating changes the entry in place, so the count stays 1.
                Assert.Equal(1, m.MMDLsOpen.Count)
                Assert.Equal(7, CType(m.MMDLsOpen(0), clsSelectedAnim).duration)

                m.ListViewScenarioOpen.Items(0).Selected = True
                ' Cancel returns to add mode without changing the entry.
                m.btnCancel.PerformClick()
                Assert.Equal("Προσθήκη", m.ButtonAdd.Text)
                Assert.True(m.ComboBoxAnimationLibrary.Enabled)
                Assert.False(m.btnCancel.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub MoveAndRemoveEntries()
        Dim m = Main()
        Run(Sub()
                ClearScenarios(m)
                For Each t In {"A", "B", "C", "D"}
                    AddText(m, t)
                Next
                Dim lv = m.ListViewScenarioOpen
                Dim order = Function() String.Concat(m.MMDLsOpen.Cast(Of clsSelectedAnim).Select(Function(s) s.line1Data))
                ' The selection follows the moved entry: B goes up to BACD, down to ABCD, to the
                ' bottom for ACDB and back to the top for BACD.
                lv.Items(1).Selected = True
                m.ButtonUpOpen.PerformClick()
                Assert.Equal("BACD", order())
                m.ButtonDownOpen.PerformClick()
                Assert.Equal("ABCD", order())
                m.ButtonBottomOpen.PerformClick()
                Assert.Equal("ACDB", order())
                m.ButtonTopOpen.PerformClick()
                Assert.Equal("BACD", order())
                ' The old selection is cleared so that only C at index 2 is removed, leaving BAD.
                lv.SelectedIndices.Clear()
                lv.Items(2).Selected = True
                m.ButtonRemoveOpen.PerformClick()
                Assert.Equal("BAD", order())
                Assert.Equal(3, lv.Items.Count)
                m.ButtonRemoveAllOpen.PerformClick()
                Assert.Empty(m.MMDLsOpen)
                Assert.Equal(0, lv.Items.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub RenameScenarioAndInsertFields()
        Dim m = Main()
        Run(Sub()
                m.txtScnNameClosed.Text = "Κλειστό"
                ' The name is applied when the box loses focus, on the tab, the group box and the
                ' tray menu item alike.
                Raise(m.txtScnNameClosed, "OnLostFocus", EventArgs.Empty)
                Assert.Equal("Κλειστό", m.TabPage2.Text)
                Assert.Equal("Κλειστό", m.GroupBoxScenarioWhenPharmacyClosed.Text)
                Assert.Equal("Κλειστό", m.ToolStripMenuItemClosed.Text)

                m.ComboBoxAnimationLibrary.SelectedIndex = 0
                m.ComboBoxFont.SelectedIndex = 0
                m.TextBoxLine1.Text = "ab"
                ' Focus tells the field buttons which box to insert into.
                Raise(m.TextBoxLine1, "OnGotFocus", EventArgs.Empty)
                m.TextBoxLine1.SelectionStart = 1
                m.TextBoxLine1.SelectionLength = 0
                ' With the caret at 1 and nothing selected, "#TIME#" goes between "a" and "b".
                m.btnTime1.PerformClick()
                Assert.Equal("a#TIME#b", m.TextBoxLine1.Text)
                m.TextBoxLine2.Text = "x"
                Raise(m.TextBoxLine2, "OnGotFocus", EventArgs.Empty)
                m.TextBoxLine2.SelectAll()
                m.btnDate1.PerformClick()
                ' A selection is replaced: all of "x" becomes "#DATE#".
                Assert.Equal("#DATE#", m.TextBoxLine2.Text)
                ' "#DATE#" is 6 characters long, so a caret at 6 appends "#TEMP#" at the end.
                m.TextBoxLine2.SelectionStart = 6
                m.TextBoxLine2.SelectionLength = 0
                m.btnTemperature1.PerformClick()
                Assert.Equal("#DATE##TEMP#", m.TextBoxLine2.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub PreviewAnimationTemplateAndScenario()
        Dim m = Main()
        Run(Sub()
                ClearScenarios(m)
                m.CheckBoxPreviewEffect.Checked = True
                m.ComboBoxAnimationLibrary.SelectedIndex = 1
            End Sub)
        Wait(300)
        Run(Sub()
                Dim img = m.PictureBoxAnimationPreview.Image
                Assert.NotNull(img)
                ' The preview image is 192 by 192 even though the scenario preview below shows
                ' Blank's frames as 80 by 16.
                Assert.Equal(New Size(192, 192), img.Size)
                ' The shipped cross animation is one black frame drawn through the all-green mask.
                Assert.Equal(Color.FromArgb(255, 0, 0, 0).ToArgb(), CType(img, Bitmap).GetPixel(100, 100).ToArgb())
                m.ComboBoxAnimationLibrary.SelectedIndex = 0
                m.ComboBoxTemplate.SelectedIndex = 1
                ' Choosing a template with the text entry previews that template: one frame of 16
                ' by 16.
                Assert.Equal(1, m.animationFileToPreview.framesCount)
                Assert.Equal(New Size(16, 16), m.animationFileToPreview.framesSize)
                m.CheckBoxPreviewEffect.Checked = False

                AddAnimation(m)
                AddText(m, "B", 1)
                ' A duration of 0 holds the entry on screen; the preview does not change it.
                CType(m.MMDLsOpen(1), clsSelectedAnim).duration = 0
                m.CheckBoxPreviewScenarioOpen.Checked = True
            End Sub)
        ' After 400 ms the scenario preview is on its first entry, Blank at 80 by 16, and after
        ' another 1.5 s on the text entry's 16-by-16 template, where duration 0 keeps it.
        Wait(400)
        Dim first = Run(Function() m.animationFileToPreview)
        Assert.Equal(New Size(80, 16), first.framesSize)
        Wait(1500)
        Dim second = Run(Function() m.animationFileToPreview)
        Assert.Equal(New Size(16, 16), second.framesSize)
        Run(Sub()
                m.CheckBoxPreviewScenarioOpen.Checked = False
                Assert.Equal(0, CType(m.MMDLsOpen(1), clsSelectedAnim).duration)
                ' Every scenario's box starts the frame timer of its own preview.
                For Each box In {m.CheckBoxPreviewScenarioClosed, m.CheckBoxPreviewScenarioOnDuty, m.CheckBoxPreviewScenario4, m.CheckBoxPreviewScenario5}
                    box.Checked = True
                    Assert.True(m.TmrPreview.Enabled, box.Name)
                    box.Checked = False
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub StartListsEveryLibraryAnimationAndPlaysEachFrame()
        ' A two-frame cross animation whose frames carry no frame time, listed after a blank line
        ' and a file that is missing.
        Dim library = DeviceTests.Library
        ' The header is taken from the shipped file, so only the frame count and frame table
        ' differ.
        Dim shipped = IO.File.ReadAllBytes(IO.Path.Combine(library, "Anim1.cadf"))
        ' 32 header bytes plus two 1280-byte frames, 2592 bytes in all; the frame data is left
        ' zero.
        Dim two(32 + 2 * 1280 - 1) As Byte
        Array.Copy(shipped, two, 8)
        ' Byte 6 is set to 2, which is what yields the two frames listed below.
        two(6) = 2
        For f = 0 To 1
            ' Each frame has an 8-byte entry starting at offset 8: frame 0 gets offset 32 in bytes
            ' 8 to 11 and byte 12 set to 2, frame 1 gets 1312 in bytes 16 to 19 and byte 20 set to
            ' 2, written in BitConverter's byte order.
            BitConverter.GetBytes(32 + f * 1280).CopyTo(two, 8 + f * 8)
            two(12 + f * 8) = 2
        Next
        Dim m = Main()
        DeviceTests.KeepingLibrary(m, Sub()
                                          IO.File.WriteAllBytes(IO.Path.Combine(library, "Anim3.cadf"), two)
                                          ' The blank line is skipped, while Anim2, whose file
                                          ' does not exist, is still listed under its name "Lost".
                                          IO.File.WriteAllLines(IO.Path.Combine(library, "Animations.ini"), {"Anim1=Blank.cadf", "", "Anim2=Lost.cadf", "Anim3=Two.cadf"})
                                          ' The restart happens inside KeepingLibrary, so the
                                          ' library is restored and reloaded afterwards.
                                          m = Restart()
                                          ' Clears any message raised at startup, such as the one
                                          ' about the missing file.
                                          TakeMessages()
                                          Run(Sub()
                                                  Assert.Equal({"Κείμενο", "Blank", "Lost", "Two"}, m.ComboBoxAnimationLibrary.Items.Cast(Of String).ToArray())
                                                  m.CheckBoxPreviewEffect.Checked = True
                                                  m.ComboBoxAnimationLibrary.SelectedIndex = 3
                                                  Assert.Equal({0, 1}, m.animationFileToPreview.FRAMES.Cast(Of clsFrame).Select(Function(f) f.frameIndex).ToArray())
                                              End Sub)
                                          Wait(500)
                                          Run(Sub()
                                                  ' The frame timer is still running after 500 ms.
                                                  Assert.True(m.TmrPreview.Enabled)
                                                  m.CheckBoxPreviewEffect.Checked = False
                                              End Sub)
                                      End Sub)
    End Sub

    <Fact>
    Public Sub ScenariosComeBackAfterRestart()
        Dim m = Main()
        Run(Sub()
                ClearScenarios(m)
                AddText(m, "OPEN")
                m.tabPagesMode.SelectedIndex = 4
                AddAnimation(m)
                m.txtScnName5.Text = "Εφημερία"
                ' Closing saves the scenarios and tab names to loader.tmp.
                m.Close()
            End Sub)
        ' The save file is checked for before the program is opened again.
        Assert.True(IO.File.Exists(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "loader.tmp")))
        m = Main()
        Run(Sub()
                Assert.Equal("OPEN", CType(m.MMDLsOpen(0), clsSelectedAnim).line1Data)
                Assert.Equal({"Blank"}, Rows(m.ListViewScenario5))
                Assert.Equal("Εφημερία", m.TabPage5.Text)
                Assert.Equal("Εφημερία", m.ToolStripMenuItemScenario5.Text)
                m.Close()
            End Sub)
        ' Without loader.tmp the scenarios come back from its copy, loader1.tmp.
        IO.File.Delete(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "loader.tmp"))
        m = Main()
        Run(Sub() Assert.Equal("OPEN", CType(m.MMDLsOpen(0), clsSelectedAnim).line1Data))
    End Sub

    <Fact>
    Public Sub TrayAndAbout()
        Dim m = Main()
        ' This item sends the window to the tray; the tray's LEDCross item brings it back and
        ' hides the icon.
        Run(Sub() m.ToolStripMenuItem1.PerformClick())
        ' Each state change is checked only after a 500 ms pause.
        Wait(500)
        Run(Sub()
                Assert.Equal(FormWindowState.Minimized, m.WindowState)
                Assert.True(m.NotifyIconLEDCross.Visible)
                m.ToolStripMenuItemLEDCross.PerformClick()
            End Sub)
        Wait(500)
        Run(Sub()
                Assert.Equal(FormWindowState.Normal, m.WindowState)
                Assert.False(m.NotifyIconLEDCross.Visible)
            End Sub)
        Dim title As String = Nothing
        OnDialog(Of SplashScreen1)(Sub(f)
                                       title = f.ApplicationTitle.Text
                                       f.Close()
                                   End Sub)
        Run(Sub() m.AboutToolStripMenuItem1.PerformClick())
        ' The splash form titles itself with the entry assembly's name.
        Assert.Equal(Reflection.Assembly.GetEntryAssembly().GetName().Name, title)
    End Sub

    <Fact>
    Public Sub AdvancedSettingsLogin()
        Dim m = Main()
        TakeMessages()
        Dim enter = New KeyEventArgs(Keys.Enter)
        Run(Sub()
                m.ComboBoxAnimationLibrary.Text = "ShowAdvancedSettings"
                Raise(m.ComboBoxAnimationLibrary, "OnKeyDown", enter)
                ' The main form is disabled while the login form is open.
                Assert.False(m.Enabled)
                Dim login = Global.LEDCross.My.MyProject.Forms.frmLogin
                login.txtPassword.Text = "bad"
                login.btnOK.PerformClick()
            End Sub)
        Wait(300)
        ' A wrong password raises one message and leaves the login form open; closing it enables
        ' the main form again.
        Assert.Equal({"Λάθος Κωδικός!"}, TakeMessages())
        Run(Sub()
                Dim login = Global.LEDCross.My.MyProject.Forms.frmLogin
                Assert.True(login.Visible)
                login.Close()
                Assert.True(m.Enabled)

                m.ComboBoxAnimationLibrary.Text = "ShowAdvancedSettings"
                Raise(m.ComboBoxAnimationLibrary, "OnKeyDown", enter)
                login = Global.LEDCross.My.MyProject.Forms.frmLogin
                login.txtPassword.Text = frmMain.device.Password
                login.btnOK.PerformClick()
                ' The right password opens the advanced form, and the main form stays disabled
                ' until that form closes.
                Assert.True(Global.LEDCross.My.MyProject.Forms.frmAdvancedSettings.Visible)
                Assert.False(m.Enabled)
                Global.LEDCross.My.MyProject.Forms.frmAdvancedSettings.Close()
                Assert.True(m.Enabled)
            End Sub)
    End Sub

End Class
