' Uploads a scenario, built from the entries in MMDLs_All, to one or more consecutively addressed
' units of frmMain.device, and shows progress and a closing countdown in lblProgress. Loading the
' form starts Timer1, and its single tick runs ButtonUploadScenario when commType is 1 and then
' closes the form. ButtonUploadScenario joins the entries, compacts them with shrinkMulti and
' re-encodes them with localizeData. It frames the result with clsPacket and, for each unit, runs
' a link check, two helper uploads through UploadScenarioMMDLtoDevice, a start request, an
' acknowledged frame-by-frame transfer and a verification poll. The shared frmMain.device.Address
' is rewritten for each unit and restored to its base value afterwards, and all waiting is done
' with Thread.Sleep on the UI thread, interleaved with Application.DoEvents, plus 600 ms at many
' points when My.Settings.RFCommunication is set.
Partial Public Class frmProgress

    ''' <summary>
    ''' Chooses what the timer tick does: 1 runs the upload followed by the countdown, and any other
    ''' value, 2 included, goes straight to Close.
    ''' </summary>
    Public commType As Integer = 1
    ''' <summary>
    ''' Scenario entries in send order. Items are late-bound and each must expose buildMMDL
    ''' returning its text. An empty list makes the device receive a single space as the scenario.
    ''' </summary>
    Public MMDLs_All As New ArrayList
    ''' <summary>
    ''' Scenario slot number. Its decimal digits are read as hex to form the two-character
    ''' multiNumber used in the SSC/GSC commands (3 gives "03", 10 gives "10").
    ''' UploadScenarioMMDLtoDevice also uses values 1 to 3 to pick the stored check string that lets
    ''' it skip message 90.
    ''' </summary>
    Public scenarioTypeFlag As Int16
    ''' <summary>
    ''' The blocking upload runs from the timer tick rather than from Load, so the form is shown
    ''' before work starts on the UI thread.
    ''' </summary>
    Private Sub frmProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped first so the tick runs once. The upload's many DoEvents calls would
        ' otherwise let further ticks be dispatched while it is still running.
        Timer1.Stop()
        Dim secondsLeft As Int16
        Select Case commType
            Case 1
                ' The countdown shows 5 down to 1, and each step lasts about one second: five 200
                ' ms sleeps with DoEvents between them so the label repaints.
                secondsLeft = 5
                If ButtonUploadScenario() Then
                    While secondsLeft > 0
                        lblProgress.Text = "Αποστολη Ολοκληρώθηκε... Κλείσιμο(" + secondsLeft.ToString + ")"
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                        secondsLeft -= 1
                    End While
                Else
                    ' The same five-step countdown with the error text. secondsLeft already holds
                    ' 5 because it was set before the upload call.
                    While secondsLeft > 0
                        lblProgress.Text = "ΣΦΑΛΜΑ κατα την Αποστολή... Κλείσιμο(" + secondsLeft.ToString + ")"
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(200)
                        secondsLeft -= 1
                    End While
                End If
            ' No work for 2; control drops to Close immediately.
            Case 2

        End Select
        ' Runs for every commType value, after the countdown or at once.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the per-unit upload and then two reconnect passes over all units. True is set only at
    ''' the very end, after every unit went through the whole exchange. The result is False when a
    ''' link cannot be made, the scenario is too long, the start handshake or a frame is not
    ''' answered, verification never succeeds, or an exception ends the transfer.
    ''' </summary>
    Function ButtonUploadScenario() As Boolean
        ' Stops Timer1 again and sets the wait cursor. The success path and the exception handlers
        ' reset the cursor to Default.
        Timer1.Stop()
        Me.Cursor = Cursors.WaitCursor
        Dim cmdBR As String = ""
        ' Base unit address as a hex string. Unit i is addressed at base plus i, and
        ' device.Address is set back to this value at the end of each iteration.
        Dim tempAddress As String = frmMain.device.Address
        ' Builds the two-digit slot code by reading scenarioTypeFlag's decimal digits as hex. For
        ' example, 3 becomes "&H3", then 3, then Hex "3", padded to "03".
        Dim multiNumber As String = convHex(Hex(CInt("&H" + scenarioTypeFlag.ToString)), 2)
        ' The label text is captured once, so each unit's "(i/No) " prefix replaces the previous
        ' one instead of stacking up.
        Dim progressText As String = lblProgress.Text
        Dim i As Int16 = 0, scenarioMMDL As String, cmdGS As String, cmdRA As String, ack As String, cmdGF As String, cmdWF As String
        Dim X As Integer
        Dim activeScenarioMMDL As String, currentFrame As String, cmdRV As String
        Dim packetArrivalID As Int16
        'When an MMDL is sending to device is chain by two ids. The first to initialize the arrival
        'and second to send.
        Dim cmdAC As String, packetsToSend As String, mmdlLength As Integer
        Dim packet As clsPacket
        Dim cmdCheckLink As String, lastEntry As Integer, linkReply As String
        'The new string is created by replacing specific characters that are not recognised by the
        'device with new symbols. For more info look in the localizeData function.
        Dim retries As Int16
        ' Zero-based index of the last unit. With device.No equal to 0, the loop body is skipped.
        Dim lastUnit As Int16 = frmMain.device.No - 1
        For i = 0 To lastUnit
            ' For the second of three units this shows "(2/3) " followed by the original text.
            lblProgress.Text = "(" + (i + 1).ToString + "/" + frmMain.device.No.ToString + ") " + progressText
            ' Example: base "0A" and i = 1 give &H0A + 1 = 11, Hex "B", padded to "0B". Every
            ' command string below embeds this per-unit address, which is why they are rebuilt
            ' inside the loop.
            frmMain.device.Address = convHex(Hex(CInt("&H" + tempAddress) + i), 2)
            '-------------------> Initialize some frames strings
            'Send a message to upload scenario from the mobile device
            cmdWF = ChrW(1) + "Z" + frmMain.device.Address + ChrW(2) + "SSC" + multiNumber + "6" + ChrW(4)
            'Its response is the reverse message that sends the scenario to the mobile device
            cmdGF = ChrW(1) + "Z" + frmMain.device.Address + ChrW(2) + "SSC" + multiNumber + "7" + ChrW(4)
            'When the previous messages finishes sends the response
            cmdGS = ChrW(1) + "Z" + frmMain.device.Address + ChrW(2) + "GSC" + multiNumber + ChrW(4)
            'Deletes all older revisions
            cmdAC = ChrW(1) + "Z" + frmMain.device.Address + ChrW(2) + "SAC5" + "9" + ChrW(4)
            '------------------->MMDLs
            'At this point, the array which hold the MMDLs sorted, are being converted to
            'a string representing the mobile device code for sending purposes.
            scenarioMMDL = ""
            ' Equals -1 for an empty list; that skips the join loop and triggers the single-space
            ' fallback further down.
            lastEntry = MMDLs_All.Count - 1
            For X = 0 To lastEntry
                Application.DoEvents()
                scenarioMMDL &= MMDLs_All.Item(X).buildMMDL
                ' "[np]" goes only between entries, so entries A, B and C give "A[np]B[np]C" with
                ' no trailing separator.
                If X <> MMDLs_All.Count - 1 Then
                    scenarioMMDL += "[np]"
                End If
            Next X
            'If the program is called by the FenlaVio Interface then some additional parameters
            'should be embedded to the scenario code before sending it to the device.
            'Also, always some testing must be done to ensure that the only elements that are going to
            'be send are supported by the mobile device.
            activeScenarioMMDL = ""
            ' The selector is the literal "48_G", so activeScenarioMMDL becomes "XC" + multiNumber
            ' + "0000", for example "XC030000" for slot 3. It is later uploaded as message 90.
            Select Case "48_G"
                Case "36_BG"
                    activeScenarioMMDL = "XC" + multiNumber + "0000"
                Case "48_G"
                    activeScenarioMMDL = "XC" + multiNumber + "0000"
                Case "48_G_Advance"
                    activeScenarioMMDL = "XC" + multiNumber + "0000"
                    If frmMain.AdvancePharmacyFlag Then
                        scenarioMMDL = "[pt40o0][xy,1,1,160,16][jp2][jl2][a33]" + "[np]" + scenarioMMDL
                    End If
                Case "36_G"
                    activeScenarioMMDL = "XC" + multiNumber + "0000"
                Case "48_G_Dravotra"
                    activeScenarioMMDL = "XC04000" + "8" + "XC" + multiNumber + "003D"
                Case "48_G_BelteFen"
                    activeScenarioMMDL = "XC05000" + "9" + "XC" + multiNumber + "003D"
            End Select
            ' With no entries the scenario text is a single space, so FrameCreationW receives at
            ' least one character.
            If lastEntry < 0 Then
                scenarioMMDL = " "
            End If
            ' "SP" is written once before the frames, and "GP" is appended to each frame to
            ' request its acknowledgement. The reply must contain "SP" plus the expected arrival
            ' id.
            cmdRV = ChrW(1) + "Z" + frmMain.device.Address + ChrW(2) + "SP" + ChrW(4)
            cmdRA = ChrW(1) + "Z" + frmMain.device.Address + ChrW(2) + "GP" + ChrW(4)
            packet = New clsPacket
            Application.DoEvents()
            '----------------------> Prepare string
            mmdlLength = 0
            'Since string is going to be parsed by the minidriver have to be free from the following
            'code chars (Speacial tabs and for more info look in Minidriver)
            scenarioMMDL = shrinkMulti(scenarioMMDL, "[jp")
            ' Each shrinkMulti pass removes a tag of one family ("[jp", "[jl", "[fo", "[cf") when
            ' it repeats the previous tag of that family verbatim. For example, a second "[jp2]"
            ' after "[jp2]" is dropped.
            scenarioMMDL = shrinkMulti(scenarioMMDL, "[jl")
            scenarioMMDL = shrinkMulti(scenarioMMDL, "[fo")
            scenarioMMDL = shrinkMulti(scenarioMMDL, "[cf")
            ' localizeData maps character for character, so the length measured next equals the
            ' length of the compacted text.
            scenarioMMDL = localizeData(scenarioMMDL)
            ' This length is measured after compaction and re-encoding, and it is the value held
            ' against the 4096 limit below.
            mmdlLength = scenarioMMDL.Length
            'Every Instruction of the MMDL must be enclosed in a frame. In order to make it easier to
            'parse and recover damage frames on device, the MMDL is sending so every frame is sent as
            'a separate message
            packetsToSend = packet.FrameCreationW(CInt("&H" + frmMain.device.Address), CChar(calcTypecd(frmMain.device.DeviceType)), scenarioMMDL, CInt("&H" + multiNumber), "T"c, "C"c, "")
            ' The first frame's acknowledgement must carry arrival id 2, written as four hex
            ' digits: "SP0002".
            packetArrivalID = 2
            'the value 2 represents the first arrival id, but due to sending the first
            'MMDL and there is no valid id to be sent the arrival will be use
            retries = 10
            'An MMDL must be restricted in a specific length...
            If mmdlLength > 4096 Then
                ' Scenarios over 4096 characters are refused before any connection attempt for
                ' this unit. Units handled in earlier iterations have already been written.
                MsgBox("Υπάρχουν πολλά μήνύματα στη λίστα. Αφαιρέστε μερικά για να μπορέσουν να αποθηκευθούν στην συσκευή.")
                ButtonUploadScenario = False
                Exit Function
            End If
            'Try to connect with device, the same serial port...
            While 1
                ' The loop starts over through Continue While whenever the link probe fails, after
                ' closing the communication so the next pass goes through connectDevice again. It
                ' leaves by Exit While after a successful fresh connect or a good probe reply, and
                ' returns False if reconnecting fails or anything else throws.
                Try
                    Application.DoEvents()
                    ' When not connected, a connect is attempted instead of the probe. A
                    ' successful connect goes straight to the settle delay without probing.
                    If Not frmMain.device.DevConnected Then
                        frmMain.device.connectDevice(True, False)
                        If Not frmMain.device.DevConnected Then
                            ButtonUploadScenario = False
                            Exit Function
                        End If
                    Else
                        ' "F%" is the link probe. The answer must begin with "E%" right after the
                        ' ChrW(2) marker.
                        cmdCheckLink = ChrW(1) + "Z" + frmMain.device.Address + ChrW(2) + "F%" + ChrW(4)
                        Try
                            linkReply = frmMain.device.readFromDevice(cmdCheckLink)
                            ' The payload is cut from just after the first ChrW(2), with length
                            ' IndexOf(ChrW(3)) - IndexOf(ChrW(2)), which runs through ChrW(3). A
                            ' reply without ChrW(3) gives a negative length, so Substring throws
                            ' and the inner Catch treats it like a wrong answer.
                            linkReply = linkReply.Substring(linkReply.IndexOf(ChrW(2)) + 1, linkReply.IndexOf(ChrW(3)) - linkReply.IndexOf(ChrW(2)))
                            ' A payload shorter than two characters also throws here and is
                            ' handled the same way by the inner Catch.
                            If (linkReply.Substring(0, 2) <> "E%") Then
                                frmMain.device.justCloseCommunication()
                                Continue While
                            End If
                        Catch ex As Exception
                            frmMain.device.justCloseCommunication()
                            Continue While
                        End Try
                    End If
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(200)
                    ' Adds 600 ms when RFCommunication is set. The same pattern follows most
                    ' device exchanges in this file.
                    If My.Settings.RFCommunication = True Then
                        System.Threading.Thread.Sleep(600)
                    End If
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    ButtonUploadScenario = False
                    Exit Function
                End Try

                ' Reached only after a fresh successful connect or a good "E%" reply.
                Exit While
            End While

            '**Deletes all old scenarios from device from mobile device. And reset parameters before sending the new one
            Try
                ' Before the scenario itself, message 89 is uploaded with the fixed layout string
                ' for the literal "48_G" selector, then message 90 with activeScenarioMMDL.
                ' Passing False skips the helper's own connect check and relies on the link made
                ' above. The empty Catch lets the main upload continue whatever either call does.
                Select Case "48_G"
                    Case "36_BG"
                        UploadScenarioMMDLtoDevice("[pt10o5][jp3][jl3][cf255][sh2,1,1,12,12][sh2,13,1,24,12][sh2,25,1,36,12][sh2,37,1,48,12][sh2,49,1,60,12][sh2,61,1,72,12][sh2,73,1,84,12][sh2,85,1,96,12][sh2,97,1,108,12][sh2,109,1,120,12]", 89, False)
                    Case "48_G"
                        UploadScenarioMMDLtoDevice("[pt10o5][jp3][jl3][cf255][sh2,1,1,16,16][sh2,17,1,32,16][sh2,33,1,48,16][sh2,49,1,64,16][sh2,65,1,80,16][sh2,81,1,96,16][sh2,97,1,112,16][sh2,113,1,128,16][sh2,129,1,144,16][sh2,145,1,160,16]", 89, False)
                    Case "48_G_Advance"
                        UploadScenarioMMDLtoDevice("[pt10o5][jp3][jl3][cf255][sh2,1,1,16,16][sh2,17,1,32,16][sh2,33,1,48,16][sh2,49,1,64,16][sh2,65,1,80,16][sh2,81,1,96,16][sh2,97,1,112,16][sh2,113,1,128,16][sh2,129,1,144,16][sh2,145,1,160,16]", 89, False)

                    Case "36_G"
                        UploadScenarioMMDLtoDevice("[pt10o5][jp3][jl3][cf255][sh2,1,1,12,12][sh2,13,1,24,12][sh2,25,1,36,12][sh2,37,1,48,12][sh2,49,1,60,12][sh2,61,1,72,12][sh2,73,1,84,12][sh2,85,1,96,12][sh2,97,1,108,12][sh2,109,1,120,12]", 89, False)
                    Case "48_G_Dravotra"
                        UploadScenarioMMDLtoDevice("[pt10o5][jp3][jl3][cf255][sh2,1,1,16,16][sh2,17,1,32,16][sh2,33,1,48,16][sh2,49,1,64,16][sh2,65,1,80,16][sh2,81,1,96,16][sh2,97,1,112,16][sh2,113,1,128,16][sh2,129,1,144,16][sh2,145,1,160,16]", 89, False)
                    Case "48_G_BelteFen"
                        UploadScenarioMMDLtoDevice("[pt10o5][jp3][jl3][cf255][sh2,1,1,16,16][sh2,17,1,32,16][sh2,33,1,48,16][sh2,49,1,64,16][sh2,65,1,80,16][sh2,81,1,96,16][sh2,97,1,112,16][sh2,113,1,128,16][sh2,129,1,144,16][sh2,145,1,160,16]", 89, False)
                End Select
                ' Message 90 is skipped inside the helper when the stored file already answers
                ' with the check string for scenarioTypeFlag.
                UploadScenarioMMDLtoDevice(activeScenarioMMDL, 90, False)
            Catch ex As Exception
            End Try
            ' cmdAC is "SAC5" + "9", the same "SAC59" text UploadScenarioMMDLtoDevice builds for
            ' message 89 (Hex(89) is "59"). It is sent once more here before the start request.
            frmMain.device.writeToDevice(cmdAC)
            Application.DoEvents()
            Try

                '**Sending the MMDL string to the mobile device start inputting the request (6.3.5)
                'Waits until it receives the response of the mobile device.
                ack = ""
                Application.DoEvents()
                ' Start handshake: cmdWF is re-sent on every attempt and cmdGS then polls the
                ' status. A status containing "SSC" + multiNumber + "2" lets the transfer begin.
                ' With retries starting at 10 there are 11 attempts before the device is
                ' disconnected and False is returned.
                While 1
                    frmMain.device.writeToDevice(cmdWF)
                    System.Threading.Thread.Sleep(100)
                    If My.Settings.RFCommunication = True Then
                        System.Threading.Thread.Sleep(600)
                    End If
                    Application.DoEvents()
                    'Sends the request
                    Try
                        ack = frmMain.device.readFromDevice(cmdGS)
                    Catch ex As Exception
                        ack = ""
                    End Try
                    System.Threading.Thread.Sleep(100)
                    If My.Settings.RFCommunication = True Then
                        System.Threading.Thread.Sleep(600)
                    End If
                    ' IndexOf must be greater than 0, so the token counts only when something
                    ' precedes it in the reply.
                    If ack.IndexOf("SSC" + multiNumber + "2") > 0 Then
                        Exit While
                    Else
                        If retries = 0 Then
                            Application.DoEvents()
                            frmMain.device.disconnectDevice(True)
                            ButtonUploadScenario = False
                            Exit Function
                        End If
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(50)
                        retries -= 1
                    End If
                End While
                ' Fresh budget for the frame loop. It is reset after every acknowledged frame, so
                ' each frame gets up to 11 tries.
                retries = 10

                ack = ""
                Application.DoEvents()
                ' cmdRV is written once before the first frame. Each frame is then sent together
                ' with cmdRA in a single readFromDevice call.
                frmMain.device.writeToDevice(cmdRV)
                System.Threading.Thread.Sleep(100)
                If My.Settings.RFCommunication = True Then
                    System.Threading.Thread.Sleep(600)
                End If
                Application.DoEvents()
                'Two are values that are used start with a 2, while the other
                'is following the previous value.
                While packetsToSend.Length > 0
                    Application.DoEvents()
                    ' Takes the frame up to and including its ChrW(4) terminator. The Remove at
                    ' the end of the outer loop drops the same span once it has been acknowledged.
                    currentFrame = packetsToSend.Substring(0, packetsToSend.IndexOf(ChrW(4)) + 1)
                    While 1
                        Try
                            ' A throw from readFromDevice counts as an empty reply, so this
                            ' attempt is a miss.
                            ack = frmMain.device.readFromDevice(currentFrame + cmdRA)
                        Catch ex As Exception
                            ack = ""
                        End Try
                        System.Threading.Thread.Sleep(100)
                        If My.Settings.RFCommunication = True Then
                            System.Threading.Thread.Sleep(600)
                        End If
                        ' The reply must contain "SP" plus the arrival id in four hex digits, for
                        ' example "SP0002" for the first frame and "SP0004" for the second when
                        ' each succeeds on the first try.
                        If ack.IndexOf("SP" + frmMain.device.convHex(Hex(packetArrivalID), 4)) >= 0 Then
                            Application.DoEvents()
                            ' An acknowledged frame advances the expected id by 2, and the retry
                            ' budget is refilled for the next frame.
                            packetArrivalID += 2
                            retries = 10
                            Exit While
                        Else
                            Application.DoEvents()
                            ' An unanswered attempt advances the expected id by 1. After one miss
                            ' on id 2 the resend expects "SP0003", and success there moves the
                            ' next frame to id 5.
                            packetArrivalID += 1
                            If retries = 0 Then
                                frmMain.device.disconnectDevice(True)
                                ButtonUploadScenario = False
                                Exit Function
                            End If
                            Application.DoEvents()
                            retries -= 1
                            System.Threading.Thread.Sleep(50)
                        End If
                    End While
                    Application.DoEvents()
                    ' Drops the acknowledged frame; the outer loop ends when no text remains.
                    packetsToSend = packetsToSend.Remove(0, packetsToSend.IndexOf(ChrW(4)) + 1)
                End While
                'Demands the verfication of the frames to be send. A validation is made then
                'An Error code is return. For more info look on User Manual appendix Verification of the
                'MMDL
                retries = 10
                ack = ""
                Application.DoEvents()
                frmMain.device.writeToDevice(cmdGF)
                System.Threading.Thread.Sleep(200)
                If My.Settings.RFCommunication = True Then
                    System.Threading.Thread.Sleep(600)
                End If
                Application.DoEvents()

                While 1
                    Try
                        ack = frmMain.device.readFromDevice(cmdGS)
                    Catch ex As Exception
                        ack = ""
                    End Try
                    System.Threading.Thread.Sleep(200)
                    If My.Settings.RFCommunication = True Then
                        System.Threading.Thread.Sleep(600)
                    End If
                    If ack.IndexOf("SSC" + multiNumber + "4") > 0 Then
                        Exit While
                    Else
                        ' A status containing "3" refills the retry budget, so polling continues
                        ' as long as the device keeps reporting it. Only replies with neither "3"
                        ' nor "4" run the budget down to 0.
                        If ack.IndexOf("SSC" + multiNumber + "3") > 0 Then
                            retries = 10
                            ack = ""
                        End If
                        ' Unlike the start handshake, running out of retries here returns False
                        ' without disconnecting the device.
                        If retries = 0 Then
                            Application.DoEvents()
                            ButtonUploadScenario = False
                            Exit Function
                        End If
                        Application.DoEvents()
                        System.Threading.Thread.Sleep(50)
                        retries -= 1
                    End If
                End While

            Catch ex As Exception
                ' Any exception during the handshake, frames or verification is shown in a MsgBox
                ' and ends the whole upload with False, so later units are not attempted.
                Me.Cursor = Cursors.Default
                MsgBox(ex.Message)
                ButtonUploadScenario = False
                Exit Function
            End Try
            '-------------------> close Communication
            Try
                Application.DoEvents()
                ' Pause between units; the empty Catch only wraps the sleep.
                System.Threading.Thread.Sleep(400)
            Catch

            End Try

            Application.DoEvents()

            ' Restores the base address so the next iteration's base-plus-i arithmetic starts from
            ' the same value.
            frmMain.device.Address = tempAddress
        Next i

        Application.DoEvents()
        ' After the unit loop device.Address already equals the base, so this reads the same base
        ' again.
        tempAddress = frmMain.device.Address

        ' Reconnect pass over all units at base plus i. Each unit is connected only if
        ' DevConnected reports false: the first with True as the first connectDevice argument, the
        ' others with False.
        For i = 0 To frmMain.device.No - 1
            frmMain.device.Address = convHex(Hex(CInt("&H" + tempAddress) + i), 2)
            If i = 0 Then
                If frmMain.device.DevConnected = False Then
                    frmMain.device.connectDevice(True, False)
                    If frmMain.device.DevConnected = False Then
                        ' The return value has not been set at this point, so this exit returns
                        ' the Boolean default, False.
                        Exit Function
                    End If
                End If
            Else
                If frmMain.device.DevConnected = False Then
                    frmMain.device.connectDevice(False, False)
                    If frmMain.device.DevConnected = False Then
                        ButtonUploadScenario = False
                        Exit Function
                    End If
                End If
            End If
            frmMain.device.Address = tempAddress
        Next i
        ' The previous pass reconnected every unit, so this write goes out on the connection
        ' opened for them.
        frmMain.device.writeToDevice(cmdBR)

        If My.Settings.RFCommunication = True Then
            System.Threading.Thread.Sleep(600)
        End If
        System.Threading.Thread.Sleep(100)

        '--------->Disconnection
        Application.DoEvents()
        Try
            ' Final pass over the units with the flag pattern reversed: when there is more than
            ' one unit, the last one connects with False and all others with True. The surrounding
            ' Catch swallows exceptions, so a throw here still ends with True below.
            tempAddress = frmMain.device.Address
            For i = 0 To frmMain.device.No - 1
                frmMain.device.Address = convHex(Hex(CInt("&H" + tempAddress) + i), 2)
                If i = frmMain.device.No - 1 And frmMain.device.No > 1 Then
                    If frmMain.device.DevConnected = False Then
                        frmMain.device.connectDevice(False, False)
                        If frmMain.device.DevConnected = False Then
                            ButtonUploadScenario = False
                            Exit Function
                        End If
                    End If
                Else
                    If frmMain.device.DevConnected = False Then
                        frmMain.device.connectDevice(True, False)
                        If frmMain.device.DevConnected = False Then
                            ' As in the previous pass, this exit returns the unset default, False.
                            Exit Function
                        End If
                    End If
                End If
                frmMain.device.Address = tempAddress
            Next i
        Catch ex As Exception

        End Try
        Application.DoEvents()
        Me.Cursor = Cursors.Default
        ' The only assignment of True, reached after the unit loop and both reconnect passes.
        ButtonUploadScenario = True
    End Function

    ''' <summary>
    ''' Uploads one MMDL string as message msgNo to the unit at device.Address, using the same
    ''' start, frame and verification exchange as ButtonUploadScenario but with the slot taken from
    ''' msgNo. For messages 89 and 90 it first reads back the stored file and skips the transfer
    ''' when the reply contains a fixed check string. It is a Sub, and failures are reported only
    ''' through a MsgBox.
    ''' </summary>
    Private Sub UploadScenarioMMDLtoDevice(ByVal mmdl As String, ByVal msgNo As Integer, Optional ByVal ConnectDisconnect As Boolean = True)

        Me.Cursor = Cursors.WaitCursor
        Dim packetToSend As String
        '**--Variables Declaration
        Dim packetResponse As String
        Dim cmdGF As String
        Dim cmdGS As String
        Dim packetArrivalID As Short
        Dim cmdWF As String
        Dim retries As Short
        Dim packet As clsPacket
        Dim crcReply As String
        Dim cmdGR As String
        Dim cmdAC As String
        Dim cmdRP As String
        Dim cmdRA As String
        Dim currentFrame As String
        ' msgNo is written as two hex digits: 89 gives "59" and 90 gives "5A".
        cmdWF = Chr(1) + "Z" + frmMain.device.Address + Chr(2) + "SSC" + frmMain.device.convHex(Hex(msgNo), 2) + "6" + Chr(4)
        cmdGF = Chr(1) + "Z" + frmMain.device.Address + Chr(2) + "SSC" + frmMain.device.convHex(Hex(msgNo), 2) + "7" + Chr(4)
        cmdGS = Chr(1) + "Z" + frmMain.device.Address + Chr(2) + "GSC" + frmMain.device.convHex(Hex(msgNo), 2) + Chr(4)
        ' Sent only for message 89, at SkipUpload.
        cmdAC = Chr(1) + "Z" + frmMain.device.Address + Chr(2) + "SAC" + frmMain.device.convHex(Hex(msgNo), 2) + Chr(4)
        '--Command that will be sent to device is wrapped in a addressing string encapsulated start and stop bytes.
        If ConnectDisconnect Then
            ' Connects only when asked to and not already connected. If the connect fails, the Sub
            ' returns at once.
            Application.DoEvents()
            If Not frmMain.device.DevConnected Then
                frmMain.device.connectDevice(True, False)
                If Not frmMain.device.DevConnected Then
                    Exit Sub
                End If
            End If
            Application.DoEvents()
        End If

        ' Message 89: the GR request names file "flash:\M\89.msg" with the decimal number, while
        ' the SSC commands carry hex "59".
        If msgNo = 89 Then
            crcReply = ""
            cmdGR = Chr(1) + "Z" + frmMain.device.Address + Chr(2) + "GRflash:\M\" + "89" + ".msg" + Chr(4)
            Try
                crcReply = frmMain.device.readFromDevice(cmdGR)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            ' The literal selector applies the "48_G" entry. A reply containing its string jumps
            ' to SkipUpload, which skips the transfer but still sends cmdAC. A failed read leaves
            ' crcReply empty, so nothing matches and the upload proceeds.
            Select Case "48_G"
                Case "36_BG"
                    If crcReply.IndexOf("956C83AF") > -1 Then
                        GoTo SkipUpload
                    End If
                Case "48_G"
                    If crcReply.IndexOf("878433AC") > -1 Then
                        GoTo SkipUpload
                    End If
                Case "48_G_Advance"
                    If crcReply.IndexOf("878433AC") > -1 Then
                        GoTo SkipUpload
                    End If
                Case "36_G"
                    If crcReply.IndexOf("956C83AF") > -1 Then
                        GoTo SkipUpload
                    End If
                Case "48_G_Dravotra"
                    If crcReply.IndexOf("878433AC") > -1 Then
                        GoTo SkipUpload
                    End If
                Case "48_G_BelteFen"
                    If crcReply.IndexOf("878433AC") > -1 Then
                        GoTo SkipUpload
                    End If
            End Select

        ElseIf msgNo = 90 Then
            ' Message 90: the expected string depends on scenarioTypeFlag being 1, 2 or 3, and a
            ' match jumps to RestoreCursor, skipping both the transfer and cmdAC. No other flag
            ' value can skip.
            crcReply = ""
            cmdGR = Chr(1) + "Z" + frmMain.device.Address + Chr(2) + "GRflash:\M\" + "90" + ".msg" + Chr(4)
            Try
                crcReply = frmMain.device.readFromDevice(cmdGR)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Select Case scenarioTypeFlag
                Case 1
                    If crcReply.IndexOf("994AD13A") > -1 Then
                        GoTo RestoreCursor
                    End If
                Case 2
                    If crcReply.IndexOf("DE7D4405") > -1 Then
                        GoTo RestoreCursor
                    End If
                Case 3
                    If crcReply.IndexOf("E7D33B6D") > -1 Then
                        GoTo RestoreCursor
                    End If
            End Select

        End If

        ' Same "SP"/"GP" pair as in ButtonUploadScenario, built for the current address.
        cmdRP = Chr(1) + "Z" + frmMain.device.Address + Chr(2) + "SP" + Chr(4)
        cmdRA = Chr(1) + "Z" + frmMain.device.Address + Chr(2) + "GP" + Chr(4)
        packet = New clsPacket
        Application.DoEvents()
        ' Framed with msgNo itself as the slot number.
        packetToSend = packet.FrameCreationW(CInt("&H" + frmMain.device.Address), CChar(calcTypecd(frmMain.device.DeviceType)), mmdl, msgNo, "T"c, "C"c, "")

        ' Arrival ids start at 2 for every message, independent of ButtonUploadScenario's counter.
        packetArrivalID = 2
        retries = 10
        Try
            packetResponse = ""
            Application.DoEvents()
            ' Here cmdWF is sent once before polling, whereas ButtonUploadScenario re-sends it on
            ' each attempt.
            frmMain.device.writeToDevice(cmdWF)
            System.Threading.Thread.Sleep(100)
            If My.Settings.RFCommunication = True Then
                System.Threading.Thread.Sleep(600)
            End If
            Application.DoEvents()
            While 1
                Try
                    packetResponse = frmMain.device.readFromDevice(cmdGS)
                Catch ex As Exception
                    packetResponse = ""
                End Try
                System.Threading.Thread.Sleep(100)
                If My.Settings.RFCommunication = True Then
                    System.Threading.Thread.Sleep(600)
                End If
                ' A token at index 0 and a missing token both count as a miss. After 11 misses an
                ' exception is thrown, which the Catch at the end of this Sub reports.
                If (packetResponse.IndexOf("SSC" + frmMain.device.convHex(Hex(msgNo), 2) + "2") <= 0) Then
                    If retries <> 0 Then
                        Application.DoEvents()
                        retries -= 1
                        System.Threading.Thread.Sleep(50)
                    Else
                        Application.DoEvents()
                        Throw New System.Exception("Device not responding. Check if password is correct.")
                    End If
                Else
                    Exit While
                End If
            End While
            retries = 10
            packetResponse = ""
            Application.DoEvents()
            ' The frame transfer is opened with cmdRP and the first frame follows without a delay.
            frmMain.device.writeToDevice(cmdRP)
            Application.DoEvents()
            While (packetToSend.Length > 0)
                Application.DoEvents()
                ' Frames end at Chr(4). Each one is sent with cmdRA and must be acknowledged
                ' before Remove drops it.
                currentFrame = packetToSend.Substring(0, packetToSend.IndexOf(Chr(4)) + 1)
                '@SSC00F\ -> 00 is the number of the receiving that means that
                'the MMDL is going to be save in the device under the number X in the Welcone screen
                '(MMDL Name, MMDL 1st arrival, MMDL 2nd arrival,...)
                While 1
                    Try
                        packetResponse = frmMain.device.readFromDevice(currentFrame + cmdRA)
                    Catch ex As Exception
                        packetResponse = ""
                    End Try
                    System.Threading.Thread.Sleep(100)
                    If My.Settings.RFCommunication = True Then
                        System.Threading.Thread.Sleep(600)
                    End If
                    ' Same id rule as the main upload: +2 per acknowledged frame and +1 per miss,
                    ' with 10 retries refilled per frame. Running out throws "Could not Send
                    ' Scenario".
                    If (packetResponse.IndexOf("SP" + frmMain.device.convHex(Hex(packetArrivalID), 4)) >= 0) Then
                        '@SP
                        packetArrivalID += 2
                        retries = 10
                        Exit While
                    Else
                        packetArrivalID += 1
                        If retries <> 0 Then
                            Application.DoEvents()
                            retries -= 1
                            System.Threading.Thread.Sleep(50)
                        Else
                            Application.DoEvents()
                            Throw New System.Exception("Could not Send Scenario")
                        End If
                    End If
                End While
                Application.DoEvents()
                packetToSend = packetToSend.Remove(0, packetToSend.IndexOf(Chr(4)) + 1)
            End While
            '--Send a request and demand the response of the mobile and until the final
            'value of the variable is recieving by the mobile device.
            retries = 10
            packetResponse = ""
            Application.DoEvents()
            ' Verification waits 500 ms and then polls for token "4" with 50 ms between misses.
            ' Unlike ButtonUploadScenario, a "3" status does not refill the retries here.
            frmMain.device.writeToDevice(cmdGF)
            System.Threading.Thread.Sleep(500)
            If My.Settings.RFCommunication = True Then
                System.Threading.Thread.Sleep(600)
            End If
            Application.DoEvents()
            '@SSCZZ4
            While 1
                Try
                    packetResponse = frmMain.device.readFromDevice(cmdGS)
                Catch ex As Exception
                    packetResponse = ""
                End Try
                If (packetResponse.IndexOf("SSC" + frmMain.device.convHex(Hex(msgNo), 2) + "4") <= 0) Then
                    If (retries <> 0) Then
                        Application.DoEvents()
                        retries -= 1
                        System.Threading.Thread.Sleep(50)
                    Else
                        Application.DoEvents()
                        Throw New System.Exception("Message not valid")
                    End If
                Else
                    Exit While
                End If
            End While
        Catch ex As Exception
            ' Every failure ends in this MsgBox and then falls through to the labels below, so
            ' message 89 still gets cmdAC.
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
' Reached through the check-string match for message 89 or by falling through after the transfer,
' whether it succeeded or not.
SkipUpload:
        Application.DoEvents()
        If (msgNo = 89) Then
            frmMain.device.writeToDevice(cmdAC)
            Application.DoEvents()
        End If
' Every path except the early connect failure ends here and restores the default cursor.
RestoreCursor:
        Application.DoEvents()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Left-pads val with "0" to dig characters, so ("B", 2) gives "0B". Longer values come back
    ''' unchanged: Hex(300) = "12C" stays three digits. A Nothing val throws at Length, which is
    ''' caught, shown with the error-code caption, and returns Nothing.
    ''' </summary>
    Function convHex(ByVal val As String, ByVal dig As Integer) As String
        'Controls the hex value of the mobile  device in the communication by
        'adding 0 to a lower value from the max that can be reached
        Try
            While val.Length < dig
                val = "0" + val
            End While
            convHex = val
        Catch ex As Exception
            MsgBox(ex.Message, , "Error Code:C0018x0")
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Returns the second-to-last character of str, so "AB7X" gives "7". A string shorter than two
    ''' characters makes Chars throw. The caller turns the result into the type character for
    ''' FrameCreationW with CChar.
    ''' </summary>
    Private Function calcTypecd(ByVal str As String) As String
        'Returns the code for each char of the string
        calcTypecd = str.Chars(str.Length - 2)
    End Function
    ''' <summary>
    ''' Removes repeated tags of one family: each occurrence of what, up to the next "]", is
    ''' compared with the last tag of that family and deleted if equal. With "[jp", the string
    ''' "[jp2]ab[jp2]cd[jp3]" becomes "[jp2]abcd[jp3]". Text between two occurrences does not reset
    ''' lastTag.
    ''' </summary>
    Private Function shrinkMulti(ByVal bigmulti As String, ByVal what As String) As String
        'Handle with memory restrictions of the mobile device. So if a value is repeated then it
        'is replaced with the smaller, to save device memory
        Dim lastTag As String = ""
        Dim position As Integer
        ' Scanning starts at index 0. When what does not occur, the input is returned unchanged.
        position = bigmulti.IndexOf(what, 0)
        While (position >= 0)
            ' Every match of what must be followed by a "]" somewhere after it; otherwise the
            ' computed length is negative and Substring throws.
            If bigmulti.Substring(position, bigmulti.IndexOf("]", position) - position + 1) = lastTag Then
                bigmulti = bigmulti.Remove(position, bigmulti.IndexOf("]", position) - position + 1)
            Else
                lastTag = bigmulti.Substring(position, bigmulti.IndexOf("]", position) - position + 1)
            End If
            position = bigmulti.IndexOf(what, position + 1)
        End While
        shrinkMulti = bigmulti
    End Function
    ''' <summary>
    ''' Rebuilds the string one character at a time through the table chosen by currentLanguage,
    ''' keeping its length. "el" uses CodeSet1253; "de", "fr-BE", "nl-BE", "pt" and "es" use
    ''' CodeSet1252; "", "sr" and any other value use CodeSet1250.
    ''' </summary>
    Private Function localizeData(ByVal mydata As String) As String
        Dim ch As Char
        localizeData = ""
        ' Consumes mydata from the front until it is empty. An empty input returns an empty
        ' string.
        While mydata.Length > 0
            ch = mydata.Chars(0)
            'This part of the function changes some specific characters of the
            'scenario code string, with another char of the device code set.
            'This is done in order to retain the locality of each language.
            'In short the capital greek letters and some symbols are added to the code
            'page of windows so a specific char can represent each greek capital letter

            Select Case currentLanguage
                Case ""
                    ch = Chr(CodeSet1250(AscW(ch)))
                Case "el"
                    ch = Chr(CodeSet1253(AscW(ch)))
                Case "de"
                    ch = Chr(CodeSet1252(AscW(ch)))
                Case "fr-BE"
                    ch = Chr(CodeSet1252(AscW(ch)))
                Case "nl-BE"
                    ch = Chr(CodeSet1252(AscW(ch)))
                Case "sr"
                    ch = Chr(CodeSet1250(AscW(ch)))
                Case "pt"
                    ch = Chr(CodeSet1252(AscW(ch)))
                Case "es"
                    ch = Chr(CodeSet1252(AscW(ch)))
                Case Else
                    ch = Chr(CodeSet1250(AscW(ch)))
            End Select

            ' Chr turns the table value back into a character. Values up to 127 pass through every
            ' table unchanged.
            localizeData += ch
            mydata = mydata.Remove(0, 1)
        End While
    End Function

    ''' <summary>
    ''' Maps the UTF-16 code from AscW to a single-byte value. Values up to 127 are returned as is,
    ''' listed values above 127 map to their table entry, and any other value maps to 63. Code 8364
    ''' maps to 30 in all three tables.
    ''' </summary>
    Private Function CodeSet1250(ByVal x As Integer) As Integer
        ' Values 0 to 127 skip the lookup and are returned unchanged.
        If x > 127 Then
            Select Case x
                Case 8364
                    CodeSet1250 = 30
                Case 8218
                    CodeSet1250 = 130
                Case 8222
                    CodeSet1250 = 132
                Case 8230
                    CodeSet1250 = 133
                Case 8224
                    CodeSet1250 = 134
                Case 8225
                    CodeSet1250 = 135
                Case 8240
                    CodeSet1250 = 137
                Case 352
                    CodeSet1250 = 138
                Case 8249
                    CodeSet1250 = 139
                Case 346
                    CodeSet1250 = 140
                Case 356
                    CodeSet1250 = 141
                Case 381
                    CodeSet1250 = 142
                Case 377
                    CodeSet1250 = 143
                Case 8216
                    CodeSet1250 = 145
                Case 8217
                    CodeSet1250 = 146
                Case 8220
                    CodeSet1250 = 147
                Case 8221
                    CodeSet1250 = 148
                Case 8226
                    CodeSet1250 = 149
                Case 8211
                    CodeSet1250 = 150
                Case 8212
                    CodeSet1250 = 151
                Case 8482
                    CodeSet1250 = 153
                Case 353
                    CodeSet1250 = 154
                Case 8250
                    CodeSet1250 = 155
                Case 347
                    CodeSet1250 = 156
                Case 357
                    CodeSet1250 = 157
                Case 382
                    CodeSet1250 = 158
                Case 378
                    CodeSet1250 = 159
                Case 160
                    CodeSet1250 = 160
                Case 711
                    CodeSet1250 = 161
                Case 728
                    CodeSet1250 = 162
                Case 321
                    CodeSet1250 = 163
                Case 164
                    CodeSet1250 = 164
                Case 260
                    CodeSet1250 = 165
                Case 166
                    CodeSet1250 = 166
                Case 167
                    CodeSet1250 = 167
                Case 168
                    CodeSet1250 = 168
                Case 169
                    CodeSet1250 = 169
                Case 350
                    CodeSet1250 = 170
                Case 171
                    CodeSet1250 = 171
                Case 172
                    CodeSet1250 = 172
                Case 173
                    CodeSet1250 = 173
                Case 174
                    CodeSet1250 = 174
                Case 379
                    CodeSet1250 = 175
                Case 176
                    CodeSet1250 = 176
                Case 177
                    CodeSet1250 = 177
                Case 731
                    CodeSet1250 = 178
                Case 322
                    CodeSet1250 = 179
                Case 180
                    CodeSet1250 = 180
                Case 181
                    CodeSet1250 = 181
                Case 182
                    CodeSet1250 = 182
                Case 183
                    CodeSet1250 = 183
                Case 184
                    CodeSet1250 = 184
                Case 261
                    CodeSet1250 = 185
                Case 351
                    CodeSet1250 = 186
                Case 187
                    CodeSet1250 = 187
                Case 317
                    CodeSet1250 = 188
                Case 733
                    CodeSet1250 = 189
                Case 318
                    CodeSet1250 = 190
                Case 380
                    CodeSet1250 = 191
                Case 340
                    CodeSet1250 = 192
                Case 193
                    CodeSet1250 = 193
                Case 194
                    CodeSet1250 = 194
                Case 258
                    CodeSet1250 = 195
                Case 196
                    CodeSet1250 = 196
                Case 313
                    CodeSet1250 = 197
                Case 262
                    CodeSet1250 = 198
                Case 199
                    CodeSet1250 = 199
                Case 268
                    CodeSet1250 = 200
                Case 201
                    CodeSet1250 = 201
                Case 280
                    CodeSet1250 = 202
                Case 203
                    CodeSet1250 = 203
                Case 282
                    CodeSet1250 = 204
                Case 205
                    CodeSet1250 = 205
                Case 206
                    CodeSet1250 = 206
                Case 270
                    CodeSet1250 = 207
                Case 272
                    CodeSet1250 = 208
                Case 323
                    CodeSet1250 = 209
                Case 327
                    CodeSet1250 = 210
                Case 211
                    CodeSet1250 = 211
                Case 212
                    CodeSet1250 = 212
                Case 336
                    CodeSet1250 = 213
                Case 214
                    CodeSet1250 = 214
                Case 215
                    CodeSet1250 = 215
                Case 344
                    CodeSet1250 = 216
                Case 366
                    CodeSet1250 = 217
                Case 218
                    CodeSet1250 = 218
                Case 368
                    CodeSet1250 = 219
                Case 220
                    CodeSet1250 = 220
                Case 221
                    CodeSet1250 = 221
                Case 354
                    CodeSet1250 = 222
                Case 223
                    CodeSet1250 = 223
                Case 341
                    CodeSet1250 = 224
                Case 225
                    CodeSet1250 = 225
                Case 226
                    CodeSet1250 = 226
                Case 259
                    CodeSet1250 = 227
                Case 228
                    CodeSet1250 = 228
                Case 314
                    CodeSet1250 = 229
                Case 263
                    CodeSet1250 = 230
                Case 231
                    CodeSet1250 = 231
                Case 269
                    CodeSet1250 = 232
                Case 233
                    CodeSet1250 = 233
                Case 281
                    CodeSet1250 = 234
                Case 235
                    CodeSet1250 = 235
                Case 283
                    CodeSet1250 = 236
                Case 237
                    CodeSet1250 = 237
                Case 238
                    CodeSet1250 = 238
                Case 271
                    CodeSet1250 = 239
                Case 273
                    CodeSet1250 = 240
                Case 324
                    CodeSet1250 = 241
                Case 328
                    CodeSet1250 = 242
                Case 243
                    CodeSet1250 = 243
                Case 244
                    CodeSet1250 = 244
                Case 337
                    CodeSet1250 = 245
                Case 246
                    CodeSet1250 = 246
                Case 247
                    CodeSet1250 = 247
                Case 345
                    CodeSet1250 = 248
                Case 367
                    CodeSet1250 = 249
                Case 250
                    CodeSet1250 = 250
                Case 369
                    CodeSet1250 = 251
                Case 252
                    CodeSet1250 = 252
                Case 253
                    CodeSet1250 = 253
                Case 355
                    CodeSet1250 = 254
                Case 729
                    CodeSet1250 = 255
                Case Else
                    ' Fallback for a character above 127 with no entry in this table.
                    CodeSet1250 = 63
            End Select
        Else
            CodeSet1250 = x
        End If
    End Function

    ''' <summary>
    ''' Same structure as CodeSet1250 with its own entries. Every value from 160 to 255 maps to
    ''' itself, and the listed values above 255 map into 130 to 159.
    ''' </summary>
    Private Function CodeSet1252(ByVal x As Integer) As Integer
        If x > 127 Then
            Select Case x
                Case 8364
                    CodeSet1252 = 30
                Case 8218
                    CodeSet1252 = 130
                Case 402
                    CodeSet1252 = 131
                Case 8222
                    CodeSet1252 = 132
                Case 8230
                    CodeSet1252 = 133
                Case 8224
                    CodeSet1252 = 134
                Case 8225
                    CodeSet1252 = 135
                Case 710
                    CodeSet1252 = 136
                Case 8240
                    CodeSet1252 = 137
                Case 352
                    CodeSet1252 = 138
                Case 8249
                    CodeSet1252 = 139
                Case 338
                    CodeSet1252 = 140
                Case 381
                    CodeSet1252 = 142
                Case 8216
                    CodeSet1252 = 145
                Case 8217
                    CodeSet1252 = 146
                Case 8220
                    CodeSet1252 = 147
                Case 8221
                    CodeSet1252 = 148
                Case 8226
                    CodeSet1252 = 149
                Case 8211
                    CodeSet1252 = 150
                Case 8212
                    CodeSet1252 = 151
                Case 732
                    CodeSet1252 = 152
                Case 8482
                    CodeSet1252 = 153
                Case 353
                    CodeSet1252 = 154
                Case 8250
                    CodeSet1252 = 155
                Case 339
                    CodeSet1252 = 156
                Case 382
                    CodeSet1252 = 158
                Case 376
                    CodeSet1252 = 159
                Case 160
                    CodeSet1252 = 160
                Case 161
                    CodeSet1252 = 161
                Case 162
                    CodeSet1252 = 162
                Case 163
                    CodeSet1252 = 163
                Case 164
                    CodeSet1252 = 164
                Case 165
                    CodeSet1252 = 165
                Case 166
                    CodeSet1252 = 166
                Case 167
                    CodeSet1252 = 167
                Case 168
                    CodeSet1252 = 168
                Case 169
                    CodeSet1252 = 169
                Case 170
                    CodeSet1252 = 170
                Case 171
                    CodeSet1252 = 171
                Case 172
                    CodeSet1252 = 172
                Case 173
                    CodeSet1252 = 173
                Case 174
                    CodeSet1252 = 174
                Case 175
                    CodeSet1252 = 175
                Case 176
                    CodeSet1252 = 176
                Case 177
                    CodeSet1252 = 177
                Case 178
                    CodeSet1252 = 178
                Case 179
                    CodeSet1252 = 179
                Case 180
                    CodeSet1252 = 180
                Case 181
                    CodeSet1252 = 181
                Case 182
                    CodeSet1252 = 182
                Case 183
                    CodeSet1252 = 183
                Case 184
                    CodeSet1252 = 184
                Case 185
                    CodeSet1252 = 185
                Case 186
                    CodeSet1252 = 186
                Case 187
                    CodeSet1252 = 187
                Case 188
                    CodeSet1252 = 188
                Case 189
                    CodeSet1252 = 189
                Case 190
                    CodeSet1252 = 190
                Case 191
                    CodeSet1252 = 191
                Case 192
                    CodeSet1252 = 192
                Case 193
                    CodeSet1252 = 193
                Case 194
                    CodeSet1252 = 194
                Case 195
                    CodeSet1252 = 195
                Case 196
                    CodeSet1252 = 196
                Case 197
                    CodeSet1252 = 197
                Case 198
                    CodeSet1252 = 198
                Case 199
                    CodeSet1252 = 199
                Case 200
                    CodeSet1252 = 200
                Case 201
                    CodeSet1252 = 201
                Case 202
                    CodeSet1252 = 202
                Case 203
                    CodeSet1252 = 203
                Case 204
                    CodeSet1252 = 204
                Case 205
                    CodeSet1252 = 205
                Case 206
                    CodeSet1252 = 206
                Case 207
                    CodeSet1252 = 207
                Case 208
                    CodeSet1252 = 208
                Case 209
                    CodeSet1252 = 209
                Case 210
                    CodeSet1252 = 210
                Case 211
                    CodeSet1252 = 211
                Case 212
                    CodeSet1252 = 212
                Case 213
                    CodeSet1252 = 213
                Case 214
                    CodeSet1252 = 214
                Case 215
                    CodeSet1252 = 215
                Case 216
                    CodeSet1252 = 216
                Case 217
                    CodeSet1252 = 217
                Case 218
                    CodeSet1252 = 218
                Case 219
                    CodeSet1252 = 219
                Case 220
                    CodeSet1252 = 220
                Case 221
                    CodeSet1252 = 221
                Case 222
                    CodeSet1252 = 222
                Case 223
                    CodeSet1252 = 223
                Case 224
                    CodeSet1252 = 224
                Case 225
                    CodeSet1252 = 225
                Case 226
                    CodeSet1252 = 226
                Case 227
                    CodeSet1252 = 227
                Case 228
                    CodeSet1252 = 228
                Case 229
                    CodeSet1252 = 229
                Case 230
                    CodeSet1252 = 230
                Case 231
                    CodeSet1252 = 231
                Case 232
                    CodeSet1252 = 232
                Case 233
                    CodeSet1252 = 233
                Case 234
                    CodeSet1252 = 234
                Case 235
                    CodeSet1252 = 235
                Case 236
                    CodeSet1252 = 236
                Case 237
                    CodeSet1252 = 237
                Case 238
                    CodeSet1252 = 238
                Case 239
                    CodeSet1252 = 239
                Case 240
                    CodeSet1252 = 240
                Case 241
                    CodeSet1252 = 241
                Case 242
                    CodeSet1252 = 242
                Case 243
                    CodeSet1252 = 243
                Case 244
                    CodeSet1252 = 244
                Case 245
                    CodeSet1252 = 245
                Case 246
                    CodeSet1252 = 246
                Case 247
                    CodeSet1252 = 247
                Case 248
                    CodeSet1252 = 248
                Case 249
                    CodeSet1252 = 249
                Case 250
                    CodeSet1252 = 250
                Case 251
                    CodeSet1252 = 251
                Case 252
                    CodeSet1252 = 252
                Case 253
                    CodeSet1252 = 253
                Case 254
                    CodeSet1252 = 254
                Case 255
                    CodeSet1252 = 255
                ' Fallback for a character above 127 with no entry, including 128 to 159
                ' themselves.
                Case Else
                    CodeSet1252 = 63
            End Select
        Else
            CodeSet1252 = x
        End If
    End Function

    ''' <summary>
    ''' Same structure again. The listed values from 900 to 974 map into 161 to 254, 8213 maps to
    ''' 175, and several values in 160 to 189 map to themselves.
    ''' </summary>
    Private Function CodeSet1253(ByVal x As Integer) As Integer
        If x > 127 Then
            Select Case x
                Case 8364
                    CodeSet1253 = 30
                Case 8218
                    CodeSet1253 = 130
                Case 402
                    CodeSet1253 = 131
                Case 8222
                    CodeSet1253 = 132
                Case 8230
                    CodeSet1253 = 133
                Case 8224
                    CodeSet1253 = 134
                Case 8225
                    CodeSet1253 = 135
                Case 8240
                    CodeSet1253 = 137
                Case 8249
                    CodeSet1253 = 139
                Case 8216
                    CodeSet1253 = 145
                Case 8217
                    CodeSet1253 = 146
                Case 8220
                    CodeSet1253 = 147
                Case 8221
                    CodeSet1253 = 148
                Case 8226
                    CodeSet1253 = 149
                Case 8211
                    CodeSet1253 = 150
                Case 8212
                    CodeSet1253 = 151
                Case 8482
                    CodeSet1253 = 153
                Case 8250
                    CodeSet1253 = 155
                Case 160
                    CodeSet1253 = 160
                Case 901
                    CodeSet1253 = 161
                Case 902
                    CodeSet1253 = 162
                Case 163
                    CodeSet1253 = 163
                Case 164
                    CodeSet1253 = 164
                Case 165
                    CodeSet1253 = 165
                Case 166
                    CodeSet1253 = 166
                Case 167
                    CodeSet1253 = 167
                Case 168
                    CodeSet1253 = 168
                Case 169
                    CodeSet1253 = 169
                Case 171
                    CodeSet1253 = 171
                Case 172
                    CodeSet1253 = 172
                Case 173
                    CodeSet1253 = 173
                Case 174
                    CodeSet1253 = 174
                Case 8213
                    CodeSet1253 = 175
                Case 176
                    CodeSet1253 = 176
                Case 177
                    CodeSet1253 = 177
                Case 178
                    CodeSet1253 = 178
                Case 179
                    CodeSet1253 = 179
                Case 900
                    CodeSet1253 = 180
                Case 181
                    CodeSet1253 = 181
                Case 182
                    CodeSet1253 = 182
                Case 183
                    CodeSet1253 = 183
                Case 904
                    CodeSet1253 = 184
                Case 905
                    CodeSet1253 = 185
                Case 906
                    CodeSet1253 = 186
                Case 187
                    CodeSet1253 = 187
                Case 908
                    CodeSet1253 = 188
                Case 189
                    CodeSet1253 = 189
                Case 910
                    CodeSet1253 = 190
                Case 911
                    CodeSet1253 = 191
                Case 912
                    CodeSet1253 = 192
                Case 913
                    CodeSet1253 = 193
                Case 914
                    CodeSet1253 = 194
                Case 915
                    CodeSet1253 = 195
                Case 916
                    CodeSet1253 = 196
                Case 917
                    CodeSet1253 = 197
                Case 918
                    CodeSet1253 = 198
                Case 919
                    CodeSet1253 = 199
                Case 920
                    CodeSet1253 = 200
                Case 921
                    CodeSet1253 = 201
                Case 922
                    CodeSet1253 = 202
                Case 923
                    CodeSet1253 = 203
                Case 924
                    CodeSet1253 = 204
                Case 925
                    CodeSet1253 = 205
                Case 926
                    CodeSet1253 = 206
                Case 927
                    CodeSet1253 = 207
                Case 928
                    CodeSet1253 = 208
                Case 929
                    CodeSet1253 = 209
                Case 931
                    CodeSet1253 = 211
                Case 932
                    CodeSet1253 = 212
                Case 933
                    CodeSet1253 = 213
                Case 934
                    CodeSet1253 = 214
                Case 935
                    CodeSet1253 = 215
                Case 936
                    CodeSet1253 = 216
                Case 937
                    CodeSet1253 = 217
                Case 938
                    CodeSet1253 = 218
                Case 939
                    CodeSet1253 = 219
                Case 940
                    CodeSet1253 = 220
                Case 941
                    CodeSet1253 = 221
                Case 942
                    CodeSet1253 = 222
                Case 943
                    CodeSet1253 = 223
                Case 944
                    CodeSet1253 = 224
                Case 945
                    CodeSet1253 = 225
                Case 946
                    CodeSet1253 = 226
                Case 947
                    CodeSet1253 = 227
                Case 948
                    CodeSet1253 = 228
                Case 949
                    CodeSet1253 = 229
                Case 950
                    CodeSet1253 = 230
                Case 951
                    CodeSet1253 = 231
                Case 952
                    CodeSet1253 = 232
                Case 953
                    CodeSet1253 = 233
                Case 954
                    CodeSet1253 = 234
                Case 955
                    CodeSet1253 = 235
                Case 956
                    CodeSet1253 = 236
                Case 957
                    CodeSet1253 = 237
                Case 958
                    CodeSet1253 = 238
                Case 959
                    CodeSet1253 = 239
                Case 960
                    CodeSet1253 = 240
                Case 961
                    CodeSet1253 = 241
                Case 962
                    CodeSet1253 = 242
                Case 963
                    CodeSet1253 = 243
                Case 964
                    CodeSet1253 = 244
                Case 965
                    CodeSet1253 = 245
                Case 966
                    CodeSet1253 = 246
                Case 967
                    CodeSet1253 = 247
                Case 968
                    CodeSet1253 = 248
                Case 969
                    CodeSet1253 = 249
                Case 970
                    CodeSet1253 = 250
                Case 971
                    CodeSet1253 = 251
                Case 972
                    CodeSet1253 = 252
                Case 973
                    CodeSet1253 = 253
                Case 974
                    CodeSet1253 = 254
                ' Fallback 63 for unlisted characters, including 170, 185 and 930, which have no
                ' entry here.
                Case Else
                    CodeSet1253 = 63
            End Select
        Else
            CodeSet1253 = x
        End If
    End Function
End Class
