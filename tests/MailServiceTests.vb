''' <summary>
''' The mail service through FrmPanel's own queue, against aiosmtpd.
''' </summary>
<Collection("Program")>
Public Class MailServiceTests
    Inherits ProgramTest

    ''' <summary>
    ''' Each test has its own SMTP server and watched folder, created fresh for the instance.
    ''' </summary>
    Private ReadOnly Srv As Server = Server.Smtp()
    Private ReadOnly Folder As String = NewFolder("mail")

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        Srv.Dispose()
    End Sub

    ''' <summary>
    ''' Port 0 means the running server's port, while a Server.FreePort() number has nothing
    ''' listening, so every send fails. MaxActiveThreads 0 lets threads be made but keeps them from
    ''' running.
    ''' </summary>
    Private Sub StartMail(ByVal Work As MailWork, Optional ByVal Port As Integer = 0, Optional ByVal MaxActiveThreads As Integer = 5)
        Save(New Collection(Of SMTPServer) From {New SMTPServer With {.Name = "Local", .Address = "127.0.0.1", .Port = If(Port = 0, Srv.Port, Port),
                                                                     .Sender = "seismo@example.org", .Username = "user", .Password = "secret"}}, FileNames.SMTPServers)
        ' The caller supplies only the pattern, recipients, attempts and post action; the name,
        ' folder, server and state are set here.
        Work.Name = "Events"
        Work.CheckFolder = Folder
        Work.Server = "Local"
        Work.State = True
        Save(New Collection(Of MailWork) From {Work}, FileNames.MailWorks)
        Program.Start(New ProgramSettings With {.MailState = True, .MaxActiveThreads = MaxActiveThreads, .StartupLogo = False})
    End Sub

    <Fact>
    Public Sub EachNewMatchingFileIsMailedToEveryRecipientThenDeleted()
        ' old.evt is there before the start and AddAtStart is off, so it becomes a known file and
        ' is never mailed.
        IO.File.WriteAllText(IO.Path.Combine(Folder, "old.evt"), "before the start")
        StartMail(New MailWork With {.Pattern = "\.evt$", .PostAction = PostActions.Delete,
                                     .Recipients = New Collection(Of String) From {"one@example.org", "two@example.org"}})
        IO.File.WriteAllText(IO.Path.Combine(Folder, "new.evt"), "quake")
        IO.File.WriteAllText(IO.Path.Combine(Folder, "new.txt"), "not an event")

        Dim Log As String = WaitForLog(FileNames.MailLog, "File deleted")
        ' One file and two recipients give two mails, and the delete is logged only after the last
        ' of them.
        Assert.Equal(2, Regex.Matches(Log, "Mail sent - ").Count)
        Assert.True(Log.IndexOf("File deleted") > Log.LastIndexOf("Mail sent - "))
        Assert.False(IO.File.Exists(IO.Path.Combine(Folder, "new.evt")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Folder, "old.evt")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Folder, "new.txt")))
        Ui.WaitFor(Function() Srv.Printed.Contains("two@example.org") AndAlso Srv.Printed.Contains("one@example.org"))
        Assert.Contains("new.evt", Srv.Printed)
        Assert.DoesNotContain("old.evt", Srv.Printed)
        ' The sent counter counts mails, not files: 1 file × 2 recipients = 2.
        Assert.Equal(2, Ui.Run(Function() MailWorks(0).GetSentFilesNumber()))

        ' The deleted file is forgotten: a new one of the same name is sent again.
        IO.File.WriteAllText(IO.Path.Combine(Folder, "new.evt"), "aftershock")
        ' Deleting the file removed it from the known files, so the same name is mailed again and
        ' the counter reaches 2 + 2 = 4; this wait gets the longer limit of 30.
        Ui.WaitFor(Function() Regex.Matches(ReadLog(FileNames.MailLog), "File deleted").Count = 2, 30)
        Assert.Equal(4, Ui.Run(Function() MailWorks(0).GetSentFilesNumber()))
    End Sub

    <Fact>
    Public Sub ExistingFilesAreSentAtStartThenMoved()
        Dim Moved As String = NewFolder("mailmoved")
        IO.File.WriteAllText(IO.Path.Combine(Folder, "old.evt"), "before the start")
        ' With AddAtStart no file is known at the start, so old.evt is sent at the first check and
        ' then moved.
        StartMail(New MailWork With {.Pattern = ".", .AddAtStart = True, .PostAction = PostActions.Move, .MoveFolder = Moved,
                                     .Recipients = New Collection(Of String) From {"one@example.org"}})

        WaitForLog(FileNames.MailLog, "File moved")
        Assert.True(IO.File.Exists(IO.Path.Combine(Moved, "old.evt")))
        Assert.Contains("old.evt", Srv.Printed)
    End Sub

    <Fact>
    Public Sub ARefusedSendIsRetriedUpToTheLimitAndTheFileKept()
        ' FailedAttempts = 2 against a port with no server: attempts 1 and 2 are logged, there is
        ' no third, and the file is kept because no send succeeded.
        StartMail(New MailWork With {.Pattern = ".", .FailedAttempts = 2, .PostAction = PostActions.Delete,
                                     .Recipients = New Collection(Of String) From {"one@example.org"}}, Server.FreePort())
        IO.File.WriteAllText(IO.Path.Combine(Folder, "new.evt"), "quake")

        Dim Log As String = WaitForLog(FileNames.MailLog, "Max attempts limit reached")
        Assert.Contains("Send attempt n° 2", Log)
        Assert.DoesNotContain("Send attempt n° 3", Log)
        Assert.Contains("Mail not sent", Log)
        Assert.True(IO.File.Exists(IO.Path.Combine(Folder, "new.evt")))
        Ui.WaitFor(Function() MailThreads.Count = 0 AndAlso TotalThreads = 0 AndAlso ActiveThreads = 0)
    End Sub

    <Fact>
    Public Sub AFileWhoseFolderIsGoneIsNotSentAndTheQueueGoesOn()
        ' MaxActiveThreads 0 holds the single thread in the queue while its folder is deleted;
        ' raising the limit lets it run against a missing file, and with FailedAttempts 1 the
        ' first failure already reaches the limit.
        StartMail(New MailWork With {.Pattern = ".", .FailedAttempts = 1, .PostAction = PostActions.Delete,
                                     .Recipients = New Collection(Of String) From {"one@example.org"}}, MaxActiveThreads:=0)
        IO.File.WriteAllText(IO.Path.Combine(Folder, "new.evt"), "quake")
        Ui.WaitFor(Function() MailThreads.Count = 1)
        IO.Directory.Delete(Folder, True)
        Ui.Run(Sub() CurrentSettings.MaxActiveThreads = 5)

        Assert.Contains("Mail not sent", WaitForLog(FileNames.MailLog, "Max attempts limit reached"))
        ' Afterwards the queue is empty and no thread is counted, so a failing mail does not block
        ' the rest.
        Ui.WaitFor(Function() MailThreads.Count = 0 AndAlso TotalThreads = 0 AndAlso ActiveThreads = 0)
    End Sub
End Class
