Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Designer properties"

#End Region

End Class
