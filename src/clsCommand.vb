' Builds text command strings from the public fields, which the caller sets before each call:
' FileType, MemoryType and FileNumber for file commands, and VariableID for get and set commands.
' cmdWrite splits DataField into fixed-size blocks and returns one write command per block.
' cmdRead picks one read command out of 255, and cmdGet and cmdSet each return a single command.
' Numbers are converted with Hex and left-padded by convHex. Rejected field values show a message
' box instead of throwing.
Imports System.IO
Public Class clsCommand

    Public FileType As Char
    Public MemoryType As Char
    Public FileNumber As Short

    Private BlockNumber As Integer
    Public DataField As String
    Public filePath As String
    Public VariableID As String

    ''' <summary>
    ''' Types T and G use 200-character blocks tagged with memory type, a two-hex-digit file number
    ''' and a four-hex-digit block number. Type N uses 400-character blocks tagged with filePath and
    ''' a space. Every block command starts with W.
    ''' </summary>
    Public Function cmdWrite() As ArrayList
        Try
            Dim cmdWriteFiles As New ArrayList
            If FileType = "T" Or FileType = "G" Then
                If MemoryType = "C" Or MemoryType = "V" Then
                    If FileNumber >= 1 And FileNumber <= 255 Then
                        ' Index of the last block: 150 characters give Floor(149/200) = 0, one
                        ' block; an empty DataField gives Floor(-1/200) = -1, which the next
                        ' branch clamps to 0.
                        Dim lastBlock As Double = Math.Floor((DataField.Length - 1) / 200)
                        If lastBlock <= 0 Then
                            lastBlock = 0
                            BlockNumber = lastBlock
                            ' FileType T, MemoryType C, FileNumber 10 and 150 characters give
                            ' WTC0A0000 followed by the data.
                            cmdWriteFiles.Add("W" & FileType & MemoryType & convHex(Hex(FileNumber), 2) & convHex(Hex(BlockNumber), 4) & DataField)
                        ElseIf lastBlock > 0 Then
                            Dim outString As String
                            ' Multi-block files number from 0001. After the loop BlockNumber
                            ' equals lastBlock, so the tail gets the next number: 450 characters
                            ' gives 0001, 0002 and 0003, which holds the last 50.
                            For BlockNumber = 0 To lastBlock - 1
                                outString = DataField.Substring(200 * BlockNumber, 200)
                                cmdWriteFiles.Add("W" & FileType & MemoryType & convHex(Hex(FileNumber), 2) & convHex(Hex(BlockNumber + 1), 4) & outString)
                            Next
                            outString = DataField.Substring(200 * lastBlock)
                            cmdWriteFiles.Add("W" & FileType & MemoryType & convHex(Hex(FileNumber), 2) & convHex(Hex(BlockNumber + 1), 4) & outString)
                        Else
                            MsgBox("Negative Message Number!", MsgBoxStyle.Critical, "Error Code:C0001x0")
                        End If
                    Else
                        MsgBox("Wrong File Number!", MsgBoxStyle.Critical, "Error Code:C0002x0")
                    End If
                Else
                    MsgBox("Wrong Memory Type!", MsgBoxStyle.Critical, "Error Code:C0007x0")
                End If
            ElseIf FileType = "N" Then
                ' 900 characters give Floor(899/400) = 2, so blocks 0001 and 0002 carry 800
                ' characters and the last 100 go out tagged FFFF instead of a block number.
                Dim lastBlock As Double = Math.Floor((DataField.Length - 1) / 400)
                If lastBlock <= 0 Then
                    lastBlock = 0
                    BlockNumber = lastBlock
                    ' Up to 400 characters fit one command numbered 0000; FileNumber and
                    ' MemoryType are not used for this type.
                    cmdWriteFiles.Add("W" & FileType & filePath & Chr(32) & convHex(Hex(BlockNumber), 4) & DataField)
                ElseIf lastBlock > 0 Then
                    Dim outString As String
                    For BlockNumber = 0 To lastBlock - 1
                        outString = DataField.Substring(400 * BlockNumber, 400)
                        cmdWriteFiles.Add("W" & FileType & filePath & Chr(32) & convHex(Hex(BlockNumber + 1), 4) & outString)
                    Next
                    outString = DataField.Substring(400 * lastBlock)
                    cmdWriteFiles.Add("W" & FileType & filePath & Chr(32) & Hex(&HFFFF) & outString)
                End If
            Else
                MsgBox("Wrong File Type!", MsgBoxStyle.Critical, "Error Code:C0008x0")
            End If
            ' Also reached after a message box, so a rejected field yields an empty list rather
            ' than Nothing.
            Return cmdWriteFiles
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds R plus type, memory type and two hex digits for files 1 to 255, then returns entry
    ''' messNo - 1: messNo 1 with T and C gives RTC01. FileNumber is only range-checked and does not
    ''' choose the command.
    ''' </summary>
    Public Function cmdRead(ByVal messNo As Integer) As String
        Try
            Dim cmdReadFiles As New ArrayList
            If FileType = "T" Or FileType = "G" Then
                If MemoryType = "C" Or MemoryType = "V" Then
                    If FileNumber >= 1 And FileNumber <= 255 Then
                        Dim tmpi As Integer
                        For tmpi = 1 To 255
                            cmdReadFiles.Add("R" & FileType & MemoryType & convHex(Hex(tmpi), 2))
                        Next tmpi
                    Else
                        MsgBox("Negative File Number!", MsgBoxStyle.Critical, "Error Code:C0009x0")
                    End If
                Else
                    MsgBox("Wrong Memory Type!", MsgBoxStyle.Critical, "Error Code:C0007x1")
                End If
            Else
                MsgBox("Wrong File Type!", MsgBoxStyle.Critical, "Error Code:C0008x1")
            End If
            ' An empty list after a failed check, or messNo outside 1 to 255, throws here, and the
            ' function then returns Nothing.
            Return cmdReadFiles(messNo - 1)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' VariableID chooses the command; whatFile is a file number for S, s and G, and a selector for
    ''' % and D. Selector values without a case, such as 3 for %, fall through and return Nothing.
    ''' </summary>
    Public Function cmdGet(ByVal whatFile As Integer) As String
        Try
            If VariableID = "A" Then
                Return "G" & VariableID
            ElseIf VariableID = "S" Or VariableID = "s" Then
                If MemoryType = "C" Or MemoryType = "V" Then
                    If whatFile >= 1 And whatFile <= 255 Then
                        ' VariableID S, MemoryType V and whatFile 5 give GSV05.
                        Return "G" & VariableID & MemoryType & convHex(Hex(whatFile), 2)
                    Else
                        MsgBox("Negative File Number!", MsgBoxStyle.Critical, "Error Code:C0009x1")
                    End If
                Else
                    MsgBox("Wrong Memory Type!", MsgBoxStyle.Critical, "Error Code:C0007x2")
                End If
            ElseIf VariableID = "C" Then
                Return "F" & VariableID
            ElseIf VariableID = "G" Then
                ' Unlike S, nothing is range-checked here and convHex does not truncate, so
                ' whatFile 300 gives 12C.
                Return "G" & VariableID & MemoryType & convHex(Hex(whatFile), 2)
            ElseIf VariableID = "%" Then
                Select Case whatFile
                    Case 1
                        Return "F" & VariableID
                    Case 2
                        Return "F" & VariableID & "S"
                End Select
            ElseIf VariableID = "D" Then
                Select Case whatFile
                    Case 0
                        Return "GDT"
                    Case 1
                        Return "GDD"
                End Select
            ElseIf VariableID = "W" Then
                Return "F5"
            Else
                MsgBox("Wrong Viariable ID!", MsgBoxStyle.Critical, "Error Code:C0010x0")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' VariableID %, D and G are handled first; only other IDs reach the MemoryType and FileNumber
    ''' checks, where only A with setStatus 0, or S and s with setStatus 6 to 8, produce a command.
    ''' An unmatched setStatus under % or D returns Nothing without a message.
    ''' </summary>
    Public Function cmdSet(ByVal setStatus As Integer, ByVal actPriority As Short, ByVal actTime As Integer, ByVal actCRC As Integer) As String
        Try
            If VariableID = "%" Then
                If setStatus = 0 Or setStatus = 1 Then
                    ' setStatus is appended twice in decimal: FileNumber 3 and setStatus 1 give
                    ' E%03,11.
                    Return "E" & VariableID & convHex(Hex(FileNumber), 2) & "," & setStatus & setStatus
                ElseIf setStatus = 2 Then
                    Return "E" & VariableID & "S" & convHex(Hex(actPriority), 2) & "," & convHex(Hex(actTime), 2) & ",64"
                ElseIf setStatus = 3 Then
                    Return "ES3"
                ElseIf setStatus = 4 Then
                    Return "E5" & convHex(Hex(actTime), 4)
                ElseIf setStatus = 5 Then
                    Return "E," & CStr(actPriority)
                End If
            ElseIf VariableID = "D" Then
                Select Case setStatus
                    Case 0
                        ' These values go through CStr rather than Hex, so they are padded
                        ' decimal: actPriority 12 stays 12, not 0C.
                        Return "S" & VariableID & "T" & convHex(CStr(actPriority), 2) & convHex(CStr(actTime), 2) & convHex(CStr(actCRC), 2)
                    Case 1
                        Return "S" & VariableID & "D" & convHex(CStr(actPriority), 2) & convHex(CStr(actTime), 2) & convHex(CStr(actCRC), 4) & CStr(FileNumber)
                End Select
            ElseIf VariableID = "G" Then
                ' FileNumber appears twice, each time as two hex digits.
                Return "S" & VariableID & MemoryType & convHex(Hex(FileNumber), 2) & convHex(Hex(FileNumber), 2) & convHex(Hex(setStatus), 2) & convHex(Hex(actTime), 4) & convHex(Hex(actCRC), 4)
            ElseIf MemoryType = "C" Or MemoryType = "V" Then
                If FileNumber >= 1 And FileNumber <= 255 Then
                    If VariableID = "A" And setStatus = 0 Then
                        Return "S" & VariableID & MemoryType & convHex(Hex(FileNumber), 2) & convHex(Hex(actTime), 4) & convHex(Hex(actPriority), 2)
                    ElseIf (VariableID = "S" Or VariableID = "s") And setStatus >= 6 And setStatus <= 8 Then
                        ' VariableID S, MemoryType C, FileNumber 2 and setStatus 7 give SSC027,
                        ' the status as one decimal digit.
                        Return "S" & VariableID & MemoryType & convHex(Hex(FileNumber), 2) & setStatus
                    Else
                        MsgBox("Wrong Variable ID or Status!", MsgBoxStyle.Critical, "Error Code:C0011x0")
                    End If
                Else
                    MsgBox("Negative File Number!", MsgBoxStyle.Critical, "Error Code:C0009x2")
                End If
            Else
                MsgBox("Wrong Memory Type!", MsgBoxStyle.Critical, "Error Code:C0007x3")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Left-pads with zeros up to dig characters and never shortens: convHex("A", 2) is 0A, while
    ''' convHex("1F4", 2) stays 1F4.
    ''' </summary>
    Public Function convHex(ByVal val As String, ByVal dig As Integer) As String
        Try
            While val.Length < dig
                val = "0" & val
            End While
            Return val
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

End Class
