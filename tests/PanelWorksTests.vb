''' <summary>
''' Upload, download and mail works on FrmPanel: add, edit and save, start and stop, delete, and
''' the validation messages.
''' </summary>
<Collection("Program")>
Public Class PanelWorksTests
    Inherits ProgramTest

    ''' <summary>
    ''' Runs before each test: one FTP source named Station, whose address path is /in, and one SMTP
    ''' server, so each combo has one item at index 0.
    ''' </summary>
    Public Sub New()
        Save(New Collection(Of FTPSource) From {New FTPSource With {.Name = "Station", .Address = "127.0.0.1/in", .UserName = "u"}}, FileNames.FtpSources)
        Save(New Collection(Of SMTPServer) From {New SMTPServer With {.Name = "Mailer", .Address = "127.0.0.1"}}, FileNames.SMTPServers)
    End Sub

    <Fact>
    Public Sub UploadWorkIsAddedValidatedBrowsedSavedStartedAndDeleted()
        Dim Source As String = NewFolder("upsrc")
        Program.Start()
        Ui.Run(Sub() Panel.CmdFTPUpAdd.PerformClick())
        Assert.Equal("10", Ui.Run(Function() Panel.TxtFTPUpFreq.Text))

        ' Save reports one missing field at a time, in the order name, source, destination,
        ' frequency and move folder, as the presses below step through them.
        Assert.Equal("Name is required", Press(Panel.CmdFTPUpSave))
        Ui.Run(Sub() Panel.TxtFTPUpName.Text = "Events")
        Assert.Equal("Source is required", Press(Panel.CmdFTPUpSave))

        ' Browse: the folder dialog answers with the chosen folder.
        Ui.Run(Sub() Panel.FolderBrowser.SelectedPath = Source)
        ' Post, not Run, because the click opens a dialog that stays open until AcceptDialog
        ' answers it.
        Ui.Post(Sub() Panel.CmdFTPUpBrowse.PerformClick())
        Ui.AcceptDialog()
        Ui.WaitFor(Function() Panel.TxtFTPUpSource.Text = Source)

        Assert.Equal("Destination is required", Press(Panel.CmdFTPUpSave))
        Ui.Run(Sub()
                   Panel.CmbFTPUpDest.SelectedIndex = 0
                   Panel.TxtFTPUpFreq.Text = "1000"
               End Sub)
        ' 1000 is just past the allowed 1 to 999.
        Assert.Equal("Frequency must be between 1 and 999", Press(Panel.CmdFTPUpSave))
        Ui.Run(Sub()
                   Panel.TxtFTPUpFreq.Text = "5"
                   Panel.OptFTPUpMove.Checked = True
               End Sub)
        Assert.Equal("Folder for moved files is required", Press(Panel.CmdFTPUpSave))
        Ui.Run(Sub() Panel.TxtFTPUpMove.Text = Source)
        Assert.Equal("Folder for moved files must be different than source folder", Press(Panel.CmdFTPUpSave))
        ' With Delete as the post action, the move folder is no longer checked.
        Ui.Run(Sub() Panel.OptFTPUpDelete.Checked = True)
        Assert.Null(Press(Panel.CmdFTPUpSave))

        Dim Work As FTPWork = Saved(Of FTPWork)(FileNames.FtpUploadWorks).Single()
        ' The destination is stored by the source's name, not its address.
        Assert.Equal({"Events", Source, "Station", "5", "Delete"}, {Work.Name, Work.Source, Work.Destination, Work.Frequency.ToString, Work.PostAction.ToString})

        Ui.Run(Sub() Panel.CmdFTPUpAdd.PerformClick())
        Ui.Run(Sub() Panel.TxtFTPUpName.Text = "Events")
        Assert.Equal("Name already in use", Press(Panel.CmdFTPUpSave))

        ' Edit + Save, then Start work and Stop work on the saved one.
        Ui.Run(Sub()
                   ' The new unsaved work sits at index 0, so index 1 is the saved Events.
                   Panel.LstFTPUp.SelectedIndex = 1
                   Panel.TxtFTPUpName.Text = "Quakes"
               End Sub)
        Press(Panel.CmdFTPUpSave)
        Assert.Equal("Quakes", Ui.Run(Function() Panel.LstFTPUp.Items(1)))
        ' Start work saves State True and locks the fields, with the label now reading Stop work.
        Press(Panel.CmdFTPUpTaskState)
        Assert.True(Saved(Of FTPWork)(FileNames.FtpUploadWorks)(1).State)
        Assert.Equal("Stop work", Ui.Run(Function() Panel.LblFTPUpTState.Text))
        Assert.False(Ui.Run(Function() Panel.TxtFTPUpName.Enabled))
        ' A second press stops it and saves State False.
        Press(Panel.CmdFTPUpTaskState)
        Assert.False(Saved(Of FTPWork)(FileNames.FtpUploadWorks)(1).State)

        ' The unsaved new work goes without asking, the saved one after Yes.
        Ui.Run(Sub() Panel.LstFTPUp.SelectedIndex = 0)
        ' No question, hence no message, for the unsaved work at index 0.
        Assert.Null(Press(Panel.CmdFTPUpDel))
        ' The saved work asks first, and the Yes answer lets the delete go on.
        Assert.Equal("Are you sure to delete this work?", Press(Panel.CmdFTPUpDel))
        Assert.Empty(Saved(Of FTPWork)(FileNames.FtpUploadWorks))
        Assert.Equal(0, Ui.Run(Function() Panel.LstFTPUp.Items.Count))
    End Sub

    <Fact>
    Public Sub DownloadWorkIsValidatedSavedStartedAndDeleted()
        Program.Start()
        Press(Panel.CmdFTPDwAdd)
        Ui.Run(Sub() Panel.TxtFTPDwName.Text = "Down")
        Assert.Equal("Source is required", Press(Panel.CmdFTPDwSave))
        Ui.Run(Sub() Panel.CmbFTPDwSource.SelectedIndex = 0)
        Assert.Equal("Destination is required", Press(Panel.CmdFTPDwSave))
        Ui.Run(Sub()
                   Panel.TxtFTPDwDest.Text = NewFolder("dest")
                   ' A non-number gets the same range message as an out-of-range one.
                   Panel.TxtFTPDwFreq.Text = "x"
               End Sub)
        Assert.Equal("Frequency must be between 1 and 999", Press(Panel.CmdFTPDwSave))
        Ui.Run(Sub()
                   Panel.TxtFTPDwFreq.Text = "2"
                   Panel.OptFTPDwMove.Checked = True
               End Sub)
        ' Choosing Move fills the folder box with the root.
        Assert.Equal("/", Ui.Run(Function() Panel.TxtFTPDwMove.Text))
        Ui.Run(Sub() Panel.TxtFTPDwMove.Text = "done")
        Assert.Equal("Folder for moved files must start with '/' (root)", Press(Panel.CmdFTPDwSave))
        Ui.Run(Sub() Panel.TxtFTPDwMove.Text = "/in")
        Assert.Equal("Folder for moved files must be different than source folder", Press(Panel.CmdFTPDwSave))
        Ui.Run(Sub() Panel.TxtFTPDwMove.Text = "/done")

        ' Start work on the unsaved work saves it and starts it at once: no message, and the file
        ' holds State True.
        Assert.Null(Press(Panel.CmdFTPDwTaskState))
        Dim Work As FTPWork = Saved(Of FTPWork)(FileNames.FtpDownloadWorks).Single()
        Assert.Equal({"Down", "Station", "2", "Move", "/done", "True"}, {Work.Name, Work.Source, Work.Frequency.ToString, Work.PostAction.ToString, Work.MoveFolder, Work.State.ToString})
        Press(Panel.CmdFTPDwTaskState)
        Assert.False(Saved(Of FTPWork)(FileNames.FtpDownloadWorks).Single().State)

        Press(Panel.CmdFTPDwDel)
        Assert.Empty(Saved(Of FTPWork)(FileNames.FtpDownloadWorks))
    End Sub

    <Fact>
    Public Sub MailWorkNeedsAnExistingFolderARecipientAndAValidRetryCount()
        Dim Folder As String = NewFolder("watch")
        Program.Start()
        Press(Panel.CmdMailAdd)
        Ui.Run(Sub() Panel.TxtMailName.Text = "Mails")
        Assert.Equal("Folder to check is required", Press(Panel.CmdMailSave))
        ' Save only needs some folder text; whether the folder exists is checked when the work
        ' starts, below.
        Ui.Run(Sub() Panel.TxtMailFolder.Text = IO.Path.Combine(Folder, "missing"))
        Assert.Equal("Server is required", Press(Panel.CmdMailSave))
        Ui.Run(Sub()
                   Panel.CmbMailServer.SelectedIndex = 0
                   Panel.TxtMailRetry.Text = "21"
               End Sub)
        ' 21 is past the top of 1 to 20; the message is asserted exactly as the program spells it.
        Assert.Equal("Frequency must be between 1and 20", Press(Panel.CmdMailSave))
        Ui.Run(Sub() Panel.TxtMailRetry.Text = "3")
        Assert.Equal("At least one recipient is required", Press(Panel.CmdMailSave))

        ' The recipient goes straight into the first mail work held in memory.
        MailWorks(0).Recipients.Add("one@example.org")
        ' Start work fails on the missing folder, yet the work is written to the file with State
        ' False.
        Assert.Equal("The mail work Mails can't start." & vbCrLf & "The folder to check doesn't exists.", Press(Panel.CmdMailTaskState))
        Assert.False(Saved(Of MailWork)(FileNames.MailWorks).Single().State)

        Ui.Run(Sub() Panel.TxtMailFolder.Text = Folder)
        Assert.Null(Press(Panel.CmdMailTaskState))
        Dim Work As MailWork = Saved(Of MailWork)(FileNames.MailWorks).Single()
        ' The retry count is stored as FailedAttempts.
        Assert.Equal({"Mails", Folder, "Mailer", "3", "True", "one@example.org"}, {Work.Name, Work.CheckFolder, Work.Server, Work.FailedAttempts.ToString, Work.State.ToString, Work.Recipients.Single()})
        Press(Panel.CmdMailTaskState)
        Assert.False(Saved(Of MailWork)(FileNames.MailWorks).Single().State)

        ' Asked and answered Yes, the delete empties the file.
        Assert.Equal("Are you sure to delete this work?", Press(Panel.CmdMailDel))
        Assert.Empty(Saved(Of MailWork)(FileNames.MailWorks))
    End Sub
End Class
