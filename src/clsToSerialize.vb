''' <summary>
''' Holds, as one serializable object, two 256-slot clsAnimationFile arrays (indices 0 to 255), five
''' ArrayLists of MMDLs, five scenario texts and the dot-on-empty flag, all as public fields.
''' </summary>
<Serializable()> Public Class clsToSerialize
    Public Ser_animationFile(255) As clsAnimationFile
    Public Ser_animationFile_small(255) As clsAnimationFile
    Public Ser_MMDLsOpen As ArrayList
    Public Ser_MMDLsClosed As ArrayList
    Public Ser_MMDLsOnDuty As ArrayList
    Public Ser_MMDLs4 As ArrayList
    Public Ser_MMDLs5 As ArrayList
    Public Ser_Scenario1Text As String
    Public Ser_Scenario2Text As String
    Public Ser_Scenario3Text As String
    Public Ser_Scenario4Text As String
    Public Ser_Scenario5Text As String
    Public Ser_DotOnEmpty As Boolean
End Class
