Imports System.Reflection

''' <summary>
''' The FTP upload and download services through FrmPanel's own queue, against pyftpdlib.
''' </summary>
<Collection("Program")>
Public Class FtpServiceTests
    Inherits ProgramTest

    ''' <summary>
    ''' Each test gets fresh folders and its own FTP server rooted at Remote, so the files the
    ''' program uploads appear directly under Remote.
    ''' </summary>
    Private ReadOnly Remote As String = NewFolder("remote")
    Private ReadOnly Down As String = NewFolder("down")
    Private ReadOnly Srv As Server = Server.Ftp(Remote)

    ''' <summary>
    ''' The server is a field of each instance, so each test disposes the server it started.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        Srv.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the single FTP resource, Station, pointing at the local server's port; passing a
    ''' wrong password makes the server refuse the login.
    ''' </summary>
    Private Sub SaveResource(Optional ByVal Password As String = "secret")
        Save(New Collection(Of FTPSource) From {New FTPSource With {.Name = "Station", .Address = "127.0.0.1:" & Srv.Port, .UserName = "user", .Password = Password}}, FileNames.FtpSources)
    End Sub

    <Fact>
    Public Sub UploadServiceSendsMatchingFilesThenDeletesOrMoves()
        ' Local1 tests the Delete post action and Local2 tests Move; c.dat does not match \.txt$
        ' and must stay untouched on both sides.
        Dim Local1 As String = NewFolder("up1"), Local2 As String = NewFolder("up2"), Moved As String = NewFolder("moved")
        IO.File.WriteAllText(IO.Path.Combine(Local1, "a.txt"), "event a")
        IO.File.WriteAllText(IO.Path.Combine(Local1, "c.dat"), "other")
        ' The server refuses d.txt: a folder of that name stands in its place.
        IO.File.WriteAllText(IO.Path.Combine(Local1, "d.txt"), "event d")
        IO.Directory.CreateDirectory(IO.Path.Combine(Remote, "d.txt"))
        IO.File.WriteAllText(IO.Path.Combine(Local2, "b.txt"), "event b")
        SaveResource()
        Save(New Collection(Of FTPWork) From {
            New FTPWork With {.Name = "Del", .Source = Local1, .Pattern = "\.txt$", .Destination = "Station", .State = True, .PostAction = PostActions.Delete},
            New FTPWork With {.Name = "Mov", .Source = Local2, .Pattern = "\.txt$", .Destination = "Station", .State = True, .PostAction = PostActions.Move, .MoveFolder = Moved}}, FileNames.FtpUploadWorks)
        Program.Start()

        ' START SERVICE by double-clicking the status-bar label.
        Ui.Run(Sub() GetType(ToolStripItem).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Panel.FTPUpState, {EventArgs.Empty}))
        ' The reflected OnDoubleClick stands in for a user's double-click, since ToolStripItem
        ' offers no public way to raise it; the saved setting shows the service turned on.
        Assert.True(CurrentSettings.FTPUpState)
        ' Each work is selected in LstFTPUp and started by hand with CmdTransfer.
        Click(Panel.LstFTPUp, 0, Panel.CmdTransfer)
        Click(Panel.LstFTPUp, 1, Panel.CmdTransfer)

        ' WaitForLog returns the log text once it contains the phrase; the moved and deleted
        ' entries show that both post actions ran.
        Dim Log As String = WaitForLog(FileNames.UploadLog, "File moved")
        WaitForLog(FileNames.UploadLog, "File deleted")
        Assert.Equal("event a", IO.File.ReadAllText(IO.Path.Combine(Remote, "a.txt")))
        Assert.Equal("event b", IO.File.ReadAllText(IO.Path.Combine(Remote, "b.txt")))
        Assert.False(IO.File.Exists(IO.Path.Combine(Remote, "c.dat")))
        Assert.False(IO.File.Exists(IO.Path.Combine(Local1, "a.txt")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Local1, "c.dat")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Moved, "b.txt")))
        Assert.Contains("File uploaded - Work:Del", Log)
        Assert.Contains("Upload error - Work:Del; File: " & IO.Path.Combine(Local1, "d.txt"), WaitForLog(FileNames.UploadLog, "Upload error"))
        ' Once every thread has ended, d.txt is still in Local1: a failed upload skips the Delete
        ' post action.
        Ui.WaitFor(Function() TotalThreads = 0)
        Assert.True(IO.File.Exists(IO.Path.Combine(Local1, "d.txt")))
        Ui.WaitFor(Function() Panel.LblFTPUpStatus.Text.Contains("File uploaded"))
    End Sub

    <Fact>
    Public Sub RefusedLoginIsLoggedAndTheQueueGoesOn()
        Dim Local As String = NewFolder("up")
        IO.File.WriteAllText(IO.Path.Combine(Local, "a.txt"), "event a")
        SaveResource("wrong")
        Save(New Collection(Of FTPWork) From {New FTPWork With {.Name = "Up", .Source = Local, .Pattern = ".", .Destination = "Station", .State = True, .PostAction = PostActions.Delete}}, FileNames.FtpUploadWorks)
        Program.Start(New ProgramSettings With {.FTPUpState = True, .StartupLogo = False})

        Click(Panel.LstFTPUp, 0, Panel.CmdTransfer)

        Assert.Contains("Upload error - Work:Up", WaitForLog(FileNames.UploadLog, "Upload error"))
        ' The queue drains fully: no upload thread is left, and both thread counters fall back to
        ' zero.
        Ui.WaitFor(Function() FTPUploadThreads.Count = 0 AndAlso TotalThreads = 0 AndAlso ActiveThreads = 0)
        ' The file is kept, since Delete runs only after a successful upload.
        Assert.True(IO.File.Exists(IO.Path.Combine(Local, "a.txt")))
    End Sub

    <Fact>
    Public Sub ALargeUploadShowsItsProgressAndAFileTheServerRefusesIsKept()
        Dim Local As String = NewFolder("up")
        Using Big As New IO.FileStream(IO.Path.Combine(Local, "big.dat"), IO.FileMode.Create)
            ' 32 << 20 is 33,554,432 bytes, or 32 MiB; SetLength makes the file without writing
            ' its content, and the size keeps the upload going long enough for the list to show
            ' it.
            Big.SetLength(32 << 20)
        End Using
        SaveResource()
        Save(New Collection(Of FTPWork) From {New FTPWork With {.Name = "Up", .Source = Local, .Pattern = ".", .Destination = "Station", .State = True, .PostAction = PostActions.Delete}}, FileNames.FtpUploadWorks)
        Program.Start(New ProgramSettings With {.FTPUpState = True, .StartupLogo = False})
        ' The work list is opened before the transfer, so its thread grid is live when the upload
        ' starts.
        Ui.Press(Panel.CmdFTPUpWorklist)
        Dim List As FrmWorkList = Ui.OpenForm(Of FrmWorkList)()

        Click(Panel.LstFTPUp, 0, Panel.CmdTransfer)

        Ui.WaitFor(Function() List.GridThread("FileName", 0).Value = "big.dat")
        Dim Log As String = WaitForLog(FileNames.UploadLog, "Upload error")
        Ui.WaitFor(Function() TotalThreads = 0)
        ' The upload ends in an error and never in a success, and the refused file stays in Local.
        Assert.DoesNotContain("File uploaded", Log)
        Assert.True(IO.File.Exists(IO.Path.Combine(Local, "big.dat")))
    End Sub

    ''' <summary>
    ''' Shared setup for the download tests makes one work, Dw, from Station into Down, with /done
    ''' as the remote move folder. It uses the given settings when there are any and defaults
    ''' without the logo otherwise, forces the download service on either way, and checks the work
    ''' at once.
    ''' </summary>
    Private Sub StartDownload(ByVal Pattern As String, ByVal Action As PostActions, Optional ByVal Settings As ProgramSettings = Nothing)
        SaveResource()
        Save(New Collection(Of FTPWork) From {New FTPWork With {.Name = "Dw", .Source = "Station", .Pattern = Pattern, .Destination = Down,
                                                               .State = True, .PostAction = Action, .MoveFolder = "/done"}}, FileNames.FtpDownloadWorks)
        Dim Start As ProgramSettings = If(Settings, New ProgramSettings With {.StartupLogo = False})
        Start.FTPDwState = True
        Program.Start(Start)
        Click(Panel.LstFTPDw, 0, Panel.CmdCheck)
    End Sub

    <Fact>
    Public Sub DownloadServiceListsThenFetchesMatchingFilesAndDeletesThem()
        ' The space in ev 1.txt checks that a listed name containing a blank is downloaded whole.
        IO.File.WriteAllText(IO.Path.Combine(Remote, "ev 1.txt"), "one")
        IO.File.WriteAllText(IO.Path.Combine(Remote, "ev2.txt"), "two")
        IO.File.WriteAllText(IO.Path.Combine(Remote, "skip.dat"), "no")
        ' A remote folder whose name matches the pattern must not be downloaded, created locally
        ' or logged.
        IO.Directory.CreateDirectory(IO.Path.Combine(Remote, "dir.txt"))

        StartDownload("\.txt$", PostActions.Delete)

        Dim Log As String = WaitForLog(FileNames.DownloadLog, "Listing completed")
        ' There are two deletions, one for each downloaded .txt file, while skip.dat stays on the
        ' server.
        Ui.WaitFor(Function() Regex.Matches(ReadLog(FileNames.DownloadLog), "File deleted").Count = 2)
        Dim Dest As String = FTPDownloadWorks(0).Destination
        Assert.Equal("one", IO.File.ReadAllText(IO.Path.Combine(Dest, "ev 1.txt")))
        Assert.Equal("two", IO.File.ReadAllText(IO.Path.Combine(Dest, "ev2.txt")))
        Assert.False(IO.File.Exists(IO.Path.Combine(Dest, "skip.dat")))
        Assert.False(IO.Directory.Exists(IO.Path.Combine(Dest, "dir.txt")))
        Assert.False(IO.File.Exists(IO.Path.Combine(Remote, "ev2.txt")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Remote, "skip.dat")))
        Assert.DoesNotContain("dir.txt", ReadLog(FileNames.DownloadLog))
    End Sub

    <Fact>
    Public Sub SingleFilePatternDownloadsWithoutListingAndRenamesIntoFtpFolder()
        IO.File.WriteAllText(IO.Path.Combine(Remote, "a.txt"), "A")
        IO.File.WriteAllText(IO.Path.Combine(Remote, "b.txt"), "B")
        IO.File.WriteAllText(IO.Path.Combine(Remote, "c.txt"), "C")
        IO.Directory.CreateDirectory(IO.Path.Combine(Remote, "done"))

        ' The anchored alternatives name exact files, so a.txt and b.txt are fetched directly and
        ' no Listing line reaches the log; Move renames each into the remote done folder made
        ' above.
        StartDownload("^a.txt$|^b.txt$", PostActions.Move)

        Ui.WaitFor(Function() Regex.Matches(ReadLog(FileNames.DownloadLog), "File renamed").Count = 2)
        Assert.True(IO.File.Exists(IO.Path.Combine(Remote, "done", "a.txt")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Remote, "done", "b.txt")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Remote, "c.txt")))
        Assert.Equal("B", IO.File.ReadAllText(IO.Path.Combine(FTPDownloadWorks(0).Destination, "b.txt")))
        Assert.DoesNotContain("Listing", ReadLog(FileNames.DownloadLog))
    End Sub

    <Fact>
    Public Sub RemoteFilesThatCantBeWrittenLocallyAreLoggedAndKept()
        IO.File.WriteAllText(IO.Path.Combine(Remote, "evil.txt"), "x")
        ' A folder of the remote file's name stands in Destination.
        IO.File.WriteAllText(IO.Path.Combine(Remote, "ev.txt"), "x")
        IO.Directory.CreateDirectory(IO.Path.Combine(Down, "ev.txt"))

        ' ^../evil.txt$ names a file above Destination and is refused as an invalid file name;
        ' ev.txt fails because the folder made above occupies its local path.
        StartDownload("^../evil.txt$|^ev.txt$", PostActions.Delete)

        Ui.WaitFor(Function() Regex.Matches(ReadLog(FileNames.DownloadLog), "Download error").Count = 2 AndAlso TotalThreads = 0)
        Assert.Contains("Invalid file name", ReadLog(FileNames.DownloadLog))
        ' Nothing is written into the data folder under Ui.Dir, and the Delete post action runs
        ' for neither file.
        Assert.False(IO.File.Exists(IO.Path.Combine(Ui.Dir, "data", "evil.txt")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Remote, "evil.txt")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Remote, "ev.txt")))
    End Sub

    <Fact>
    Public Sub ListingStopsAtThePerTaskThreadLimit()
        For Each Name As String In {"a.txt", "b.txt", "c.txt", "d.txt"}
            IO.File.WriteAllText(IO.Path.Combine(Remote, Name), Name)
        Next

        ' MaxThreadPerTask = 1 lets the work make a single download thread, though four files
        ' match.
        StartDownload("\.txt$", PostActions.NoAction, New ProgramSettings With {.MaxThreadPerTask = 1, .StartupLogo = False})

        Assert.Contains("has generated too much download threads", WaitForLog(FileNames.DownloadLog, "Listing completed"))
        Ui.WaitFor(Function() TotalThreads = 0)
        ' Only one file reaches Destination; the listing logs the limit and still completes.
        Assert.Single(IO.Directory.GetFiles(FTPDownloadWorks(0).Destination))
    End Sub
End Class
