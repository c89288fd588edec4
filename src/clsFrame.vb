''' <summary>
''' Serializable record of one animation frame and its display time.
''' </summary>
<Serializable()> Public Class clsFrame
    Public frameIndex As Integer
    Public frameTime As Integer
    Public frameImage As Image
    Public graphicType As Integer
End Class
