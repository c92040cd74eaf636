''' <summary>
''' FrmPanel's TabMaster: one page each for FTP upload, FTP download and mail, in that order.
''' </summary>
Public Class CustomTabControl
    Inherits TabControl
End Class
