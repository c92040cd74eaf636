''' <summary>
''' Lets the user add, edit, delete and save FTP sources, keeping the grid GrdSources row-for-row in
''' step with the shared FTPSources list, so that row i always shows FTPSources(i). Selecting a row
''' loads that source into the text boxes, and Save validates them before writing them back.
''' Renaming or deleting a source that FTP upload or download works refer to by name either rewrites
''' those references or stops the works and clears them, then saves the works. TimerDraw repeatedly
''' repaints each row's state icon and disables Delete and Save while the selected source is used by
''' threads. On close the list is passed through SavedEntries and the main panel is refreshed.
''' </summary>
Public Class FrmFTPResources

#Region "Events"

    ''' <summary>
    ''' With sources present, the first row is selected and shown; with none, the fields and the
    ''' Delete and Save buttons start disabled until Add is pressed.
    ''' </summary>
    Private Sub FrmFTPResources_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PrepareGrid()
        If FTPSources.Count > 0 Then
            PopulateGrid()
            GrdSources.Rows(0).Selected = True
            PopulateText()
            DrawState()
        Else
            DisableText()
            CmdDelete.Enabled = False
            CmdSave.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Clearing the columns first means a repeated call never duplicates them. The hidden Used
    ''' column holds the flag that DrawState writes and TimerDraw_Tick reads.
    ''' </summary>
    Private Sub PrepareGrid()
        Dim IconColumn As New DataGridViewImageColumn
        IconColumn.Name = "State"
        ' A white selection colour keeps the state icon from being covered by the row highlight.
        IconColumn.CellTemplate.Style.SelectionBackColor = Color.White
        IconColumn.Width = 10
        GrdSources.Columns.Clear()
        GrdSources.Columns.Add(IconColumn)
        GrdSources.Columns.Add("Source", "")
        GrdSources.Columns("Source").MinimumWidth = 135
        GrdSources.Columns.Add("Used", "")
        GrdSources.Columns("Used").Visible = False
        GrdSources.RowTemplate.Height = 18
    End Sub

    Private Sub PopulateGrid()
        GrdSources.Rows.Clear()
        ' Adding Count blank rows at once, then filling them by index, gives each row the same
        ' index as its source in FTPSources.
        GrdSources.Rows.Add(FTPSources.Count)
        For i As Integer = 0 To FTPSources.Count - 1
            GrdSources.Item("Source", i).Value = FTPSources(i).Name
        Next
    End Sub

    Private Sub DrawState()
        Dim SourceName As String
        For i As Integer = 0 To GrdSources.Rows.Count - 1
            SourceName = GrdSources.Item("Source", i).Value
            If SourceName <> "" Then
                ' FTPSources is read by the grid row index, so this relies on both lists staying
                ' parallel.
                If FTPSources(i).IsUsedByThreads Then
                    DrawRowState(GrdSources, Color.Red, i)
                    GrdSources.Item("Used", i).Value = True
                Else
                    DrawRowState(GrdSources, Color.Green, i)
                    GrdSources.Item("Used", i).Value = False
                End If
            Else
                ' A row with no name, such as one just added and not yet saved, gets a white icon
                ' and counts as unused.
                DrawRowState(GrdSources, Color.White, i)
                GrdSources.Item("Used", i).Value = False
            End If
        Next
    End Sub

    Private Sub FrmFTPResources_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ShowWorklist(Me)
    End Sub

    Private Sub FrmFTPResources_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The list is reduced by the same SavedEntries call, keyed on Name, that SaveSources uses
        ' when writing to file.
        FTPSources = SavedEntries(FTPSources, Function(S) S.Name)
        FrmPanel.PopulateFTPSourcesCombo()
        AdjustPanel()
        OnlyPanelShown = True
        Me.Dispose()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

#End Region

#Region "Actions"

#Region "Common"

    'Pulisce i textbox
    Private Sub CleanText()
        TxtName.Text = ""
        TxtAddress.Text = ""
        TxtUsername.Text = ""
        TxtPassword.Text = ""
        TxtName.Focus()
    End Sub

    'Disabilita i textbox
    Private Sub DisableText()
        TxtName.Enabled = False
        TxtAddress.Enabled = False
        TxtUsername.Enabled = False
        TxtPassword.Enabled = False
        TxtName.BackColor = Color.Gainsboro
        TxtAddress.BackColor = Color.Gainsboro
        TxtUsername.BackColor = Color.Gainsboro
        TxtPassword.BackColor = Color.Gainsboro
    End Sub

    'Abilita i textbox
    Private Sub EnableText()
        TxtName.Enabled = True
        TxtAddress.Enabled = True
        TxtUsername.Enabled = True
        TxtPassword.Enabled = True
        TxtName.BackColor = Color.White
        TxtAddress.BackColor = Color.White
        TxtUsername.BackColor = Color.White
        TxtPassword.BackColor = Color.White
    End Sub

    'Mostra gli elementi selezionati nei textbox
    Private Sub PopulateText()
        If GrdSources.SelectedRows.Count > 0 Then
            TxtName.Text = FTPSources(GrdSources.SelectedRows(0).Index).Name
            TxtAddress.Text = FTPSources(GrdSources.SelectedRows(0).Index).Address
            TxtUsername.Text = FTPSources(GrdSources.SelectedRows(0).Index).UserName
            TxtPassword.Text = FTPSources(GrdSources.SelectedRows(0).Index).Password
        End If
    End Sub

    'Cambio di selezione sulla griglia
    Private Sub GrdSources_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrdSources.SelectionChanged
        PopulateText()
    End Sub

    'Aggiunge un nuovo elemento e lo seleziona
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        CmdDelete.Enabled = True
        CmdSave.Enabled = True
        ' The list entry is inserted before the grid row, so any selection change raised by the
        ' grid insert reads a list already shifted to match.
        FTPSources.Insert(0, New FTPSource)
        GrdSources.Rows.Insert(0, 1)
        DrawRowState(GrdSources, Color.White, 0)
        GrdSources.Rows(0).Selected = True
        CleanText()
        EnableText()
    End Sub

    'Cancella l'elemento selezionato
    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        Dim Answer As Integer
        If GrdSources.Rows.Count > 0 Then
            ' An unnamed row, for example one added but never saved, is deleted without asking for
            ' confirmation.
            If Not GrdSources.Item("Source", GrdSources.SelectedRows(0).Index).Value = "" Then
                Answer = MsgBox("Are you sure to delete this source?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                If Answer = MsgBoxResult.Yes Then
                    DeleteActions()
                End If
            Else
                DeleteActions()
            End If
        End If
    End Sub

    'Cancella la sorgente e eseleziona l'elemento successivo
    Private Sub DeleteActions()
        If FTPSources(GrdSources.SelectedRows(0).Index).IsUsedByWorks() Then
            Dim Answer As Integer
            Dim message As String
            ' When the user answers No, nothing is deleted. When the source is not used by works,
            ' it is deleted without refreshing the panel.
            message = "The selected resource are currently in use by at least one FTP work." & vbCrLf
            message = message & "Works using this resource will be stopped."
            message = message & "Do you want to continue?"
            Answer = MsgBox(message, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo)
            If Answer = MsgBoxResult.Yes Then
                ' The works are stopped before the delete, because they match on the name of the
                ' still-selected source.
                StopUploadWorksUsingSource()
                StopDownloadWorksUsingSource()
                DeleteSelectedSource()
                FrmPanel.PopulateFTPSourcesCombo()
                AdjustPanel()
            End If
        Else
            DeleteSelectedSource()
        End If
    End Sub

    Private Sub StopUploadWorksUsingSource()
        For i As Integer = 0 To FTPUploadWorks.Count - 1
            If FTPUploadWorks(i).Destination = FTPSources(GrdSources.SelectedRows(0).Index).Name Then
                ' Works are matched by name on Destination. Clearing it leaves the work with no
                ' FTP resource, and the whole list is then saved.
                FTPUploadWorks(i).State = False
                FTPUploadWorks(i).StopCounting()
                FTPUploadWorks(i).Destination = ""
            End If
        Next
        SaveUploadWorks()
    End Sub

    Private Sub StopDownloadWorksUsingSource()
        For i As Integer = 0 To FTPDownloadWorks.Count - 1
            ' The same as the upload case, but download works refer to the source through their
            ' Source field.
            If FTPDownloadWorks(i).Source = FTPSources(GrdSources.SelectedRows(0).Index).Name Then
                FTPDownloadWorks(i).State = False
                FTPDownloadWorks(i).StopCounting()
                FTPDownloadWorks(i).Source = ""
            End If
        Next
        SaveDownloadWorks()
    End Sub

    Private Sub DeleteSelectedSource()
        Dim Index As Integer
        Index = GrdSources.SelectedRows(0).Index
        ' The row goes first: its removal shows the next row, read from the list by its former index.
        GrdSources.Rows.RemoveAt(Index)
        FTPSources.RemoveAt(Index)
        SaveSources()
        If GrdSources.Rows.Count > 0 Then
            ' The next row is selected: removing index 2 of 3 leaves Count = 2 = Index, so row 1
            ' is chosen; removing index 0 selects the new row 0.
            If Index = GrdSources.Rows.Count Then
                GrdSources.Rows(Index - 1).Selected = True
            Else
                GrdSources.Rows(Index).Selected = True
            End If
            PopulateText()
        Else
            ' When the last source has been deleted, the form returns to the same disabled state
            ' that Load uses for an empty list.
            DisableText()
            CmdDelete.Enabled = False
            CmdSave.Enabled = False
            CleanText()
        End If
    End Sub

    'Salva la sorgente modificata
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        If GrdSources.Rows.Count = 0 Then Exit Sub
        ' The file is written only after Apply has accepted the data and settled any works
        ' affected by a rename.
        If Apply() Then SaveSources()
    End Sub

    'Effettuano il salvataggio della sorgente
    Private Function Apply() As Boolean
        Dim Index As Integer
        Index = GrdSources.SelectedRows(0).Index
        If DataIsValid() Then
            ' CheckWorks must run before the grid cell and the list are overwritten, because it
            ' compares against, and renames from, the old name still stored there.
            If CheckWorks() Then
                GrdSources.Item("Source", Index).Value = TxtName.Text
                FTPSources(Index).Name = TxtName.Text
                FTPSources(Index).Address = TxtAddress.Text
                FTPSources(Index).UserName = TxtUsername.Text
                FTPSources(Index).Password = TxtPassword.Text
                FrmPanel.PopulateFTPSourcesCombo()
                AdjustPanel()
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    'Controlla i valori inseriti nei textbox
    Private Function DataIsValid() As Boolean
        ' The checks run in order, and the first failure shows its message and moves focus to that
        ' field. The password may be left empty.
        If TxtName.Text = "" Then
            MsgBox("Name is required", MsgBoxStyle.OkOnly)
            TxtName.Focus()
            Return False
        ElseIf NameExistsGrid(TxtName.Text, GrdSources, "Source") Then
            MsgBox("Name already in use", MsgBoxStyle.OkOnly)
            TxtName.Focus()
            Return False
        ElseIf TxtAddress.Text = "" Then
            MsgBox("Address is required", MsgBoxStyle.OkOnly)
            TxtAddress.Focus()
            Return False
        ElseIf TxtUsername.Text = "" Then
            MsgBox("Username is required", MsgBoxStyle.OkOnly)
            TxtUsername.Focus()
            Return False
        Else
            Return True
        End If
    End Function

    'salvataggio su file
    Private Sub SaveSources()
        SaveObjectToXml(SavedEntries(FTPSources, Function(S) S.Name), FileNames.FtpSources)
    End Sub

    Private Function CheckWorks() As Boolean
        ' If the name is unchanged, the save goes ahead with no prompt. The grid cell still holds
        ' the old name here.
        If Not TxtName.Text = GrdSources.Item("Source", GrdSources.SelectedRows(0).Index).Value Then
            If FTPSources(GrdSources.SelectedRows(0).Index).IsUsedByWorks Then
                Dim Answer As Integer
                Dim message As String
                message = "The selected resource are currently in use by at least one FTP work." & vbCrLf
                message = message & "If you want to update this resource name on all works that are using it choose Yes." & vbCrLf
                message = message & "If you want to leave those works without FTP resource and stop them choose No."
                Answer = MsgBox(message, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNoCancel)
                ' Yes renames the works' references to the new name, No stops and detaches those
                ' works, and Cancel returns False so Apply saves nothing.
                If Answer = MsgBoxResult.Yes Then
                    UpdateUploadWorksUsingSource()
                    UpdateDownloadWorksUsingSource()
                    Return True
                ElseIf Answer = MsgBoxResult.No Then
                    StopUploadWorksUsingSource()
                    StopDownloadWorksUsingSource()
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

    Private Sub UpdateUploadWorksUsingSource()
        For i As Integer = 0 To FTPUploadWorks.Count - 1
            ' FTPSources still has the old name at this point, because Apply writes the new name
            ' only after CheckWorks returns.
            If FTPUploadWorks(i).Destination = FTPSources(GrdSources.SelectedRows(0).Index).Name Then
                FTPUploadWorks(i).Destination = TxtName.Text
            End If
        Next
        SaveUploadWorks()
    End Sub

    Private Sub UpdateDownloadWorksUsingSource()
        For i As Integer = 0 To FTPDownloadWorks.Count - 1
            ' The download equivalent: references to the old name in Source are replaced with the
            ' text typed in TxtName.
            If FTPDownloadWorks(i).Source = FTPSources(GrdSources.SelectedRows(0).Index).Name Then
                FTPDownloadWorks(i).Source = TxtName.Text
            End If
        Next
        SaveDownloadWorks()
    End Sub

    Private Sub AdjustPanel()
        ' The panel's upload and download texts are refreshed, since they may show source names
        ' that have just changed.
        FrmPanel.PopulateUpText()
        FrmPanel.PopulateDwText()
    End Sub

#End Region

    Private Sub TimerDraw_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerDraw.Tick
        DrawState()
        If GrdSources.Rows.Count > 0 Then
            ' Used was set by the DrawState call just above, so a source that is busy with threads
            ' cannot be deleted or saved until it becomes free.
            If CBool(GrdSources.Item("Used", GrdSources.SelectedRows(0).Index).Value) Then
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

#End Region

End Class
