''' <summary>
''' Represents an individual color for use in predefined color selection structures
''' </summary>
''' <remarks>Created 08/06/2007</remarks>
Public Class clsCustomColor

    Private customColorName As String       'is equal to the colors name

    Private customColor As Color            'is equal to the color data

    ''' <summary>
    ''' generic new code
    ''' </summary>
    ''' <param name="clrName">string containing the name of the color</param>
    ''' <param name="clr">color containing the color data</param>
    ''' <remarks>Created 08/06/2007</remarks>
    Public Sub New(ByVal clrName As String, ByVal clr As Color)
        customColorName = clrName
        customColor = clr
    End Sub

    ''' <summary>
    ''' constructor to convert from an INI string
    ''' </summary>
    ''' <param name="attrib">string containing attribute information for the object</param>
    Public Sub New(ByVal attrib As String)
        Dim redVal As Short = 0
        Dim greenVal As Short = 0
        Dim blueVal As Short = 0


        'attrib:      $name, RxxxGxxxBxxx,
        Try
            customColorName = attrib.Substring(0, attrib.IndexOf(","))
            ' The name is cut off first so that an R, G or B in it cannot match the searches
            ' below. The comma is kept.
            attrib = attrib.Remove(0, attrib.IndexOf(",")) ',RxxxGxxxBxxx, 
            ' Each channel is exactly three digits after its letter, so "R255G000B000" gives 255,
            ' 0, 0.
            redVal = CInt(attrib.Substring(attrib.IndexOf("R") + 1, 3))
            greenVal = CInt(attrib.Substring(attrib.IndexOf("G") + 1, 3))
            blueVal = CInt(attrib.Substring(attrib.IndexOf("B") + 1, 3))
            ' Alpha is always 255. A channel above 255 makes FromArgb throw, which leaves the
            ' colour empty.
            customColor = Color.FromArgb(255, redVal, greenVal, blueVal)
        Catch ex As Exception
            ' Any failure, including a missing comma, lands here. Fields set before the failure
            ' keep their values and the rest stay at their defaults.
            MsgBox("ERROR", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' returns the name for this particular color
    ''' </summary>
    ''' <returns>String containing the color name</returns>
    ''' <remarks>Created 08/06/2007</remarks>
    Public Function getCustomColorName() As String
        Try
            Return customColorName
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' returns the color for this particular color
    ''' </summary>
    ''' <returns>Color object containing color information</returns>
    ''' <remarks>Created 08/06/2007</remarks>
    Public Function getCustomColor() As Color
        Return customColor
    End Function

End Class
