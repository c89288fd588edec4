''' <summary>
''' Turns one stored graphic, made of a cell size, a type code and character data, into a Bitmap
''' scaled by an integer zoom. getBitmapFromString chooses a decoder by grph_Type. Type 1 removes
''' framing characters and turns each hex digit into four on/off cells through DecToBin. Type 2
''' reads two hex digits per cell as a green level. Type 3 removes framing and uses two hex digits
''' per cell as an index into frmMain.clrObjAr. All three share the same cell-to-block drawing loop,
''' so a change to that loop usually belongs in all three cases.
''' </summary>
Public Class clsGraphic
    Public grph_FileNumber As Integer
    Public grph_Index As Integer
    Public grph_Type As Integer
    ''' <summary>
    ''' Width and height are counted in cells; the bitmap built from them is each value times zoom.
    ''' </summary>
    Public grph_Width As Integer
    Public grph_Height As Integer
    Public grph_FileName As String
    ''' <summary>
    ''' For types 1 and 3 this may hold SOH/STX/ETX/EOT framed packets, which are filtered out; type
    ''' 2 reads it exactly as stored.
    ''' </summary>
    Public grph_Data As String

    ''' <summary>
    ''' The frame types that getBitmapFromString draws.
    ''' </summary>
    Public Enum enumGraphicType
        graphicType_BlackWithAlpha = 1      'Monochrome
        graphicType_GreenWithoutAlpha = 2   'Grayscale
        graphicType_CustomColor = 3         'Rgbcolor
        graphicType_EndOfFilling = 4
    End Enum

    Public Function getBitmapFromString(ByVal zoom As Integer, ByVal bkColor As System.Drawing.Color, ByVal frColor As System.Drawing.Color) As System.Drawing.Bitmap
        Select Case Me.grph_Type
            Case 1 'Monochrome
                Dim str As String
                Dim bmFb As System.Drawing.Bitmap
                Dim ignore As Boolean = False
                Dim initial As Integer = 0
                ' A character is kept only outside SOH…STX and ETX…EOT spans: SOH or ETX sets
                ' ignore before the append test, and STX or EOT clears it after, so the control
                ' characters themselves are never kept.
                For i As Integer = 0 To Me.grph_Data.Length - 1
                    If Me.grph_Data(i) = Chr(1) Or Me.grph_Data(i) = Chr(3) Then
                        ignore = True
                    End If
                    ' A "W" sets initial to 9, which drops the "W" and the eight characters after
                    ' it whether or not ignore is set.
                    If Me.grph_Data(i) = "W" Then
                        initial = 9
                    End If
                    If initial = 0 Then
                        If Not ignore Then
                            ' Each kept hex digit becomes four cells, most significant bit first,
                            ' so "A" (10) adds "1010"; a non-hex character makes CInt throw
                            ' outside any Try, so the exception reaches the caller.
                            str = str & DecToBin(CInt("&H" & Me.grph_Data(i)), 4)
                        End If
                    Else
                        initial -= 1
                    End If
                    If Me.grph_Data(i) = Chr(2) Or Me.grph_Data(i) = Chr(4) Then
                        ignore = False
                    End If

                Next
                Try
                    ' If no character was kept, str is still Nothing and str.Length below throws,
                    ' so this still-blank bitmap is returned.
                    bmFb = New System.Drawing.Bitmap(grph_Width * zoom, grph_Height * zoom)
                    Dim count As Integer = 0
                    Dim t As Int16 = 0
                    ' At zoom above 1, t shrinks each block by one pixel to leave a grid line: at
                    ' zoom 3 a cell fills x and y 0..1 of its 3×3 block.
                    If zoom > 1 Then
                        t = 1
                    End If
                    ' Padding with "0" happens only at zoom 1; at a larger zoom, running out of
                    ' bits throws on str(count) and the outer Catch returns the partly drawn
                    ' bitmap.
                    If str.Length < bmFb.Height * bmFb.Width And zoom = 1 Then
                        For z As Integer = str.Length To bmFb.Height * bmFb.Width
                            str = str + "0"
                        Next
                    End If
                    ' Cells are read row by row, one character each: 8×2 cells at zoom 2 give a
                    ' 16×4 bitmap, with i taking 0 and 2, j taking 0 to 14, and 16 characters
                    ' consumed.
                    For i As Integer = 0 To bmFb.Height - 1 Step zoom
                        For j As Integer = 0 To bmFb.Width - 1 Step zoom
                            If str(count) = "1" Then
                                For y As Integer = 0 To zoom - 1 - t
                                    For x As Integer = 0 To zoom - 1 - t
                                        Try
                                            bmFb.SetPixel(j + x, i + y, frColor)
                                        Catch ex As Exception
                                        End Try
                                    Next
                                Next
                            Else
                                For y As Integer = 0 To zoom - 1 - t
                                    For x As Integer = 0 To zoom - 1 - t
                                        Try
                                            bmFb.SetPixel(j + x, i + y, bkColor)
                                        Catch ex As Exception
                                        End Try
                                    Next
                                Next
                            End If
                            count += 1
                        Next
                    Next
                    Return bmFb
                Catch ex As Exception
                    Return bmFb
                End Try

            Case 2 'Grayscale
                ' Type 2 skips the filtering step and decodes grph_Data exactly as stored.
                Dim strG As String = Me.grph_Data
                Dim bmFbG As System.Drawing.Bitmap
                Try
                    bmFbG = New System.Drawing.Bitmap(grph_Width * zoom, grph_Height * zoom)
                    Dim count As Integer = 0
                    Dim t As Int16 = 0
                    If zoom > 1 Then
                        t = 1
                    End If
                    ' Two characters are needed per pixel, so zoom 1 pads to twice the pixel
                    ' count.
                    If strG.Length < bmFbG.Height * bmFbG.Width * 2 And zoom = 1 Then
                        For z As Integer = strG.Length To bmFbG.Height * bmFbG.Width * 2
                            strG = strG + "0"
                        Next
                    End If
                    For i As Integer = 0 To bmFbG.Height - 1 Step zoom
                        For j As Integer = 0 To bmFbG.Width - 1 Step zoom
                            For y As Integer = 0 To zoom - 1 - t
                                For x As Integer = 0 To zoom - 1 - t
                                    ' The per-pixel Try means a bad hex pair or reading past the
                                    ' end leaves that pixel at the bitmap's initial value while
                                    ' drawing goes on.
                                    Try
                                        Dim conv As Integer
                                        conv = CInt("&H" & strG(count) & strG(count + 1))
                                        Dim clr As System.Drawing.Color
                                        ' The three-argument FromArgb sets alpha 255 with red and
                                        ' blue 0, so the pair "80" gives green 128.
                                        clr = System.Drawing.Color.FromArgb(0, conv, 0)
                                        bmFbG.SetPixel(j + x, i + y, clr)
                                    Catch ex As Exception
                                    End Try
                                Next
                            Next
                            ' Each cell uses two characters whatever the zoom, since the pair is
                            ' parsed again for every pixel in its block.
                            count += 2
                        Next
                    Next
                    Return bmFbG
                Catch ex As Exception
                    Return bmFbG
                End Try

            Case 3 'Rgbcolor
                Dim ignore As Boolean = False
                Dim initial As Integer = 0
                Dim str As String
                For i As Integer = 0 To Me.grph_Data.Length - 1
                    If Me.grph_Data(i) = Chr(1) Or Me.grph_Data(i) = Chr(3) Then
                        ignore = True
                    End If
                    If Me.grph_Data(i) = "W" Then
                        initial = 9
                    End If
                    If initial = 0 Then
                        If Not ignore Then
                            ' Type 3 keeps the filtered characters unchanged, unlike type 1 which
                            ' expands them into bits.
                            str = str & Me.grph_Data(i)
                        End If
                    Else
                        initial -= 1
                    End If
                    If Me.grph_Data(i) = Chr(2) Or Me.grph_Data(i) = Chr(4) Then
                        ignore = False
                    End If

                Next

                Dim bmFbC As System.Drawing.Bitmap
                Try
                    bmFbC = New System.Drawing.Bitmap(grph_Width * zoom, grph_Height * zoom)
                    Dim count As Integer = 0
                    Dim t As Int16 = 0
                    If zoom > 1 Then
                        t = 1
                    End If
                    If str.Length < bmFbC.Height * bmFbC.Width * 2 And zoom = 1 Then
                        For z As Integer = str.Length To bmFbC.Height * bmFbC.Width * 2
                            str = str + "0"
                        Next
                    End If
                    For i As Integer = 0 To bmFbC.Height - 1 Step zoom
                        For j As Integer = 0 To bmFbC.Width - 1 Step zoom
                            For y As Integer = 0 To zoom - 1 - t
                                For x As Integer = 0 To zoom - 1 - t
                                    Try
                                        Dim conv As Integer
                                        conv = CInt("&H" & str(count) & str(count + 1))
                                        ' The pair is an index into frmMain.clrObjAr, and the
                                        ' pixel takes that button's BackColor: "0A" picks element
                                        ' 10, and an index outside the array leaves the pixel
                                        ' untouched.
                                        Dim clrObj As System.Windows.Forms.ToolStripButton = frmMain.clrObjAr(conv)
                                        Dim clr As System.Drawing.Color = clrObj.BackColor
                                        bmFbC.SetPixel(j + x, i + y, clr)
                                    Catch ex As Exception
                                    End Try
                                Next
                            Next
                            count += 2
                        Next
                    Next
                    Return bmFbC
                Catch ex As Exception
                    Return bmFbC
                End Try

            Case 4 'Masked

        End Select

    End Function

    ''' <summary>
    ''' Returns DeciValue as a string of 0 and 1 characters, most significant bit first, at least
    ''' NoOfBits long.
    ''' </summary>
    Public Function DecToBin(ByVal DeciValue As Long, Optional ByVal NoOfBits As Integer = 8) As String
        Dim BinValue As String = Nothing
        Dim Loop1 As Integer
        'To make sure that the value is within the range of the number of bits defined
        While DeciValue > (Math.Pow(2, NoOfBits) - 1)
            ' The width grows in steps of 8 until the value fits, so 300 asked for in 8 bits is
            ' returned in 16.
            NoOfBits = NoOfBits + 8
        End While

        ' Each pass isolates bit Loop1 and prepends it, so 5 in 4 bits builds "1", "01", "101",
        ' "0101".
        For Loop1 = 0 To NoOfBits - 1
            'We are checking if the bit is high (1) or low(0) in the number
            BinValue = ((DeciValue And CLng(Math.Pow(2, Loop1))) / (Math.Pow(2, Loop1))) & BinValue
        Next
        Return BinValue
    End Function

End Class
