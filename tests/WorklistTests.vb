Imports System.Reflection

''' <summary>
''' The worklist window: Show/Hide worklist, works and running threads of the tab's service,
''' Abort, Abort all, the Download/Listing switch, and a clicked work selected in the panel.
''' </summary>
<Collection("Program")>
Public Class WorklistTests
    Inherits ProgramTest

    Private Shared Function Column(ByVal Grid As DataGridView, ByVal Name As String) As List(Of String)
        Return Ui.Run(Function() Grid.Rows.Cast(Of DataGridViewRow).Select(Function(R) CStr(R.Cells(Name).Value)).ToList())
    End Function

    <Fact>
    Public Sub WorklistShowsWorksAndThreadsAbortsThemAndFollowsTheTab()
        Save(New Collection(Of FTPSource) From {New FTPSource With {.Name = "Station", .Address = "127.0.0.1:1"}}, FileNames.FtpSources)
        Save(New Collection(Of FTPWork) From {New FTPWork With {.Name = "Up1", .Destination = "Station", .State = True}, New FTPWork With {.Name = "Up2", .Destination = "Station"}}, FileNames.FtpUploadWorks)
        Save(New Collection(Of FTPWork) From {New FTPWork With {.Name = "Dw1", .Source = "Station"}}, FileNames.FtpDownloadWorks)
        Save(New Collection(Of MailWork) From {New MailWork With {.Name = "Mails"}}, FileNames.MailWorks)
        Program.Start(New ProgramSettings With {.FTPUpState = True, .MaxActiveThreads = 1, .StartupLogo = False})
        ' One transfer running, one queued behind it.
        Dim Running As FTPThread = Nothing, Queued As FTPThread = Nothing
        Ui.Run(Sub()
                   Running = New FTPUploadThread(Panel, "Up1", IO.Path.Combine(Ui.Dir, "a.txt"))
                   Queued = New FTPUploadThread(Panel, "Up1", IO.Path.Combine(Ui.Dir, "b.txt"))
                   Running.Start()
                   Running.ThreadId = 11
                   FTPUploadThreads.Add(Running)
                   FTPUploadThreads.Add(Queued)
                   ActiveThreads = 1
                   TotalThreads = 2
               End Sub)

        Ui.Press(Panel.CmdFTPUpWorklist)
        Dim List As FrmWorkList = Ui.OpenForm(Of FrmWorkList)()
        Ui.WaitFor(Function() List.Height >= 250 AndAlso Not List.TimerSlide.Enabled)
        Assert.Equal("Hide worklist <<", Ui.Run(Function() Panel.CmdFTPUpWorklist.Text))
        Assert.Equal({"Up1", "Up2"}, Column(List.GridWork, "WorkName"))
        Assert.InRange(CInt(Column(List.GridWork, "Expiration")(0)), 590, 600)
        Ui.WaitFor(Function() List.GridThread("FileName", 0).Value = "a.txt" AndAlso List.LbLQueue.Text = "2")
        Assert.Equal("Up1", Column(List.GridThread, "WorkName")(0))
        Assert.IsAssignableFrom(Of Image)(Ui.Run(Function() List.GridThread("Progress", 0).Value))

        ' Abort the selected transfer, then Abort all: the queued one goes, the running one is asked to stop.
        Ui.Run(Sub() List.GridThread.Rows(0).Selected = True)
        Ui.Press(List.CmdCancel)
        Assert.True(Running.IsAborted())
        Ui.WaitFor(Function() List.GridThread(0, 0).Style.BackColor = Color.Yellow)
        Ui.Press(List.CmdAbortAll)
        Assert.Equal({Running}, FTPUploadThreads)
        Assert.Equal(1, TotalThreads)

        ' A click on a work selects it in the panel.
        Ui.Run(Sub()
                   Dim Cell As Rectangle = List.GridWork.GetCellDisplayRectangle(0, 1, False)
                   GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(List.GridWork, {New MouseEventArgs(MouseButtons.Left, 1, Cell.X + 2, Cell.Y + 2, 0)})
               End Sub)
        Assert.Equal("Up2", Ui.Run(Function() Panel.LstFTPUp.SelectedItem))

        ' Another tab shows its own service; the download tab has the Download/Listing switch.
        Ui.Run(Sub() Panel.TabMaster.SelectedIndex = 2)
        Ui.WaitFor(Function() List.GridWork.Columns.Contains("Files") AndAlso List.GridWork.RowCount = 1)
        Assert.Equal({"Mails"}, Column(List.GridWork, "WorkName"))
        Assert.Equal({"0"}, Column(List.GridWork, "Files"))
        Assert.False(Ui.Run(Function() List.CmdCancel.Enabled))
        Ui.Run(Sub()
                   Panel.TabMaster.SelectedIndex = 1
                   FTPListingThreads.Add(New FTPListingThread(Panel, "Dw1"))
                   FTPListingThreads(0).Start()
                   List.OptListing.Checked = True
               End Sub)
        Assert.True(Ui.Run(Function() List.GroupBox1.Visible))
        Ui.WaitFor(Function() List.GridThread("WorkName", 0).Value = "Dw1")

        ' A dialog opened with the worklist shown works, and the worklist slides away.
        Dim Options As FrmGeneralSettings = Ui.Open(Of FrmGeneralSettings)(Panel.MnuOptions)
        Ui.CloseWith(Options, Options.CmdCancel)
        Ui.Press(Panel.CmdFTPDwWorklist)
        Ui.WaitFor(Function() List.IsDisposed)
        Assert.False(WorklistIsShown)
        Ui.Run(Sub() ActiveThreads = 0)
    End Sub
End Class
