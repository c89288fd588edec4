' Manages the five scenario animation lists on the main form, and saves and loads them. Each list
' pairs a collection of clsSelectedAnim entries (MMDLsOpen, MMDLsClosed, MMDLsOnDuty, MMDLs4,
' MMDLs5) with a ListView. Its buttons swap, remove or clear entries in the collection and then
' call loadAnimationList with that list's number, 1 to 5. Selecting an entry loads it into editor
' controls that all five lists share. On close, serializeScenario packs all five collections,
' their name boxes, the animation file fields and dotOnEmpty into one clsToSerialize object. It
' writes them through the shared serializer and myFileStream, while deserializeScenario reads them
' back and then calls scenario1 to scenario5.
Imports System.IO
Imports System.Xml.Serialization


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Device errors during disconnect are swallowed, so a failing disconnect never stops the
    ''' scenario file and the settings from being saved.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            device.disconnectDevice(False)
        Catch ex As Exception

        End Try
        ' Saves under the startup folder with the base name "loader", so the files written are
        ' loader1.tmp and then loader.tmp; deserializeScenario reads the same pair when given the
        ' same path and name.
        serializeScenario(Application.StartupPath, "loader")
        My.Settings.Save()
    End Sub

#Region "Tab Scenario On Selected (Duty) - Scenario 1"

    ''' <summary>
    ''' Performs a single step up for list 1; the Boolean result of performUPOpen is ignored here
    ''' and used only by the Top loop.
    ''' </summary>
    Private Sub ButtonUpOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUpOpen.Click
        performUPOpen()
    End Sub

    Private Sub ButtonDownOpen_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDownOpen.Click
        performDOWNOpen()
    End Sub

    ''' <summary>
    ''' Repeats single upward swaps until one fails. An entry at index 3 takes three swaps (3→2,
    ''' 2→1, 1→0); the fourth call reads index -1, throws inside performUPOpen and returns False,
    ''' which ends the loop. With nothing selected, the first call already fails, so the loop does
    ''' nothing.
    ''' </summary>
    Private Sub ButtonTopOpen_Click(sender As System.Object, e As System.EventArgs) Handles ButtonTopOpen.Click
        ' dipli
        While performUPOpen()
        End While
    End Sub

    ''' <summary>
    ''' Mirrors the Top loop: with 5 entries and index 3 selected, one swap moves the entry to 4,
    ''' then reading index 5 throws and returns False.
    ''' </summary>
    Private Sub ButtonBottomOpen_Click(sender As System.Object, e As System.EventArgs) Handles ButtonBottomOpen.Click
        ' dipli
        While performDOWNOpen()
        End While
    End Sub

    ''' <summary>
    ''' RemoveAt uses the first selected index; with no selection, SelectedIndices(0) throws and the
    ''' whole click is ignored. After removal, the cancel handler runs directly with placeholder
    ''' arguments before loadAnimationList(1), the same order every Remove button uses.
    ''' </summary>
    Private Sub ButtonRemoveOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveOpen.Click
        Try
            MMDLsOpen.RemoveAt(ListViewScenarioOpen.SelectedIndices(0))
            btnCancel_Click(New Object, New System.EventArgs)
            loadAnimationList(1)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' RemoveRange(0, Count) empties the collection; on an already empty list it removes zero items
    ''' without throwing, so the cancel handler and the reload still run.
    ''' </summary>
    Private Sub ButtonRemoveAllOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveAllOpen.Click
        Try
            MMDLsOpen.RemoveRange(0, MMDLsOpen.Count)
            btnCancel_Click(New Object, New System.EventArgs)
            loadAnimationList(1)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Swaps the selected entry with the one above it in MMDLsOpen and returns True. It returns
    ''' False when any step throws: no selection, the top entry (index -1), or a failure during the
    ''' redraw. Focus returns to the list in both outcomes.
    ''' </summary>
    Private Function performUPOpen() As Boolean
        Try
            Dim _item As Integer = ListViewScenarioOpen.SelectedIndices(0)
            ' The upper neighbour is read before anything is written, so reading index -1 here
            ' throws early and a failed call leaves the collection unchanged.
            Dim s As clsSelectedAnim = DirectCast(MMDLsOpen.Item(_item - 1), clsSelectedAnim)
            MMDLsOpen.Item(_item - 1) = MMDLsOpen.Item(_item)
            MMDLsOpen.Item(_item) = s
            ' The selection is set again after the redraw, at the moved entry's new index; this
            ' lets the next call in a Top loop find the entry one row higher.
            loadAnimationList(1)
            ListViewScenarioOpen.Items(_item - 1).Selected = True
            ListViewScenarioOpen.Focus()
            Return True
        Catch ex As Exception
            ListViewScenarioOpen.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Performs the same swap as performUPOpen but toward the end; for the last entry, the read of
    ''' index Count fails before any write.
    ''' </summary>
    Private Function performDOWNOpen() As Boolean
        Try
            Dim _item As Integer = ListViewScenarioOpen.SelectedIndices(0)
            Dim s As clsSelectedAnim = DirectCast(MMDLsOpen.Item(_item + 1), clsSelectedAnim)
            MMDLsOpen.Item(_item + 1) = MMDLsOpen.Item(_item)
            MMDLsOpen.Item(_item) = s
            loadAnimationList(1)
            ListViewScenarioOpen.Items(_item + 1).Selected = True
            ListViewScenarioOpen.Focus()
            Return True
        Catch ex As Exception
            ListViewScenarioOpen.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Focus is called as a method here: it moves input focus to the list, and the body runs only
    ''' when that succeeds. The handler also fires on deselection; if no item is selected then,
    ''' SelectedIndices(0) throws and the catch ends the handler.
    ''' </summary>
    Private Sub ListViewScenarioOpen_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListViewScenarioOpen.ItemSelectionChanged
        If ListViewScenarioOpen.Focus Then
            Try
                Dim _itemSelected As Integer = ListViewScenarioOpen.SelectedIndices(0)
                Dim _SelectedAnim As clsSelectedAnim = DirectCast(MMDLsOpen.Item(_itemSelected), clsSelectedAnim)
                ' If animIndex is outside the combo's range, the setter throws and nothing below
                ' is loaded.
                ComboBoxAnimationLibrary.SelectedIndex = _SelectedAnim.animIndex
                ' The combo's read-back index, not animIndex itself, picks the branch: only
                ' library entry 0 carries a font, a template, two text lines and the blue frame,
                ' while other entries restore just the duration.
                If ComboBoxAnimationLibrary.SelectedIndex = 0 Then
                    ComboBoxFont.SelectedIndex = _SelectedAnim.FontIndex
                    ComboBoxTemplate.SelectedIndex = _SelectedAnim.TemplateIndex
                    TextBoxLine1.Text = _SelectedAnim.line1Data
                    TextBoxLine2.Text = _SelectedAnim.line2Data
                    CheckBoxBlueFrame.Checked = _SelectedAnim.BlueFrame
                End If
                ' NumericUpDown throws for values outside its Minimum and Maximum, which skips the
                ' edit-mode steps that follow.
                NumericUpDownDuration.Value = _SelectedAnim.duration
                ' These steps switch the editor into edit mode for the selected entry: the library
                ' choice is locked, Cancel appears, the add button takes the update caption and
                ' the group turns gray.
                ComboBoxAnimationLibrary.Enabled = False
                btnCancel.Visible = True
                ButtonAdd.Text = "Ενημέρωση"
                GroupBox1.BackColor = Color.Gray
            Catch ex As Exception

            End Try
        End If
    End Sub

#End Region

#Region "Tab Scenario On Duty"

    ''' <summary>
    ''' List 2 (MMDLsClosed, loadAnimationList(2)) follows the same steps as list 1.
    ''' </summary>
    Private Sub ButtonUpClosed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonUpClosed.Click
        performUPClosed()
    End Sub

    Private Sub ButtonDownClosed_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDownClosed.Click
        performDOWNClosed()
    End Sub

    ''' <summary>
    ''' Calls performUPClosed repeatedly until it returns False, either at the top entry or when
    ''' nothing is selected.
    ''' </summary>
    Private Sub ButtonTopClosed_Click(sender As Object, e As System.EventArgs) Handles ButtonTopClosed.Click
        ' dipli
        While performUPClosed()
        End While
    End Sub

    Private Sub ButtonBottomClosed_Click(sender As Object, e As System.EventArgs) Handles ButtonBottomClosed.Click
        ' dipli
        While performDOWNClosed()
        End While
    End Sub

    ''' <summary>
    ''' Removes the first selected entry of list 2; without a selection, the catch turns the click
    ''' into a no-op.
    ''' </summary>
    Private Sub ButtonRemoveClosed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveClosed.Click
        Try
            MMDLsClosed.RemoveAt(ListViewScenarioClosed.SelectedIndices(0))
            btnCancel_Click(New Object, New System.EventArgs)
            loadAnimationList(2)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonRemoveAllClosed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveAllClosed.Click
        Try
            MMDLsClosed.RemoveRange(0, MMDLsClosed.Count)
            btnCancel_Click(New Object, New System.EventArgs)
            loadAnimationList(2)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True after swapping with the entry above, and False when the selected entry is
    ''' first, nothing is selected, or a later step throws.
    ''' </summary>
    Private Function performUPClosed() As Boolean
        Try
            Dim _item As Integer = ListViewScenarioClosed.SelectedIndices(0)
            Dim s As clsSelectedAnim = DirectCast(MMDLsClosed.Item(_item - 1), clsSelectedAnim)
            MMDLsClosed.Item(_item - 1) = MMDLsClosed.Item(_item)
            MMDLsClosed.Item(_item) = s
            loadAnimationList(2)
            ListViewScenarioClosed.Items(_item - 1).Selected = True
            ListViewScenarioClosed.Focus()
            Return True
        Catch ex As Exception
            ListViewScenarioClosed.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False at the last entry, where reading index Count throws before any element is
    ''' moved.
    ''' </summary>
    Private Function performDOWNClosed() As Boolean
        Try
            Dim _item As Integer = ListViewScenarioClosed.SelectedIndices(0)
            Dim s As clsSelectedAnim = DirectCast(MMDLsClosed.Item(_item + 1), clsSelectedAnim)
            MMDLsClosed.Item(_item + 1) = MMDLsClosed.Item(_item)
            MMDLsClosed.Item(_item) = s
            loadAnimationList(2)
            ListViewScenarioClosed.Items(_item + 1).Selected = True
            ListViewScenarioClosed.Focus()
            Return True
        Catch ex As Exception
            ListViewScenarioClosed.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the selected list 2 entry into the editor; all five lists fill the same controls, so
    ''' the editor shows whichever entry was selected last.
    ''' </summary>
    Private Sub ListViewScenarioClosed_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListViewScenarioClosed.ItemSelectionChanged
        If ListViewScenarioClosed.Focus Then
            Try
                Dim _itemSelected As Integer = ListViewScenarioClosed.SelectedIndices(0)
                Dim _SelectedAnim As clsSelectedAnim = DirectCast(MMDLsClosed.Item(_itemSelected), clsSelectedAnim)
                ComboBoxAnimationLibrary.SelectedIndex = _SelectedAnim.animIndex
                ' As with list 1, only entries with library index 0 fill the font, template, text
                ' and frame controls.
                If ComboBoxAnimationLibrary.SelectedIndex = 0 Then
                    ComboBoxFont.SelectedIndex = _SelectedAnim.FontIndex
                    ComboBoxTemplate.SelectedIndex = _SelectedAnim.TemplateIndex
                    TextBoxLine1.Text = _SelectedAnim.line1Data
                    TextBoxLine2.Text = _SelectedAnim.line2Data
                    CheckBoxBlueFrame.Checked = _SelectedAnim.BlueFrame
                End If
                NumericUpDownDuration.Value = _SelectedAnim.duration
                ComboBoxAnimationLibrary.Enabled = False
                btnCancel.Visible = True
                ButtonAdd.Text = "Ενημέρωση"
                GroupBox1.BackColor = Color.Gray
            Catch ex As Exception

            End Try
        End If
    End Sub

#End Region

#Region "Tab Scenario On Duty - Scenario 2"

    ''' <summary>
    ''' List 3 uses MMDLsOnDuty and loadAnimationList(3), with the same steps as list 1.
    ''' </summary>
    Private Sub ButtonUpOnDuty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUpOnDuty.Click
        performUPOnDuty()
    End Sub

    Private Sub ButtonDownOnDuty_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDownOnDuty.Click
        performDOWNOnDuty()
    End Sub

    ''' <summary>
    ''' Top for list 3: repeats upward swaps until one fails.
    ''' </summary>
    Private Sub ButtonTopOnDuty_Click(sender As Object, e As System.EventArgs) Handles ButtonTopOnDuty.Click
        ' dipli
        While performUPOnDuty()
        End While
    End Sub

    Private Sub ButtonBottomOnDuty_Click(sender As Object, e As System.EventArgs) Handles ButtonBottomOnDuty.Click
        ' dipli
        While performDOWNOnDuty()
        End While
    End Sub

    ''' <summary>
    ''' Uses the same remove pattern for list 3: remove the entry, run the cancel handler, then
    ''' reload with 3.
    ''' </summary>
    Private Sub ButtonRemoveOnDuty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveOnDuty.Click
        Try
            MMDLsOnDuty.RemoveAt(ListViewScenarioOnDuty.SelectedIndices(0))
            btnCancel_Click(New Object, New System.EventArgs)
            loadAnimationList(3)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clearing list 3 still runs the cancel handler and the reload when the list was already
    ''' empty.
    ''' </summary>
    Private Sub ButtonRemoveAllOnDuty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveAllOnDuty.Click
        Try
            MMDLsOnDuty.RemoveRange(0, MMDLsOnDuty.Count)
            btnCancel_Click(New Object, New System.EventArgs)
            loadAnimationList(3)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Swaps with the entry above in MMDLsOnDuty; the early read of index -1 keeps the top entry in
    ''' place.
    ''' </summary>
    Private Function performUPOnDuty() As Boolean
        Try
            Dim _item As Integer = ListViewScenarioOnDuty.SelectedIndices(0)
            Dim s As clsSelectedAnim = DirectCast(MMDLsOnDuty.Item(_item - 1), clsSelectedAnim)
            MMDLsOnDuty.Item(_item - 1) = MMDLsOnDuty.Item(_item)
            MMDLsOnDuty.Item(_item) = s
            loadAnimationList(3)
            ListViewScenarioOnDuty.Items(_item - 1).Selected = True
            ListViewScenarioOnDuty.Focus()
            Return True
        Catch ex As Exception
            ListViewScenarioOnDuty.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Swaps with the entry below; on failure it returns False and leaves focus on list 3.
    ''' </summary>
    Private Function performDOWNOnDuty() As Boolean
        Try
            Dim _item As Integer = ListViewScenarioOnDuty.SelectedIndices(0)
            Dim s As clsSelectedAnim = DirectCast(MMDLsOnDuty.Item(_item + 1), clsSelectedAnim)
            MMDLsOnDuty.Item(_item + 1) = MMDLsOnDuty.Item(_item)
            MMDLsOnDuty.Item(_item) = s
            loadAnimationList(3)
            ListViewScenarioOnDuty.Items(_item + 1).Selected = True
            ListViewScenarioOnDuty.Focus()
            Return True
        Catch ex As Exception
            ListViewScenarioOnDuty.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the editor from the selected list 3 entry; an out-of-range value stops loading at that
    ''' step, leaving the controls set before it already changed.
    ''' </summary>
    Private Sub ListViewScenarioOnDuty_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListViewScenarioOnDuty.ItemSelectionChanged
        If ListViewScenarioOnDuty.Focus Then
            Try
                Dim _itemSelected As Integer = ListViewScenarioOnDuty.SelectedIndices(0)
                Dim _SelectedAnim As clsSelectedAnim = DirectCast(MMDLsOnDuty.Item(_itemSelected), clsSelectedAnim)
                ComboBoxAnimationLibrary.SelectedIndex = _SelectedAnim.animIndex
                If ComboBoxAnimationLibrary.SelectedIndex = 0 Then
                    ComboBoxFont.SelectedIndex = _SelectedAnim.FontIndex
                    ComboBoxTemplate.SelectedIndex = _SelectedAnim.TemplateIndex
                    TextBoxLine1.Text = _SelectedAnim.line1Data
                    TextBoxLine2.Text = _SelectedAnim.line2Data
                    CheckBoxBlueFrame.Checked = _SelectedAnim.BlueFrame
                End If
                NumericUpDownDuration.Value = _SelectedAnim.duration
                ComboBoxAnimationLibrary.Enabled = False
                btnCancel.Visible = True
                ButtonAdd.Text = "Ενημέρωση"
                GroupBox1.BackColor = Color.Gray
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

#Region "Tab Scenario On Duty - Scenario 4"

    ''' <summary>
    ''' List 4 pairs MMDLs4 with ListViewScenario4 and loadAnimationList(4).
    ''' </summary>
    Private Sub ButtonUp4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUp4.Click
        performUP4()
    End Sub

    Private Sub ButtonDown4_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDown4.Click
        performDOWN4()
    End Sub

    ''' <summary>
    ''' Top for list 4 stops at the first failing swap.
    ''' </summary>
    Private Sub ButtonTop4_Click(sender As Object, e As System.EventArgs) Handles ButtonTop4.Click
        ' dipli
        While performUP4()
        End While
    End Sub

    ''' <summary>
    ''' Bottom for list 4 stops when the read past the last entry throws.
    ''' </summary>
    Private Sub ButtonBottom4_Click(sender As Object, e As System.EventArgs) Handles ButtonBottom4.Click
        ' dipli
        While performDOWN4()
        End While
    End Sub

    ''' <summary>
    ''' Removes the first selected list 4 entry, then runs the cancel handler and reloads with 4.
    ''' </summary>
    Private Sub ButtonRemove4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove4.Click
        Try
            MMDLs4.RemoveAt(ListViewScenario4.SelectedIndices(0))
            btnCancel_Click(New Object, New System.EventArgs)
            loadAnimationList(4)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonRemoveAll4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveAll4.Click
        Try
            MMDLs4.RemoveRange(0, MMDLs4.Count)
            btnCancel_Click(New Object, New System.EventArgs)
            loadAnimationList(4)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' With list 4 holding A, B, C and C selected at index 2, the call leaves A, C, B and selects
    ''' index 1.
    ''' </summary>
    Private Function performUP4() As Boolean
        Try
            Dim _item As Integer = ListViewScenario4.SelectedIndices(0)
            Dim s As clsSelectedAnim = DirectCast(MMDLs4.Item(_item - 1), clsSelectedAnim)
            MMDLs4.Item(_item - 1) = MMDLs4.Item(_item)
            MMDLs4.Item(_item) = s
            loadAnimationList(4)
            ListViewScenario4.Items(_item - 1).Selected = True
            ListViewScenario4.Focus()
            Return True
        Catch ex As Exception
            ListViewScenario4.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' With list 4 holding A, B, C and A selected, the call gives B, A, C and selects index 1.
    ''' </summary>
    Private Function performDOWN4() As Boolean
        Try
            Dim _item As Integer = ListViewScenario4.SelectedIndices(0)
            Dim s As clsSelectedAnim = DirectCast(MMDLs4.Item(_item + 1), clsSelectedAnim)
            MMDLs4.Item(_item + 1) = MMDLs4.Item(_item)
            MMDLs4.Item(_item) = s
            loadAnimationList(4)
            ListViewScenario4.Items(_item + 1).Selected = True
            ListViewScenario4.Focus()
            Return True
        Catch ex As Exception
            ListViewScenario4.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the selected list 4 entry into the editor under the same rules as list 1.
    ''' </summary>
    Private Sub ListViewScenario4_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListViewScenario4.ItemSelectionChanged
        If ListViewScenario4.Focus Then
            Try
                Dim _itemSelected As Integer = ListViewScenario4.SelectedIndices(0)
                Dim _SelectedAnim As clsSelectedAnim = DirectCast(MMDLs4.Item(_itemSelected), clsSelectedAnim)
                ComboBoxAnimationLibrary.SelectedIndex = _SelectedAnim.animIndex
                If ComboBoxAnimationLibrary.SelectedIndex = 0 Then
                    ComboBoxFont.SelectedIndex = _SelectedAnim.FontIndex
                    ComboBoxTemplate.SelectedIndex = _SelectedAnim.TemplateIndex
                    TextBoxLine1.Text = _SelectedAnim.line1Data
                    TextBoxLine2.Text = _SelectedAnim.line2Data
                    CheckBoxBlueFrame.Checked = _SelectedAnim.BlueFrame
                End If
                NumericUpDownDuration.Value = _SelectedAnim.duration
                ComboBoxAnimationLibrary.Enabled = False
                btnCancel.Visible = True
                ButtonAdd.Text = "Ενημέρωση"
                GroupBox1.BackColor = Color.Gray
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

#Region "Tab Scenario On Duty - Scenario 5"

    ''' <summary>
    ''' List 5 pairs MMDLs5 with ListViewScenario5 and loadAnimationList(5).
    ''' </summary>
    Private Sub ButtonUp5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUp5.Click
        performUP5()
    End Sub

    Private Sub ButtonDown5_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDown5.Click
        performDOWN5()
    End Sub

    ''' <summary>
    ''' Top for list 5 loops until performUP5 returns False.
    ''' </summary>
    Private Sub ButtonTop5_Click(sender As Object, e As System.EventArgs) Handles ButtonTop5.Click
        ' dipli
        While performUP5()
        End While
    End Sub

    Private Sub ButtonBottom5_Click(sender As Object, e As System.EventArgs) Handles ButtonBottom5.Click
        ' dipli
        While performDOWN5()
        End While
    End Sub

    ''' <summary>
    ''' Removes the first selected list 5 entry; without a selection, nothing changes.
    ''' </summary>
    Private Sub ButtonRemove5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemove5.Click
        Try
            MMDLs5.RemoveAt(ListViewScenario5.SelectedIndices(0))
            btnCancel_Click(New Object, New System.EventArgs)
            loadAnimationList(5)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears list 5, then runs the cancel handler and reloads with 5.
    ''' </summary>
    Private Sub ButtonRemoveAll5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveAll5.Click
        Try
            MMDLs5.RemoveRange(0, MMDLs5.Count)
            btnCancel_Click(New Object, New System.EventArgs)
            loadAnimationList(5)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Performs the upward swap for list 5; it returns False without writing when the selected
    ''' entry is first.
    ''' </summary>
    Private Function performUP5() As Boolean
        Try
            Dim _item As Integer = ListViewScenario5.SelectedIndices(0)
            Dim s As clsSelectedAnim = DirectCast(MMDLs5.Item(_item - 1), clsSelectedAnim)
            MMDLs5.Item(_item - 1) = MMDLs5.Item(_item)
            MMDLs5.Item(_item) = s
            loadAnimationList(5)
            ListViewScenario5.Items(_item - 1).Selected = True
            ListViewScenario5.Focus()
            Return True
        Catch ex As Exception
            ListViewScenario5.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Performs the downward swap for list 5; it returns False without writing when the selected
    ''' entry is last.
    ''' </summary>
    Private Function performDOWN5() As Boolean
        Try
            Dim _item As Integer = ListViewScenario5.SelectedIndices(0)
            Dim s As clsSelectedAnim = DirectCast(MMDLs5.Item(_item + 1), clsSelectedAnim)
            MMDLs5.Item(_item + 1) = MMDLs5.Item(_item)
            MMDLs5.Item(_item) = s
            loadAnimationList(5)
            ListViewScenario5.Items(_item + 1).Selected = True
            ListViewScenario5.Focus()
            Return True
        Catch ex As Exception
            ListViewScenario5.Focus()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the editor from the selected list 5 entry, like the handlers for the other four lists.
    ''' </summary>
    Private Sub ListViewScenario5_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListViewScenario5.ItemSelectionChanged
        If ListViewScenario5.Focus Then
            Try
                Dim _itemSelected As Integer = ListViewScenario5.SelectedIndices(0)
                Dim _SelectedAnim As clsSelectedAnim = DirectCast(MMDLs5.Item(_itemSelected), clsSelectedAnim)
                ComboBoxAnimationLibrary.SelectedIndex = _SelectedAnim.animIndex
                If ComboBoxAnimationLibrary.SelectedIndex = 0 Then
                    ComboBoxFont.SelectedIndex = _SelectedAnim.FontIndex
                    ComboBoxTemplate.SelectedIndex = _SelectedAnim.TemplateIndex
                    TextBoxLine1.Text = _SelectedAnim.line1Data
                    TextBoxLine2.Text = _SelectedAnim.line2Data
                    CheckBoxBlueFrame.Checked = _SelectedAnim.BlueFrame
                End If
                NumericUpDownDuration.Value = _SelectedAnim.duration
                ComboBoxAnimationLibrary.Enabled = False
                btnCancel.Visible = True
                ButtonAdd.Text = "Ενημέρωση"
                GroupBox1.BackColor = Color.Gray
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Builds one clsToSerialize holding every saved field and writes it in two stages, so the main
    ''' file (name &amp; ".tmp") is replaced only after a complete write. For path P and name
    ''' "loader", it serializes into P\loader1.tmp and then copies that over P\loader.tmp. If either
    ''' stage fails, it shows the exception message and returns, leaving the earlier main file as it
    ''' was.
    ''' </summary>
    Private Sub serializeScenario(path As String, name As String)
        Dim toSerialize As New clsToSerialize

        toSerialize.Ser_animationFile = animationFile
        toSerialize.Ser_animationFile_small = animationFile_small

        ' The five collections are read when Serialize runs below, so their contents at that
        ' moment are what gets saved.
        toSerialize.Ser_MMDLsOpen = MMDLsOpen
        toSerialize.Ser_MMDLsClosed = MMDLsClosed
        toSerialize.Ser_MMDLsOnDuty = MMDLsOnDuty
        toSerialize.Ser_MMDLs4 = MMDLs4
        toSerialize.Ser_MMDLs5 = MMDLs5

        toSerialize.Ser_Scenario1Text = txtScnNameOpen.Text
        toSerialize.Ser_Scenario2Text = txtScnNameClosed.Text
        toSerialize.Ser_Scenario3Text = txtScnNameDuty.Text
        toSerialize.Ser_Scenario4Text = txtScnName4.Text
        toSerialize.Ser_Scenario5Text = txtScnName5.Text

        ' dotOnEmpty is saved with the lists, and deserializeScenario restores it from the same
        ' object.
        toSerialize.Ser_DotOnEmpty = dotOnEmpty

        Try
            ' File.Create overwrites an existing file of this name, so each save starts the
            ' temporary file empty.
            myFileStream = File.Create(path & "\" & name & "1.tmp")
        Catch ex As Exception
            myFileStream.Close()
            MsgBox(ex.Message)
            Exit Sub
        End Try

        Try
            ' myFileStream is a form field shared with deserializeScenario; it is closed right
            ' after writing, so the copy below reads a finished file.
            serializer.Serialize(myFileStream, toSerialize)
            myFileStream.Close()
        Catch ex As Exception
            myFileStream.Close()
            MsgBox(ex.Message)
            Exit Sub
        End Try

        Try
            ' Overwrite is True, so the previous main file is replaced in one copy; the temporary
            ' file stays on disk as the fallback that deserializeScenario reads.
            My.Computer.FileSystem.CopyFile(path & "\" & name & "1.tmp", path & "\" & name & ".tmp", True)
        Catch ex As Exception
            myFileStream.Close()
            MsgBox(ex.Message)
            Exit Sub
        End Try


        myFileStream.Close()
    End Sub

    ''' <summary>
    ''' Reads name &amp; ".tmp" first and falls back to name &amp; "1.tmp" if opening or
    ''' deserializing the main file throws; only when both fail does it show a message and return
    ''' without changing any field.
    ''' </summary>
    Private Sub deserializeScenario(ByVal path As String, ByVal fileName As String)
        Dim toSerialize As clsToSerialize

        Try
            myFileStream = File.OpenRead(path & "\" & fileName & ".tmp")
            toSerialize = CType(serializer.Deserialize(myFileStream), clsToSerialize)
        Catch ex As Exception
            ' No stream is open yet when the first file is missing at start.
            If myFileStream IsNot Nothing Then myFileStream.Close()
            Try
                myFileStream = File.OpenRead(path & "\" & fileName & "1.tmp")
                toSerialize = CType(serializer.Deserialize(myFileStream), clsToSerialize)
            Catch ex1 As Exception
                If myFileStream IsNot Nothing Then myFileStream.Close()
                ' The message shown comes from the first failure, the one for the main file.
                MsgBox(ex.Message)
                Exit Sub
            End Try
        End Try

        ' Each field is restored from the loaded object, covering the same set of fields that
        ' serializeScenario writes.
        animationFile = toSerialize.Ser_animationFile
        animationFile_small = toSerialize.Ser_animationFile_small

        ' The loaded collections replace the form's current ones outright rather than being merged
        ' into them.
        MMDLsOpen = toSerialize.Ser_MMDLsOpen
        MMDLsClosed = toSerialize.Ser_MMDLsClosed
        MMDLsOnDuty = toSerialize.Ser_MMDLsOnDuty
        MMDLs4 = toSerialize.Ser_MMDLs4
        MMDLs5 = toSerialize.Ser_MMDLs5

        txtScnNameOpen.Text = toSerialize.Ser_Scenario1Text
        txtScnNameClosed.Text = toSerialize.Ser_Scenario2Text
        txtScnNameDuty.Text = toSerialize.Ser_Scenario3Text
        txtScnName4.Text = toSerialize.Ser_Scenario4Text
        txtScnName5.Text = toSerialize.Ser_Scenario5Text

        dotOnEmpty = toSerialize.Ser_DotOnEmpty

        ' This close covers both the main and the fallback path, since myFileStream holds
        ' whichever file was read.
        myFileStream.Close()

        ' scenario1 to scenario5 run only after all lists, names and dotOnEmpty are restored, so
        ' each one sees the loaded state.
        scenario1()
        scenario2()
        scenario3()
        scenario4()
        scenario5()
    End Sub

    ''' <summary>
    ''' Inserts the #TIME# placeholder into the line box chosen by txtboxLineSelected.
    ''' </summary>
    Private Sub btnTime1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTime1.Click
        ' A value of 1 targets TextBoxLine1 and 2 targets TextBoxLine2; any other value leaves
        ' both boxes unchanged.
        Select Case txtboxLineSelected
            Case 1
                Try
                    ' The placeholder replaces the selected text alone, so selecting the first
                    ' "12" in "12 12" gives "#TIME# 12". With no text selected it goes in at the
                    ' caret.
                    TextBoxLine1.SelectedText = "#TIME#"
                Catch ex As Exception
                    ' The fallback inserts at SelectionStart without removing any selected text,
                    ' so "AB" with the caret at 1 becomes "A#TIME#B".
                    TextBoxLine1.Text = TextBoxLine1.Text.Insert(TextBoxLine1.SelectionStart, "#TIME#")
                End Try
            Case 2
                Try
                    TextBoxLine2.SelectedText = "#TIME#"
                Catch ex As Exception
                    ' Uses the same fallback for the second line, inserting at that box's own
                    ' SelectionStart.
                    TextBoxLine2.Text = TextBoxLine2.Text.Insert(TextBoxLine2.SelectionStart, "#TIME#")
                End Try
        End Select
    End Sub

End Class
