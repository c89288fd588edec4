''' <summary>
''' Measures link quality to one selected device and shows it as a percentage and a rating. The
''' start button disconnects, saves the current address in currentAddress, and reconnects at an
''' offset address before starting the timer. Each tick stops the timer and runs ten sampling rounds
''' through frmMain.device. It averages the rounds into ProgressBar1 and sets the rating text. The
''' timer is restarted unless stopRunningFlag is set; in that case the tick resets the form and
''' reconnects at the saved address.
''' </summary>
Public Class frmSignalStrength
    ''' <summary>
    ''' Holds the address that was in use before a test began, so it can be restored on stop or on a
    ''' failed connect.
    ''' </summary>
    Private currentAddress As String
    ''' <summary>
    ''' Set by the stop button and polled once per sampling round and at the end of each tick, which
    ''' clears it after tearing down.
    ''' </summary>
    Public stopRunningFlag As Boolean = False
    Private Sub frmSignalStrength_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If My.Settings.NoOfDevices = 1 Then
            Label3.Visible = False
            ComboBoxSelectDevice.Visible = False
            ' With a single device the selection is forced to 1, so the offset applied in
            ' btnStartTesting adds nothing.
            ComboBoxSelectDevice.Text = 1
        End If
    End Sub
    Private Sub TimerSignalStrength_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSignalStrength.Tick
        ' The timer is stopped while the tick runs, because the loop pumps DoEvents and sleeps; it
        ' is restarted at errH unless a stop was requested.
        TimerSignalStrength.Stop()
        Try
            Dim strSentSignal As String = Chr(&H1) & "Z" & frmMain.device.Address & Chr(&H2) & "SP" & Chr(&H4)
            Dim strResponse As String = Chr(&H1) & "Z" & frmMain.device.Address & Chr(&H2) & "GP" & Chr(&H4)
            Dim strSentSignalStrength As String = Chr(&H1) & "Z" & frmMain.device.Address & Chr(&H2) & "E50000,0000" & Chr(&H4)
            Dim strResponseStrength As String
            Dim signalStrength1 As Integer
            Dim signalStrength2 As Integer
            Dim sCapturedSignalStrength As Integer = 0
            For i As Integer = 1 To 10
                ProgressBar2.Value = 11 - i
                ' Jumps straight to the teardown, skipping scoring, so a stop takes effect within
                ' one round.
                If stopRunningFlag Then GoTo errH
                Try
                    'Send Query Communication Packet
                    frmMain.device.writeToDevice(strSentSignal)
                    Application.DoEvents()
                    Threading.Thread.Sleep(100)
                    Application.DoEvents()
                    'Get Response
                    strResponseStrength = frmMain.device.readFromDevice(strResponse)
                    Application.DoEvents()
                    'Extract data
                    signalStrength1 = CType("&H" + strResponseStrength.Substring(strResponseStrength.IndexOf(Chr(&H2)) + 3, 4), Integer)
                    'Send Query Communication Packet
                    strResponseStrength = frmMain.device.readFromDevice(strSentSignalStrength & strSentSignalStrength & strSentSignalStrength & strSentSignalStrength & strSentSignalStrength &
                                            strSentSignalStrength & strSentSignalStrength & strSentSignalStrength & strSentSignalStrength & strSentSignalStrength &
                                            strSentSignalStrength & strSentSignalStrength & strSentSignalStrength & strResponse)
                    'Extract data
                    signalStrength2 = CType("&H" + strResponseStrength.Substring(strResponseStrength.IndexOf(Chr(&H2)) + 3, 4), Integer)
                    ' Example: a first reading of 16 and a second of 30 gives (14/14)*100 = 100,
                    ' while a second reading of 23 gives 50. Ten rounds sum to at most 1000 when
                    ' every round scores 100.
                    sCapturedSignalStrength += Math.Floor(((signalStrength2 - signalStrength1) / 14) * 100)
                Catch ex As Exception
                    ' A failed round still counts as one of the ten, so it lowers the average.
                    sCapturedSignalStrength += 0
                End Try
                Threading.Thread.Sleep(100)
            Next
            Try
                ' Dividing by 10 averages the rounds; a total outside the bar's range throws,
                ' which sets the value to 0.
                ProgressBar1.Value = sCapturedSignalStrength / 10
            Catch ex As Exception
                ProgressBar1.Value = 0
                lblSignalEstimation.Text = "Καθόλου Σήμα"
            End Try
            ' The bands run 0-19, 20-39, 40-59, 60-79, 80-89, 90-99 and exactly 100.
            If ProgressBar1.Value < 20 Then
                lblSignalEstimation.Text = "Καθόλου Σήμα"
            ElseIf ProgressBar1.Value >= 20 And ProgressBar1.Value < 40 Then
                lblSignalEstimation.Text = "Κακό"
            ElseIf ProgressBar1.Value >= 40 And ProgressBar1.Value < 60 Then
                lblSignalEstimation.Text = "Πολύ Ασθενές"
            ElseIf ProgressBar1.Value >= 60 And ProgressBar1.Value < 80 Then
                lblSignalEstimation.Text = "Ασθενές"
            ElseIf ProgressBar1.Value >= 80 And ProgressBar1.Value < 90 Then
                lblSignalEstimation.Text = "Καλό"
            ElseIf ProgressBar1.Value >= 90 And ProgressBar1.Value < 100 Then
                lblSignalEstimation.Text = "Πολύ Καλό"
            ElseIf ProgressBar1.Value = 100 Then
                lblSignalEstimation.Text = "Εξαιρετικό"
            End If
            lblTransmitionStrength.Text = "Ποιότητα Σήματος... " & ProgressBar1.Value & "%"
            Application.DoEvents()
        Catch ex As Exception
            ProgressBar1.Value = 0
            lblSignalEstimation.Text = "Καθόλου Σήμα"
        End Try
errH:
        If stopRunningFlag Then
            btnStartTesting.Enabled = True
            btnStopTesting.Enabled = False
            ComboBoxSelectDevice.Enabled = True
            lblSignalEstimation.Text = ""
            ProgressBar2.Value = 0
            ProgressBar1.Value = 0
            lblTransmitionStrength.Text = "Ποιότητα Σήματος"
            stopRunningFlag = False
            Me.Cursor = Cursors.Default
            frmMain.device.disconnectDevice(True)
            frmMain.device.Address = currentAddress
            Threading.Thread.Sleep(100)
            frmMain.device.connectDevice(True, False)
        Else
            TimerSignalStrength.Start()
        End If
    End Sub

    Private Sub btnStartTesting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartTesting.Click
        Try
            frmMain.device.disconnectDevice(True)
            Threading.Thread.Sleep(100)
            Application.DoEvents()
            currentAddress = frmMain.device.Address
            ' The address is read as hex, and selection n adds n-1; for example "0A" with device 3
            ' becomes Hex(12) = "C", which is passed to convHex with a width of 2.
            frmMain.device.Address = frmMain.device.convHex(Hex(CType("&H" & frmMain.device.Address, Integer) + CType(ComboBoxSelectDevice.Text, Integer) - 1), 2)
            If frmMain.device.connectDevice(True, False) Then
                btnStartTesting.Enabled = False
                btnStopTesting.Enabled = True
                ComboBoxSelectDevice.Enabled = False
                TimerSignalStrength.Start()
            Else
                ' If the connect fails, the buttons stay unchanged and the original address is
                ' reconnected.
                frmMain.device.Address = currentAddress
                frmMain.device.connectDevice(True, False)
            End If

        Catch ex As Exception
            frmMain.device.Address = currentAddress
            frmMain.device.connectDevice(True, False)
        End Try
    End Sub

    Private Sub btnStopTesting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopTesting.Click
        Me.Cursor = Cursors.WaitCursor
        stopRunningFlag = True
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' This only raises the stop flag; restoring the saved address and reconnecting happens in
        ' the tick handler when it next checks the flag.
        If btnStopTesting.Enabled Then btnStopTesting_Click(sender, e)
        Me.Close()
    End Sub
End Class
