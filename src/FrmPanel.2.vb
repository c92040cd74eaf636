Partial Public Class FrmPanel
    Inherits System.Windows.Forms.Form

#Region "WinForm Designer"
#End Region

End Class
