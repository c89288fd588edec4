Imports System.IO
Imports System.Reflection

''' <summary>
''' Starts the serial line (a socat pty pair: COM1 for the program, SIGN for the sign) and the
''' stand-in sign in the working folder, and collects the lines the sign prints.
''' </summary>
Public Module Line
    Private socat As Process
    Private sign As Process
    Private ReadOnly log As New List(Of String)

    Sub New()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() StopSign()
    End Sub

    Public Sub StartSign(ParamArray addresses As String())
        StopSign()
        socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=SIGN") With {.UseShellExecute = False})
        Until(Function() File.Exists("SIGN") AndAlso File.Exists("COM1"))
        Dim psi As New ProcessStartInfo("mono", Environment.GetEnvironmentVariable("SIGN_EXE") & " SIGN " & String.Join(" ", addresses)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        sign = Process.Start(psi)
        AddHandler sign.OutputDataReceived, Sub(s, e)
                                                If e.Data IsNot Nothing Then
                                                    SyncLock log
                                                        log.Add(e.Data)
                                                    End SyncLock
                                                End If
                                            End Sub
        sign.BeginOutputReadLine()
        Until(Function() Received().Any(Function(l) l.Contains("listening")))
    End Sub

    Public Sub StopSign()
        For Each p In {sign, socat}
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill() : p.WaitForExit()
        Next
        sign = Nothing
        socat = Nothing
        File.Delete("COM1")
        File.Delete("SIGN")
        SyncLock log
            log.Clear()
        End SyncLock
    End Sub

    ''' <summary>What the sign has printed so far, one line a command; the list is emptied.</summary>
    Public Function Received() As List(Of String)
        SyncLock log
            Dim l = log.ToList()
            log.Clear()
            Return l
        End SyncLock
    End Function

    Public Sub Until(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim limit = Date.Now.AddSeconds(seconds)
        While Not condition()
            If Date.Now > limit Then Throw New TimeoutException()
            Threading.Thread.Sleep(100)
        End While
    End Sub

    ''' <summary>Closes the main form (it saves and logs out) and starts it again, as a user restarts the program.</summary>
    Public Function Restart() As LEDCross.frmMain
        Run(Sub()
                Dim m = Global.LEDCross.My.MyProject.Forms.frmMain
                If m.Visible Then m.Close()
            End Sub)
        Return Main()
    End Function

    ''' <summary>The main form connected to a stand-in sign at 01.</summary>
    Public Function Connected() As LEDCross.frmMain
        If sign Is Nothing Then StartSign("01")
        Dim m = Main()
        If Not Run(Function() LEDCross.frmMain.device.DevConnected AndAlso m.lblDeviceInfo.Text.StartsWith("1/1")) Then m = Restart()
        Received()
        TakeMessages()
        Return m
    End Function

    ''' <summary>Answers the next file dialog with the given file, as a user picks it.</summary>
    Public Sub ChooseFile(ByVal dialog As FileDialog, ByVal path As String)
        OnDialog(GetType(CommonDialog).GetNestedType("DialogForm", BindingFlags.NonPublic),
                 Sub(f)
                     Dim field = Function(n As String) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
                     CType(field("fileNameComboBox"), ComboBox).Text = path
                     CType(field("openSaveButton"), Button).PerformClick()
                 End Sub)
    End Sub
End Module
