''' <summary>
''' Builds framed command strings: each FrameCreation method fills a fresh clsCommand, takes the
''' command body it produces, and wraps it as SOH, type code, hex address, STX, body, ETX, hex
''' checksum, EOT. calcCheckSum sums the body's character codes plus those of STX and ETX. The
''' methods share the CommandData, TypeCode, AddressField and Checksum fields, and each call
''' overwrites them, so a frame reflects only its own arguments. On an exception a message box is
''' shown and the method returns Nothing.
''' </summary>
Public Class clsPacket
#Region "members"
    Private CommandData As clsCommand
    Private SOH As Char = Chr(1)
    Private STX As Char = Chr(2)
    Private ETX As Char = Chr(3)
    Private EOT As Char = Chr(4)
    Private TypeCode As Char = "Z"
    Private AddressField As Short
    Private Checksum As String
#End Region

#Region "frames"

    Public Function FrameCreationW(ByVal AddressFld As Int16, ByVal typeCd As Char, ByVal dataField As String, ByVal messageNo As Integer, ByVal fileType As Char, ByVal memType As Char, Optional ByVal path As String = "") As String
        Try
            'for write variable command, texts, messages etc.
            CommandData = New clsCommand
            TypeCode = typeCd
            AddressField = AddressFld
            Dim packRes As String = ""
            CommandData.DataField = dataField
            CommandData.FileNumber = messageNo
            CommandData.FileType = fileType
            CommandData.MemoryType = memType
            CommandData.filePath = path
            ' A write can yield several bodies; each one gets its own frame and checksum, and the
            ' frames are joined into one returned string.
            Dim commandAr As ArrayList = CommandData.cmdWrite
            Dim x As Integer
            For x = 0 To commandAr.Count - 1
                Checksum = calcCheckSum(commandAr.Item(x))
                ' The address and checksum are both taken through clsCommand.convHex, at widths 2
                ' and 4.
                packRes = packRes & SOH & TypeCode & (CommandData.convHex(Hex(AddressFld), 2)) & STX & commandAr.Item(x) & ETX & (CommandData.convHex(Checksum, 4)) & EOT
            Next

            Return packRes

        Catch ex As Exception
            MsgBox(ex.Message, , "Error Code:C0019x0")

            ' packRes is never assigned to the function's return value on this path, so the caller
            ' receives Nothing.
            Exit Function
        End Try
    End Function

    Public Function FrameCreationR(ByVal AddressFld As Int16, ByVal typeCd As Char, ByVal messageNo As Integer, ByVal fileType As Char, ByVal memType As Char) As String
        Try
            'for read variable command and messages etc.
            CommandData = New clsCommand
            TypeCode = typeCd
            AddressField = AddressFld
            Dim packetR As String

            CommandData.FileNumber = messageNo
            CommandData.FileType = fileType
            CommandData.MemoryType = memType
            ' cmdRead is called once for the checksum and again for the body, so both calls must
            ' give the same string or the checksum will not match.
            Checksum = calcCheckSum(CommandData.cmdRead(messageNo))

            packetR = SOH & TypeCode & (CommandData.convHex(Hex(AddressFld), 2)) & STX & CommandData.cmdRead(messageNo) & ETX & (CommandData.convHex(Checksum, 4)) & EOT
            FrameCreationR = packetR
        Catch ex As Exception
            MsgBox(ex.Message, , "Error Code:C0020x0")
            Exit Function
        End Try

    End Function

    Public Function FrameCreationS(ByVal AddressFld As Int16, ByVal typeCd As Char, ByVal messageNo As Integer, ByVal memType As Char, ByVal varID As String, ByVal actPriority As Short, ByVal actTime As Integer, ByVal actCRC As Integer, Optional ByVal setStatus As Integer = 0) As String
        Try
            ' for set variable command and messages etc.

            CommandData = New clsCommand
            TypeCode = typeCd
            AddressField = AddressFld
            Dim packetS As String
            CommandData.FileNumber = messageNo
            CommandData.MemoryType = memType
            CommandData.VariableID = varID
            ' The same two-call rule applies to cmdSet; setStatus is 0 when the caller omits it.
            Checksum = calcCheckSum(CommandData.cmdSet(setStatus, actPriority, actTime, actCRC))
            packetS = SOH & TypeCode & (CommandData.convHex(Hex(AddressFld), 2)) & STX & CommandData.cmdSet(setStatus, actPriority, actTime, actCRC) & ETX & (CommandData.convHex(Checksum, 4)) & EOT
            FrameCreationS = packetS
        Catch ex As Exception
            MsgBox(ex.Message, , "Error Code:C0021x0")
            Exit Function
        End Try

    End Function

    Public Function FrameCreationG(ByVal AddressFld As Int16, ByVal typeCd As Char, ByVal memType As Char, ByVal varID As String, Optional ByVal messageNo As Integer = 0) As String
        Try
            ' for Get variable command and messages etc.
            CommandData = New clsCommand
            TypeCode = typeCd
            AddressField = AddressFld
            Dim packetG As String
            CommandData.FileNumber = messageNo
            CommandData.MemoryType = memType
            CommandData.VariableID = varID
            ' The same two-call rule applies to cmdGet; messageNo defaults to 0.
            Checksum = calcCheckSum(CommandData.cmdGet(messageNo))
            packetG = SOH & TypeCode & (CommandData.convHex(Hex(AddressFld), 2)) & STX & CommandData.cmdGet(messageNo) & ETX & (CommandData.convHex(Checksum, 4)) & EOT
            FrameCreationG = packetG
        Catch ex As Exception
            MsgBox(ex.Message, , "Error Code:C0022x0")
            Exit Function
        End Try

    End Function

#End Region

#Region "checksum"

    Private Function calcCheckSum(ByVal x As String) As String
        Try
            Dim result As Integer
            ' An empty body gives an empty array, so the sum is just the STX and ETX codes, 2 + 3,
            ' and the result is "5".
            Dim comArray(x.Length - 1) As Byte
            For i As Integer = 0 To x.Length - 1
                Try

                    ' A character whose code does not fit a byte makes CByte throw; the inner
                    ' Catch shows the message and leaves 0 in that slot, so summing continues.
                    comArray(i) = CByte(Asc(x(i)))
                Catch Error1 As Exception
                    MsgBox(Error1.Message)
                End Try
            Next
            result = 0
            For u As Integer = 0 To x.Length - 1
                result = result + comArray(u)
            Next
            ' The codes of STX and ETX are added too, so "AB" gives 65+66+5 = 136, returned as
            ' "88".
            result = result + Asc(STX) + Asc(ETX)
            ' Hex returns uppercase digits with no leading zeros; the fixed four-digit width comes
            ' from the callers' convHex.
            Return Hex(result)
        Catch ex As Exception
            MsgBox(ex.Message, , "Error Code:C0023x0")
            Exit Function
        End Try
    End Function

#End Region

End Class
