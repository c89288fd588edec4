' Stand-in for an LED cross sign, for running and testing LEDCross without the hardware.
' It reads the frames that LEDCross sends over the serial line (the far end of a pty pair), keeps
' the state a sign keeps (password, brightness, clock, packet counter, text messages and files)
' and answers the queries that the program's code expects (shared/device-protocol.md) for the
' addresses it is started with.
' Usage: mono SignStandIn.exe <pty path> [address ...]   (default address 01)
' It prints one line for each command it handles.
Imports System.IO
Imports System.Text

Module Sign
    Const SOH As Char = ChrW(1), STX As Char = ChrW(2), ETX As Char = ChrW(3), EOT As Char = ChrW(4)
    ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Dim addresses As New List(Of String)
    Dim password As String = "01020304"
    Dim level As Integer = 10, mode As String = "00", minLevel As Integer = 1, maxLevel As Integer = 16
    Dim clockTime As String = "", clockDate As String = "", summerTime As String = "1"
    Dim counter As Integer = 0
    ReadOnly storeState As New Dictionary(Of String, String)
    ReadOnly files As New Dictionary(Of String, List(Of Byte))
    Const Firmware As String = "LC-4.12"
    Const SerialKey As String = "7F3A91C2"

    Sub Main(ByVal args As String())
        For i = 1 To args.Length - 1
            addresses.Add(args(i).ToUpperInvariant())
        Next
        If addresses.Count = 0 Then addresses.Add("01")
        Using line As New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
            Console.WriteLine("sign " & String.Join(",", addresses) & " listening on " & args(0))
            Dim pending As New StringBuilder()
            Dim buffer(4095) As Byte
            Do
                Dim n = line.Read(buffer, 0, buffer.Length)
                If n <= 0 Then Exit Do
                pending.Append(Latin1.GetString(buffer, 0, n))
                Do
                    Dim text = pending.ToString()
                    Dim start = text.IndexOf(SOH)
                    If start < 0 Then pending.Clear() : Exit Do
                    Dim finish = text.IndexOf(EOT, start)
                    If finish < 0 Then
                        pending.Remove(0, start)
                        Exit Do
                    End If
                    pending.Remove(0, finish + 1)
                    Dim reply = Handle(text.Substring(start + 1, finish - start - 1))
                    If reply IsNot Nothing Then
                        Dim bytes = Latin1.GetBytes(reply)
                        line.Write(bytes, 0, bytes.Length)
                        line.Flush()
                    End If
                Loop
                Console.Out.Flush()
            Loop
        End Using
    End Sub

    ''' <summary>One frame without SOH and EOT: "Z" address STX command [ETX checksum].</summary>
    Function Handle(ByVal frame As String) As String
        If frame.Length < 4 OrElse frame(0) <> "Z"c OrElse frame(3) <> STX Then Return Nothing
        Dim address = frame.Substring(1, 2).ToUpperInvariant()
        If address <> "00" AndAlso Not addresses.Contains(address) Then Return Nothing
        Dim command = frame.Substring(4)
        If command.IndexOf(ETX) >= 0 Then command = command.Substring(0, command.IndexOf(ETX))
        If command = "SP" Then
            counter = 0
        Else
            counter += 1
        End If
        Dim answer = Execute(command)
        Console.WriteLine(address & " " & Shorten(command) & If(answer Is Nothing, "", " -> " & Shorten(answer)))
        If answer Is Nothing Then Return Nothing
        ' Only the first address answers a query sent to every sign at once.
        If address = "00" Then address = addresses(0)
        Return SOH & "Z" & address & STX & answer & ETX & Checksum(answer) & EOT
    End Function

    ''' <summary>Carries out a command; returns the reply text of a query, Nothing for a set command.</summary>
    Function Execute(ByVal c As String) As String
        If c.StartsWith("PO") Then Return If(c.Substring(2) = password, "P1", "P0")
        If c = "PC" Then Return "P0"
        If c = "F%" Then Return "E%" & Hex2(level) & mode
        If c = "F%L" Then Return "E%L" & Hex2(minLevel) & "," & Hex2(maxLevel)
        If c = "GP" Then Return "SP" & Hex(counter).PadLeft(4, "0"c)
        If c = "GK1" Then Return "GK1" & SerialKey
        If c = "F)8" Then Return "E)8" & Firmware
        If c.StartsWith("GSC") Then
            Dim nn = c.Substring(3, 2)
            Return "SSC" & nn & If(storeState.ContainsKey(nn), storeState(nn), "4")
        End If
        If c.StartsWith("GR") Then
            Dim path = c.Substring(2)
            Return "GR" & path & "," & If(files.ContainsKey(path), Hex(Crc32(files(path).ToArray())), "")
        End If
        If c.StartsWith("RTC") Then Return ReadMessage(c.Substring(3, 2))
        If c.StartsWith("WTC") Then
            WriteBlock(MessagePath(c.Substring(3, 2)), c.Substring(5, 4), Latin1.GetBytes(c.Substring(9)))
        ElseIf c.StartsWith("WN") Then
            Dim space = c.IndexOf(" "c)
            Dim data = c.Substring(space + 5)
            Dim bytes(data.Length \ 2 - 1) As Byte
            For i = 0 To bytes.Length - 1
                bytes(i) = Convert.ToByte(data.Substring(2 * i, 2), 16)
            Next
            WriteBlock(c.Substring(2, space - 2), c.Substring(space + 1, 4), bytes)
        ElseIf c.StartsWith("SSC") Then
            storeState(c.Substring(3, 2)) = If(c.Substring(5, 1) = "6", "2", "4")
        ElseIf c.StartsWith("SE") Then
            files.Remove(c.Substring(2))
        ElseIf c.StartsWith("SDT") Then
            clockTime = c.Substring(3)
        ElseIf c.StartsWith("SDD") Then
            clockDate = c.Substring(3)
        ElseIf c.StartsWith("SDM") Then
            summerTime = c.Substring(3)
        ElseIf c.StartsWith("SK1") Then
            password = c.Substring(3)
        ElseIf c.StartsWith("E%L") Then
            minLevel = Convert.ToInt32(c.Substring(3, 2), 16)
            maxLevel = Convert.ToInt32(c.Substring(6, 2), 16)
        ElseIf c.StartsWith("E%") Then
            level = Convert.ToInt32(c.Substring(2, 2), 16)
            mode = c.Substring(5, 2)
        End If
        Return Nothing
    End Function

    ''' <summary>Text message nn (hex) is the file flash:\M\ + nn in decimal + .msg.</summary>
    Function MessagePath(ByVal nn As String) As String
        Return "flash:\M\" & Convert.ToInt32(nn, 16) & ".msg"
    End Function

    ''' <summary>Block 0000 or 0001 starts the file anew; later blocks are appended.</summary>
    Sub WriteBlock(ByVal path As String, ByVal block As String, ByVal data As Byte())
        If block = "0000" OrElse block = "0001" OrElse Not files.ContainsKey(path) Then files(path) = New List(Of Byte)
        files(path).AddRange(data)
    End Sub

    ''' <summary>The stored message as WTC frames of up to 200 characters; the last block is FFFF, a single one 0000.</summary>
    Function ReadMessage(ByVal nn As String) As String
        Dim text = If(files.ContainsKey(MessagePath(nn)), Latin1.GetString(files(MessagePath(nn)).ToArray()), "")
        Dim blocks As New List(Of String)
        For i = 0 To Math.Max(0, text.Length - 1) \ 200
            blocks.Add(text.Substring(i * 200, Math.Min(200, text.Length - i * 200)))
        Next
        Dim result As New StringBuilder()
        For i = 0 To blocks.Count - 1
            Dim number = If(blocks.Count = 1, "0000", If(i = blocks.Count - 1, "FFFF", Hex(i + 1).PadLeft(4, "0"c)))
            Dim body = "WTC" & nn & number & blocks(i)
            If i = blocks.Count - 1 Then Return result.ToString() & body
            result.Append(body & ETX & Checksum(body) & EOT & SOH & "Z" & addresses(0) & STX)
        Next
        Return result.ToString()
    End Function

    ''' <summary>The sum of the character codes plus STX and ETX, as four hex digits.</summary>
    Function Checksum(ByVal text As String) As String
        Dim sum = 5
        For Each ch In text
            sum += AscW(ch)
        Next
        Return Hex(sum).PadLeft(4, "0"c)
    End Function

    ''' <summary>CRC-32, most significant bit first, polynomial 04C11DB7, start value C704DD7B, no final XOR.</summary>
    Function Crc32(ByVal data As Byte()) As UInteger
        Dim crc As UInteger = &HC704DD7BUI
        For Each b In data
            crc = crc Xor (CUInt(b) << 24)
            For bit = 1 To 8
                crc = If((crc And &H80000000UI) <> 0, (crc << 1) Xor &H4C11DB7UI, crc << 1)
            Next
        Next
        Return crc
    End Function

    Function Hex2(ByVal value As Integer) As String
        Return Hex(value).PadLeft(2, "0"c)
    End Function

    ''' <summary>File data (WN) is cut to its start and length; control characters show as |.</summary>
    Function Shorten(ByVal s As String) As String
        Return If(s.StartsWith("WN") AndAlso s.Length > 60, s.Substring(0, 60) & "...(" & s.Length & ")", s).Replace(ETX, "|"c).Replace(EOT, "|"c).Replace(SOH, "|"c).Replace(STX, "|"c)
    End Function
End Module
