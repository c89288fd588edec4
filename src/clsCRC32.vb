''' <summary>
''' Computes a 32-bit CRC of a byte array, most significant bit first, with generator polynomial
''' 04C11DB7 and no final inversion. The constructor fills the table that GetCrc32 consults once per
''' input byte, so one instance serves many buffers.
''' </summary>
Public Class clsCRC32

    ' CRC-32 lookup table
    Private crc32Table() As Integer

    Const BUFFER_SIZE As Integer = 1024

    Public Function GetCrc32(ByVal bufferForCRC As Byte()) As Integer
        Dim crc32Result As Integer = &HC704DD7B
        Dim buffer(BUFFER_SIZE) As Byte
        Dim readSize As Integer = bufferForCRC.Length

        Dim i As Integer
        Dim iLookup As Integer
        For i = 0 To readSize - 1
            ' Right shift of an Integer copies the sign bit, so the mask keeps only the top byte.
            iLookup = ((crc32Result >> 24) And &HFF) Xor bufferForCRC(i)
            crc32Result = crc32Result << 8
            crc32Result = crc32Result Xor crc32Table(iLookup)
        Next

        Return crc32Result
    End Function

    Public Sub New()
        Dim dwPolynomial As Integer = &H4C11DB7
        Dim dwCrc As Integer
        ReDim crc32Table(256)

        Dim i, j As Integer
        For i = 0 To 255
            dwCrc = i
            dwCrc = dwCrc << 24

            For j = 0 To 7
                If ((dwCrc And &H80000000) <> 0) Then
                    dwCrc = dwCrc << 1
                    dwCrc = dwCrc Xor dwPolynomial
                Else
                    dwCrc = dwCrc << 1
                End If
            Next
            crc32Table(i) = dwCrc
        Next

    End Sub

End Class
