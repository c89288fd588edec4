''' <summary>
''' Holds one selected display item and turns it into a bracket-tagged command string through
''' buildMMDL. When animIndex is 0 the item is text. In that case buildMMDL swaps the #TIME#, #DATE#
''' and #TEMP# tokens via replaceTimeDateTemp, recomputes duration from the text length with a
''' calculateDuration overload, lays the text out by FontIndex, and can append TemplateIndex overlay
''' tags. Any other animIndex yields a single animation tag that uses duration as already set.
''' buildMMDL writes both duration and oldDuration, so each call feeds the next, and
''' calculateDuration relies on oldDuration having been set first.
''' </summary>
<Serializable()> _
Public Class clsSelectedAnim
    Public Description As String
    ''' <summary>
    ''' Ten times this value goes into the [pt...] tag. For text items buildMMDL replaces it with
    ''' the computed length-based value, so it does not keep the value first assigned.
    ''' </summary>
    Public duration As Integer
    ''' <summary>
    ''' 0 selects the text branch of buildMMDL; any other value is emitted as the [a...] animation
    ''' number.
    ''' </summary>
    Public animIndex As Integer
    ''' <summary>
    ''' Only 0, 1 and 2 produce a text block. 0 uses both lines, 1 and 2 use line1Data alone, and
    ''' this value also picks the divisor in the single-line calculateDuration.
    ''' </summary>
    Public FontIndex As Integer

    ''' <summary>
    ''' Values above 0 add overlay tags numbered TemplateIndex + 100; 0 or below adds none.
    ''' </summary>
    Public TemplateIndex As Integer

    Public line1Data As String
    Public line2Data As String
    ''' <summary>
    ''' When True, the line's text is prefixed with "4" inside its field instead of "3".
    ''' </summary>
    Public line1Flashing As Boolean
    Public line2Flashing As Boolean

    ''' <summary>
    ''' Only read in the "36_BG" case of the font 2 layout, where it inserts [g2].
    ''' </summary>
    Public BlueFrame As Boolean

    ''' <summary>
    ''' The initializer runs while duration is still 0, so this starts at 0. buildMMDL copies
    ''' duration here before recomputing it, and calculateDuration rounds against it.
    ''' </summary>
    Public oldDuration As Integer = duration

    Public Function buildMMDL() As String
        Dim returnString As String = ""
        ' Text items take this branch and get duration recalculated from their text; the Else
        ' branch uses duration unchanged.
        If animIndex = 0 Then 'template
            ' Saves the requested duration before calculateDuration overwrites duration. The
            ' result is always either the length-based minimum or a multiple of it at least as
            ' large as oldDuration, so calling buildMMDL again with the same text gives the same
            ' duration.
            oldDuration = duration
            Dim tempLine1 As String = ""
            Dim tempLine2 As String = ""
            Dim tempLine1Flash As Char = "3"
            Dim tempLine2Flash As Char = "3"
            Try
                tempLine1 = replaceTimeDateTemp(line1Data)
                tempLine2 = replaceTimeDateTemp(line2Data)
            Catch ex As Exception

            End Try
            If line1Flashing Then tempLine1Flash = "4"
            If line2Flashing Then tempLine2Flash = "4"

            ' A FontIndex outside 0 to 2 matches no case, so no text block is emitted and duration
            ' keeps the caller's value. The overlay below can still be appended.
            Select Case FontIndex
                Case 0 '48
                    duration = calculateDuration(tempLine1, tempLine2)
                    ' Selecting on a constant means only the "48_G" case runs; the other cases
                    ' never execute.
                    Select Case "48_G"
                        Case "36_BG"

                        Case "48_G"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo0][xy,1,1,48,8][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,1,10,48,7][f51,99,48,3,2," & tempLine2Flash & tempLine2 & "][xy,81,1,48,8][f51,99,48,3,3," & tempLine1Flash & tempLine1 & "][xy,81,10,48,7][f51,99,48,3,4," & tempLine2Flash & tempLine2 & "]"
                        Case "48_G_Advance"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo0][xy,1,1,48,8][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,1,10,48,7][f51,99,48,3,2," & tempLine2Flash & tempLine2 & "][xy,81,1,48,8][f51,99,48,3,3," & tempLine1Flash & tempLine1 & "][xy,81,10,48,7][f51,99,48,3,4," & tempLine2Flash & tempLine2 & "]"
                        Case "36_G"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo0][xy,1,1,36,12][f51,99,36,3,1," & tempLine1Flash & tempLine1 & "][xy,61,1,36,12][f51,99,36,3,2," & tempLine1Flash & tempLine1 & "]"
                        Case "48_G_Dravotra"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo0][xy,1,1,48,8][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,1,10,48,7][f51,99,48,3,2," & tempLine2Flash & tempLine2 & "][xy,81,1,48,8][f51,99,48,3,3," & tempLine1Flash & tempLine1 & "][xy,81,10,48,7][f51,99,48,3,4," & tempLine2Flash & tempLine2 & "]"
                        Case "48_G_BelteFen"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo0][xy,1,1,48,8][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,1,10,48,7][f51,99,48,3,2," & tempLine2Flash & tempLine2 & "][xy,81,1,48,8][f51,99,48,3,3," & tempLine1Flash & tempLine1 & "][xy,81,10,48,7][f51,99,48,3,4," & tempLine2Flash & tempLine2 & "]"
                    End Select
                Case 1 '36
                    duration = calculateDuration(tempLine1)
                    Select Case "48_G"
                        Case "36_BG"

                        Case "48_G"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo1][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                        Case "48_G_Advance"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo1][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                        Case "36_G"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo1][xy,1,1,36,12][f51,99,36,3,1," & tempLine1Flash & tempLine1 & "][xy,61,1,36,12][f51,99,36,3,2," & tempLine1Flash & tempLine1 & "]"
                        Case "48_G_Dravotra"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo1][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                        Case "48_G_BelteFen"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo1][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                    End Select
                Case 2 '16
                    duration = calculateDuration(tempLine1)
                    Select Case "48_G"
                        Case "36_BG"
                            returnString = "[et2]" & "[pt" & duration * 10 & "o0][jp2][jl2][cf255]"
                            If BlueFrame Then returnString &= "[g2]"
                            returnString &= "[fo0][xy,3,3,32,8][f51,99,32,3,1," & tempLine1Flash & tempLine1 & "][xy,63,3,32,8][f51,99,32,3,2," & tempLine1Flash & tempLine1 & "]"
                        Case "48_G"
                            ' Exact match only. A line that was exactly #DATE# becomes the dotted
                            ' form with a lowercase y and switches to [fo3]; anything else,
                            ' including a date with extra text, uses [fo2]. duration was already
                            ' computed from the slash form, which has the same length.
                            If (tempLine1 = "%D/%N/%Y") Then
                                tempLine1 = "%D.%N.%y"
                                returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo3][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                            Else
                                returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo2][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                            End If
                        Case "48_G_Advance"
                            If (tempLine1 = "%D/%N/%Y") Then
                                tempLine1 = "%D.%N.%y"
                                returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo3][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                            Else
                                returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo2][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                            End If
                        Case "36_G"
                            returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo2][xy,1,1,36,12][f51,99,36,3,1," & tempLine1Flash & tempLine1 & "][xy,61,1,36,12][f51,99,36,3,2," & tempLine1Flash & tempLine1 & "]"
                        Case "48_G_Dravotra"
                            If (tempLine1 = "%D/%N/%Y") Then
                                tempLine1 = "%D.%N.%y"
                                returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo3][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                            Else
                                returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo2][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                            End If
                        Case "48_G_BelteFen"
                            If (tempLine1 = "%D/%N/%Y") Then
                                tempLine1 = "%D.%N.%y"
                                returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo3][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                            Else
                                returnString = "[et2][pt" & duration * 10 & "o0][jp3][jl3][cf255][fo2][xy,1,1,48,16][f51,99,48,3,1," & tempLine1Flash & tempLine1 & "][xy,81,1,48,16][f51,99,48,3,2," & tempLine1Flash & tempLine1 & "]"
                            End If
                    End Select

            End Select

            ' Example: TemplateIndex 3 appends four [a103] tags at x 49, 65, 129 and 145, after
            ' the text block.
            If TemplateIndex > 0 Then
                Select Case "48_G"
                    Case "36_BG"
                        returnString &= "[xy,39,3,8,10][jp2][jl2][a" & TemplateIndex + 100 & "][xy,51,1,8,10][a" & TemplateIndex + 100 & "][xy,99,3,8,10][jp2][jl2][a" & TemplateIndex + 100 & "][xy,111,1,8,10][a" & TemplateIndex + 100 & "]"
                    Case "48_G"
                        returnString &= "[xy,49,1,16,16][jp2][jl2][a" & TemplateIndex + 100 & "][xy,65,1,16,16][a" & TemplateIndex + 100 & "][xy,129,1,16,16][jp2][jl2][a" & TemplateIndex + 100 & "][xy,145,1,16,16][a" & TemplateIndex + 100 & "]"
                    Case "48_G_Advance"
                        returnString &= "[xy,49,1,16,16][jp2][jl2][a" & TemplateIndex + 100 & "][xy,65,1,16,16][a" & TemplateIndex + 100 & "][xy,129,1,16,16][jp2][jl2][a" & TemplateIndex + 100 & "][xy,145,1,16,16][a" & TemplateIndex + 100 & "]"
                    Case "36_G"
                        returnString &= "[xy,37,1,12,12][jp2][jl2][a" & TemplateIndex + 100 & "][xy,49,1,12,12][a" & TemplateIndex + 100 & "][xy,97,1,12,12][jp2][jl2][a" & TemplateIndex + 100 & "][xy,109,1,12,12][a" & TemplateIndex + 100 & "]"
                    Case "48_G_Dravotra"
                        returnString &= "[xy,49,1,16,16][jp2][jl2][a" & TemplateIndex + 100 & "][xy,65,1,16,16][a" & TemplateIndex + 100 & "][xy,129,1,16,16][jp2][jl2][a" & TemplateIndex + 100 & "][xy,145,1,16,16][a" & TemplateIndex + 100 & "]"
                    Case "48_G_BelteFen"
                        returnString &= "[xy,49,1,16,16][jp2][jl2][a" & TemplateIndex + 100 & "][xy,65,1,16,16][a" & TemplateIndex + 100 & "][xy,129,1,16,16][jp2][jl2][a" & TemplateIndex + 100 & "][xy,145,1,16,16][a" & TemplateIndex + 100 & "]"
                End Select
            End If

        Else 'clock/temp/timedate
            ''need to check name of selected template, right now just provides 48 green large display
            Select Case "48_G"
                Case "36_BG"
                    returnString = "[pt" & duration * 10 & "o0][xy,1,1,120,12][jp2][jl2][a" & animIndex & "]"
                Case "48_G"
                    ' Example: duration 5 and animIndex 7 give
                    ' [pt50o0][xy,1,1,160,16][jp2][jl2][a7]. Neither duration nor oldDuration is
                    ' changed on this path.
                    returnString = "[pt" & duration * 10 & "o0][xy,1,1,160,16][jp2][jl2][a" & animIndex & "]"
                Case "48_G_Advance"
                    returnString = "[pt" & duration * 10 & "o0][xy,1,1,160,16][jp2][jl2][a" & animIndex & "]"
                Case "36_G"
                    returnString = "[pt" & duration * 10 & "o0][xy,1,1,120,12][jp2][jl2][a" & animIndex & "]"
                Case "48_G_Dravotra"
                    returnString = "[pt" & duration * 10 & "o0][xy,1,1,160,16][jp2][jl2][a" & animIndex & "]"
                Case "48_G_BelteFen"
                    returnString = "[pt" & duration * 10 & "o0][xy,1,1,160,16][jp2][jl2][a" & animIndex & "]"
            End Select

        End If

        ' This is an empty string when animIndex is 0, FontIndex is outside 0 to 2 and
        ' TemplateIndex is 0 or less.
        Return returnString
    End Function

    ''' <summary>
    ''' Plain case-sensitive replacement of every occurrence of the three placeholder tokens with
    ''' the codes the display string carries; other text passes through as is.
    ''' </summary>
    Private Function replaceTimeDateTemp(ByVal myString As String) As String
        myString = myString.Replace("#TIME#", "%H%%%M")
        myString = myString.Replace("#DATE#", "%D/%N/%Y")
        myString = myString.Replace("#TEMP#", "%T")
        Return myString
    End Function


    ''' <summary>
    ''' Computes characters = ceil(length / divisor) + 1, with divisor 6 for FontIndex 2 and 7 for
    ''' FontIndex 1. The result is characters itself when that exceeds oldDuration, otherwise the
    ''' smallest multiple of characters not below oldDuration.
    ''' </summary>
    Private Function calculateDuration(ByVal tempLine As String) As Integer
        Dim characters As Integer
        ' Only FontIndex 1 and 2 are handled. buildMMDL calls this overload just for those, so
        ' characters is at least 1 and the division below never divides by zero.
        Select Case FontIndex
            Case 2
                characters = Math.Ceiling(tempLine.Length / 6) + 1
            Case 1
                characters = Math.Ceiling(tempLine.Length / 7) + 1
        End Select
        If characters > oldDuration Then
            Return characters
        Else
            ' Example: FontIndex 2 with text of length 8 gives ceil(1.33) + 1 = 3; with
            ' oldDuration 10, factor is ceil(3.33) = 4 and the result is 12. Empty text gives 1,
            ' which returns oldDuration itself when that is 1 or more.
            Dim factor As Integer = Math.Ceiling(oldDuration / characters)
            Return characters * factor
        End If

    End Function
    Private Function calculateDuration(ByVal tempLine1 As String, ByVal tempLine2 As String) As Integer
        Dim characters As Integer
        Dim longestString As String
        If tempLine1.Length > tempLine2.Length Then
            longestString = tempLine1
        Else
            longestString = tempLine2
        End If
        ' Example: a longest length of 23 gives ceil(2.3) + 1 = 4. With oldDuration 3 this returns
        ' 4, while oldDuration 10 gives factor 3 and returns 12.
        characters = Math.Ceiling(longestString.Length / 10) + 1
        If characters > oldDuration Then
            Return characters
        Else
            Dim factor As Integer = Math.Ceiling(oldDuration / characters)
            Return characters * factor
        End If

    End Function


End Class
