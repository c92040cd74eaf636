''' <summary>
''' Management > FTP resources... and SMTP servers...: add, edit + Save, delete, validation, and
''' how a rename or a delete reaches the works.
''' </summary>
<Collection("Program")>
Public Class ResourceDialogTests
    Inherits ProgramTest

    <Fact>
    Public Sub FtpResourcesAreEditedAndRenamesAndDeletesReachTheWorks()
        ' One source, Old, is the destination of a running upload work and the source of a running
        ' download work.
        Save(New Collection(Of FTPSource) From {New FTPSource With {.Name = "Old", .Address = "127.0.0.1", .UserName = "u"}}, FileNames.FtpSources)
        Save(New Collection(Of FTPWork) From {New FTPWork With {.Name = "Up", .Destination = "Old", .State = True}}, FileNames.FtpUploadWorks)
        Save(New Collection(Of FTPWork) From {New FTPWork With {.Name = "Dw", .Source = "Old", .State = True}}, FileNames.FtpDownloadWorks)
        Program.Start()
        Dim Dialog As FrmFTPResources = Ui.Open(Of FrmFTPResources)(Panel.FTPSourcesToolStripMenuItem)

        Ui.Press(Dialog.CmdAdd)
        ' An empty row after Add fails first on its name.
        Assert.Equal("Name is required", Ui.Press(Dialog.CmdSave))
        ' Right after Add, the name of the row that was current before is refused.
        Ui.Run(Sub() Dialog.TxtName.Text = "Old")
        Assert.Equal("Name already in use", Ui.Press(Dialog.CmdSave))
        Ui.Run(Sub() Dialog.TxtName.Text = "New")
        ' Address and username follow the name, one failure per press.
        Assert.Equal("Address is required", Ui.Press(Dialog.CmdSave))
        Ui.Run(Sub() Dialog.TxtAddress.Text = "127.0.0.2")
        Assert.Equal("Username is required", Ui.Press(Dialog.CmdSave))
        Ui.Run(Sub() Dialog.TxtUsername.Text = "user")
        Assert.Null(Ui.Press(Dialog.CmdSave))
        ' The new row, edited and saved again, keeps its own name.
        Ui.Run(Sub() Dialog.TxtAddress.Text = "127.0.0.3")
        Assert.Null(Ui.Press(Dialog.CmdSave))
        ' The added source is listed first and Old second, so row 1 below is Old.
        Assert.Equal({"New", "Old"}, Saved(Of FTPSource)(FileNames.FtpSources).Select(Function(S) S.Name))
        Assert.Equal("127.0.0.3", Saved(Of FTPSource)(FileNames.FtpSources)(0).Address)
        ' The panel's destination list follows the saved sources without reopening anything.
        Assert.Equal({"New", "Old"}, Ui.Run(Function() Panel.CmbFTPUpDest.Items.Cast(Of String).ToList()))

        ' A rename, answered Yes, renames the resource in the works.
        Ui.Run(Sub()
                   Dialog.GrdSources.CurrentCell = Dialog.GrdSources("Source", 1)
                   Dialog.TxtName.Text = "Renamed"
               End Sub)
        ' The in-use question is answered Yes, so both works get the new name.
        Assert.StartsWith("The selected resource are currently in use", Ui.Press(Dialog.CmdSave))
        Assert.Equal("Renamed", Saved(Of FTPWork)(FileNames.FtpUploadWorks).Single().Destination)
        Assert.Equal("Renamed", Saved(Of FTPWork)(FileNames.FtpDownloadWorks).Single().Source)

        ' In use by a thread: red, and neither Delete nor Save.
        Ui.Run(Sub() FTPUploadThreads.Add(New FTPUploadThread(Panel, "Up", "x.txt")))
        ' Polled, since the grid catches up after the thread is added: row 1 is flagged Used and
        ' both buttons are off.
        Ui.WaitFor(Function() CBool(Dialog.GrdSources("Used", 1).Value) AndAlso Not Dialog.CmdDelete.Enabled AndAlso Not Dialog.CmdSave.Enabled)
        ' Row 0, New, is used by no work and stays unflagged.
        Assert.False(Ui.Run(Function() CBool(Dialog.GrdSources("Used", 0).Value)))
        Ui.Run(Sub() FTPUploadThreads.Clear())
        ' Once no thread is left, Delete turns back on.
        Ui.WaitFor(Function() Dialog.CmdDelete.Enabled)

        ' A delete stops the works that use the resource.
        Ui.Press(Dialog.CmdDelete)
        Assert.StartsWith("The selected resource are currently in use", Ui.LastMessage())
        ' Up loses its destination and is stopped, Dw loses its source, and only New is left in
        ' the file.
        Dim Up As FTPWork = Saved(Of FTPWork)(FileNames.FtpUploadWorks).Single()
        Assert.Equal({"", "False"}, {Up.Destination, Up.State.ToString})
        Assert.Equal("", Saved(Of FTPWork)(FileNames.FtpDownloadWorks).Single().Source)
        Assert.Equal({"New"}, Saved(Of FTPSource)(FileNames.FtpSources).Select(Function(S) S.Name))

        Ui.CloseWith(Dialog, Dialog.CmdExit)
        ' After Exit, the panel's download source list shows only New.
        Assert.Equal({"New"}, Ui.Run(Function() Panel.CmbFTPDwSource.Items.Cast(Of String).ToList()))
    End Sub

    <Fact>
    Public Sub SmtpServersAreValidatedAndRenamesAndDeletesReachTheWorks()
        ' One server, Old, used by a running mail work.
        Save(New Collection(Of SMTPServer) From {New SMTPServer With {.Name = "Old", .Address = "127.0.0.1", .Username = "u", .Sender = "old@example.org"}}, FileNames.SMTPServers)
        Save(New Collection(Of MailWork) From {New MailWork With {.Name = "Mails", .Server = "Old", .State = True}}, FileNames.MailWorks)
        Program.Start()
        Dim Dialog As FrmSMTPServers = Ui.Open(Of FrmSMTPServers)(Panel.SMTPServersToolStripMenuItem)

        Ui.Press(Dialog.CmdAdd)
        ' Add fills in 25 as the port.
        Assert.Equal("25", Ui.Run(Function() Dialog.TxtPort.Text))
        ' Right after Add, the name of the row that was current before is refused.
        Ui.Run(Sub()
                   Dialog.TxtName.Text = "Old"
                   Dialog.TxtServer.Text = "127.0.0.1"
                   Dialog.TxtUsername.Text = "user"
                   Dialog.TxtSender.Text = "not an address"
               End Sub)
        ' The name rule is checked before the sender rule, so the bad sender isn't reported yet.
        Assert.Equal("Name already in use", Ui.Press(Dialog.CmdSave))
        Ui.Run(Sub() Dialog.TxtName.Text = "Relay")
        Assert.Equal("Sender must to be a valid email address", Ui.Press(Dialog.CmdSave))
        Ui.Run(Sub()
                   Dialog.TxtSender.Text = "seismo@example.org"
                   ' 65536 is one past 65535, the largest port number.
                   Dialog.TxtPort.Text = "65536"
               End Sub)
        Assert.Equal("Port number not valid", Ui.Press(Dialog.CmdSave))
        Ui.Run(Sub() Dialog.TxtPort.Text = "2524")
        Assert.Null(Ui.Press(Dialog.CmdSave))
        ' The new row, edited and saved again, keeps its own name.
        Ui.Run(Sub() Dialog.TxtPort.Text = "2525")
        Assert.Null(Ui.Press(Dialog.CmdSave))
        Dim Relay As SMTPServer = Saved(Of SMTPServer)(FileNames.SMTPServers)(0)
        ' The row was saved twice, and the second port, 2525, is the one kept.
        Assert.Equal({"Relay", "2525", "seismo@example.org"}, {Relay.Name, Relay.Port.ToString, Relay.Sender})

        Ui.Run(Sub()
                   Dialog.GrdServers.CurrentCell = Dialog.GrdServers("Server", 1)
                   Dialog.TxtName.Text = "Renamed"
               End Sub)
        ' Answered Yes, the question lets the mail work take the new server name.
        Assert.StartsWith("The selected server are currently in use", Ui.Press(Dialog.CmdSave))
        Assert.Equal("Renamed", Saved(Of MailWork)(FileNames.MailWorks).Single().Server)

        ' A server added and left unsaved is neither written by a delete nor kept once the dialog
        ' is closed.
        Ui.Press(Dialog.CmdAdd)
        ' Add puts the new unsaved row first, so row 2 is Renamed, the server the mail work uses.
        Ui.Run(Sub() Dialog.GrdServers.CurrentCell = Dialog.GrdServers("Server", 2))
        Ui.Press(Dialog.CmdDelete)
        Dim Work As MailWork = Saved(Of MailWork)(FileNames.MailWorks).Single()
        ' Deleting Renamed blanks the work's server and stops the work.
        Assert.Equal({"", "False"}, {Work.Server, Work.State.ToString})
        Assert.Equal({"Relay"}, Saved(Of SMTPServer)(FileNames.SMTPServers).Select(Function(S) S.Name))

        Ui.CloseWith(Dialog, Dialog.CmdExit)
        Assert.Equal({"Relay"}, SMTPServers.Select(Function(S) S.Name))
        Assert.Equal({"Relay"}, Ui.Run(Function() Panel.CmbMailServer.Items.Cast(Of String).ToList()))
    End Sub

    <Fact>
    Public Sub DeletingTheFirstOfTwoRowsShowsTheOneLeft()
        ' Rows load in saved order, so the dialog opens with the first row, Second, current.
        Save(New Collection(Of FTPSource) From {New FTPSource With {.Name = "Second"}, New FTPSource With {.Name = "Local"}}, FileNames.FtpSources)
        Save(New Collection(Of SMTPServer) From {New SMTPServer With {.Name = "SMTP2"}, New SMTPServer With {.Name = "SMTP1"}}, FileNames.SMTPServers)
        Program.Start()
        Dim Resources As FrmFTPResources = Ui.Open(Of FrmFTPResources)(Panel.FTPSourcesToolStripMenuItem)
        ' Delete acts on the current row, after the question is answered Yes.
        Assert.Equal("Are you sure to delete this source?", Ui.Press(Resources.CmdDelete))
        Assert.Equal({"Local"}, Saved(Of FTPSource)(FileNames.FtpSources).Select(Function(S) S.Name))
        ' The fields move to the one row left.
        Assert.Equal("Local", Ui.Run(Function() Resources.TxtName.Text))
        Ui.CloseWith(Resources, Resources.CmdExit)

        Dim Servers As FrmSMTPServers = Ui.Open(Of FrmSMTPServers)(Panel.SMTPServersToolStripMenuItem)
        ' The same holds for SMTP servers: SMTP2 goes and SMTP1 is shown.
        Assert.Equal("Are you sure to delete this server?", Ui.Press(Servers.CmdDelete))
        Assert.Equal({"SMTP1"}, Saved(Of SMTPServer)(FileNames.SMTPServers).Select(Function(S) S.Name))
        Assert.Equal("SMTP1", Ui.Run(Function() Servers.TxtName.Text))
    End Sub
End Class
