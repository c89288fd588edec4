''' <summary>
''' A brightness dialog that reads and writes brightness settings on one device, reached through the
''' shared frmMain.device connection. The device number chosen in the combo box is added to the base
''' address as an offset. That address is swapped into frmMain.device.Address for each exchange and
''' then put back. Refresh runs on load and fills the controls from two queries. Set sends a
''' manual-level or automatic min/max command, then a further command that is always sent last.
''' </summary>
Public Class frmBrightness

    ''' <summary>
    ''' Only the group for the selected mode is enabled, so the other mode's sliders can't be
    ''' changed.
    ''' </summary>
    Private Sub RadioButtonManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonManual.CheckedChanged
        GroupBox1.Enabled = RadioButtonManual.Checked
    End Sub

    Private Sub RadioButtonAutomatic_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonAutomatic.CheckedChanged
        GroupBox2.Enabled = RadioButtonAutomatic.Checked
    End Sub

    Private Sub frmBrightness_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This fires the CheckedChanged handlers, which enable the manual group as the starting
        ' state.
        RadioButtonManual.Checked = True
        ' With a single device, the selector is hidden and forced to 1, so the address offset
        ' below is zero.
        If My.Settings.NoOfDevices = 1 Then
            Label3.Visible = False
            ComboBoxSelectDevice.Visible = False
            ComboBoxSelectDevice.Text = 1
        End If

        ' Load-time reading errors are swallowed, so the dialog still opens with default slider
        ' values.
        Try
            btnRefresh_Click(sender, e)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds every frame as Chr(1), "Z", address, Chr(2), payload and Chr(4). The frames are sent
    ''' in order with 200 ms pauses between them.
    ''' </summary>
    Private Sub btnSetBrightness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetBrightness.Click
        Dim cmdStr1, cmdStr2 As String
        Dim cmdStrSave As String
        Dim tempAdd As String
        tempAdd = frmMain.device.Address
        Try
            ' The base address is read as hex, and the device number minus one is added. For
            ' example, base 01 with device 3 gives 3, padded to two hex digits as 03.
            frmMain.device.Address = frmMain.device.convHex(Hex(CInt("&H" & frmMain.device.Address) + CInt(ComboBoxSelectDevice.Text) - 1), 2)
            cmdStrSave = Chr(1) & "Z" & frmMain.device.Address & Chr(2) & "ES3" & Chr(4)
            cmdStr1 = ""
            cmdStr2 = ""

            If RadioButtonManual.Checked = True Then
                ' The slider value goes out as two hex digits. For example, 10 becomes Hex "A",
                ' which is padded to "0A".
                cmdStr1 = Chr(1) & "Z" & frmMain.device.Address & Chr(2) & "E%" & convHex(Hex(TrackBarManualBrightnessLevel.Value), 2) & ",00" & Chr(4)
            Else
                If RadioButtonAutomatic.Checked = True Then

                    cmdStr1 = Chr(1) & "Z" & frmMain.device.Address & Chr(2) & "E%01,22" & Chr(4)
                    cmdStr2 = Chr(1) & "Z" & frmMain.device.Address & Chr(2) & "E%L" & convHex(Hex(TrackBarAutoMinLevel.Value), 2) & "," & convHex(Hex(TrackBarAutoMaxLevel.Value), 2) & Chr(4)

                Else
                    ' With neither mode checked, nothing is sent and the shared address is
                    ' restored before returning.
                    frmMain.device.Address = tempAdd
                    Exit Sub
                End If
            End If
            ' If no connection exists, one is attempted. When it still isn't up after 200 ms, the
            ' method quits with the address restored.
            If Not frmMain.device.DevConnected Then
                frmMain.device.connectDevice(True, False)

                Threading.Thread.Sleep(200)
                If Not frmMain.device.DevConnected Then
                    frmMain.device.Address = tempAdd
                    Exit Sub
                End If
            End If

            frmMain.device.writeToDevice(cmdStr1)
            Threading.Thread.Sleep(200)
            If cmdStr2 <> "" Then
                frmMain.device.writeToDevice(cmdStr2)
                Threading.Thread.Sleep(200)
            End If
            frmMain.device.writeToDevice(cmdStrSave)

            ' The UI thread is blocked for two seconds after the final command, with a wait cursor
            ' shown meanwhile.
            Me.Cursor = Cursors.WaitCursor
            Threading.Thread.Sleep(2000)
            Me.Cursor = Cursors.Default
        Catch excError As Exception
            Application.DoEvents()
            ' Any failure is shown and drops the connection; the address is still restored below.
            MsgBox(excError.Message)
            frmMain.device.disconnectDevice(True)
            Application.DoEvents()
        End Try
        frmMain.device.Address = tempAdd
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim tempAdd As String
        tempAdd = frmMain.device.Address
        ' The same offset addressing as btnSetBrightness_Click is used. The combo text must parse
        ' as an integer, or CInt throws before the Try.
        frmMain.device.Address = frmMain.device.convHex(Hex(CInt("&H" & frmMain.device.Address) + CInt(ComboBoxSelectDevice.Text) - 1), 2)
        Dim cmdStr1 As String = Chr(1) & "Z" & frmMain.device.Address & Chr(2) & "F%" & Chr(4)
        Dim tempResp As String
        Dim mode As String
        Dim tempval As Integer
        Dim cmdStr2 As String = Chr(1) & "Z" & frmMain.device.Address & Chr(2) & "F%L" & Chr(4)

        ' The address is put back however the reading ends, a failed or malformed reply included.
        Try
            If Not frmMain.device.DevConnected Then
                frmMain.device.connectDevice(True, False)
                Application.DoEvents()
                If Not frmMain.device.DevConnected Then
                    frmMain.device.Address = tempAdd
                    Exit Sub
                End If
                Threading.Thread.Sleep(200)
            End If
            tempResp = frmMain.device.readFromDevice(cmdStr1)
            ' Keeps the text after Chr(2), with a length equal to the gap between Chr(2) and
            ' Chr(3). For example, Chr(2) at 3 and Chr(3) at 10 give start 4 and length 7.
            tempResp = tempResp.Substring(tempResp.IndexOf(Chr(2)) + 1, tempResp.IndexOf(Chr(3)) - tempResp.IndexOf(Chr(2)))


            If tempResp.Substring(0, 2) = "E%" Then
                ' Assigning "&H" plus two characters to an Integer parses them as hex, so "0A"
                ' becomes 10. A value outside the slider's range throws, and the Finally still
                ' runs.
                tempval = "&H" & tempResp.Substring(2, 2)
                TrackBarManualBrightnessLevel.Value = tempval
                ' Mode "11" matches a case with no action, so the radio buttons keep their current
                ' state.
                mode = tempResp.Substring(4, 2)
                Select Case mode
                    Case "00" : RadioButtonManual.Checked = True
                    Case "11"
                    Case "22" : RadioButtonAutomatic.Checked = True
                End Select

                ' The min/max query is made only when the first reply began with "E%".
                tempResp = frmMain.device.readFromDevice(cmdStr2)
                tempResp = tempResp.Substring(tempResp.IndexOf(Chr(2)) + 1, tempResp.IndexOf(Chr(3)) - tempResp.IndexOf(Chr(2)))

                ' The minimum is read from characters 3–4 and the maximum from 6–7, skipping the
                ' separator between them.
                If tempResp.Substring(0, 3) = "E%L" Then
                    tempval = "&H" & tempResp.Substring(3, 2)
                    TrackBarAutoMinLevel.Value = tempval
                    tempval = "&H" & tempResp.Substring(6, 2)
                    TrackBarAutoMaxLevel.Value = tempval
                End If

            End If
        Finally
            frmMain.device.Address = tempAdd
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Left-pads with zeros up to dig characters. Strings already that long are returned unchanged.
    ''' </summary>
    Public Function convHex(ByVal val As String, ByVal dig As Integer) As String
        Try
            While val.Length < dig
                val = "0" & val
            End While
            Return val
        Catch con_e As Exception
            MsgBox(con_e.Message, , "Error Code:C0018x0")
        End Try
    End Function

    ''' <summary>
    ''' These two handlers keep the minimum at or below the maximum by dragging the other slider
    ''' along.
    ''' </summary>
    Private Sub TrackBarAutoMinLevel_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarAutoMinLevel.Scroll
        If TrackBarAutoMinLevel.Value > TrackBarAutoMaxLevel.Value Then
            TrackBarAutoMaxLevel.Value = TrackBarAutoMinLevel.Value
        End If
    End Sub

    Private Sub TrackBarAutoMaxLevel_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBarAutoMaxLevel.Scroll
        If TrackBarAutoMaxLevel.Value < TrackBarAutoMinLevel.Value Then
            TrackBarAutoMinLevel.Value = TrackBarAutoMaxLevel.Value
        End If
    End Sub
End Class
