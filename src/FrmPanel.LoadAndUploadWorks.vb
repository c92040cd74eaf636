' Loads the panel's saved settings from XML: FTP sources, upload and download works, SMTP servers,
' the address book and mail works. It then opens the three logs, fills the lists and combos,
' paints the service status, and finally starts the work counters, the mail works and the two
' queue objects. Editing upload works relies on FTPUploadWorks and LstFTPUp staying aligned index
' for index: adding inserts at 0 in both, deleting removes the same index from both, and saving
' copies the editor fields into the work at the selected index. BypassList is raised around
' programmatic list changes so that LstFTPUp_SelectedIndexChanged does not refill the editor from
' the wrong work. The editor is enabled only while the selected work's State is False.
Imports System.Net.Mail
Imports System.Drawing.Drawing2D
Imports System.Collections.ObjectModel

Partial Public Class FrmPanel
    Inherits System.Windows.Forms.Form

#Region "Public functions and procedures"

    ''' <summary>
    ''' The collections are loaded before the Populate routines index into them. The logs exist
    ''' before their start lines are written. Counters, mail works and the QueueMaker and
    ''' QueueConsumer starts come only after Me.Show.
    ''' </summary>
    Private Sub FrmPanel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadFTPSources()
        LoadFTPWorks()
        LoadSMTPServers()
        LoadAddressBook()
        LoadMailWorks()
        WorklistIsShown = False
        ' A fresh object is assigned to FTPLock before any counter or queue object is started
        ' further down.
        FTPLock = New Object
        ' Log paths are built on the application's startup folder, not on the current working
        ' directory.
        UploadLog = New Log(Application.StartupPath & "\" & FileNames.UploadLog)
        DownloadLog = New Log(Application.StartupPath & "\" & FileNames.DownloadLog)
        MailLog = New Log(Application.StartupPath & "\" & FileNames.MailLog)
        UploadLog.Write("SEISMONET started" & vbNewLine)
        DownloadLog.Write("SEISMONET started" & vbNewLine)
        MailLog.Write("SEISMONET started" & vbNewLine)
        PopulateFTPSourcesCombo()
        PopulateFTPLists()
        PopulateSMTPServersCombo()
        PopulateMailList()
        DrawStatusBar()
        DrawStatusButton()
        Me.Text = Me.Text & " " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString
        ' StartShownService is used directly as the tab index, so it has to be a valid index into
        ' TabMaster's tabs.
        TabMaster.SelectedIndex = CurrentSettings.StartShownService
        Me.Show()
        InitializeFTPWorksCounters()
        ' The saved mail service state decides whether the mail works are started or stopped at
        ' launch.
        If CurrentSettings.MailState Then
            StartMailWorks()
        Else
            StopMailWorks()
        End If
        QueueMaker.Start()
        QueueConsumer.Start()

    End Sub

    Private Sub LoadFTPSources()

        LoadObjectFromXml(FTPSources, FileNames.FtpSources)

    End Sub

    Private Sub LoadFTPWorks()

        LoadObjectFromXml(FTPUploadWorks, FileNames.FtpUploadWorks)
        LoadObjectFromXml(FTPDownloadWorks, FileNames.FtpDownloadWorks)

    End Sub

    Private Sub LoadSMTPServers()

        LoadObjectFromXml(SMTPServers, FileNames.SMTPServers)

    End Sub

    Private Sub LoadAddressBook()

        LoadObjectFromXml(AddressBook, FileNames.AddressBook)

    End Sub

    Private Sub LoadMailWorks()

        LoadObjectFromXml(MailWorks, FileNames.MailWorks)

    End Sub

    Private Sub InitializeFTPWorksCounters()

        InitializeFTPListCounters(FTPUploadWorks, CurrentSettings.FTPUpState)
        InitializeFTPListCounters(FTPDownloadWorks, CurrentSettings.FTPDwState)

    End Sub

    ''' <summary>
    ''' Does nothing at all while the service is off. When the service is on, only works whose own
    ''' State is True start counting, so a stopped work stays idle.
    ''' </summary>
    Private Sub InitializeFTPListCounters(ByVal List As Collection(Of FTPWork), ByVal SvcState As Boolean)

        If SvcState Then
            For i As Integer = 0 To List.Count - 1
                If List(i).State Then List(i).StartCounting()
            Next
        End If

    End Sub

    ''' <summary>
    ''' IsWaiting is reset on every mail work, active or not. An active work starts only when
    ''' FolderToCheckExists(n) is true. Otherwise, if that work is the one selected in LstMail, the
    ''' editor is re-enabled and its state button is drawn as stopped, though the work's State
    ''' itself is left unchanged.
    ''' </summary>
    Private Sub StartMailWorks()

        For n As Integer = 0 To MailWorks.Count - 1
            MailWorks(n).IsWaiting = False
            If MailWorks(n).State Then
                If FolderToCheckExists(n) Then
                    MailWorks(n).StartWork()
                Else
                    If LstMail.SelectedIndex = n Then
                        EnableMailText()
                        DrawStateButton(CmdMailTaskState, LblMailTState, False)
                    End If
                End If
            End If
        Next

    End Sub

    Private Sub DrawStatusBar()

        DrawLabel(FTPUpState, CurrentSettings.FTPUpState)
        DrawLabel(FTPDwState, CurrentSettings.FTPDwState)
        DrawLabel(MailState, CurrentSettings.MailState)

    End Sub

    ''' <summary>
    ''' An active service is shown as a sunken green label and an inactive one as a raised red
    ''' label.
    ''' </summary>
    Private Sub DrawLabel(ByVal Item As ToolStripStatusLabel, ByVal Active As Boolean)

        If Active Then
            Item.BorderStyle = Border3DStyle.Sunken
            Item.ForeColor = Color.Green
        Else
            Item.BorderStyle = Border3DStyle.Raised
            Item.ForeColor = Color.Red
        End If

    End Sub

    Private Sub DrawStatusButton()

        DrawButton(CmdFTPUpServiceState, LblFTPUpState, CurrentSettings.FTPUpState)
        DrawButton(CmdFTPDwServiceState, LblFTPDwState, CurrentSettings.FTPDwState)
        DrawButton(CmdMailServiceState, LblMailState, CurrentSettings.MailState)

    End Sub

    ''' <summary>
    ''' The button shows the action it will perform, so a running service gets the Stop image and
    ''' "STOP SERVICE".
    ''' </summary>
    Private Sub DrawButton(ByVal Item As Button, ByVal Lbl As Label, ByVal Active As Boolean)

        If Active Then
            Item.BackgroundImage = My.Resources._Stop
            Lbl.Text = "STOP SERVICE"
        Else
            Item.BackgroundImage = My.Resources._Play
            Lbl.Text = "START SERVICE"
        End If

    End Sub

    ''' <summary>
    ''' Items.Clear runs only for a non-empty collection; an empty one leaves the list as it is and
    ''' just disables the editor. Setting SelectedIndex to 0 raises SelectedIndexChanged, which
    ''' fills the editor unless BypassList is set.
    ''' </summary>
    Private Sub PopulateFTPLists()

        If FTPUploadWorks.Count > 0 Then
            LstFTPUp.Items.Clear()
            For i As Integer = 0 To FTPUploadWorks.Count - 1
                LstFTPUp.Items.Add(FTPUploadWorks(i).Name)
            Next
            LstFTPUp.SelectedIndex = 0
        Else
            DisableFTPUpText()
        End If

        If FTPDownloadWorks.Count > 0 Then
            LstFTPDw.Items.Clear()
            For i As Integer = 0 To FTPDownloadWorks.Count - 1
                LstFTPDw.Items.Add(FTPDownloadWorks(i).Name)
            Next
            LstFTPDw.SelectedIndex = 0
        Else
            DisableFTPDwText()
        End If

    End Sub

    ''' <summary>
    ''' Follows the same pattern as PopulateFTPLists: the mail list is rebuilt and its first entry
    ''' selected, or the mail editor is disabled when there are no works.
    ''' </summary>
    Private Sub PopulateMailList()

        If MailWorks.Count > 0 Then
            LstMail.Items.Clear()
            For i As Integer = 0 To MailWorks.Count - 1
                LstMail.Items.Add(MailWorks(i).Name)
            Next
            LstMail.SelectedIndex = 0
        Else
            DisableMailText()
        End If

    End Sub

    Private Sub FrmPanel_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ShowWorklist(Me)

    End Sub

    ''' <summary>
    ''' Keeps the panel's title bar drawn as active while the application is active and
    ''' OnlyPanelShown holds. The message is always passed on to MyBase.WndProc at the end, possibly
    ''' with its WParam altered.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Select Case m.Msg
            Case WM_NCACTIVATE
                If Not AppDeactivating And OnlyPanelShown Then
                    ' Forcing WParam to 1 makes the default handler paint the caption as active
                    ' even when another window would normally take that look.
                    m.WParam = 1
                End If

            Case WM_ACTIVATEAPP
                ' WParam 1 means the application is being activated; any other value means it is
                ' being deactivated.
                If m.WParam = 1 Then
                    AppDeactivating = False
                    If OnlyPanelShown Then
                        SendMessage(Me.Handle, WM_NCACTIVATE, 1, 0)
                    End If
                Else
                    ' The flag is set before SendMessage, which dispatches synchronously back into
                    ' this WndProc. As a result, the WM_NCACTIVATE case above leaves the 0
                    ' untouched and the caption is drawn inactive.
                    AppDeactivating = True
                    SendMessage(Me.Handle, WM_NCACTIVATE, 0, 0)
                End If
        End Select
        MyBase.WndProc(m)

    End Sub

    Private Sub FrmPanel_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move

        If WorklistIsShown Then
            FrmWorkList.DockForm()
        End If

    End Sub

    ''' <summary>
    ''' With MinTray set, closing always hides the form to the tray, whatever the thread count.
    ''' Otherwise the user is asked only when TotalThreads is above zero, and answering No cancels
    ''' the close.
    ''' </summary>
    Private Sub FrmPanel_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim Answer As Integer

        If CurrentSettings.MinTray Then
            e.Cancel = True
            TrayIcon.Visible = True
            Me.Visible = False
        ElseIf TotalThreads > 0 Then
            Answer = MsgBox("There are some queueing threads." & vbNewLine & "Are you sure to exit?", _
                            MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo)
            If Answer = vbNo Then e.Cancel = True
        End If

    End Sub

    Private Sub FrmPanel_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ComboToolTip.Dispose()

    End Sub

#End Region

#Region "FTPUpload management functions"

    ''' <summary>
    ''' Clears the fields and unchecks all three post-action options without changing which controls
    ''' are enabled. It leaves GetFTPUpOpt falling through to Move until an option is checked again.
    ''' </summary>
    Private Sub CleanFTPUpText()

        TxtFTPUpName.Text = ""
        TxtFTPUpSource.Text = ""
        TxtFTPUpPattern.Text = ""
        CmbFTPUpDest.SelectedIndex = -1
        TxtFTPUpFreq.Text = ""
        TxtFTPUpMove.Text = ""
        OptFTPUpNothing.Checked = False
        OptFTPUpDelete.Checked = False
        OptFTPUpMove.Checked = False
        DrawStateButton(CmdFTPUpTaskState, LblFTPUpTState, False)

    End Sub

    ''' <summary>
    ''' TxtFTPUpSource is only recolored, never enabled, so the source path comes through
    ''' CmdFTPUpBrowse. The move folder is whitened only when Move is checked, and CmdTransfer is
    ''' disabled while a work is editable.
    ''' </summary>
    Private Sub EnableFTPUpText()

        TxtFTPUpName.Enabled = True
        TxtFTPUpPattern.Enabled = True
        CmbFTPUpDest.Enabled = True
        TxtFTPUpFreq.Enabled = True
        OptFTPUpNothing.Enabled = True
        OptFTPUpDelete.Enabled = True
        OptFTPUpMove.Enabled = True
        TxtFTPUpName.BackColor = Color.White
        TxtFTPUpPattern.BackColor = Color.White
        CmbFTPUpDest.BackColor = Color.White
        TxtFTPUpFreq.BackColor = Color.White
        TxtFTPUpSource.BackColor = Color.White

        If OptFTPUpMove.Checked Then
            TxtFTPUpMove.BackColor = Color.White
            CmdFTPUpBrMove.Enabled = True
        End If
        CmdFTPUpBrowse.Enabled = True
        CmdTransfer.Enabled = False

    End Sub

    Private Sub DisableFTPUpText()

        TxtFTPUpName.Enabled = False
        TxtFTPUpPattern.Enabled = False
        CmbFTPUpDest.Enabled = False
        TxtFTPUpFreq.Enabled = False
        OptFTPUpNothing.Enabled = False
        OptFTPUpDelete.Enabled = False
        OptFTPUpMove.Enabled = False
        TxtFTPUpName.BackColor = Color.Gainsboro
        TxtFTPUpPattern.BackColor = Color.Gainsboro
        CmbFTPUpDest.BackColor = Color.Gainsboro
        TxtFTPUpFreq.BackColor = Color.Gainsboro
        TxtFTPUpSource.BackColor = Color.Gainsboro
        TxtFTPUpMove.BackColor = Color.Gainsboro
        CmdFTPUpBrowse.Enabled = False

        ' CmdTransfer is enabled only when the upload service is on and at least one work exists;
        ' otherwise its current state is kept.
        If CurrentSettings.FTPUpState And LstFTPUp.Items.Count > 0 Then CmdTransfer.Enabled = True
        CmdFTPUpBrMove.Enabled = False

    End Sub

    ''' <summary>
    ''' Does nothing when no work is selected. MoveFolder is shown only for the Move post-action.
    ''' The editor is locked for a running work and unlocked for a stopped one.
    ''' </summary>
    Public Sub PopulateUpText()

        If LstFTPUp.SelectedIndex <> -1 Then
            TxtFTPUpName.Text = FTPUploadWorks(LstFTPUp.SelectedIndex).Name
            TxtFTPUpSource.Text = FTPUploadWorks(LstFTPUp.SelectedIndex).Source
            ' Placing the caret after the last character brings the end of a long path into view.
            TxtFTPUpSource.Select(TxtFTPUpSource.Text.Length, 1)
            TxtFTPUpPattern.Text = FTPUploadWorks(LstFTPUp.SelectedIndex).Pattern.ToString
            CmbFTPUpDest.SelectedIndex = SelectComboItem(CmbFTPUpDest, FTPUploadWorks(LstFTPUp.SelectedIndex).Destination)
            TxtFTPUpFreq.Text = FTPUploadWorks(LstFTPUp.SelectedIndex).Frequency.ToString
            SelectFTPUpOpt(FTPUploadWorks(LstFTPUp.SelectedIndex).PostAction)
            If OptFTPUpMove.Checked Then
                TxtFTPUpMove.Text = FTPUploadWorks(LstFTPUp.SelectedIndex).MoveFolder
            Else
                TxtFTPUpMove.Text = ""
            End If
            DrawStateButton(CmdFTPUpTaskState, LblFTPUpTState, FTPUploadWorks(LstFTPUp.SelectedIndex).State)
            If FTPUploadWorks(LstFTPUp.SelectedIndex).State Then
                DisableFTPUpText()
            Else
                EnableFTPUpText()
            End If
        End If

    End Sub

    ''' <summary>
    ''' An action outside the three cases leaves the option buttons exactly as they were.
    ''' </summary>
    Private Sub SelectFTPUpOpt(ByVal Action As PostActions)

        Select Case Action

            Case PostActions.NoAction
                OptFTPUpNothing.Checked = True
            Case PostActions.Delete
                OptFTPUpDelete.Checked = True
            Case PostActions.Move
                OptFTPUpMove.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Move is the fallback whenever neither of the first two options is checked, including when
    ''' none is checked at all.
    ''' </summary>
    Private Function GetFTPUpOpt() As PostActions

        If OptFTPUpNothing.Checked Then
            Return PostActions.NoAction
        ElseIf OptFTPUpDelete.Checked Then
            Return PostActions.Delete
        Else
            Return PostActions.Move
        End If

    End Function

    Private Sub OptFTPUpNothing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptFTPUpNothing.CheckedChanged

        TxtFTPUpMove.BackColor = Color.Gainsboro
        CmdFTPUpBrMove.Enabled = False

    End Sub

    Private Sub OptFTPUpDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptFTPUpDelete.CheckedChanged

        TxtFTPUpMove.BackColor = Color.Gainsboro
        CmdFTPUpBrMove.Enabled = False

    End Sub

    ''' <summary>
    ''' Choosing Move is the only case that enables the move-folder browse button and whitens its
    ''' box.
    ''' </summary>
    Private Sub OptFTPUpMove_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptFTPUpMove.CheckedChanged

        TxtFTPUpMove.BackColor = Color.White
        CmdFTPUpBrMove.Enabled = True

    End Sub

    ''' <summary>
    ''' Skipped while BypassList is set. The worklist row is selected by name only when the worklist
    ''' is shown and the name is non-empty.
    ''' </summary>
    Private Sub LstFTPUp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstFTPUp.SelectedIndexChanged

        If Not BypassList Then
            PopulateUpText()
            If TxtFTPUpName.Text <> "" Then
                If WorklistIsShown Then FrmWorkList.SelectRowByName(TxtFTPUpName.Text)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The blank list entry is selected under BypassList because FTPUploadWorks(0) is still the
    ''' previous first work until the New FTPWork is inserted on the next steps. The frequency shown
    ''' is the new FTPWork's default, and "no action" is preselected.
    ''' </summary>
    Private Sub CmdFTPUpAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPUpAdd.Click

        CleanFTPUpText()
        EnableFTPUpText()
        LstFTPUp.Items.Insert(0, "")
        BypassList = True
        LstFTPUp.SelectedIndex = 0
        BypassList = False
        FTPUploadWorks.Insert(0, New FTPWork)
        TxtFTPUpFreq.Text = FTPUploadWorks(0).Frequency.ToString
        OptFTPUpNothing.Checked = True
        TxtFTPUpName.Focus()

    End Sub

    ''' <summary>
    ''' Confirmation is asked only for a named entry; a blank, unsaved entry from CmdFTPUpAdd is
    ''' removed without asking.
    ''' </summary>
    Private Sub CmdFTPUpDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPUpDel.Click

        If LstFTPUp.Items.Count > 0 Then
            If Not String.IsNullOrEmpty(LstFTPUp.SelectedItem) Then
                Dim Answer As Integer = MsgBox("Are you sure to delete this work?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                If Answer = vbYes Then FTPUpDelActions()
            Else
                FTPUpDelActions()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The same index is removed from the collection and the list, keeping them aligned, and the
    ''' change is saved at once. The selection stays at the same index, or moves back one if the
    ''' last entry was removed: with 3 works, deleting index 2 selects 1, while deleting index 0
    ''' selects the former index 1, now at 0.
    ''' </summary>
    Private Sub FTPUpDelActions()

        Dim Index As Integer

        Index = LstFTPUp.SelectedIndex
        FTPUploadWorks.RemoveAt(Index)
        LstFTPUp.Items.RemoveAt(Index)
        SaveUploadWorks()
        If LstFTPUp.Items.Count > 0 Then
            If Index = LstFTPUp.Items.Count Then
                LstFTPUp.SelectedIndex = Index - 1
            Else
                LstFTPUp.SelectedIndex = Index
            End If
            PopulateUpText()
        Else
            DisableFTPUpText()
            CleanFTPUpText()
        End If

    End Sub

    ''' <summary>
    ''' Nothing is written unless the list has entries and ApplyUp accepted the fields.
    ''' </summary>
    Private Sub CmdFTPUpSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPUpSave.Click

        If LstFTPUp.Items.Count <> 0 AndAlso ApplyUp() Then SaveUploadWorks()

    End Sub

    ''' <summary>
    ''' Returns False and changes nothing when validation fails. The list item is renamed under
    ''' BypassList so the editor is not refilled from the stored work before the fields are copied
    ''' into it. Integer.Parse depends on FTPUpDataIsValid having checked the frequency, and
    ''' MoveFolder is overwritten only for Move; for other actions the old value is kept.
    ''' </summary>
    Private Function ApplyUp() As Boolean

        Dim Index As Integer = LstFTPUp.SelectedIndex

        If FTPUpDataIsValid() Then
            BypassList = True
            LstFTPUp.Items(Index) = TxtFTPUpName.Text
            BypassList = False
            FTPUploadWorks(Index).Name = TxtFTPUpName.Text
            FTPUploadWorks(Index).Source = TxtFTPUpSource.Text
            FTPUploadWorks(Index).Pattern = TxtFTPUpPattern.Text
            FTPUploadWorks(Index).Destination = CmbFTPUpDest.Text
            FTPUploadWorks(Index).Frequency = Integer.Parse(TxtFTPUpFreq.Text)
            FTPUploadWorks(Index).PostAction = GetFTPUpOpt()
            If FTPUploadWorks(Index).PostAction = PostActions.Move Then FTPUploadWorks(Index).MoveFolder = TxtFTPUpMove.Text
            Return True
        End If
        Return False

    End Function

#End Region

End Class
