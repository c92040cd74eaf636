' Runs the panel's work queues and handles the mail, regex-test and menu actions of the main form.
' Two timers drive the queues. QueueMaker turns enabled upload, download and mail works into queue
' entries, and QueueConsumer starts worker threads up to MaxActiveThreads. TotalThreads counts
' queued entries and ActiveThreads counts running workers; both, and the queue collections, change
' under FTPLock, which the timers and the mail workers share. A mail worker sends one file to one
' recipient, then either requeues its entry for another attempt or removes it and deletes or moves
' the file once no other entry for that file remains.
Imports System.Net
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports System.Collections.ObjectModel

Partial Public Class FrmPanel
    Inherits System.Windows.Forms.Form

#Region " Functions for mail "

    ''' <summary>
    ''' Checks the mail work fields in a fixed order, shows a message for the first that fails and
    ''' returns False, so each call reports only one problem. Recipients are read from the selected
    ''' work in MailWorks, not from a field on this form, because they are edited in the recipients
    ''' dialog.
    ''' </summary>
    Private Function MailDataIsValid() As Boolean

        If TxtMailName.Text = "" Then
            MsgBox("Name is required")
            TxtMailName.Focus()

            Return False
        End If

        If NameExists(TxtMailName.Text, LstMail) Then
            MsgBox("Name already in use")
            TxtMailName.Focus()

            Return False
        End If

        If TxtMailFolder.Text = "" Then
            MsgBox("Folder to check is required")

            Return False
        End If

        If CmbMailServer.Text = "" Then
            MsgBox("Server is required")

            Return False
        End If

        ' Text that is not a whole number fails here, as does a value outside the range.
        If Not CheckAttempts(TxtMailRetry.Text) Then
            MsgBox("Frequency must be between " & MinAttempts.ToString & "and " & MaxAttempts.ToString)
            TxtMailRetry.Focus()

            Return False
        End If

        If MailWorks.Item(LstMail.SelectedIndex).Recipients.Count <= 0 Then
            MsgBox("At least one recipient is required")

            Return False
        End If

        If OptMailMove.Checked Then
            If TxtMailMove.Text = "" Then
                MsgBox("Folder for moved files is required")

                Return False
            End If

            ' The comparison is an exact string match, so two different spellings of the same
            ' folder pass it.
            If TxtMailFolder.Text = TxtMailMove.Text Then
                MsgBox("Folder for moved files must be different than source folder")

                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Integer.TryParse rejects empty text, decimals and numbers beyond the Integer range, so each
    ''' of these returns False before the range test.
    ''' </summary>
    Private Function CheckAttempts(ByVal Value As String) As Boolean
        Dim Tmp As Integer

        If Not Integer.TryParse(Value, Tmp) Then Return False
        ' The accepted range is MinAttempts to MaxAttempts inclusive.
        If Tmp < MinAttempts Or Tmp > MaxAttempts Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Opens the recipients dialog modally and tells it which work to edit by index; with an empty
    ''' list nothing opens.
    ''' </summary>
    Private Sub CmdEditRecip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEditRecip.Click
        If LstMail.Items.Count > 0 Then
            OnlyPanelShown = False
            FrmRecipients.WorkIndex = LstMail.SelectedIndex
            FrmRecipients.ShowDialog()
        End If
    End Sub

    Private Sub CmdMailServiceState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMailServiceState.Click
        ChangeStatusLabelState(MailState, CmdMailServiceState, LblMailState)
    End Sub

    ''' <summary>
    ''' Toggles the selected mail work. Stopping only clears State and re-enables the fields.
    ''' Starting first applies the form fields through ApplyMail and checks that the saved folder
    ''' exists; the work is then marked as running even while the mail service is off, but StartWork
    ''' is called only when the service is on. Both paths redraw the button and save the works, even
    ''' when starting failed.
    ''' </summary>
    Private Sub CmdMailTaskState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMailTaskState.Click

        If LstMail.SelectedIndex <> -1 Then
            If MailWorks.Item(LstMail.SelectedIndex).State Then
                MailWorks.Item(LstMail.SelectedIndex).State = False
                EnableMailText()
            Else
                If ApplyMail() Then
                    ' FolderToCheckExists reads the folder from the work itself, which is why
                    ' ApplyMail must succeed first.
                    If FolderToCheckExists(LstMail.SelectedIndex) Then
                        If CurrentSettings.MailState Then
                            MailWorks.Item(LstMail.SelectedIndex).StartWork()
                        End If

                        MailWorks.Item(LstMail.SelectedIndex).State = True
                        DisableMailText()
                    End If
                End If
            End If

            DrawStateButton(CmdMailTaskState, LblMailTState, MailWorks.Item(LstMail.SelectedIndex).State)

            SaveMailWorks()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the work's folder exists. Otherwise it marks the work stopped, saves the
    ''' list and tells the user, so callers only have to act on True.
    ''' </summary>
    Private Function FolderToCheckExists(ByVal WorkIndex As Integer) As Boolean
        Dim Message As String

        If My.Computer.FileSystem.DirectoryExists(MailWorks.Item(WorkIndex).CheckFolder) Then
            Return True
        Else
            MailWorks.Item(WorkIndex).State = False
            SaveMailWorks()

            Message = "The mail work " & MailWorks.Item(WorkIndex).Name & " can't start."
            Message = Message & vbCrLf & "The folder to check doesn't exists."
            MsgBox(Message)

            Return False
        End If
    End Function

    ''' <summary>
    ''' Both browse buttons do nothing while the work list is empty.
    ''' </summary>
    Private Sub CmdMailBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMailBrowse.Click
        If LstMail.Items.Count > 0 Then _
            Call ChangeFolder(TxtMailFolder, "Select the folder to check")
    End Sub

    Private Sub CmdMailBrMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMailBrMove.Click
        If LstMail.Items.Count > 0 Then _
            Call ChangeFolder(TxtMailMove, "Select the folder for moved files")
    End Sub

    ''' <summary>
    ''' While the list is open, shows the address of the server under the mouse as a tooltip for
    ''' 1000 ms. The tooltip sits just below the cursor, moved down by the cursor height minus 10
    ''' pixels, and DropDownClosed hides it.
    ''' </summary>
    Private Sub CmbMailServer_ChangeSelectionOnDropdown(ByVal Index As Integer) Handles CmbMailServer.ChangeSelectionOnDropdown
        Dim Pos As Point = New Point(CmbMailServer.PointToClient(Cursor.Position))
        Dim StartPoint As Point = New Point(Pos.X, Pos.Y + Cursor.Size.Height - 10)

        ' The server is found by the item's name: PopulateSMTPServersCombo skips blank-named
        ' servers, so Index need not be a position in SMTPServers.
        ComboToolTip.Show(FindServerData(CmbMailServer.Items(Index)).Address, CmbMailServer, StartPoint, 1000)
    End Sub

    Private Sub CmbMailServer_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbMailServer.DropDownClosed
        ComboToolTip.Hide(CmbMailServer)
    End Sub

#End Region

#Region " Generic functions "

    ''' <summary>
    ''' Prefixes the text with the current date and time. Mail workers reach this through a
    ''' ChangeStatusBarDelegate with Invoke or BeginInvoke, so for them it runs on the form's
    ''' thread.
    ''' </summary>
    Private Sub ChangeMailStatusBar(ByVal NewText As String)
        LblMailStatus.Text = Now.ToString & " - " & NewText
    End Sub

    ''' <summary>
    ''' Toggles the sliding worklist and keeps the button text and WorklistIsShown in step;
    ''' WorklistShown is set to the mail service before the slide starts.
    ''' </summary>
    Private Sub CmdMailWorklist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMailWorklist.Click

        If WorklistIsShown Then
            FrmWorkList.SlideHide()
            CmdMailWorklist.Text = "Show worklist >>"
            WorklistIsShown = False
        Else
            WorklistShown = Services.MailService
            FrmWorkList.SlideShow()
            CmdMailWorklist.Text = "Hide worklist <<"
            WorklistIsShown = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared folder browser on the box's current path, if it has one, and writes the
    ''' chosen path back. The dialog result is not checked; the box changes only when SelectedPath
    ''' is not empty after the dialog closes.
    ''' </summary>
    Private Sub ChangeFolder(ByVal Box As TextBox, ByVal Description As String)
        Dim FolderPath As String

        With FolderBrowser
            .Description = Description

            If Box.Text <> "" Then _
                .SelectedPath = Box.Text

            .ShowDialog()
            FolderPath = .SelectedPath

            If FolderPath <> "" Then
                Box.Text = FolderPath
                Box.Select(Box.Text.Length, 1)
                .Dispose()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same test as CheckAttempts, but with the MinFrequency and MaxFrequency bounds, both
    ''' inclusive.
    ''' </summary>
    Private Function CheckFrequency(ByVal Value As String) As Boolean
        Dim Tmp As Integer

        If Not Integer.TryParse(Value, Tmp) Then Return False
        If Tmp < MinFrequency Or Tmp > MaxFrequency Then Return False
        Return True
    End Function

    ''' <summary>
    ''' A running work shows the stop image and label and a stopped one the play image, so the
    ''' button always offers the opposite action.
    ''' </summary>
    Private Sub DrawStateButton(ByVal CButton As Button, ByVal CLabel As Label, ByVal State As Boolean)
        If State Then
            CButton.BackgroundImage = My.Resources._Stop
            CLabel.Text = "Stop work"
        Else
            CButton.BackgroundImage = My.Resources._Play
            CLabel.Text = "Start work"
        End If
    End Sub

    Public Sub PopulateFTPSourcesCombo()
        PopulateCombo(CmbFTPUpDest)
        PopulateCombo(CmbFTPDwSource)
    End Sub

    ''' <summary>
    ''' Rebuilds the list from FTPSources and skips blank names, so positions in the combo need not
    ''' match positions in FTPSources and lookups have to go by name.
    ''' </summary>
    Private Sub PopulateCombo(ByVal Combo As ComboBox)
        Combo.Items.Clear()

        For Cont As Integer = 0 To FTPSources.Count - 1
            If FTPSources.Item(Cont).Name <> "" Then _
                Combo.Items.Add(FTPSources.Item(Cont).Name)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same rule as PopulateCombo, but for SMTPServers, which is why server lookups go
    ''' through FindServerData by name.
    ''' </summary>
    Public Sub PopulateSMTPServersCombo()
        CmbMailServer.Items.Clear()

        For Cont As Integer = 0 To SMTPServers.Count - 1
            If SMTPServers.Item(Cont).Name <> "" Then _
                CmbMailServer.Items.Add(SMTPServers.Item(Cont).Name)
        Next
    End Sub

    ' Funzione di verifica che il pattern inserito sia del tipo ^abc$|^cba$ ecc: restituisce
    ' true anche se perfezionata dalla modifica selezione file utilizzata sulla griglia selezione
    ' file. false in tutti gli altri casi
    Private Function IsSingleFileRegexp(ByVal Pattern As String, ByRef FileNames As Collection(Of String)) As Boolean
        Dim Pos As Integer

        ' Example: "^ev1.txt$|^ev2.txt$" adds "ev1.txt" and "ev2.txt" and returns True.
        ' "^ev1.txt$|ev2" returns False, but "ev1.txt" has already been added. Names are
        ' unescaped, so "^ev1\.txt$" adds "ev1.txt" too. An empty pattern returns False.
        Do
            ' Each pass takes one ^name$ term from the front of the local copy of Pattern. It then
            ' needs either the end of the string or |^ to begin the next term, and drops the | so
            ' the next pass sees the ^. FileNames is only appended to, never cleared.
            If Pattern.StartsWith("^") Then
                Pattern = Pattern.Remove(0, 1)
                Pos = Pattern.IndexOf("$")

                If Pos <> -1 Then
                    FileNames.Add(Regex.Unescape(Pattern.Substring(0, Pos)))
                    Pattern = Pattern.Remove(0, Pos + 1)

                    If Pattern.Length = 0 Then
                        Return True
                    Else
                        If Pattern.StartsWith("|^") Then
                            Pattern = Pattern.Remove(0, 1)
                        Else
                            Return False
                        End If
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Loop

    End Function

    ''' <summary>
    ''' Colours an enabled box by its pattern: red for a pattern that does not compile, blue for an
    ''' exact list of file names, green for any other valid pattern. RegexpTest then fades the
    ''' colour back to white. Only one box is tracked at a time, through TestedBox.
    ''' </summary>
    Private Sub TestPattern(ByVal Box As TextBox)
        If Box.Enabled Then
            Select Case TestRegexp(Box.Text)
                Case RegexpTypes.Invalid
                    Box.BackColor = Color.FromArgb(255, 0, 0)

                Case RegexpTypes.SingleReg
                    Box.BackColor = Color.FromArgb(0, 0, 255)

                Case RegexpTypes.Valid
                    Box.BackColor = Color.FromArgb(0, 255, 0)

            End Select

            TestedBox = Box
            RegexpTest.Start()
        End If
    End Sub

    ''' <summary>
    ''' Compiles the pattern by matching it against an empty string; only the exception matters, and
    ''' the match result is ignored. An empty pattern compiles and is not a file list, so it counts
    ''' as Valid.
    ''' </summary>
    Private Function TestRegexp(ByVal Exp As String) As RegexpTypes
        Dim Target As String = ""
        Dim Files As New Collection(Of String)

        Try
            Regex.IsMatch(Target, Exp)
        Catch ex As Exception
            Return RegexpTypes.Invalid
        End Try

        If IsSingleFileRegexp(Exp, Files) Then
            Return RegexpTypes.SingleReg
        Else
            Return RegexpTypes.Valid
        End If
    End Function

#End Region

#Region " Work threading - Queue creation "

    ''' <summary>
    ''' Each service is scanned only while its switch in CurrentSettings is on. Turning a service
    ''' off stops new entries, but the consumer still starts entries that are already queued.
    ''' </summary>
    Private Sub QueueMaker_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueMaker.Tick

        If CurrentSettings.FTPUpState Then _
            Call MakerCheckFTPList(FTPUploadWorks, FTPTypes.Upload)

        If CurrentSettings.FTPDwState Then _
            Call MakerCheckFTPList(FTPDownloadWorks, FTPTypes.Download)

        If CurrentSettings.MailState Then _
            Call MakerCheckMailList()

    End Sub

    ''' <summary>
    ''' For each running work, counts down its expiration. Once the work has expired, its entries
    ''' are queued if TotalThreads is below MaxTotalThreads, and then the count restarts. At the
    ''' limit StartCounting is skipped, and the test repeats on later ticks.
    ''' </summary>
    Private Sub MakerCheckFTPList(ByVal List As Collection(Of FTPWork), ByVal Type As Char)

        For Cont As Integer = 0 To List.Count - 1

            With List.Item(Cont)

                If .State Then

                    If Not .IsExpired Then _
                        .DecreaseExpiration()

                    If .IsExpired Then
                        ' The limit check and the additions to TotalThreads happen under one lock,
                        ' so workers cannot change the counter between them.
                        SyncLock FTPLock
                            If TotalThreads < CurrentSettings.MaxTotalThreads Then
                                Call GenerateFTPWorkThreads(List.Item(Cont), Type)
                                .StartCounting()
                            End If
                        End SyncLock
                    End If

                End If

            End With

        Next

    End Sub

    ' Inserisce le entry FTPThread nelle apposite code
    Private Sub GenerateFTPWorkThreads(ByVal Work As FTPWork, ByVal Type As Char)
        ' Uploads scan the local source folder and queue one entry for each matching file.
        ' Downloads queue one entry per name when the pattern is an exact file list with no more
        ' names than MaxThreadPerTask, and otherwise one listing entry for the work. Entries whose
        ' Exists is True are neither added nor counted.
        Dim Files As ReadOnlyCollection(Of String)
        Dim Entry As FTPThread
        Dim FilesToDownload As New Collection(Of String)
        Dim GenerateCont As Integer = 0


        If Type = FTPTypes.Upload Then

            Try
                Files = My.Computer.FileSystem.GetFiles(Work.Source)

                For Cont As Integer = 0 To Files.Count - 1

                    ' One pass adds up to MaxThreadPerTask entries. After that, every remaining file
                    ' writes one log line.
                    If GenerateCont < CurrentSettings.MaxThreadPerTask Then

                        ' The pattern is tested against the bare file name, not the full path.
                        If RegexpMatches(IO.Path.GetFileName(Files.Item(Cont)), Work.Pattern) Then

                            Entry = New FTPUploadThread(Me, Work.Name, Files.Item(Cont))

                            If Not Entry.Exists Then
                                FTPUploadThreads.Add(Entry)
                                TotalThreads += 1
                                GenerateCont += 1
                            End If

                        End If

                    Else
                        UploadLog.Write("FTP upload work " + Work.Name + " has generated too much threads")
                    End If

                Next

            Catch ex As IO.IOException
                ' Only IOException is handled here, for example when the source folder is missing;
                ' the work stays enabled, and StartCounting in the caller still runs.
                LblFTPUpStatus.Text = Now.ToString & " - FTP upload error - Work: " & Work.Name
                UploadLog.Write("FTP upload error - Work: " & Work.Name & " - Error: " & ex.Message)
            End Try

        Else
            ' A list of three exact names with MaxThreadPerTask 5 gives three download entries.
            ' With MaxThreadPerTask 2 it gives none, only a log line and no listing entry.
            If IsSingleFileRegexp(Work.Pattern, FilesToDownload) Then

                ' Genero n sottothread in base al numero di file da scaricare
                If FilesToDownload.Count <= CurrentSettings.MaxThreadPerTask Then
                    For Cont As Integer = 0 To FilesToDownload.Count - 1

                        Entry = New FTPDownloadThread(Me, Work.Name, FilesToDownload.Item(Cont))

                        If Not Entry.Exists Then
                            FTPDownloadThreads.Add(Entry)
                            TotalThreads += 1
                            GenerateCont += 1
                        End If

                    Next
                Else
                    DownloadLog.Write("FTP download work " + Work.Name + " has generated too much threads")
                End If

            Else

                ' A pattern that is not an exact list becomes one listing entry, and any names
                ' IsSingleFileRegexp collected before returning False are discarded.
                Entry = New FTPListingThread(Me, Work.Name)

                If Not Entry.Exists Then
                    FTPListingThreads.Add(Entry)
                    TotalThreads += 1
                    GenerateCont += 1
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' On each QueueMaker tick, asks every running mail work for new files while TotalThreads is
    ''' below MaxTotalThreads, and otherwise flags the work as waiting. GetNewFiles is called
    ''' outside the lock, and UpdateKnownFiles runs only after GenerateMailThreads has returned.
    ''' </summary>
    Private Sub MakerCheckMailList()
        Dim Files As Collection(Of String)

        For Cont As Integer = 0 To MailWorks.Count - 1

            If MailWorks.Item(Cont).State Then

                ' Caso speciale: i thread è sottila, ma possono essere aggiunti thread
                ' senza sforare il limite massimo: è necessario l'aggiunta per poter lanciare
                ' la coda
                If TotalThreads < CurrentSettings.MaxTotalThreads Then

                    MailWorks.Item(Cont).IsWaiting = False
                    Files = MailWorks.Item(Cont).GetNewFiles

                    If Files.Count > 0 Then
                        ' Workers change the queue and the counters too, under the same lock.
                        SyncLock FTPLock
                            Call GenerateMailThreads(MailWorks.Item(Cont), MailWorks.Item(Cont).Recipients, Files)
                        End SyncLock
                        MailWorks.Item(Cont).UpdateKnownFiles()
                    End If

                Else
                    MailWorks.Item(Cont).IsWaiting = True
                End If

            End If

        Next

    End Sub

#End Region

#Region " Work threading - Queue consumer "

    ''' <summary>
    ''' QueueCurrent cycles through 0, 1 and 2, so ticks go upload, download, mail, upload and so
    ''' on. Each of these three lists gets a chance every third tick, while listings get one on
    ''' every tick.
    ''' </summary>
    Private Sub QueueConsumer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueueConsumer.Tick
        ' Priorità ai listing, poi upload, poi download, mail (1:4)
        CheckFTPList(FTPListingThreads)

        Select Case QueueCurrent
            Case 0
                CheckFTPList(FTPUploadThreads)

            Case 1
                CheckFTPList(FTPDownloadThreads)

            Case 2
                CheckMailList()

        End Select

        If QueueCurrent = 2 Then
            QueueCurrent = 0
        Else
            QueueCurrent += 1
        End If
    End Sub


    ''' <summary>
    ''' Starts the first entry that is not active, provided ActiveThreads is below MaxActiveThreads,
    ''' so at most one thread starts per call. The entry is started and given the new thread's id
    ''' before that thread runs, all under FTPLock. At the limit nothing changes, and the entry
    ''' waits for a later tick.
    ''' </summary>
    Private Sub CheckFTPList(ByVal List As Collection(Of FTPThread))
        Dim Cont, ReadyIndex As Integer
        Dim ReadyFound As Boolean
        Dim T As Threading.Thread

        SyncLock FTPLock

            ReadyFound = False
            Cont = 0

            Do While Cont < List.Count And Not ReadyFound
                If Not List.Item(Cont).IsActive Then
                    ReadyFound = True
                    ReadyIndex = Cont
                End If

                Cont += 1
            Loop

            If ReadyFound Then
                If ActiveThreads < CurrentSettings.MaxActiveThreads Then
                    ' Background threads do not keep the process alive once the form has closed.
                    T = New Threading.Thread(AddressOf FTPWorkerThread)
                    T.IsBackground = True
                    List.Item(ReadyIndex).Start()
                    List.Item(ReadyIndex).ThreadId = T.ManagedThreadId
                    T.Start(List.Item(ReadyIndex))
                    ActiveThreads += 1
                End If
            End If
        End SyncLock

    End Sub

    ''' <summary>
    ''' Runs on the new background thread; the entry passed to Thread.Start arrives as Object and is
    ''' cast back.
    ''' </summary>
    Private Sub FTPWorkerThread(ByVal Data As Object)
        CType(Data, FTPThread).FTPExecute()
    End Sub

    ''' <summary>
    ''' Works like CheckFTPList, but an entry is eligible only when it is inactive and WritingIsOver
    ''' is True. An entry re-added after a failed attempt sits at the end, so entries ahead of it
    ''' are tried first.
    ''' </summary>
    Private Sub CheckMailList()
        Dim Cont, ReadyIndex As Integer
        Dim ReadyFound As Boolean

        SyncLock FTPLock

            ReadyFound = False
            Cont = 0

            Do While Cont < MailThreads.Count And Not ReadyFound
                If Not MailThreads(Cont).IsActive AndAlso MailThreads(Cont).WritingIsOver Then
                    ReadyFound = True
                    ReadyIndex = Cont
                End If

                Cont += 1
            Loop

            If ReadyFound Then
                If ActiveThreads < CurrentSettings.MaxActiveThreads Then
                    MailThreads(ReadyIndex).Start()
                    Dim t As New Threading.Thread(AddressOf MailWorkerThread)
                    t.IsBackground = True
                    t.Start(MailThreads(ReadyIndex))
                    ActiveThreads += 1
                End If
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Sends one file to one recipient, logs the result and updates the queue. Setup and sending
    ''' run outside FTPLock; only the queue and counter changes and the file action take the lock,
    ''' and the log is written after the lock is released.
    ''' </summary>
    Private Sub MailWorkerThread(ByVal Data As Object)

        Dim barStatus As String
        Dim sendingStatus As String
        Dim LastAttempt As Integer
        Dim Sender As SmtpClient
        Dim Message As String

        Dim MexSending As New ChangeStatusBarDelegate(AddressOf ChangeMailStatusBar)

        Dim Mail As New MailMessage
        Dim Ret As Boolean
        Dim LeavesQueue As Boolean = True
        Dim MailFileName As String
        Dim CurrWork As MailWork
        Dim Server As SMTPServer

        Ret = False

        ' The work and its server are looked up by name on each attempt, so edits made to them
        ' after the entry was queued are used.
        CurrWork = FindMailParentWorkData(CType(Data, MailThread).ParentWork)
        Server = FindServerData(CurrWork.Server)
        Sender = New SmtpClient(Server.Address, Server.Port)
        MailFileName = System.IO.Path.GetFileName(CType(Data, MailThread).FileName)

        ' sendingStatus carries the full path for the log, and barStatus only the file name for
        ' the status bar.
        sendingStatus = "Work:" & CType(Data, MailThread).ParentWork & "; File: " & CType(Data, MailThread).FileName &
            "; Recipient: " & CType(Data, MailThread).Recipient
        barStatus = "Work: " & CType(Data, MailThread).ParentWork & "; File: " & MailFileName &
            "; Recipient: " & CType(Data, MailThread).Recipient
        Message = "Mail sending started - Send attempt n° " & CType(Data, MailThread).AttemptNumber.ToString & " - " & sendingStatus

        Sender.Credentials = New NetworkCredential(Server.Username, Server.Password)
        Sender.EnableSsl = Server.UseSSL
        ' MaxIdleTime is in milliseconds. A ConnectionLeaseTimeout of 0 closes the pooled
        ' connection after each send instead of reusing it. Mono's SmtpClient has no ServicePoint
        ' and pools nothing: it opens a connection for each send.
        Try
            Sender.ServicePoint.MaxIdleTime = 25
            Sender.ServicePoint.ConnectionLeaseTimeout = 0
        Catch ex As NotImplementedException
        End Try
        ' SmtpClient.Timeout is in milliseconds; the configured value is used as it is.
        Sender.Timeout = CurrentSettings.Timeout

        ' Sender, From and ReplyTo all use the server's configured sender address, and the
        ' attached file's name appears in the subject and the body.
        With Mail
            .Sender = New MailAddress(Server.Sender)
            .From = New MailAddress(Server.Sender)
            .ReplyTo = New MailAddress(Server.Sender)
            .To.Add(CType(Data, MailThread).Recipient)
            .Subject = "OBMERO - Event file " & MailFileName
            .Body = "Gentile destinatario," & vbCrLf

            .Body &= "questo messaggio è stato generato automaticamente da SEISMONET " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & " per l'invio del file sismico " & MailFileName & vbCrLf
            .Body &= "Cordiali saluti" & vbCrLf & "OBMERO"
            .DeliveryNotificationOptions = DeliveryNotificationOptions.OnFailure
            .BodyEncoding = System.Text.Encoding.UTF8
        End With

        ' The outer handlers cover an attachment file that is missing, locked or whose folder is
        ' gone. Send failures are caught by the inner one, and all paths fall through to the retry
        ' logic with Ret = False.
        Try
            Mail.Attachments.Add(New Attachment(CType(Data, MailThread).FileName))
            Try
                ' Invoke blocks until the form has shown the text; it is called before the lock is
                ' taken.
                Me.Invoke(MexSending, "Mail sending started - Send attempt n° " & CType(Data, MailThread).AttemptNumber.ToString & " - " & barStatus)

                Sender.Send(Mail)
                Ret = True

            Catch ex As Exception
                Me.Invoke(MexSending, "Mail not sent - " & barStatus)
                Message = Message & vbCrLf & "Mail not sent - " & sendingStatus & vbCrLf & "Error cause - " & ex.Message
            End Try

        Catch ex As IO.FileNotFoundException
            Message = Message & vbCrLf & "Mail not sent - " & sendingStatus & vbCrLf & "Error cause: attachment not found"

        Catch ex As IO.IOException
            Message = Message & vbCrLf & "Mail not sent - " & sendingStatus & vbCrLf & "Error cause - " & ex.Message

        Finally
            ' Disposing the attachments releases the file, which must happen before the delete or
            ' move below. Mono's MailMessage.Dispose leaves them open, so they are disposed first.
            Mail.Attachments.Dispose()
            Mail.Dispose()
            Sender.Dispose()
        End Try

        ' The queue and the counters are shared with the panel's timers and the other workers, so
        ' they change under FTPLock. Nothing here waits for the panel's thread, which may wait for
        ' the lock: the status bar is updated with BeginInvoke.
        SyncLock FTPLock
            If Not Ret Then
                ' Non si è verificato un successo

                CType(Data, MailThread).AttemptNumber += 1

                ' If AttemptNumber starts at 1 and FailedAttempts is 3, failures raise it to 2, 3
                ' and then 4, so the entry is requeued twice and dropped on the third failure.
                If CType(Data, MailThread).AttemptNumber > CurrWork.FailedAttempts Then
                    ' Tolgo dalla coda
                    Message &= vbCrLf & "Max attempts limit reached - " & sendingStatus

                    ' Dimunuisco il contatore globale dei thread
                    TotalThreads -= 1
                Else
                    ' A retry appends the same object to the end of MailThreads. The Remove further
                    ' down takes out only the first occurrence, which is the original slot, so the net
                    ' effect is that the entry moves to the back of the queue. LeavesQueue = False
                    ' keeps the file where it is until a later attempt ends.
                    CType(Data, MailThread).Block()
                    MailThreads.Add(CType(Data, MailThread))
                    LeavesQueue = False
                End If
            Else
                CurrWork.NotifyFileSending()

                Me.BeginInvoke(MexSending, "Mail sent - " & barStatus)

                Message = Message & vbCrLf & "Mail sent - " & sendingStatus
                ' Qualcuno delle vecchie scritture deve togliersi dalla coda di lavoro
                TotalThreads -= 1
            End If


            ' Rimuovo comunque dalle threads perchè la funzione è finita
            LastAttempt = CType(Data, MailThread).AttemptNumber

            MailThreads.Remove(CType(Data, MailThread))
            ' ActiveThreads falls on every outcome, which frees a slot for QueueConsumer.
            ActiveThreads = ActiveThreads - 1

            If LeavesQueue Then
                ' A file that still has another entry in MailThreads stays where it is; the delete
                ' or move is done by an entry that finishes when no other entry remains for that
                ' file.
                If Not ExistsMailThreads(CType(Data, MailThread).FileName) Then
                    ' Non devo togliere il file dalla cartella se ci sono tentativi ancora aperti
                    ' per quel file, o se la cosa è a nuova coda
                    ' vado avanti con lo spostamento/cancellazione file
                    Select Case CurrWork.PostAction
                        Case PostActions.Delete
                            ' LastAttempt is at most FailedAttempts only after a successful send, so
                            ' an exhausted file is never deleted. The Move branch has no such check
                            ' and moves it either way.
                            If LastAttempt <= CurrWork.FailedAttempts Then
                                Try
                                    My.Computer.FileSystem.DeleteFile(CType(Data, MailThread).FileName)
                                    Message = Message & vbCrLf & "File deleted - " & sendingStatus
                                    ' CancelFromKnownFiles is called only once the delete has
                                    ' succeeded; the move branch follows the same rule.
                                    CurrWork.CancelFromKnownFiles(CType(Data, MailThread).FileName)

                                Catch ex As Exception
                                    Message = Message & vbCrLf & "File not deleted - " & sendingStatus & " - Error: " & ex.Message
                                End Try
                            Else
                                ' Raggiunti limita massimo di tentativi di invio
                            End If

                        Case PostActions.Move
                            Try
                                ' MoveFile without an overwrite argument throws if the target name
                                ' already exists in MoveFolder; the catch below then logs the
                                ' error, and the file stays in the source folder.
                                My.Computer.FileSystem.MoveFile(CType(Data, MailThread).FileName, CurrWork.MoveFolder & "\" &
                                                                System.IO.Path.GetFileName(CType(Data, MailThread).FileName))
                                Message = Message & vbCrLf & "File moved - " & sendingStatus
                                CurrWork.CancelFromKnownFiles(CType(Data, MailThread).FileName)

                            Catch ex As Exception
                                Message = Message & vbCrLf & "File not moved - " & sendingStatus & " - Error: " & ex.Message
                            End Try

                    End Select
                End If
            End If
        End SyncLock

        ' The log is written once per attempt, outside the lock, with every step appended to
        ' Message.
        MailLog.Write(Message & vbCrLf)

    End Sub

    ''' <summary>
    ''' Compares full paths exactly. It is called after this entry has been removed, so it only sees
    ''' other entries.
    ''' </summary>
    Private Function ExistsMailThreads(ByVal FileToSearch As String) As Boolean

        For Cont As Integer = 0 To MailThreads.Count - 1
            If MailThreads.Item(Cont).FileName = FileToSearch Then _
                Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Linear search by name; the first match wins, and an unknown name returns Nothing.
    ''' </summary>
    Private Function FindServerData(ByVal ServerName As String) As SMTPServer
        For Cont As Integer = 0 To SMTPServers.Count - 1
            If SMTPServers.Item(Cont).Name = ServerName Then _
                Return SMTPServers.Item(Cont)
        Next

        Return Nothing
    End Function

#End Region

#Region " Regex timer tick "

    ''' <summary>
    ''' Fades TestedBox one step per tick: the full channel stays at 255 while the other two rise by
    ''' 5. From red (255, 0, 0) it takes 51 ticks to reach (255, 255, 255). Both values then carry
    ''' an alpha of 255, so their ARGB matches Color.White and the first case stops the timer.
    ''' </summary>
    Private Sub RegexpTest_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegexpTest.Tick

        Select Case TestedBox.BackColor.ToArgb
            Case Color.White.ToArgb
                RegexpTest.Stop()

            Case Else

                If TestedBox.BackColor.R = 255 Then
                    TestedBox.BackColor = Color.FromArgb(255, TestedBox.BackColor.G + 5, TestedBox.BackColor.B + 5)
                ElseIf TestedBox.BackColor.G = 255 Then
                    TestedBox.BackColor = Color.FromArgb(TestedBox.BackColor.R + 5, 255, TestedBox.BackColor.B + 5)
                Else
                    TestedBox.BackColor = Color.FromArgb(TestedBox.BackColor.R + 5, TestedBox.BackColor.G + 5, 255)
                End If

        End Select

    End Sub

#End Region

#Region " Menu management "

    Private Sub FTPSourcesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FTPSourcesToolStripMenuItem.Click
        OnlyPanelShown = False
        FrmFTPResources.ShowDialog()
    End Sub

    Private Sub SMTPServersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMTPServersToolStripMenuItem.Click
        OnlyPanelShown = False
        FrmSMTPServers.ShowDialog()
    End Sub

    Private Sub MailBookToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MailBookToolStripMenuItem.Click
        OnlyPanelShown = False

        With FrmAddressBook
            .CallFromRecipients = False
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Tests the pattern box of the open tab. TabMaster's index is compared with the Services
    ''' values, and any other tab does nothing.
    ''' </summary>
    Private Sub MnuRegexpTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRegexpTest.Click
        Select Case TabMaster.SelectedIndex
            Case Services.FTPUpload
                TestPattern(TxtFTPUpPattern)

            Case Services.FTPDownload
                TestPattern(TxtFTPDwPattern)

            Case Services.MailService
                TestPattern(TxtMailPattern)

        End Select
    End Sub

    Private Sub MnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOptions.Click
        OnlyPanelShown = False
        FrmGeneralSettings.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each log has two menu items, one to show it and one to delete it.
    ''' </summary>
    Private Sub OpenFTPUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFTPUp.Click
        UploadLog.Show()
    End Sub

    Private Sub OpenFTPDw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFTPDw.Click
        DownloadLog.Show()
    End Sub

    Private Sub OpenMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenMail.Click
        MailLog.Show()
    End Sub

    Private Sub DeleteFTPUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFTPUp.Click
        UploadLog.Delete()
    End Sub

    Private Sub DeleteFTPDw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFTPDw.Click
        DownloadLog.Delete()
    End Sub

    Private Sub DeleteMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteMail.Click
        MailLog.Delete()
    End Sub

    Private Sub MnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAbout.Click
        OnlyPanelShown = False
        FrmAbout.ShowDialog()
    End Sub

#End Region

End Class
