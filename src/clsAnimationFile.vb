' Loads an animation file into a list of frame bitmaps and encodes a stored frame back into a hex
' pixel string. The file constructor reads a little-endian header and frame table and renders each
' frame's pixel data through clsGraphic. It then rearranges that image into a cross or a two-copy
' layout and appends the frame to FRAMES. getBitmapInHex walks a frame from FRAMES and encodes
' each pixel, using the ColorArray palette and convertToNearestColor for custom colours. It packs
' the resulting bits four at a time into hex digits. Small helpers handle padding, binary
' conversion and byte-order swapping for both directions.
Imports System.Drawing
Imports LEDCross.clsGraphic

<Serializable()> _
Public Class clsAnimationFile
    Public Description As String
    ''' <summary>
    ''' Pixel dimensions used to size each frame's data slice when loading and as the loop bounds
    ''' when encoding; each frame bitmap must be at least this large or GetPixel throws.
    ''' </summary>
    Public framesSize As Size
    Public framesCount As Integer
    Public frameRate As Integer
    ''' <summary>
    ''' Holds clsFrame objects in file order; the file constructor appends one per frame-table entry
    ''' and getBitmapInHex indexes it by frame number.
    ''' </summary>
    Public FRAMES As New ArrayList()
    Public ZoomFactor As Integer
    Public ColorList As Integer
    ''' <summary>
    ''' Palette of clsCustomColor entries, read late-bound through getCustomColor and
    ''' getCustomColorName; an entry's position in this list is the index written for custom-colour
    ''' pixels, so reordering it changes encoded output.
    ''' </summary>
    Public ColorArray As New ArrayList()
    Dim tst As Integer

    Public CRC As Integer

    ''' <summary>
    ''' Builds one bit string for the frame, rows top to bottom and each row left to right, then
    ''' packs every four bits into one hex digit; e.g. eight 1-bit pixels
    ''' on,off,off,off,off,off,off,on give "10000001", which becomes "81".
    ''' </summary>
    Public Function getBitmapInHex(ByVal frameNumber As Integer) As String
        Dim bitString As String = ""
        Dim matchedColorNames As New ArrayList()
        Dim matchedColors As New ArrayList()
        Dim theFrame As clsFrame = FRAMES(frameNumber)
        Dim myBitmap As Bitmap = theFrame.frameImage
        For i As Integer = 0 To framesSize.Height - 1
            For j As Integer = 0 To framesSize.Width - 1
                Select Case theFrame.graphicType
                    Case enumGraphicType.graphicType_BlackWithAlpha
                        Dim R As Int16
                        Dim G As Int16
                        Dim B As Int16
                        ' Alpha is ignored: R, G and B are cut from the Color's text form and a
                        ' string with A=255 is rebuilt, so a transparent pixel with R=G=B=0 still
                        ' matches black and writes 0, while any nonzero channel writes 1.
                        Dim tmpString As String = myBitmap.GetPixel(j, i).ToString()
                        Dim blackColorString As String = "Color [A=255, R=0, G=0, B=0]"
                        R = tmpString.Substring(tmpString.IndexOf("R=") + 2, tmpString.IndexOf(",", tmpString.IndexOf("R=") + 2) - (tmpString.IndexOf("R=") + 2))
                        G = tmpString.Substring(tmpString.IndexOf("G=") + 2, tmpString.IndexOf(",", tmpString.IndexOf("G=") + 2) - (tmpString.IndexOf("G=") + 2))
                        B = tmpString.Substring(tmpString.IndexOf("B=") + 2, tmpString.IndexOf("]", tmpString.IndexOf("B=") + 2) - (tmpString.IndexOf("B=") + 2))
                        tmpString = "Color [A=255, R=" & CStr(R) & ", G=" & CStr(G) & ", B=" & CStr(B) & "]"
                        If tmpString = blackColorString Then bitString = bitString & "0" Else bitString = bitString & "1"
                        theFrame.graphicType = enumGraphicType.graphicType_BlackWithAlpha
                    Case enumGraphicType.graphicType_GreenWithoutAlpha
                        Dim tmpColor As Color = myBitmap.GetPixel(j, i)
                        ' Only the green channel is kept, as exactly 8 bits since a byte never
                        ' exceeds 255; e.g. G=200 gives "11001000".
                        bitString = bitString & DecToBin(tmpColor.G, 8)
                        theFrame.graphicType = enumGraphicType.graphicType_GreenWithoutAlpha
                    Case enumGraphicType.graphicType_CustomColor
                        Dim BitIndex As Integer = 0
                        Dim tmpColor As Color = myBitmap.GetPixel(j, i)
                        Dim indexColor As Integer
                        Dim nearestColor As String
                        ' matchedColors caches each distinct pixel colour met in this call, with
                        ' its nearest palette name at the same index in matchedColorNames, so each
                        ' colour is matched against the palette only once.
                        indexColor = matchedColors.IndexOf(tmpColor)
                        If indexColor >= 0 Then
                            nearestColor = matchedColorNames(indexColor)
                        Else
                            matchedColors.Add(tmpColor)
                            ' BitIndex is 0 here, so only an exact RGB match returns early;
                            ' otherwise the closest palette entry's name is used.
                            nearestColor = convertToNearestColor(tmpColor, BitIndex).ToString()
                            matchedColorNames.Add(nearestColor)
                        End If
                        Dim ColorArrayElements As Integer
                        ColorArrayElements = ColorArray.Count - 1
                        Dim t As Integer
                        ' t ends at the first palette entry with the matched name, or at
                        ' ColorArray.Count if none has it, and that number is written as 8 bits
                        ' (more if it exceeds 255).
                        For t = 0 To ColorArrayElements
                            Dim tmpCC As clsCustomColor = ColorArray.Item(t)
                            If nearestColor = tmpCC.getCustomColorName() Then
                                Exit For
                            End If
                        Next
                        bitString = bitString & DecToBin(t, 8)
                        theFrame.graphicType = enumGraphicType.graphicType_CustomColor
                    Case enumGraphicType.graphicType_EndOfFilling
                        'Will Never happen
                End Select
            Next
        Next
        Dim hexString As String = ""
        ' CInt("&H" & c) reads each "0"/"1" character as its number. A tail shorter than four bits
        ' throws when reading past the end, and the nested fallbacks retry with fewer bits,
        ' treating missing low bits as 0; e.g. a final "101" fails at w+3, then gives 1*8+0*4+1*2
        ' = 10, written "A".
        For w As Integer = 0 To bitString.Length - 1 Step 4
            Dim digitValue As Integer
            Try
                digitValue = CInt("&H" & bitString.Chars(w)) * 8 + CInt("&H" & bitString.Chars(w + 1)) * 4 + CInt("&H" & bitString.Chars(w + 2)) * 2 + CInt("&H" & bitString.Chars(w + 3))
                hexString = hexString & Hex(digitValue)
            Catch ex As Exception
                Try
                    hexString = hexString & Hex(CInt("&H" & bitString.Chars(w)) * 8 + CInt("&H" & bitString.Chars(w + 1)) * 4 + CInt("&H" & bitString.Chars(w + 2)) * 2)
                Catch ex2 As Exception
                    Try
                        hexString = hexString & Hex(CInt("&H" & bitString.Chars(w)) * 8 + CInt("&H" & bitString.Chars(w + 1)) * 4)
                    Catch ex1 As Exception
                        Try
                            hexString = hexString & Hex(CInt("&H" & bitString.Chars(w)) * 8)
                        Catch ex3 As Exception
                            If theFrame.graphicType = enumGraphicType.graphicType_BlackWithAlpha Then
                                hexString = hexString & "0"
                            End If
                        End Try
                    End Try
                End Try
            End Try
        Next
        ' Pads to whole bytes; e.g. ten 1-bit pixels give two full digits plus one from the 2-bit
        ' tail, three digits in all, padded to four.
        If IsEven(hexString.Length) = False Then hexString = hexString & "0"
        Return hexString
    End Function

    ''' <summary>
    ''' Returns the name of the first palette entry within threshold of clr, or else the entry with
    ''' the smallest squared RGB distance.
    ''' </summary>
    Private Function convertToNearestColor(ByVal clr As Color, ByVal threshold As Integer) As String
        Dim bestDistance As Integer = &H7FFFFFFF
        Dim pixelR As Integer
        Dim pixelG As Integer
        Dim pixelB As Integer
        Dim paletteR As Integer
        Dim paletteG As Integer
        Dim paletteB As Integer
        Dim squaredDistance As Integer = 0
        Dim i As Integer

        Dim CustomColorElements As Integer
        CustomColorElements = ColorArray.Count - 1
        For i = 0 To CustomColorElements
            Try
                Dim t As Color = ColorArray(i).getCustomColor()
                paletteR = t.R
                paletteG = t.G
                paletteB = t.B
                pixelR = clr.R
                pixelG = clr.G
                pixelB = clr.B
                ' Squared Euclidean RGB distance; e.g. pixel (10,200,0) against (0,255,0) gives
                ' 100+3025+0 = 3125, and against (0,0,0) gives 100+40000 = 40100, so the green
                ' entry is preferred.
                squaredDistance = (pixelR - paletteR) * (pixelR - paletteR) + (pixelG - paletteG) * (pixelG - paletteG) + (pixelB - paletteB) * (pixelB - paletteB)
                If squaredDistance <= threshold Then
                    Return ColorArray(i).getCustomColorName()
                End If
                ' The strict comparison keeps the earlier entry on ties. The name goes into the
                ' function's return variable, so finishing the loop returns the closest name, and
                ' an empty palette returns Nothing.
                If bestDistance > squaredDistance Then
                    bestDistance = squaredDistance
                    convertToNearestColor = ColorArray(i).getCustomColorName()
                End If
            Catch ex As Exception
                ' Any failure reading an entry ends the search, returning the best name found so
                ' far, or Nothing if there is none yet.
                Exit Function
            End Try
        Next
    End Function

    ''' <summary>
    ''' Returns the value in binary, most significant bit first, with NoOfBits grown in steps of 8
    ''' until the value fits: 5 gives "00000101", and 300 gives the 16 bits "0000000100101100".
    ''' </summary>
    Public Function DecToBin(ByVal DeciValue As Long, Optional ByVal NoOfBits As Integer = 8) As String
        While DeciValue > System.Math.Pow(2, NoOfBits) - 1
            NoOfBits = NoOfBits + 8
        End While
        Dim BinaryValue As String = Nothing
        ' Each pass isolates bit k by masking with 2^k and dividing back to 0 or 1, then prepends
        ' it, so the lowest bit ends up rightmost.
        For Iterator As Integer = 0 To NoOfBits - 1
            ' Take each bit of binary
            BinaryValue = ((DeciValue And (System.Math.Pow(2, Iterator))) / (System.Math.Pow(2, Iterator))) & BinaryValue
        Next Iterator
        Return BinaryValue
    End Function

    Private Function IsEven(ByVal number As Integer) As Boolean
        Return number Mod 2 = 0
    End Function

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The whole file becomes an uppercase hex string, two digits per byte, so every position below
    ''' is counted in hex characters, twice the byte count.
    ''' </summary>
    Public Sub New(ByVal filePath As String, Optional ByVal NormalAnimation As Boolean = False)
        Dim fileBytes As Byte() = My.Computer.FileSystem.ReadAllBytes(filePath)
        Dim fileHex As String = ""
        For i As Integer = 0 To fileBytes.Length - 1
            fileHex = fileHex & convHex(Hex(fileBytes(i)), 2)
        Next
        Dim fileContent As String = fileHex

        Dim frameNumber As Integer = 0
        ' The 8-byte header holds four 16-bit little-endian fields: width, height, frame rate and
        ' frame count; e.g. bytes 30 00 read as "3000", swapped to "0030", giving width 48.
        framesSize.Width = "&H" & reverseByteOrder(fileContent.Substring(0, 4), 4)
        framesSize.Height = "&H" & reverseByteOrder(fileContent.Substring(4, 4), 4)
        frameRate = "&H" & reverseByteOrder(fileContent.Substring(8, 4), 4)
        framesCount = "&H" & reverseByteOrder(fileContent.Substring(12, 4), 4)
        fileContent = fileContent.Remove(0, 16)
        ' Frame-table entries of 8 bytes follow the header; the loop ends at an entry whose offset
        ' is 0 or when the text runs out, and framesCount plays no part.
        While (fileContent.Length > 0)

            ' Entry layout: a 4-byte little-endian data offset, one type byte, a 2-byte
            ' little-endian time, and one more byte that is skipped.
            Dim offset As Integer = "&H" & reverseByteOrder(fileContent.Substring(0, 8), 8)
            If offset = 0 Then Exit While
            Dim aFrame As New clsFrame
            aFrame.frameIndex = frameNumber
            aFrame.graphicType = fileContent.Substring(8, 2)
            ' The stored time is multiplied by 15, so a stored 4 gives a frameTime of 60.
            aFrame.frameTime = 15 * CInt("&H" & reverseByteOrder(fileContent.Substring(10, 4), 4))
            Dim aGraphic As New clsGraphic
            aGraphic.grph_Type = aFrame.graphicType
            aGraphic.grph_Width = framesSize.Width
            aGraphic.grph_Height = framesSize.Height
            ' The offset counts bytes from the start of the whole file, so it indexes fileHex,
            ' not the header-stripped fileContent. Each hex pair is one byte, so Width*Height
            ' bytes are taken.
            aGraphic.grph_Data = fileHex.Substring(offset * 2, framesSize.Width * framesSize.Height * 2)

            Dim Zoom As Int16
            ' The selector is a fixed literal, so only the "48_G" branch runs and Zoom is always
            ' 4.
            Select Case "48_G"
                Case "36_BG"
                    Zoom = 5
                Case "48_G"
                    Zoom = 4
                Case "48_G_Advance"
                    Zoom = 4
                Case "36_G"
                    Zoom = 5
                Case "48_G_Dravotra"
                    Zoom = 4
                Case "48_G_BelteFen"
                    Zoom = 4
            End Select

            ' The rendered bitmap is rearranged either as two copies of one block
            ' (NormalAnimation) or into the five-block cross layout.
            If NormalAnimation Then
                aFrame.frameImage = SaveAsSmallAnimation(aGraphic.getBitmapFromString(Zoom, Color.Black, Color.Green), Zoom)
            Else
                aFrame.frameImage = SaveAsCrossFile(aGraphic.getBitmapFromString(Zoom, Color.Black, Color.Green), Zoom)
            End If

            aGraphic.grph_Width = 48
            aGraphic.grph_Height = 48

            FRAMES.Add(aFrame)
            frameNumber += 1
            ' Advances to the next 8-byte table entry; frame data is read from fileHex, so this
            ' trimming does not shift data offsets.
            fileContent = fileContent.Remove(0, 16)
        End While
    End Sub

    ''' <summary>
    ''' Rearranges a horizontal strip of five 16x16 blocks (scaled by zoom) into a 48x48 cross:
    ''' blocks 0-2 form the middle row, block 3 the top arm and block 4 the bottom arm. The frame
    ''' must be at least 80*zoom by 16*zoom, and the mask at least 80 by 16.
    ''' </summary>
    Private Function SaveAsCrossFile(ByVal frame As Bitmap, ByVal zoom As Integer) As Bitmap
        Dim x As Integer
        Dim y As Integer
        Dim tmpbmp As New Bitmap(48 * zoom, 48 * zoom)
        Dim mask As New Bitmap(48, 48)

        ' The selector is a fixed literal, so the 48_G mask is always used.
        Select Case "48_G"
            Case "36_BG"
                mask = My.Resources._36_BG_Mask
            Case "48_G"
                mask = My.Resources._48_G_Mask
            Case "48_G_Advance"
                mask = My.Resources._48_G_Mask
            Case "36_G"
                mask = My.Resources._36_G_Mask
            Case "48_G_Dravotra"
                mask = My.Resources._48_G_Mask
            Case "48_G_BelteFen"
                mask = My.Resources._48_G_Mask
        End Select


        Dim lineSize As Integer = 16
        Dim greenValue As Integer = 0
        ''''''Top Left 16 Rect
        For i As Integer = 0 To lineSize * zoom - 1
            For j As Integer = 0 To lineSize * 3 * zoom - 1
                ' Each output pixel reads the mask at the unscaled position, so each zoom-by-zoom
                ' square shares one mask pixel; e.g. zoom 4, j=10, i=5 reads mask (2,1).
                x = Math.Floor(j / zoom)
                y = Math.Floor(i / zoom)
                greenValue = frame.GetPixel(j, i).G
                ' The mask's first full channel picks which output channel carries the frame's
                ' green level; pixels whose mask has no full channel stay transparent, as in a new
                ' Bitmap.
                If mask.GetPixel(x, y).R = 255 Then
                    ' Drawn 16*zoom rows lower, so blocks 0-2 become the middle row of the cross.
                    tmpbmp.SetPixel(j, i + lineSize * zoom, Color.FromArgb(255, greenValue, 0, 0))
                ElseIf mask.GetPixel(x, y).G = 255 Then
                    tmpbmp.SetPixel(j, i + lineSize * zoom, Color.FromArgb(255, 0, greenValue, 0))
                ElseIf mask.GetPixel(x, y).B = 255 Then
                    tmpbmp.SetPixel(j, i + lineSize * zoom, Color.FromArgb(255, 0, 0, greenValue))
                End If
            Next
        Next
        ''''''Top right 16 rect
        For i As Integer = 0 To lineSize * zoom - 1
            For j As Integer = 0 To lineSize * zoom - 1
                x = Math.Floor(j / zoom)
                y = Math.Floor(i / zoom)
                greenValue = frame.GetPixel(j + lineSize * 3 * zoom, i).G
                If mask.GetPixel(x + lineSize * 3, y).R = 255 Then
                    ' Block 3 (source columns 48-63) goes to the top arm at output columns 16-31,
                    ' rows 0-15, all scaled by zoom.
                    tmpbmp.SetPixel(j + lineSize * zoom, i, Color.FromArgb(255, frame.GetPixel(j + lineSize * 3 * zoom, i).G, 0, 0))
                ElseIf mask.GetPixel(x + lineSize * 3, y).G = 255 Then
                    tmpbmp.SetPixel(j + lineSize * zoom, i, Color.FromArgb(255, 0, frame.GetPixel(j + lineSize * 3 * zoom, i).G, 0))
                ElseIf mask.GetPixel(x + lineSize * 3, y).B = 255 Then
                    tmpbmp.SetPixel(j + lineSize * zoom, i, Color.FromArgb(255, 0, 0, frame.GetPixel(j + lineSize * 3 * zoom, i).G))
                End If
            Next
        Next
        ''''''Remove Middle Cross
        For i As Integer = 0 To lineSize * zoom - 1
            For j As Integer = 0 To lineSize * zoom - 1
                x = Math.Floor(j / zoom)
                y = Math.Floor(i / zoom)
                greenValue = frame.GetPixel(j, i).G
                If mask.GetPixel(x + lineSize * 4, y).R = 255 Then
                    ' Block 4 (source columns 64-79) goes to the bottom arm at output columns
                    ' 16-31, rows 32-47, all scaled by zoom.
                    tmpbmp.SetPixel(j + lineSize * zoom, i + lineSize * 2 * zoom, Color.FromArgb(255, frame.GetPixel(j + lineSize * 4 * zoom, i).G, 0, 0))
                ElseIf mask.GetPixel(x + lineSize * 4, y).G = 255 Then
                    tmpbmp.SetPixel(j + lineSize * zoom, i + lineSize * 2 * zoom, Color.FromArgb(255, 0, frame.GetPixel(j + lineSize * 4 * zoom, i).G, 0))
                ElseIf mask.GetPixel(x + lineSize * 4, y).B = 255 Then
                    tmpbmp.SetPixel(j + lineSize * zoom, i + lineSize * 2 * zoom, Color.FromArgb(255, 0, 0, frame.GetPixel(j + lineSize * 4 * zoom, i).G))
                End If
            Next
        Next
        Return tmpbmp
    End Function

    ''' <summary>
    ''' Copies the frame's top-left 16*zoom square, colours unchanged, into both the top and bottom
    ''' arm positions of a 48*zoom canvas and leaves the rest transparent. The selector is a fixed
    ''' literal, so only the "48_G" branch runs.
    ''' </summary>
    Private Function SaveAsSmallAnimation(ByVal frame As Bitmap, ByVal zoom As Integer) As Bitmap
        Dim tmpbmp As New Bitmap(48 * zoom, 48 * zoom)
        Dim lineSize As Integer = 16
        Dim j As Integer

        'FromFullFrame
        Select Case "48_G"
            Case "36_BG"
                For i As Integer = 0 To (lineSize - 2) * zoom - 1
                    For j = 0 To (lineSize - 4) * zoom - 1
                        tmpbmp.SetPixel(j + 10 + lineSize * zoom, i + 10, frame.GetPixel(j, i))
                        tmpbmp.SetPixel(j + 10 + lineSize * zoom, i + lineSize * 2 * zoom, frame.GetPixel(j, i))
                    Next
                Next
            Case "48_G"
                For i As Integer = 0 To lineSize * zoom - 1
                    For j = 0 To lineSize * zoom - 1
                        tmpbmp.SetPixel(j + lineSize * zoom, i, frame.GetPixel(j, i))
                        tmpbmp.SetPixel(j + lineSize * zoom, i + lineSize * 2 * zoom, frame.GetPixel(j, i))
                    Next
                Next
            Case "48_G_Advance"
                For i As Integer = 0 To lineSize * zoom - 1
                    For j = 0 To lineSize * zoom - 1
                        tmpbmp.SetPixel(j + lineSize * zoom, i, frame.GetPixel(j, i))
                        tmpbmp.SetPixel(j + lineSize * zoom, i + lineSize * 2 * zoom, frame.GetPixel(j, i))
                    Next
                Next
            Case "36_G"
                For i As Integer = 0 To lineSize * zoom - 1
                    For j = 0 To lineSize * zoom - 1
                        tmpbmp.SetPixel(j + lineSize * zoom, i, frame.GetPixel(j, i))
                        tmpbmp.SetPixel(j + lineSize * zoom, i + lineSize * 2 * zoom, frame.GetPixel(j, i))
                    Next
                Next
            Case "48_G_Dravotra"
                For i As Integer = 0 To lineSize * zoom - 1
                    For j = 0 To lineSize * zoom - 1
                        tmpbmp.SetPixel(j + lineSize * zoom, i, frame.GetPixel(j, i))
                        tmpbmp.SetPixel(j + lineSize * zoom, i + lineSize * 2 * zoom, frame.GetPixel(j, i))
                    Next
                Next
            Case "48_G_BelteFen"
                For i As Integer = 0 To lineSize * zoom - 1
                    For j = 0 To lineSize * zoom - 1
                        tmpbmp.SetPixel(j + lineSize * zoom, i, frame.GetPixel(j, i))
                        tmpbmp.SetPixel(j + lineSize * zoom, i + lineSize * 2 * zoom, frame.GetPixel(j, i))
                    Next
                Next
        End Select


        Return tmpbmp
    End Function

    ''' <summary>
    ''' Left-pads with zeros to dig characters; e.g. Hex(10) = "A" becomes "0A", and longer input is
    ''' returned as is. On an error, such as Nothing input, it shows the message and returns
    ''' Nothing.
    ''' </summary>
    Public Function convHex(ByVal val As String, ByVal dig As Integer) As String
        Try
            While (val.Length < dig)
                val = "0" + val
            End While
            Return val
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Pads to hexDigits, then copies two-character byte pairs from the right end leftward, turning
    ''' a little-endian hex field into a readable number: "3412" gives "1234", and "78563412" gives
    ''' "12345678".
    ''' </summary>
    Private Function reverseByteOrder(ByVal val As String, ByVal hexDigits As Integer) As String
        While val.Length < hexDigits
            val = "0" & val
        End While
        Dim i As Integer = 0
        Dim j As Integer = hexDigits
        Dim RevVal As String = ""
        While (i < val.Length / 2)
            RevVal = RevVal & val.Substring(j - 2, 2)
            i += 1
            j = j - 2
        End While
        Return RevVal
    End Function
End Class
