' Holds one display device's connection settings and talks to it over a serial port through the
' m_CommPort object. Device packets are framed as SOH, "Z", Address, STX, a command and its data,
' then EOT. Before each send, the code waits a delay taken from My.Settings: 400 ms for RF,
' otherwise 100 ms. connectDevice opens the port and runs a password handshake, disconnectDevice
' sends the close command and closes the port, and the read methods collect the reply byte by byte
' until EOT, throwing when no data arrives in time. Clock sync, password change and RF channel
' setup are built on these calls.
Imports System.Net.Sockets
Imports System.Threading

Public Class clsDevice
    Public No As Integer = 1
    Public ConnectionType As String = "Comm Port"
    Public DeviceType As String = "All [Z]"
    Public Description As String = "myDevice"
    ''' <summary>
    ''' Sent as is inside the "PO" handshake packet, with no separator or checksum.
    ''' </summary>
    Public Password As String
    Public Openfor As String
    Public PortNumber As String = "1"
    Public DataBits As String = "8"
    Public StopBits As String = "1"
    Public Parity As String = "None"
    ''' <summary>
    ''' Kept as text and converted to Integer where used: it is passed to Open, and it is the
    ''' polling budget in readFileFromDevice and readDeviceMemory.
    ''' </summary>
    Public Timeout As String = "500"
    ''' <summary>
    ''' Polling budget for readFromDevice only; each empty poll uses 50 of it.
    ''' </summary>
    Public ReadTimeout As String = "500"
    Public SecondaryTimeout As String = "50"
    ''' <summary>
    ''' Two hex digits placed after "Z" in every addressed packet; testDeviceConnection parses it as
    ''' hexadecimal to pick an RF channel.
    ''' </summary>
    Public Address As String = "01"
    Public passProtected As Boolean = False
    Public okFlag As Boolean = False
    Public updateflag As Boolean = False
    Public DeviceChecked As Boolean = False
    Public DisplayType As Integer = 1
    Public CanvasWidth As Integer = 128
    Public CanvasHeight As Integer = 64
    Public NumberOfLines As Integer
    Public CharactersPerLine As Integer
    Public NumberOfMessagesV As Integer = 89
    Public NumberOfMessagesC As Integer = 89
    Public NumberOfRunTimeTablesV As Integer = 11
    Public NumberOfRunTimeTablesC As Integer = 11
    ''' <summary>
    ''' Declared with upper bound 31, so it has 32 slots (0 to 31), each Nothing until filled.
    ''' </summary>
    Public colorArray(31) As clsCustomColor
    Public DefaultDevice As Boolean = False
    Public NumberOfGraphics As Integer = 20
    Public NumberOfDynamicFields As Integer = 16
    Public ColorListID As Integer = 0
    ''' <summary>
    ''' Each instance builds its own TcpClient when it is constructed.
    ''' </summary>
    Public myClient As New TcpClient
    Public myNetStream As NetworkStream
    Public RFCommunication As Boolean
    Public BTCommunication As Boolean
    ''' <summary>
    ''' Set True by a successful handshake or by justOpenCommunication, and cleared by every close
    ''' or failure path.
    ''' </summary>
    Public DevConnected As Boolean = False

#Region "Communication Functions"

    ''' <summary>
    ''' Returns True only after the device answers the password handshake with STX "P1" ETX. If
    ''' ConnectionType is not "Comm Port", nothing runs and the Boolean default False is returned.
    ''' </summary>
    Public Function connectDevice(Optional ByVal PortOpening As Boolean = True, Optional ByVal noMessages As Boolean = False) As Boolean
        If ConnectionType = "Comm Port" Then

            'Reads PC communication settings (wired,RF or BT)
            Dim BaudRateVar As Integer
            Dim DelayVar As Integer
            ' Select Case True takes the first setting that is True, so Bluetooth wins when both
            ' flags are set.
            Select Case True
                Case My.Settings.BTCommunication
                    BaudRateVar = BT_BaudRate
                    DelayVar = 100
                Case My.Settings.RFCommunication
                    BaudRateVar = RF_BaudRate
                    DelayVar = 400
                Case Else
                    BaudRateVar = Wired_BaudRate
                    DelayVar = 100
            End Select
            Try
                'Opens the comport
                System.Threading.Thread.Sleep(200)
                ' With PortOpening False, the caller reuses a port that is already open and only
                ' the handshake is repeated.
                If PortOpening = True Then
                    m_CommPort.Open(PortNumber, BaudRateVar, DataBits, ClassRs232.DataParity.Parity_None, StopBits, 512, Timeout)
                End If
                System.Threading.Thread.Sleep(400)
                'Check for device connectivity and availability
                Dim DeviceStatus As String = ""
                Dim outstring As String = Chr(1) & "Z" & Address & Chr(2) & "PO" & Password & Chr(4)
                Dim Retries As Integer = 3
                ' Three replies without "P1" end in an exception. A timeout thrown by
                ' readFromDevice skips the remaining retries and goes straight to the handler.
                Do
                    DeviceStatus = readFromDevice(outstring)
                    Thread.Sleep(DelayVar)
                    If DeviceStatus.IndexOf(Chr(2) & "P1" & Chr(3)) >= 0 Then
                        Exit Do
                    Else
                        Retries -= 1
                        If Retries = 0 Then
                            Throw New Exception("Λάθος Κωδικός!")
                        End If

                    End If
                Loop
                DevConnected = True
            Catch ex As Exception
                ' Any failure closes the port and shows the message unless noMessages is set, so a
                ' caller sees only the False return.
                m_CommPort.Close()
                If noMessages = False Then
                    MsgBox(ex.Message)
                End If
                DevConnected = False
            End Try
            Return DevConnected
        End If
    End Function

    ''' <summary>
    ''' Sends the "PC" close command and then closes the port. Every path ends with DevConnected
    ''' False, and errors never leave this method.
    ''' </summary>
    Public Sub disconnectDevice(Optional ByVal Portclosing As Boolean = True)
        Try
            If ConnectionType = "Comm Port" Then

                Dim outstring As String = Chr(1) & "Z" & Address & Chr(2) & "PC" & Chr(4)
                Dim DeviceStatus As String = ""
                Dim Retries As Integer = 5
                ' Up to 5 attempts wait for STX "P0" ETX; after that it gives up quietly and
                ' closes the port anyway.
                Do
                    DeviceStatus = readFromDevice(outstring)
                    System.Threading.Thread.Sleep(400)
                    If DeviceStatus.IndexOf(Chr(2) & "P0" & Chr(3)) >= 0 Then
                        Exit Do
                    Else
                        Retries -= 1
                        If Retries = 0 Then
                            Exit Do
                        End If
                    End If
                Loop
                If Portclosing = True Then
                    m_CommPort.Close()
                End If
                DevConnected = False
            End If
        Catch ex As Exception
            ' On any error it falls back to a plain port close, and a second failure is ignored.
            Try
                justCloseCommunication()
            Catch ex2 As Exception
                'do nothing here
            Finally
                DevConnected = False
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Opens the port without the password handshake. DevConnected True here only means the port
    ''' opened, not that the device answered.
    ''' </summary>
    Public Sub justOpenCommunication(Optional ByVal noMessages As Boolean = False)
        If ConnectionType = "Comm Port" Then
            Dim BaudRateVar As Integer
            Select Case True
                Case My.Settings.BTCommunication
                    BaudRateVar = BT_BaudRate
                Case My.Settings.RFCommunication
                    BaudRateVar = RF_BaudRate
                Case Else
                    BaudRateVar = Wired_BaudRate
            End Select
            Try
                m_CommPort.Open(PortNumber, BaudRateVar, DataBits, ClassRs232.DataParity.Parity_None, StopBits, 512, Timeout)
                DevConnected = True
            Catch ex As Exception
                m_CommPort.Close()
                DevConnected = False
                If noMessages = False Then
                    MsgBox(ex.Message)
                End If
                Exit Sub
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Only "Comm Port" connections are closed; other types leave DevConnected unchanged.
    ''' </summary>
    Public Sub justCloseCommunication()
        If ConnectionType = "Comm Port" Then
            m_CommPort.Close()
            DevConnected = False
        End If
    End Sub

    ''' <summary>
    ''' Fire-and-forget send: no reply is read, so the caller's sleeps set the pacing.
    ''' </summary>
    Public Sub writeToDevice(ByVal writePacket As String)
        'Reads PC communication settings (wired,RF or BT)
        Dim DelayVar As Integer
        Select Case True
            Case My.Settings.BTCommunication
                DelayVar = 100
            Case My.Settings.RFCommunication
                DelayVar = 400
            Case Else
                DelayVar = 100
        End Select

        System.Threading.Thread.Sleep(DelayVar)

        If ConnectionType = "Comm Port" Then
            m_CommPort.Write(writePacket)
            System.Threading.Thread.Sleep(10)
        End If
    End Sub

    ''' <summary>
    ''' Reads until EndingFlag has appeared in the collected text and an EOT follows it. EOTs that
    ''' arrive before the flag are kept as data, and the final EOT is part of the returned string.
    ''' </summary>
    Public Function readFileFromDevice(ByVal pathAndFilename As String, Optional ByVal command As String = "RN", Optional ByVal EndingFlag As String = "WNFFFF") As String


        'Reads PC communication settings (wired,RF or BT)
        Dim DelayVar As Integer
        Select Case True
            Case My.Settings.BTCommunication
                DelayVar = 100
            Case My.Settings.RFCommunication
                DelayVar = 400
            Case Else
                DelayVar = 100
        End Select

        System.Threading.Thread.Sleep(DelayVar)


        Dim tempCheckSumDWN = calcCheckSum(command & pathAndFilename)
        ' The checksum covers the command and the path; calcCheckSum also counts STX and ETX. It
        ' is padded to four hex digits and placed between ETX and EOT.
        Dim outstringDWN As String = Chr(1) & "Z" & Address & Chr(2) & command & pathAndFilename & Chr(3) & convHex(tempCheckSumDWN, 4) & Chr(4)

        Dim retValue As String = ""

        Dim endFound As Boolean = False

        If ConnectionType = "Comm Port" Then
            m_CommPort.Write(outstringDWN)
            System.Threading.Thread.Sleep(20)
            ' Each empty poll takes 100 from the budget and sleeps 20 ms. With Timeout "500", the
            ' budget goes 400, 300, 200, 100, 0, -100, so the sixth empty poll throws. Any
            ' received byte restores the full budget.
            Dim Retries As Integer = Timeout

            Do
                Try
                    ' Read errors are swallowed; the byte at InputStream(0) decides whether data
                    ' arrived, and a NUL counts as nothing yet.
                    m_CommPort.Read(1)
                Catch ex As Exception

                End Try

                Dim ch As Char = Chr(m_CommPort.InputStream(0))
                If ch = "" Or ch = Chr(0) Then
                    Retries -= 100
                    System.Threading.Thread.Sleep(20)
                    If Retries < 0 Then
                        Throw New Exception("Έξάντληση χρονικού ορίου.Καμία συσκευή δεν ανταποκρίθηκε. Παρακαλώ δοκιμάστε ξανά.")
                    End If
                Else

                    ' The loop ends only when EOT comes after the end marker has been seen.
                    If ch = Chr(4) And endFound = True Then
                        retValue = retValue & ch
                        Exit Do
                    Else
                        retValue = retValue & ch
                        If retValue.IndexOf(EndingFlag) > -1 Then
                            endFound = True
                        End If

                        Retries = Timeout
                    End If
                End If
            Loop
        End If

        Return retValue
    End Function

    ''' <summary>
    ''' Sends AskPacket and returns everything up to the first EOT; the EOT itself is dropped.
    ''' </summary>
    Public Function readFromDevice(ByVal AskPacket As String) As String

        'Reads PC communication settings (wired,RF or BT)
        Dim DelayVar As Integer
        Select Case True
            Case My.Settings.BTCommunication
                DelayVar = 100
            Case My.Settings.RFCommunication
                DelayVar = 400
            Case Else
                DelayVar = 100
        End Select

        System.Threading.Thread.Sleep(DelayVar)

        Dim reply As String = ""

        If ConnectionType = "Comm Port" Then
            m_CommPort.Write(AskPacket)
            System.Threading.Thread.Sleep(10)
            ' The budget drops 50 per empty poll with a 50 ms sleep. With ReadTimeout "500", it
            ' reaches -50 on the eleventh consecutive empty poll, which throws.
            Dim Retries As Integer = ReadTimeout

            Do
                Try
                    m_CommPort.Read(1)
                Catch ex As Exception

                End Try

                Dim ch As Char = Chr(m_CommPort.InputStream(0))
                If ch = "" Or ch = Chr(0) Then
                    Retries -= 50
                    System.Threading.Thread.Sleep(50)
                    If Retries < 0 Then
                        Throw New Exception("Έξάντληση χρονικού ορίου.Καμία συσκευή δεν ανταποκρίθηκε. Παρακαλώ δοκιμάστε ξανά.")
                    End If
                Else
                    If ch <> Chr(4) Then
                        Retries = ReadTimeout
                        reply = reply & ch
                    Else
                        Exit Do
                    End If
                End If
            Loop
        End If

        Return reply

    End Function

    ''' <summary>
    ''' Adds the Asc value of each character plus 5 and returns the sum as unpadded uppercase hex.
    ''' An empty string gives "5". On an error the message is shown and Nothing is returned.
    ''' </summary>
    Public Function calcCheckSum(ByVal x As String) As String
        Try

            ' Create an ASCII encoding to convert the
            ' string to an array of bytes.
            Dim data(x.Length - 1) As Byte
            For i As Integer = 0 To x.Length - 1
                Try
                    ' A character whose Asc value does not fit in a Byte shows an error and leaves
                    ' that byte at 0, so it adds nothing to the sum.
                    data(i) = Asc(x.Chars(i))
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Next
            ' Calculate checksum.
            Dim checksum As Integer = 0
            For j As Integer = 0 To x.Length - 1
                checksum = checksum + data(j)
            Next
            ' The sum also counts the STX (2) and ETX (3) bytes. Example: "RN" is 82 + 78 + 5 = 165,
            ' returned as "A5".
            checksum = checksum + 2 + 3

            calcCheckSum = Hex(checksum)

        Catch ex As Exception
            MsgBox(ex.Message, , "Error Code:C0023x0")
        End Try

    End Function

    ''' <summary>
    ''' Left-pads with zeros up to dig characters; longer strings come back unchanged. Example:
    ''' convHex("A5", 4) gives "00A5", and an hour of 9 with dig 2 gives "09".
    ''' </summary>
    Public Function convHex(ByVal val As String, ByVal dig As Integer) As String
        Try

            Do While val.Length < dig
                val = "0" & val
            Loop
            convHex = val
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only if the device completes a fresh connect handshake. For RF links, the radio
    ''' channel is set first from the device address.
    ''' </summary>
    Public Function testDeviceConnection(Optional ByVal noMessages As Boolean = False) As Boolean
        Try
            If My.Settings.RFCommunication Then
                Dim ChannelToSet As Int16
                writeToDevice("+++")
                System.Threading.Thread.Sleep(100)
                ' Address is read as hex but compared with decimal limits. Example: "0F" is 15,
                ' which is under 21, so channel 2. Values of 81 or more match no branch and leave
                ' ChannelToSet at 0.
                If CInt("&H" & Address) < 11 Then
                    ChannelToSet = 1
                ElseIf CInt("&H" & Address) < 21 Then
                    ChannelToSet = 2
                ElseIf CInt("&H" & Address) < 31 Then
                    ChannelToSet = 3
                ElseIf CInt("&H" & Address) < 41 Then
                    ChannelToSet = 4
                ElseIf CInt("&H" & Address) < 51 Then
                    ChannelToSet = 5
                ElseIf CInt("&H" & Address) < 61 Then
                    ChannelToSet = 6
                ElseIf CInt("&H" & Address) < 71 Then
                    ChannelToSet = 7
                ElseIf CInt("&H" & Address) < 81 Then
                    ChannelToSet = 8
                End If
                ' Writes the channel, saves it with ATWR, then sends ATCC, pausing after each
                ' step. The port is closed afterwards, so the next step starts from a closed port.
                writeToDevice("ATS2=" & ChannelToSet & vbCrLf)
                System.Threading.Thread.Sleep(100)
                writeToDevice("ATWR" & vbCrLf)
                System.Threading.Thread.Sleep(100)
                writeToDevice("ATCC" & vbCrLf)
                System.Threading.Thread.Sleep(200)
                justCloseCommunication()
            End If

            ' Always runs a full disconnect, a 500 ms pause, then connectDevice with the port
            ' reopened, for wired and Bluetooth links too.
            disconnectDevice()
            System.Threading.Thread.Sleep(500)
            connectDevice()
            If DevConnected Then
                testDeviceConnection = True
            Else
                testDeviceConnection = False
            End If
        Catch ex As Exception
            disconnectDevice()
            testDeviceConnection = False
        End Try
    End Function

    ''' <summary>
    ''' Sends the date, time and summer-time packets in that order, each followed by the link delay.
    ''' It returns False only if an exception reaches the handler, after which the port is closed.
    ''' </summary>
    Public Function syncTimeDate() As Boolean
        'Reads PC communication settings (wired,RF or BT)
        Dim DelayVar As Integer
        Select Case True
            Case My.Settings.BTCommunication
                DelayVar = 100
            Case My.Settings.RFCommunication
                DelayVar = 400
            Case Else
                DelayVar = 100
        End Select

        System.Threading.Thread.Sleep(DelayVar)

        'Synchronize PC Time/Day with Device
        Dim timePacket As String
        Dim datePacket As String
        Dim summerTimePacket As String
        ' These packets always go to address 00, not to Address. Fields are zero-padded decimal.
        ' Example: 14:05:09 is sent as "140509", and the date ends with the DayOfWeek value. All
        ' fields come from one reading of the clock.
        Dim clockNow As Date = Date.Now
        timePacket = Chr(1) & "Z00" & Chr(2) & "SDT" & convHex(clockNow.Hour, 2) & convHex(clockNow.Minute, 2) & convHex(clockNow.Second, 2) & Chr(4)
        datePacket = Chr(1) & "Z00" & Chr(2) & "SDD" & convHex(clockNow.Day, 2) & convHex(clockNow.Month, 2) & convHex(clockNow.Year, 4) & clockNow.DayOfWeek & Chr(4)
        Dim bDst As Char = "1"
        ' Only 0 gives "0"; 255 and any other value keep the default "1".
        Select Case frmMain.DaylightSavingTime
            Case 0
                bDst = "0"
            Case 255
                bDst = "1"
        End Select
        summerTimePacket = Chr(1) & "Z00" & Chr(2) & "SDM" & bDst & Chr(4)
        Try
            ' connectDevice reports failure through its return value and DevConnected, not by
            ' throwing, so the writes below run either way.
            If DevConnected = False Then
                connectDevice()
            End If
            Application.DoEvents()
            writeToDevice(datePacket)
            System.Threading.Thread.Sleep(DelayVar)
            Application.DoEvents()
            writeToDevice(timePacket)
            System.Threading.Thread.Sleep(DelayVar)
            Application.DoEvents()
            writeToDevice(summerTimePacket)
            System.Threading.Thread.Sleep(DelayVar)
            Application.DoEvents()
            syncTimeDate = True
        Catch ex As Exception
            justCloseCommunication()
            syncTimeDate = False
        End Try
    End Function

    ''' <summary>
    ''' Sends "SK1" with the new password and then the "ES3" packet. It waits about three seconds in
    ''' 500 ms slices with DoEvents so the window keeps repainting, then disconnects. Every error is
    ''' swallowed, so the caller gets no sign of success or failure.
    ''' </summary>
    Public Sub setPassword(ByVal newPassword As String)
        'Reads PC communication settings (wired,RF or BT)
        Dim DelayVar As Integer
        Select Case True
            Case My.Settings.BTCommunication
                DelayVar = 100
            Case My.Settings.RFCommunication
                DelayVar = 400
            Case Else
                DelayVar = 100
        End Select

        System.Threading.Thread.Sleep(DelayVar)

        'New Device Password setting
        Dim passwordPacket As String
        Dim savePacket As String
        Try
            passwordPacket = Chr(1) & "Z" & Address & Chr(2) & "SK1" & newPassword & Chr(4)
            ' Built to the same address as the password packet and sent only after it.
            savePacket = Chr(1) & "Z" & Address & Chr(2) & "ES3" & Chr(4)
            If DevConnected = False Then
                connectDevice()
            End If
            writeToDevice(passwordPacket)
            System.Threading.Thread.Sleep(DelayVar)
            writeToDevice(savePacket)
            'pause momnents for EEPROM writing
            System.Threading.Thread.Sleep(500)
            Application.DoEvents()
            System.Threading.Thread.Sleep(500)
            Application.DoEvents()
            System.Threading.Thread.Sleep(500)
            Application.DoEvents()
            System.Threading.Thread.Sleep(500)
            Application.DoEvents()
            System.Threading.Thread.Sleep(500)
            Application.DoEvents()
            System.Threading.Thread.Sleep(500)
            Application.DoEvents()
            ' The link is always closed afterwards, so later calls must reconnect, and the next
            ' handshake needs the new password.
            disconnectDevice()
            Application.DoEvents()
            System.Threading.Thread.Sleep(200)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Collects the reply until one of the two "WTC" markers for memoryPosition has been seen and
    ''' an EOT follows; that EOT is included in the result.
    ''' </summary>
    Public Function readDeviceMemory(ByVal AskPacket As String, ByVal memoryPosition As String) As String

        'Reads PC communication settings (wired,RF or BT)
        Dim DelayVar As Integer
        Select Case True
            Case My.Settings.BTCommunication
                DelayVar = 100
            Case My.Settings.RFCommunication
                DelayVar = 400
            Case Else
                DelayVar = 100
        End Select


        System.Threading.Thread.Sleep(DelayVar)

        Dim reply As String = ""
        Dim memoryCheck As String
        Dim memoryCheck2 As String
        Dim endFound As Boolean = False


        ' Example: memoryPosition "0100" gives the markers "WTC0100FFFF" and "WTC01000000"; either
        ' one enables the end check.
        memoryCheck = "WTC" & memoryPosition & "FFFF"
        memoryCheck2 = "WTC" & memoryPosition & "0000"

        If ConnectionType = "Comm Port" Then
            m_CommPort.Write(AskPacket)
            System.Threading.Thread.Sleep(10)
            ' Starts from Timeout but takes 50 per empty poll with a 50 ms sleep, so "500" allows
            ' ten empty polls before the eleventh throws.
            Dim Retries As Integer = Timeout

            Do
                Try
                    m_CommPort.Read(1)
                Catch ex As Exception

                End Try

                Dim ch As Char = Chr(m_CommPort.InputStream(0))
                If ch = "" Or ch = Chr(0) Then
                    Retries -= 50
                    System.Threading.Thread.Sleep(50)
                    If Retries < 0 Then
                        Throw New Exception("Έξάντληση χρονικού ορίου.Καμία συσκευή δεν ανταποκρίθηκε. Παρακαλώ δοκιμάστε ξανά.")
                    End If
                Else

                    ' Before a marker is seen, every byte, EOT included, is appended and the loop
                    ' continues. After a marker, an EOT is appended here and then ends the loop at
                    ' the check below.
                    If ch = Chr(4) And endFound = True Then
                        reply = reply & ch
                    Else
                        reply = reply & ch
                        If reply.IndexOf(memoryCheck) > -1 Or reply.IndexOf(memoryCheck2) > -1 Then
                            endFound = True
                        End If

                        Retries = Timeout
                        Continue Do
                    End If

                    If ch <> Chr(4) Then
                        Retries = Timeout
                        reply = reply & ch
                    Else
                        Exit Do
                    End If
                End If
            Loop
        End If

        Return reply

    End Function

#End Region

End Class
