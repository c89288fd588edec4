Imports System.IO.Ports

''' <summary>
''' The program's serial port: opens "COM" &amp; port, writes characters as single bytes and reads
''' with the timeout given to Open. InputStream holds the bytes of the last Read, and 0 where
''' nothing was read.
''' </summary>
Public Class ClassRs232

    Public Enum DataParity
        Parity_None = 0
    End Enum

    Public Enum DataStopBit
        StopBit_1 = 1
    End Enum

    Private mPort As SerialPort
    Public InputStream(0) As Byte

    Public Sub Open(ByVal port As Integer, ByVal baudRate As Integer, ByVal dataBits As Integer, ByVal parity As DataParity, ByVal stopBits As DataStopBit, ByVal bufferSize As Integer, ByVal timeout As Integer)
        Close()
        mPort = New SerialPort("COM" & port, baudRate, CType(parity, Parity), dataBits, CType(stopBits, StopBits))
        mPort.ReadBufferSize = bufferSize
        mPort.WriteBufferSize = bufferSize
        mPort.ReadTimeout = timeout
        mPort.Open()
    End Sub

    Public Sub Close()
        If mPort IsNot Nothing Then
            If mPort.IsOpen Then mPort.Close()
            mPort.Dispose()
            mPort = Nothing
        End If
    End Sub

    Public Sub Write(ByVal data As String)
        Dim bytes(data.Length - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            bytes(i) = CByte(Asc(data.Chars(i)) And &HFF)
        Next
        Write(bytes)
    End Sub

    Public Sub Write(ByVal data As Byte())
        mPort.Write(data, 0, data.Length)
    End Sub

    Public Function Read(ByVal count As Integer) As Integer
        ReDim InputStream(count - 1)
        Try
            Dim got As Integer = mPort.Read(InputStream, 0, count)
            If got > 0 Then Return got
        Catch ex As TimeoutException
        End Try
        Return -1
    End Function

    Public Sub ClearInputBuffer()
        mPort.DiscardInBuffer()
    End Sub

End Class
