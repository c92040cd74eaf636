''' <summary>
''' The start panel chosen in FrmGeneralSettings. It is stored in ProgramSettings.StartShownService
''' and used as TabMaster.SelectedIndex, so the values follow GlobalData.Services.
''' </summary>
Public Class MainForm
    Public Enum Choices
        FTPUp = Services.FTPUpload
        FTPDown = Services.FTPDownload
        MailService = Services.MailService
    End Enum
End Class
