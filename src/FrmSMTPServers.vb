''' <summary>
''' Manages the saved SMTP server settings in SMTPServers through a grid of names and a set of edit
''' fields. Grid row i always shows SMTPServers(i); adding, deleting and saving change both at the
''' same index, and every handler relies on that alignment when it reads the selected row's index. A
''' timer recolors each row's state marker from the running mail threads and locks Delete and Save
''' for a server in use. Renaming or deleting a server that mail works refer to first renames or
''' stops those works and saves them. On close the list is filtered through SavedEntries and the
''' main panel's server combo and mail text are rebuilt.
''' </summary>
Public Class FrmSMTPServers
    ''' <summary>
    ''' The columns must exist before PopulateGrid addresses them by name. With servers present, the
    ''' first row is selected and shown. Otherwise the fields and Delete/Save stay disabled until
    ''' Add is pressed.
    ''' </summary>
    Private Sub FrmSMTPServers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PrepareGrid()
        If (SMTPServers.Count > 0) Then
            PopulateGrid()
            GrdServers.Rows(0).Selected = True
            PopulateText()
            DrawState()
        Else
            DisableText()
            CmdDelete.Enabled = False
            CmdSave.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' The narrow image column holds the colored state marker and the second column the name. The
    ''' hidden "Used" column is filled by DrawState so the timer can read the selected row's in-use
    ''' flag without rescanning the threads.
    ''' </summary>
    Private Sub PrepareGrid()
        Dim status As New DataGridViewImageColumn
        status.Name = "State"
        status.CellTemplate.Style.SelectionBackColor = Color.White
        status.Width = 10
        GrdServers.Columns.Clear()
        GrdServers.Columns.Add(status)
        GrdServers.Columns.Add("Server", "")
        GrdServers.Columns("Server").MinimumWidth = 135
        GrdServers.Columns.Add("Used", "")
        GrdServers.Columns("Used").Visible = False
        GrdServers.RowTemplate.Height = 18
    End Sub
    Private Sub PopulateGrid()
        GrdServers.Rows.Clear()
        ' All rows are added in one call and then named by index, which sets up the row-to-list
        ' alignment.
        GrdServers.Rows.Add(SMTPServers.Count)
        Dim i As Int32
        For i = 0 To SMTPServers.Count - 1 Step 1
            GrdServers("Server", i).Value = SMTPServers(i).Name
        Next
    End Sub
    ''' <summary>
    ''' A row with an empty name, such as one just added and not yet saved, is white and counts as
    ''' unused. Other rows are red when ServerIsUsed finds a match and green otherwise. Example:
    ''' servers A and B with one thread working on B give A green, and B red with Used=True.
    ''' </summary>
    Private Sub DrawState()
        Dim i As Int32
        Dim Server As String
        For i = 0 To GrdServers.Rows.Count - 1
            Server = GrdServers("Server", i).Value
            If Server <> "" Then
                If ServerIsUsed(Server) Then
                    DrawRowState(GrdServers, Color.Red, i)
                    GrdServers("Used", i).Value = True
                Else
                    DrawRowState(GrdServers, Color.Green, i)
                    GrdServers("Used", i).Value = False
                End If
            Else
                DrawRowState(GrdServers, Color.White, i)
                GrdServers("Used", i).Value = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True at the first thread whose parent work names this server. An
    ''' ArgumentOutOfRangeException during the walk is caught, and the result falls through to
    ''' False.
    ''' </summary>
    Private Function ServerIsUsed(ByVal ServerName As String) As Boolean
        Try
            Dim i As Int32
            Dim MailWork As MailWork
            For i = 0 To MailThreads.Count - 1 Step 1
                MailWork = FindMailParentWorkData(MailThreads(i).ParentWork)
                If MailWork.Server = ServerName Then
                    Return True
                End If
            Next
        Catch ex As ArgumentOutOfRangeException
        End Try
        Return False
    End Function
    Private Sub FrmSMTPServers_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ShowWorklist(Me)
    End Sub

    Private Sub FrmSMTPServers_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' This is the same SavedEntries call, keyed by Name, that SaveServers writes. The panel is
        ' refreshed afterwards so it reads the final list.
        SMTPServers = SavedEntries(SMTPServers, Function(S) S.Name)
        FrmPanel.PopulateSMTPServersCombo()
        FrmPanel.PopulateMailText()
        OnlyPanelShown = True
        Me.Dispose()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Used after Add, before the default port is filled in, and when the last server has been
    ''' deleted.
    ''' </summary>
    Private Sub CleanText()
        TxtName.Text = ""
        TxtServer.Text = ""
        TxtUsername.Text = ""
        TxtPassword.Text = ""
        TxtSender.Text = ""
        TxtPort.Text = ""
        ChkSSL.Checked = False
        TxtName.Focus()
    End Sub
    ''' <summary>
    ''' The gray background marks the fields as read-only; the SSL box is only disabled. EnableText
    ''' reverses exactly these settings.
    ''' </summary>
    Private Sub DisableText()
        TxtName.Enabled = False
        TxtServer.Enabled = False
        TxtUsername.Enabled = False
        TxtPassword.Enabled = False
        TxtSender.Enabled = False
        TxtPort.Enabled = False
        ChkSSL.Enabled = False
        TxtName.BackColor = Color.Gainsboro
        TxtServer.BackColor = Color.Gainsboro
        TxtUsername.BackColor = Color.Gainsboro
        TxtPassword.BackColor = Color.Gainsboro
        TxtSender.BackColor = Color.Gainsboro
        TxtPort.BackColor = Color.Gainsboro
    End Sub
    Private Sub EnableText()
        TxtName.Enabled = True
        TxtServer.Enabled = True
        TxtUsername.Enabled = True
        TxtPassword.Enabled = True
        TxtSender.Enabled = True
        TxtPort.Enabled = True
        ChkSSL.Enabled = True
        TxtName.BackColor = Color.White
        TxtServer.BackColor = Color.White
        TxtUsername.BackColor = Color.White
        TxtPassword.BackColor = Color.White
        TxtSender.BackColor = Color.White
        TxtPort.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Does nothing when no row is selected. This can happen while a row is being removed and the
    ''' selection event fires in between.
    ''' </summary>
    Private Sub PopulateText()
        If GrdServers.SelectedRows.Count > 0 Then
            TxtName.Text = SMTPServers(GrdServers.SelectedRows(0).Index).Name
            TxtServer.Text = SMTPServers(GrdServers.SelectedRows(0).Index).Address
            TxtUsername.Text = SMTPServers(GrdServers.SelectedRows(0).Index).Username
            TxtPassword.Text = SMTPServers(GrdServers.SelectedRows(0).Index).Password
            TxtSender.Text = SMTPServers(GrdServers.SelectedRows(0).Index).Sender
            TxtPort.Text = SMTPServers(GrdServers.SelectedRows(0).Index).Port.ToString
            ChkSSL.Checked = SMTPServers(GrdServers.SelectedRows(0).Index).UseSSL
        End If
    End Sub
    ''' <summary>
    ''' Also fires when code changes the selection in Load, Add and Delete, so the fields follow
    ''' every selection change.
    ''' </summary>
    Private Sub GrdServers_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdServers.SelectionChanged
        PopulateText()
    End Sub
    ''' <summary>
    ''' The blank entry goes to position 0 in both the list and the grid, keeping indices aligned.
    ''' It has no name, so it draws white and a Delete on it skips the confirmation. Port 25 is
    ''' prefilled as the default named by validation.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        CmdDelete.Enabled = True
        CmdSave.Enabled = True
        ' Agrega una nueva fila a la grilla.
        SMTPServers.Insert(0, New SMTPServer)

        GrdServers.Rows.Insert(0, 1)
        DrawRowState(GrdServers, Color.White, 0)
        GrdServers.Rows(0).Selected = True
        CleanText()
        TxtPort.Text = "25"
        EnableText()
    End Sub
    ''' <summary>
    ''' A named row needs confirmation before removal. An unnamed row, one never applied, is removed
    ''' straight away.
    ''' </summary>
    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        If GrdServers.Rows.Count > 0 Then
            If Not GrdServers("Server", GrdServers.SelectedRows(0).Index).Value = "" Then
                Dim response As Int32 = MsgBox("Are you sure to delete this server?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                If response = MsgBoxResult.Yes Then
                    DeleteActions()
                End If
            Else
                DeleteActions()
            End If
        End If
    End Sub
    ''' <summary>
    ''' For a server in use, the works referring to it are stopped before the entry is removed,
    ''' because StopMailWorksUsingServer matches on that entry's name. The panel is refreshed here
    ''' since the form stays open.
    ''' </summary>
    Private Sub DeleteActions()
        If Not SMTPServers(GrdServers.SelectedRows(0).Index).IsUsed Then
            DeleteSelectedServer()
        Else
            Dim message As String = "The selected server are currently in use by at least one Mail work." & vbCrLf
            message &= "Works using this resource will be stopped."
            message &= "Do you want to continue?"
            Dim response As Int32 = MsgBox(message, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation)
            If response = MsgBoxResult.Yes Then
                StopMailWorksUsingServer()
                DeleteSelectedServer()
                FrmPanel.PopulateSMTPServersCombo()
                FrmPanel.PopulateMailText()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Matches works against the selected entry's current name, so it must run while that entry
    ''' still exists and still has its old Name. Each matching work is switched off, its server
    ''' cleared and its failed-attempt count reset, then all works are saved.
    ''' </summary>
    Private Sub StopMailWorksUsingServer()
        Dim i As Int32
        For i = 0 To MailWorks.Count - 1 Step 1
            If MailWorks(i).Server = SMTPServers(GrdServers.SelectedRows(0).Index).Name Then
                MailWorks(i).State = False
                MailWorks(i).Server = ""
                MailWorks(i).FailedAttempts = 0
            End If
        Next
        SaveMailWorks()
    End Sub
    Private Sub DeleteSelectedServer()
        Dim index As Int32 = GrdServers.SelectedRows(0).Index
        ' The row goes first: its removal shows the next row, read from the list by its former index.
        GrdServers.Rows.RemoveAt(index)
        SMTPServers.RemoveAt(index)
        SaveServers()
        ' The selection moves to the row that took the removed row's place, or to the new last
        ' row. Example: with 3 rows, deleting index 2 leaves Count 2, so index equals Count and
        ' row 1 is selected. Deleting index 0 selects the new row 0.
        If GrdServers.Rows.Count > 0 Then
            If index = GrdServers.Rows.Count Then
                GrdServers.Rows(index - 1).Selected = True
            Else
                GrdServers.Rows(index).Selected = True
            End If
            PopulateText()
        Else
            DisableText()
            CmdDelete.Enabled = False
            CmdSave.Enabled = False
            CleanText()
        End If
    End Sub
    ''' <summary>
    ''' With an empty grid nothing happens. Otherwise the file is written only when Apply accepted
    ''' the edit.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        If GrdServers.Rows.Count = 0 Then Exit Sub
        If Apply() Then
            SaveServers()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: validation first, then CheckWorks, which still sees the old name in the grid
    ''' cell and list entry, and only then the copying that overwrites them.
    ''' </summary>
    Private Function Apply() As Boolean
        Dim index As Int32 = GrdServers.SelectedRows(0).Index
        If DataIsValid() Then
            If CheckWorks() Then
                ' Updating the cell makes DrawState and later rename checks see the new name.
                GrdServers("Server", index).Value = TxtName.Text
                SMTPServers(index).Name = TxtName.Text
                SMTPServers(index).Address = TxtServer.Text
                SMTPServers(index).Username = TxtUsername.Text
                SMTPServers(index).Password = TxtPassword.Text
                SMTPServers(index).Sender = TxtSender.Text
                ' Parse cannot throw here, because DataIsValid already accepted this text through
                ' TryParse and the range check.
                SMTPServers(index).Port = Int32.Parse(TxtPort.Text)
                SMTPServers(index).UseSSL = ChkSSL.Checked
                FrmPanel.PopulateSMTPServersCombo()
                FrmPanel.PopulateMailText()
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Checks stop at the first failure, which shows a message and focuses the offending field; the
    ''' password may be empty.
    ''' </summary>
    Private Function DataIsValid() As Boolean
        If TxtName.Text = "" Then
            MsgBox("Name is required")
            TxtName.Focus()
            Return False
        End If
        ' The typed name is checked against the names in the grid's Server column.
        If NameExistsGrid(TxtName.Text, GrdServers, "Server") Then
            MsgBox("Name already in use")
            TxtName.Focus()
            Return False
        End If
        If TxtServer.Text = "" Then
            MsgBox("Server address is required")
            TxtServer.Focus()
            Return False
        End If
        If TxtUsername.Text = "" Then
            MsgBox("Username is required")
            TxtUsername.Focus()
            Return False
        End If
        If TxtSender.Text = "" Then
            MsgBox("Sender is required")
            TxtSender.Focus()
            Return False
        End If
        If Not IsValidEmail(TxtSender.Text) Then
            MsgBox("Sender must to be a valid email address")
            TxtSender.Focus()
            Return False
        End If
        If TxtPort.Text = "" Then
            MsgBox("Port is required" & vbCrLf & "(default value is 25)")
            TxtPort.Focus()
            Return False
        End If
        Dim Port As Int32
        If Not Int32.TryParse(TxtPort.Text, Port) Then
            MsgBox("Port must to be a numeric value")
            TxtPort.Focus()
            Return False
        Else
            ' Ports 1 to 65535 pass. Example: "0" and "65536" are rejected here, and "abc" already
            ' failed TryParse.
            If Port < 1 Or Port > (2 ^ 16 - 1) Then
                MsgBox("Port number not valid")
                TxtPort.Focus()
                Return False
            End If
        End If
        Return True
    End Function
    Private Sub SaveServers()
        SaveObjectToXml(SavedEntries(SMTPServers, Function(S) S.Name), FileNames.SMTPServers)
    End Sub
    ''' <summary>
    ''' Only a changed name on a server in use prompts; the grid cell still holds the old name at
    ''' this point. Unchanged names and unused servers return True at once.
    ''' </summary>
    Private Function CheckWorks() As Boolean
        If Not TxtName.Text = GrdServers("Server", GrdServers.SelectedRows(0).Index).Value Then
            ' El nombre del servidor fue cambiado. Todos los works que usan este
            ' servidor deben ser actualizados si el usuario quiere (propongo hacerlo)
            If SMTPServers(GrdServers.SelectedRows(0).Index).IsUsed Then
                Dim message As String = "The selected server are currently in use by at least one Mail work." & vbCrLf
                message &= "If you want to update this server name on all works that are using it choose Yes." & vbCrLf
                message &= "If you want to leave those works without server and stop them choose No."
                Dim response As Int32 = MsgBox(message, MsgBoxStyle.YesNoCancel + MsgBoxStyle.Exclamation)
                ' Any other answer than Yes or No, such as Cancel, returns False and the save is
                ' abandoned.
                If response = MsgBoxResult.Yes Then
                    UpdateMailWorksUsingServer()
                    Return True
                ElseIf response = MsgBoxResult.No Then
                    StopMailWorksUsingServer()
                    Return True
                Else
                    Return False
                End If
            Else
                Return True
            End If
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Rewrites every work still pointing at the old name, read from the list entry that Apply has
    ''' not yet renamed, to the typed name, then saves the works.
    ''' </summary>
    Private Sub UpdateMailWorksUsingServer()
        Dim i As Int32
        For i = 0 To MailWorks.Count - 1 Step 1
            If MailWorks(i).Server = SMTPServers(GrdServers.SelectedRows(0).Index).Name Then
                MailWorks(i).Server = TxtName.Text
            End If
        Next
        SaveMailWorks()
    End Sub
    ''' <summary>
    ''' Each tick redraws the markers and then locks Delete and Save while the selected server is
    ''' marked Used, so a server being sent through cannot be edited or removed. With no rows, both
    ''' buttons stay disabled.
    ''' </summary>
    Private Sub TimerDraw_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerDraw.Tick
        DrawState()
        If GrdServers.Rows.Count > 0 Then
            If GrdServers("Used", GrdServers.SelectedRows(0).Index).Value Then
                CmdDelete.Enabled = False
                CmdSave.Enabled = False
            Else
                CmdDelete.Enabled = True
                CmdSave.Enabled = True
            End If
        Else
            CmdDelete.Enabled = False
            CmdSave.Enabled = False
        End If
    End Sub
End Class
