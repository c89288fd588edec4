Imports System.Threading
Imports System.Threading.Thread
Imports System.Text
Imports System.Windows.Forms.Application
Imports System.Timers

Module mdlCommPort
    Public BT_BaudRate As Integer = 115200
    Public Wired_BaudRate As Integer = 38400
    Public RF_BaudRate As Integer = 9600
    'Main Communication class
    Friend m_CommPort As New ClassRs232

    Friend m_IsModemFound As Boolean = False
    Friend m_ModemPort As Integer = 0
    Friend WithEvents TimerReadCommPort As New Timers.Timer
    Public opt As Boolean = False
    Public tmpSTR As String = ""
    'Language of the texts sent to the device (frmProgress.localizeData)
    Public currentLanguage As String = "el"


    ''' <summary>
    ''' Drains every byte waiting on the port onto tmpSTR, which userCommand empties before each
    ''' command. The timer is stopped while draining so Elapsed cannot run again mid-read, and
    ''' restarted afterwards. Any exception leaves the timer disabled for good.
    ''' </summary>
    Private Sub TimerReadCommPort_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TimerReadCommPort.Elapsed
        Try
            TimerReadCommPort.Stop()
            Do While m_CommPort.Read(1) <> -1
                ' Zero bytes and values above 255 are never appended to tmpSTR.
                If m_CommPort.InputStream(0) > 0 And m_CommPort.InputStream(0) <= 255 Then
                    tmpSTR += Chr(m_CommPort.InputStream(0))
                End If
            Loop
            TimerReadCommPort.Start()
        Catch ex As Exception
            TimerReadCommPort.Enabled = False
        End Try
    End Sub

    Public Function readPortResponse() As String
        Dim sChar As String = ""
        System.Windows.Forms.Application.DoEvents()
        Try
            m_CommPort.Read(1)
            sChar = sChar + Chr(m_CommPort.InputStream(0))
            m_CommPort.ClearInputBuffer() 'Clear the input buffer
            Return sChar
        Catch ex As Exception
            'Close the comm port
            m_CommPort.Close()
            Return ""
        End Try
    End Function
    Public Function IsPortAvailable(ByVal ComPort As Integer) As Boolean 'Check if the ModemPort can be opn properly
        Try
            Dim BaudRate As Integer
            'Open the Serial Port
            Select Case True
                Case My.Settings.BTCommunication
                    BaudRate = BT_BaudRate
                Case My.Settings.RFCommunication
                    BaudRate = RF_BaudRate
                Case Else
                    BaudRate = Wired_BaudRate
            End Select
            ' Opens and closes at once. Only success or failure of the open matters.
            m_CommPort.Open(ComPort, BaudRate, 8, ClassRs232.DataParity.Parity_None, ClassRs232.DataStopBit.StopBit_1, 4096, 100)
            m_CommPort.Close()
            Return True
        Catch
            Return False
        End Try
    End Function
    Public Sub userCommand(ByVal cmdSeq As String)

        Dim BaudRate As Integer
        tmpSTR = ""
        ' Assigning a new instance to the WithEvents field rebinds the Handles clause, so Elapsed
        ' still fires every 100 ms. The previous timer is released first.
        TimerReadCommPort.Dispose()
        TimerReadCommPort = New Timers.Timer()
        TimerReadCommPort.Interval = 100

        Try
            TimerReadCommPort.Enabled = True
            Select Case True
                Case My.Settings.BTCommunication
                    BaudRate = BT_BaudRate
                Case My.Settings.RFCommunication
                    BaudRate = RF_BaudRate
                Case Else
                    BaudRate = Wired_BaudRate
            End Select
            ' The port is left open after the write so the timer can collect the reply into
            ' tmpSTR.
            m_CommPort.Open(m_ModemPort, BaudRate, 8, ClassRs232.DataParity.Parity_None, ClassRs232.DataStopBit.StopBit_1, 4096, 100)
            'Send to Device
            m_CommPort.Write(Encoding.ASCII.GetBytes(cmdSeq))

        Catch ex As Exception
            MsgBox("Unable to communicate with the Device!" & Chr(13) & "Error: " & ex.Message, MsgBoxStyle.Critical, "Error Code:C0029x0")
        End Try

    End Sub

End Module
