''' <summary>
''' Writes saved data for one FTP source, two upload works, one SMTP server and one mail work, then
''' starts the program with the upload service on and a startup logo. It checks the splash form, the
''' panel's lists and fields, the tab shown, each service's state, and a start entry in both logs;
''' panel reads go through Ui.Run on the program's thread.
''' </summary>
<Collection("Program")>
Public Class StartTests
    Inherits ProgramTest
    <Fact>
    Public Sub StartShowsSavedDataAndServiceStates()
        Save(New Collection(Of FTPSource) From {New FTPSource With {.Name = "Station", .Address = "127.0.0.1:2121", .UserName = "u"}}, FileNames.FtpSources)
        Save(New Collection(Of FTPWork) From {New FTPWork With {.Name = "Up1", .Destination = "Station"}, New FTPWork With {.Name = "Up2", .Destination = "Station"}}, FileNames.FtpUploadWorks)
        Save(New Collection(Of SMTPServer) From {New SMTPServer With {.Name = "Mailer", .Address = "127.0.0.1"}}, FileNames.SMTPServers)
        Save(New Collection(Of MailWork) From {New MailWork With {.Name = "Mail1", .Server = "Mailer"}}, FileNames.MailWorks)
        ' StartShownService = 1 is expected to select tab index 1; MailState is not set, so mail
        ' should show as stopped.
        Program.Start(New ProgramSettings With {.StartShownService = 1, .FTPUpState = True, .StartupLogo = True})

        Assert.IsType(Of FrmAbout)(Program.Splash)
        Ui.Run(Sub()
                   Assert.Equal({"Up1", "Up2"}, Panel.LstFTPUp.Items.Cast(Of String))
                   ' With no selection made, the first upload work's name and destination are
                   ' expected in the fields.
                   Assert.Equal("Up1", Panel.TxtFTPUpName.Text)
                   Assert.Equal("Station", Panel.CmbFTPUpDest.Text)
                   Assert.Equal({"Mailer"}, Panel.CmbMailServer.Items.Cast(Of String))
                   Assert.Equal({"Mail1"}, Panel.LstMail.Items.Cast(Of String))
                   Assert.Equal(1, Panel.TabMaster.SelectedIndex)
                   ' A sunken border with "STOP SERVICE" marks a running service; raised with
                   ' "START SERVICE" marks a stopped one.
                   Assert.Equal(Border3DStyle.Sunken, Panel.FTPUpState.BorderStyle)
                   Assert.Equal("STOP SERVICE", Panel.LblFTPUpState.Text)
                   Assert.Equal(Border3DStyle.Raised, Panel.MailState.BorderStyle)
                   Assert.Equal("START SERVICE", Panel.LblMailState.Text)
               End Sub)
        Assert.Contains("SEISMONET started", ReadLog(FileNames.UploadLog))
        Assert.Contains("SEISMONET started", ReadLog(FileNames.MailLog))
    End Sub
End Class
