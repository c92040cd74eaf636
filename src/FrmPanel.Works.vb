' Provides the editor panels of a form that manages three kinds of scheduled works: FTP uploads,
' FTP downloads and mail works. Each panel keeps a list box in step, index for index, with a works
' collection (FTPUploadWorks, FTPDownloadWorks or MailWorks). Selecting a list entry copies that
' work into the edit fields. Add inserts a blank entry at index 0 of both the list and the
' collection. The Apply functions validate the fields and copy them back, and the Save buttons and
' task-state toggles persist the collection. The shared BypassList flag stops SelectedIndexChanged
' from reloading the fields while the code itself changes list items or the selection. The task
' toggle locks or unlocks editing and starts counting only when the service flag in
' CurrentSettings is on.
Partial Public Class FrmPanel
    Inherits System.Windows.Forms.Form

#Region "FTP Upload"

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, showing a message and
    ''' returning False, so the user sees one problem at a time. It returns True only when every
    ''' check passes. Only the name and frequency errors move focus back to their boxes.
    ''' </summary>
    Private Function FTPUpDataIsValid() As Boolean
        If TxtFTPUpName.Text = "" Then
            MsgBox("Name is required")
            TxtFTPUpName.Focus()
            Return False
        End If

        If NameExists(TxtFTPUpName.Text, LstFTPUp) Then
            MsgBox("Name already in use")
            TxtFTPUpName.Focus()
            Return False
        End If

        If TxtFTPUpSource.Text = "" Then
            MsgBox("Source is required")
            Return False
        End If

        If CmbFTPUpDest.Text = "" Then
            MsgBox("Destination is required")
            Return False
        End If

        If Not CheckFrequency(TxtFTPUpFreq.Text) Then
            MsgBox("Frequency must be between " & MinFrequency.ToString & " and " & MaxFrequency.ToString)
            TxtFTPUpFreq.Focus()
            Return False
        End If

        ' The move folder is only required, and only compared with the source, when the Move
        ' option is chosen. The comparison is exact text equality of the two boxes.
        If OptFTPUpMove.Checked Then
            If TxtFTPUpMove.Text = "" Then
                MsgBox("Folder for moved files is required")
                Return False
            End If

            If TxtFTPUpMove.Text = TxtFTPUpSource.Text Then
                MsgBox("Folder for moved files must be different than source folder")
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Calls StopCounting on the selected upload work. It does nothing when no entry is selected,
    ''' because the list index is used directly as the index into FTPUploadWorks.
    ''' </summary>
    Private Sub CmdTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTransfer.Click
        If LstFTPUp.SelectedIndex <> -1 Then
            FTPUploadWorks(LstFTPUp.SelectedIndex).StopCounting()
        End If
    End Sub

    ''' <summary>
    ''' The flag is read after ChangeStatusLabelState has run, so the button follows the service
    ''' state that call leaves behind.
    ''' </summary>
    Private Sub CmdFTPUpServiceState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPUpServiceState.Click
        ChangeStatusLabelState(FTPUpState, CmdFTPUpServiceState, LblFTPUpState)

        ' Transfer is enabled only when the service is on and the selected work is active. With
        ' the service on but no active selection, the button is left as it was.
        If CurrentSettings.FTPUpState Then
            If LstFTPUp.SelectedIndex <> -1 Then
                If FTPUploadWorks(LstFTPUp.SelectedIndex).State Then
                    CmdTransfer.Enabled = True
                End If
            End If
        Else
            CmdTransfer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Toggles the selected upload work. An active work is stopped and its fields unlocked. An
    ''' inactive one is activated only if ApplyUp succeeds, and it starts counting only while the
    ''' upload service is on. If ApplyUp fails, State stays False, but the button is still redrawn
    ''' and the works are still saved.
    ''' </summary>
    Private Sub CmdFTPUpTaskState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPUpTaskState.Click
        If LstFTPUp.SelectedIndex <> -1 Then
            If FTPUploadWorks(LstFTPUp.SelectedIndex).State Then
                FTPUploadWorks(LstFTPUp.SelectedIndex).State = False
                FTPUploadWorks(LstFTPUp.SelectedIndex).StopCounting()
                EnableFTPUpText()
            ElseIf ApplyUp() Then
                FTPUploadWorks(LstFTPUp.SelectedIndex).State = True
                If CurrentSettings.FTPUpState Then
                    FTPUploadWorks(LstFTPUp.SelectedIndex).StartCounting()
                End If
                DisableFTPUpText()
            End If
            DrawStateButton(CmdFTPUpTaskState, LblFTPUpTState, FTPUploadWorks(LstFTPUp.SelectedIndex).State)
            SaveUploadWorks()
        End If
    End Sub

    ''' <summary>
    ''' Browsing needs an existing work to edit, so it is ignored while the list is empty.
    ''' </summary>
    Private Sub CmdFTPUpBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPUpBrowse.Click
        If LstFTPUp.Items.Count > 0 Then
            ChangeFolder(TxtFTPUpSource, "Select the source folder")
        End If
    End Sub

    Private Sub CmdFTPUpBrMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPUpBrMove.Click
        If LstFTPUp.Items.Count > 0 Then
            ChangeFolder(TxtFTPUpMove, "Select the folder for moved files")
        End If
    End Sub

    ''' <summary>
    ''' Shows the FTP address of the hovered dropdown item as a one-second tooltip, placed below the
    ''' pointer. With a cursor 32 pixels high, the tooltip sits 22 pixels below it. ComboPrevIndex
    ''' keeps the tooltip from being re-shown while the pointer stays on the same item.
    ''' </summary>
    Private Sub CmbFTPUpDest_ChangeSelectionOnDropdown(ByVal Index As Integer) Handles CmbFTPUpDest.ChangeSelectionOnDropdown
        Dim ComboMousePosition As New Point(CmbFTPUpDest.PointToClient(Cursor.Position))
        Dim PositionSmall As New Point(ComboMousePosition.X, ComboMousePosition.Y + Me.Cursor.Size.Height - 10)

        If Index <> ComboPrevIndex Then
            ComboToolTip.Hide(CmbFTPUpDest)
            ' Any exception from the FTPSources lookup or from showing the tooltip is caught and
            ' ignored, and ComboPrevIndex is still updated afterwards.
            Try
                ComboToolTip.Show(FTPSources(Index).Address, CmbFTPUpDest, PositionSmall, 1000)
            Catch ex As Exception

            End Try

            ComboPrevIndex = Index
        End If
    End Sub

    ''' <summary>
    ''' Resetting ComboPrevIndex to -1 makes the next dropdown show a tooltip for its first hovered
    ''' item, even if that item has the same index as the last one shown.
    ''' </summary>
    Private Sub CmbFTPUpDest_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbFTPUpDest.DropDownClosed
        ComboToolTip.Hide(CmbFTPUpDest)
        ComboPrevIndex = -1
    End Sub

    ''' <summary>
    ''' Prefixes the message with the current local date and time, in the culture's default format.
    ''' </summary>
    Public Sub ChangeFTPUpStatusBar(ByVal NewText As String)
        LblFTPUpStatus.Text = Now.ToString & " - " & NewText
    End Sub

    ''' <summary>
    ''' WorklistIsShown is shared by all panels, so a worklist opened from another panel is hidden
    ''' by this button. WorklistShown is set before SlideShow so the service is chosen before the
    ''' worklist slides in.
    ''' </summary>
    Private Sub CmdFTPUpWorklist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPUpWorklist.Click
        If WorklistIsShown = True Then
            FrmWorkList.SlideHide()
            CmdFTPUpWorklist.Text = "Show worklist >>"
            WorklistIsShown = False
        Else
            WorklistShown = Services.FTPUpload
            FrmWorkList.SlideShow()
            CmdFTPUpWorklist.Text = "Hide worklist <<"
            WorklistIsShown = True
        End If
    End Sub

#End Region

#Region "FTP Download"

    ''' <summary>
    ''' Resets the download fields and clears all three post-action options. With none checked,
    ''' GetFTPDwOpt would report Move, which is why CmdFTPDwAdd checks OptFTPDwNothing after calling
    ''' this.
    ''' </summary>
    Private Sub CleanFTPDwText()
        TxtFTPDwName.Text = ""
        CmbFTPDwSource.SelectedIndex = -1
        TxtFTPDwPattern.Text = ""
        TxtFTPDwDest.Text = ""
        TxtFTPDwFreq.Text = ""
        TxtFTPDwMove.Text = ""

        OptFTPDwNothing.Checked = False
        OptFTPDwDelete.Checked = False
        OptFTPDwMove.Checked = False
        DrawStateButton(CmdFTPDwTaskState, LblFTPDwTState, False)
    End Sub

    ''' <summary>
    ''' Unlocks the download fields for editing. The destination box is only recoloured, not
    ''' enabled, so its value is changed through CmdFTPDwBrowse. The move box is enabled only when
    ''' the Move option is checked. Manual checking is switched off while a work is being edited.
    ''' </summary>
    Private Sub EnableFTPDwText()
        TxtFTPDwName.Enabled = True
        CmbFTPDwSource.Enabled = True
        TxtFTPDwPattern.Enabled = True
        TxtFTPDwFreq.Enabled = True
        OptFTPDwNothing.Enabled = True
        OptFTPDwDelete.Enabled = True
        OptFTPDwMove.Enabled = True

        TxtFTPDwMove.Enabled = OptFTPDwMove.Checked

        TxtFTPDwName.BackColor = Color.White
        CmbFTPDwSource.BackColor = Color.White
        TxtFTPDwPattern.BackColor = Color.White
        TxtFTPDwFreq.BackColor = Color.White
        TxtFTPDwDest.BackColor = Color.White
        If OptFTPDwMove.Checked Then
            TxtFTPDwMove.BackColor = Color.White
        End If

        CmdFTPDwBrowse.Enabled = True

        CmdCheck.Enabled = False
    End Sub

    ''' <summary>
    ''' Locks every download field and greys it out. CmdCheck is enabled only when the download
    ''' service is on and the list has entries. Otherwise it keeps its previous state.
    ''' </summary>
    Private Sub DisableFTPDwText()
        TxtFTPDwName.Enabled = False
        CmbFTPDwSource.Enabled = False
        TxtFTPDwPattern.Enabled = False
        TxtFTPDwFreq.Enabled = False
        OptFTPDwNothing.Enabled = False
        OptFTPDwDelete.Enabled = False
        OptFTPDwMove.Enabled = False

        TxtFTPDwMove.Enabled = False

        TxtFTPDwName.BackColor = Color.Gainsboro
        CmbFTPDwSource.BackColor = Color.Gainsboro
        TxtFTPDwPattern.BackColor = Color.Gainsboro
        TxtFTPDwFreq.BackColor = Color.Gainsboro
        TxtFTPDwDest.BackColor = Color.Gainsboro
        TxtFTPDwMove.BackColor = Color.Gainsboro

        CmdFTPDwBrowse.Enabled = False

        If CurrentSettings.FTPDwState And LstFTPDw.Items.Count > 0 Then
            CmdCheck.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected work into the fields. This depends on LstFTPDw and FTPDownloadWorks
    ''' sharing indices. Active works are shown read-only, and inactive ones editable.
    ''' </summary>
    Public Sub PopulateDwText()
        If LstFTPDw.SelectedIndex <> -1 Then
            TxtFTPDwName.Text = FTPDownloadWorks(LstFTPDw.SelectedIndex).Name
            CmbFTPDwSource.SelectedIndex = SelectComboItem(CmbFTPDwSource, FTPDownloadWorks(LstFTPDw.SelectedIndex).Source)
            TxtFTPDwPattern.Text = FTPDownloadWorks(LstFTPDw.SelectedIndex).Pattern.ToString
            TxtFTPDwDest.Text = FTPDownloadWorks(LstFTPDw.SelectedIndex).Destination
            ' Puts the caret at the end of the destination text, so the tail of a long path is in
            ' view.
            TxtFTPDwDest.Select(TxtFTPDwDest.Text.Length, 1)
            TxtFTPDwFreq.Text = FTPDownloadWorks(LstFTPDw.SelectedIndex).Frequency.ToString

            ' Checking an option raises its CheckedChanged handler. The lines that follow then set
            ' the move box text and enabled state explicitly from the chosen option.
            SelectFTPDwOpt(FTPDownloadWorks(LstFTPDw.SelectedIndex).PostAction)
            If OptFTPDwMove.Checked Then
                TxtFTPDwMove.Text = FTPDownloadWorks(LstFTPDw.SelectedIndex).MoveFolder
                TxtFTPDwMove.Enabled = True
            Else
                TxtFTPDwMove.Text = ""
                TxtFTPDwMove.Enabled = False
            End If

            DrawStateButton(CmdFTPDwTaskState, LblFTPDwTState, FTPDownloadWorks(LstFTPDw.SelectedIndex).State)
            If FTPDownloadWorks(LstFTPDw.SelectedIndex).State Then
                DisableFTPDwText()
            Else
                EnableFTPDwText()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A PostActions value outside the three cases leaves the options untouched.
    ''' </summary>
    Private Sub SelectFTPDwOpt(ByVal Action As PostActions)
        Select Case Action
            Case PostActions.NoAction
                OptFTPDwNothing.Checked = True
            Case PostActions.Delete
                OptFTPDwDelete.Checked = True
            Case PostActions.Move
                OptFTPDwMove.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Move is the fallback. It is returned whenever neither Nothing nor Delete is checked,
    ''' including when no option is checked at all.
    ''' </summary>
    Private Function GetFTPDwOpt() As PostActions
        If OptFTPDwNothing.Checked Then
            Return PostActions.NoAction
        ElseIf OptFTPDwDelete.Checked Then
            Return PostActions.Delete
        Else
            Return PostActions.Move
        End If
    End Function

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, and this handler does not look at
    ''' which one happened.
    ''' </summary>
    Private Sub OptFTPDwNothing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptFTPDwNothing.CheckedChanged
        TxtFTPDwMove.BackColor = Color.Gainsboro
        TxtFTPDwMove.Enabled = False
    End Sub

    Private Sub OptFTPDwDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptFTPDwDelete.CheckedChanged
        TxtFTPDwMove.BackColor = Color.Gainsboro
        TxtFTPDwMove.Enabled = False
    End Sub

    ''' <summary>
    ''' Checking Move with an empty folder fills in "/", the root, which already passes the rule in
    ''' FTPDwDataIsValid that the folder must start with "/".
    ''' </summary>
    Private Sub OptFTPDwMove_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptFTPDwMove.CheckedChanged
        TxtFTPDwMove.BackColor = Color.White
        TxtFTPDwMove.Enabled = True

        If OptFTPDwMove.Checked And TxtFTPDwMove.Text = "" Then
            TxtFTPDwMove.Text = "/"
        End If
    End Sub

    ''' <summary>
    ''' BypassList is set while code changes the selection, so only user selections reload the
    ''' fields. A named work is also highlighted in the worklist when the worklist is open.
    ''' </summary>
    Private Sub LstFTPDw_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstFTPDw.SelectedIndexChanged
        If Not BypassList Then
            PopulateDwText()

            If TxtFTPDwName.Text <> "" AndAlso WorklistIsShown Then
                FrmWorkList.SelectRowByName(TxtFTPDwName.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a blank work at the top of the list. The selection is changed under BypassList
    ''' because, at that moment, FTPDownloadWorks(0) is still the previous first work, and
    ''' populating would load its data into the fresh fields. Inserting the new FTPWork right after
    ''' restores the index-for-index pairing. Its default Frequency seeds the frequency box.
    ''' </summary>
    Private Sub CmdFTPDwAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPDwAdd.Click
        CleanFTPDwText()
        EnableFTPDwText()

        LstFTPDw.Items.Insert(0, "")
        BypassList = True
        LstFTPDw.SelectedIndex = 0
        BypassList = False

        FTPDownloadWorks.Insert(0, New FTPWork)
        TxtFTPDwFreq.Text = FTPDownloadWorks(0).Frequency.ToString

        OptFTPDwNothing.Checked = True

        TxtFTPDwName.Focus()
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when the entry has a name. A blank entry, such as one just added
    ''' and never applied, is removed without asking.
    ''' </summary>
    Private Sub CmdFTPDwDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPDwDel.Click
        If LstFTPDw.Items.Count > 0 Then
            Dim Result As Integer

            If Not String.IsNullOrEmpty(LstFTPDw.SelectedItem) Then
                Result = MsgBox("Are you sure to delete this work?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                If Result = MsgBoxResult.Yes Then
                    FTPDwDelActions()
                End If
            Else
                FTPDwDelActions()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the work from the collection and from the list at the same index, saves, and then
    ''' picks a neighbour. Deleting index 2 of 3 items leaves 2 items, so the index equals the count
    ''' and selection moves to 1. Deleting index 0 of 3 keeps index 0, which is now the next work.
    ''' PopulateDwText is called explicitly so the fields refresh even if setting SelectedIndex
    ''' raises no change.
    ''' </summary>
    Private Sub FTPDwDelActions()
        Dim ActualIdx As Integer = LstFTPDw.SelectedIndex

        FTPDownloadWorks.RemoveAt(ActualIdx)
        LstFTPDw.Items.RemoveAt(ActualIdx)
        SaveDownloadWorks()
        If LstFTPDw.Items.Count > 0 Then
            If ActualIdx = LstFTPDw.Items.Count Then
                LstFTPDw.SelectedIndex = ActualIdx - 1
            Else
                LstFTPDw.SelectedIndex = ActualIdx
            End If

            PopulateDwText()
        Else
            ' With no works left, the fields are locked before being cleared. Both the lock and
            ' the reset state of the task button are then in place.
            DisableFTPDwText()
            CleanFTPDwText()
        End If
    End Sub

    ''' <summary>
    ''' Writes to storage only after ApplyDw has validated the fields and copied them into the work.
    ''' </summary>
    Private Sub CmdFTPDwSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPDwSave.Click
        If Not LstFTPDw.Items.Count = 0 Then
            If ApplyDw() Then
                SaveDownloadWorks()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the fields and then copies them into the selected work. The list label is replaced
    ''' under BypassList, so a selection change raised by that replacement does not reload the
    ''' fields from the work before it is updated.
    ''' </summary>
    Private Function ApplyDw() As Boolean
        Dim ActualIdx As Integer = LstFTPDw.SelectedIndex

        If FTPDwDataIsValid() Then
            BypassList = True
            LstFTPDw.Items(ActualIdx) = TxtFTPDwName.Text
            BypassList = False

            FTPDownloadWorks(ActualIdx).Name = TxtFTPDwName.Text
            FTPDownloadWorks(ActualIdx).Source = CmbFTPDwSource.Text
            FTPDownloadWorks(ActualIdx).Pattern = TxtFTPDwPattern.Text
            FTPDownloadWorks(ActualIdx).Destination = TxtFTPDwDest.Text
            ' Parsing here relies on FTPDwDataIsValid having already accepted the text through
            ' CheckFrequency.
            FTPDownloadWorks(ActualIdx).Frequency = Integer.Parse(TxtFTPDwFreq.Text)
            FTPDownloadWorks(ActualIdx).PostAction = GetFTPDwOpt()
            ' MoveFolder is written only for Move. For the other actions, any earlier folder value
            ' stays in the work.
            If FTPDownloadWorks(ActualIdx).PostAction = PostActions.Move Then
                FTPDownloadWorks(ActualIdx).MoveFolder = TxtFTPDwMove.Text
            End If

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs its checks in order and returns False at the first failure. The move-folder rules apply
    ''' only when Move is chosen: the folder must be present, must start with "/", and must differ
    ''' from the source's path.
    ''' </summary>
    Private Function FTPDwDataIsValid() As Boolean
        If TxtFTPDwName.Text = "" Then
            MsgBox("Name is required")
            TxtFTPDwName.Focus()
            Return False
        ElseIf NameExists(TxtFTPDwName.Text, LstFTPDw) Then
            MsgBox("Name already in use")
            TxtFTPDwName.Focus()
            Return False
        End If

        If CmbFTPDwSource.Text = "" Then
            MsgBox("Source is required")
            Return False
        End If

        If TxtFTPDwDest.Text = "" Then
            MsgBox("Destination is required")
            TxtFTPDwDest.Focus()
            Return False
        End If

        If Not CheckFrequency(TxtFTPDwFreq.Text) Then
            MsgBox("Frequency must be between " & MinFrequency.ToString & " and " & MaxFrequency.ToString)
            TxtFTPDwFreq.Focus()
            Return False
        End If

        If OptFTPDwMove.Checked Then
            If TxtFTPDwMove.Text = "" Then
                MsgBox("Folder for moved files is required")
                TxtFTPDwMove.Focus()
                Return False
            End If

            If Not TxtFTPDwMove.Text.StartsWith("/") Then
                MsgBox("Folder for moved files must start with '/' (root)")
                TxtFTPDwMove.Focus()
                Return False
            End If

            ' The source's path is taken from the FTPSources entry at the combo's selected index.
            ' It is compared as exact text with the move folder.
            If RemoveFTPDomain(FTPSources(CmbFTPDwSource.SelectedIndex).Address) = TxtFTPDwMove.Text Then
                MsgBox("Folder for moved files must be different than source folder")
                TxtFTPDwMove.Focus()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns the path part of an address, starting at its first "/". For example, "host/in/data"
    ''' gives "/in/data". An address without "/", such as "host", gives "/", the root.
    ''' </summary>
    Private Function RemoveFTPDomain(ByVal SourceAddress As String) As String
        Dim FirstIdx As Integer

        FirstIdx = SourceAddress.IndexOf("/", 0)
        If FirstIdx = -1 Then
            Return "/"
        Else
            Return SourceAddress.Substring(FirstIdx)
        End If
    End Function

    ''' <summary>
    ''' Calls StopCounting on the selected download work, and does nothing when no entry is
    ''' selected.
    ''' </summary>
    Private Sub CmdCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCheck.Click
        If LstFTPDw.SelectedIndex <> -1 Then
            FTPDownloadWorks(LstFTPDw.SelectedIndex).StopCounting()
        End If
    End Sub

    ''' <summary>
    ''' The flag is read after ChangeStatusLabelState. CmdCheck is enabled only for an active
    ''' selected work while the service is on, and is disabled whenever the service is off.
    ''' </summary>
    Private Sub CmdFTPDwServiceState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPDwServiceState.Click
        ChangeStatusLabelState(FTPDwState, CmdFTPDwServiceState, LblFTPDwState)

        If CurrentSettings.FTPDwState Then
            If LstFTPDw.SelectedIndex <> -1 Then
                If FTPDownloadWorks(LstFTPDw.SelectedIndex).State Then
                    CmdCheck.Enabled = True
                End If
            End If
        Else
            CmdCheck.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the upload toggle. An active work is stopped and unlocked. An inactive one is
    ''' activated only if ApplyDw succeeds, and counts only while the download service is on. The
    ''' button is redrawn and the works are saved in every case where an entry is selected.
    ''' </summary>
    Private Sub CmdFTPDwTaskState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPDwTaskState.Click
        If LstFTPDw.SelectedIndex <> -1 Then
            If FTPDownloadWorks(LstFTPDw.SelectedIndex).State Then
                FTPDownloadWorks(LstFTPDw.SelectedIndex).State = False
                FTPDownloadWorks(LstFTPDw.SelectedIndex).StopCounting()
                EnableFTPDwText()
            ElseIf ApplyDw() Then
                FTPDownloadWorks(LstFTPDw.SelectedIndex).State = True
                If CurrentSettings.FTPDwState Then
                    FTPDownloadWorks(LstFTPDw.SelectedIndex).StartCounting()
                End If
                DisableFTPDwText()
            End If
            DrawStateButton(CmdFTPDwTaskState, LblFTPDwTState, FTPDownloadWorks(LstFTPDw.SelectedIndex).State)
            SaveDownloadWorks()
        End If
    End Sub

    ''' <summary>
    ''' Ignored while the list is empty, since there is no work to receive the folder.
    ''' </summary>
    Private Sub CmdFTPDwBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPDwBrowse.Click
        If LstFTPDw.Items.Count > 0 Then
            ChangeFolder(TxtFTPDwDest, "Select the destination folder")
        End If
    End Sub

    ''' <summary>
    ''' Same placement as the upload tooltip. This one is re-shown on every call, with no
    ''' ComboPrevIndex check and no Try block around the FTPSources lookup.
    ''' </summary>
    Private Sub CmbFTPDwSource_ChangeSelectionOnDropdown(ByVal Index As Integer) Handles CmbFTPDwSource.ChangeSelectionOnDropdown
        Dim ComboMousePosition As New Point(CmbFTPDwSource.PointToClient(Cursor.Position))
        Dim PositionSmall As New Point(ComboMousePosition.X, ComboMousePosition.Y + Me.Cursor.Size.Height - 10)

        ComboToolTip.Hide(CmbFTPDwSource)

        ComboToolTip.Show(FTPSources(Index).Address, CmbFTPDwSource, PositionSmall, 1000)
    End Sub

    Private Sub CmbFTPDwSource_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbFTPDwSource.DropDownClosed
        ComboToolTip.Hide(CmbFTPDwSource)
    End Sub

    ''' <summary>
    ''' Prefixes the message with the current local date and time, in the culture's default format.
    ''' </summary>
    Public Sub ChangeFTPDwStatusBar(ByVal NewText As String)
        LblFTPDwStatus.Text = Now.ToString & " - " & NewText
    End Sub

    ''' <summary>
    ''' Uses the same shared WorklistIsShown flag as the other panels. Services.FTPDownload is set
    ''' before the slide-in.
    ''' </summary>
    Private Sub CmdFTPDwWorklist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFTPDwWorklist.Click
        If WorklistIsShown = True Then
            FrmWorkList.SlideHide()
            CmdFTPDwWorklist.Text = "Show worklist >>"
            WorklistIsShown = False
        Else
            WorklistShown = Services.FTPDownload
            FrmWorkList.SlideShow()
            CmdFTPDwWorklist.Text = "Hide worklist <<"
            WorklistIsShown = True
        End If
    End Sub

#End Region

#Region "Mail"
    ''' <summary>
    ''' Resets the mail fields and clears all three options. With none checked, GetMailOpt would
    ''' report Move until CmdMailAdd checks Nothing.
    ''' </summary>
    Private Sub CleanMailText()
        TxtMailName.Text = ""
        TxtMailFolder.Text = ""
        TxtMailPattern.Text = ""
        CmbMailServer.SelectedIndex = -1
        TxtMailRetry.Text = ""
        ChkSentFiles.Checked = False

        OptMailNothing.Checked = False
        OptMailDelete.Checked = False
        OptMailMove.Checked = False

        DrawStateButton(CmdMailTaskState, LblMailTState, False)
    End Sub

    ''' <summary>
    ''' The folder and move boxes are only recoloured, not enabled, so their values come through
    ''' CmdMailBrowse and CmdMailBrMove. CmdMailBrMove is enabled here only when Move is checked.
    ''' </summary>
    Private Sub EnableMailText()
        TxtMailName.Enabled = True
        TxtMailPattern.Enabled = True
        CmbMailServer.Enabled = True
        TxtMailRetry.Enabled = True
        ChkSentFiles.Enabled = True

        OptMailNothing.Enabled = True
        OptMailDelete.Enabled = True
        OptMailMove.Enabled = True

        TxtMailName.BackColor = Color.White
        TxtMailFolder.BackColor = Color.White
        TxtMailPattern.BackColor = Color.White
        CmbMailServer.BackColor = Color.White
        TxtMailRetry.BackColor = Color.White
        If OptMailMove.Checked Then
            TxtMailMove.BackColor = Color.White
            CmdMailBrMove.Enabled = True
        End If

        CmdMailBrowse.Enabled = True
        CmdEditRecip.Enabled = True
    End Sub

    ''' <summary>
    ''' Locks every mail field and button, so an active mail work cannot be edited.
    ''' </summary>
    Private Sub DisableMailText()
        TxtMailName.Enabled = False
        TxtMailPattern.Enabled = False
        CmbMailServer.Enabled = False
        TxtMailRetry.Enabled = False
        ChkSentFiles.Enabled = False

        OptMailNothing.Enabled = False
        OptMailDelete.Enabled = False
        OptMailMove.Enabled = False

        TxtMailName.BackColor = Color.Gainsboro
        TxtMailFolder.BackColor = Color.Gainsboro
        TxtMailPattern.BackColor = Color.Gainsboro
        CmbMailServer.BackColor = Color.Gainsboro
        TxtMailRetry.BackColor = Color.Gainsboro
        TxtMailMove.BackColor = Color.Gainsboro

        CmdMailBrMove.Enabled = False
        CmdMailBrowse.Enabled = False
        CmdEditRecip.Enabled = False
    End Sub

    ''' <summary>
    ''' Copies the selected mail work into the fields through the shared index. Active works are
    ''' shown read-only. Unlike the download panel, the enabled state of the move box is not changed
    ''' here.
    ''' </summary>
    Public Sub PopulateMailText()
        If LstMail.SelectedIndex <> -1 Then
            TxtMailName.Text = MailWorks(LstMail.SelectedIndex).Name
            TxtMailFolder.Text = MailWorks(LstMail.SelectedIndex).CheckFolder
            TxtMailPattern.Text = MailWorks(LstMail.SelectedIndex).Pattern
            CmbMailServer.SelectedIndex = SelectComboItem(CmbMailServer, MailWorks(LstMail.SelectedIndex).Server)
            TxtMailRetry.Text = MailWorks(LstMail.SelectedIndex).FailedAttempts.ToString
            ChkSentFiles.Checked = MailWorks(LstMail.SelectedIndex).AddAtStart
            SelectMailOpt(MailWorks(LstMail.SelectedIndex).PostAction)
            If OptMailMove.Checked Then
                TxtMailMove.Text = MailWorks(LstMail.SelectedIndex).MoveFolder
            Else
                TxtMailMove.Text = ""
            End If

            DrawStateButton(CmdMailTaskState, LblMailTState, MailWorks(LstMail.SelectedIndex).State)
            If MailWorks(LstMail.SelectedIndex).State Then
                DisableMailText()
            Else
                EnableMailText()
            End If
        End If
    End Sub

    Private Sub SelectMailOpt(ByVal Action As PostActions)
        Select Case Action
            Case PostActions.NoAction
                OptMailNothing.Checked = True
            Case PostActions.Delete
                OptMailDelete.Checked = True
            Case PostActions.Move
                OptMailMove.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Move is returned whenever neither Nothing nor Delete is checked, including when no option is
    ''' checked.
    ''' </summary>
    Private Function GetMailOpt() As PostActions
        If OptMailNothing.Checked Then
            Return PostActions.NoAction
        ElseIf OptMailDelete.Checked Then
            Return PostActions.Delete
        Else
            Return PostActions.Move
        End If
    End Function

    ''' <summary>
    ''' Here the option handlers switch the move browse button rather than the text box, which stays
    ''' disabled.
    ''' </summary>
    Private Sub OptMailNothing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMailNothing.CheckedChanged
        TxtMailMove.BackColor = Color.Gainsboro
        CmdMailBrMove.Enabled = False
    End Sub

    Private Sub OptMailDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMailDelete.CheckedChanged
        TxtMailMove.BackColor = Color.Gainsboro
        CmdMailBrMove.Enabled = False
    End Sub

    Private Sub OptMailMove_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptMailMove.CheckedChanged
        TxtMailMove.BackColor = Color.White
        CmdMailBrMove.Enabled = True
    End Sub

    ''' <summary>
    ''' Reloads only on user selections, not while BypassList is set. A named work is highlighted in
    ''' the open worklist.
    ''' </summary>
    Private Sub LstMail_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstMail.SelectedIndexChanged
        If Not BypassList Then
            PopulateMailText()

            If TxtMailName.Text <> "" AndAlso WorklistIsShown Then
                FrmWorkList.SelectRowByName(TxtMailName.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the download Add. The list is selected under BypassList before the new
    ''' MailWork is inserted, so MailWorks(0) is never populated while it is still the previous
    ''' first work. The new work's default FailedAttempts seeds the retry box.
    ''' </summary>
    Private Sub CmdMailAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMailAdd.Click
        CleanMailText()
        EnableMailText()

        LstMail.Items.Insert(0, "")
        BypassList = True
        LstMail.SelectedIndex = 0
        BypassList = False

        MailWorks.Insert(0, New MailWork)
        TxtMailRetry.Text = MailWorks(0).FailedAttempts.ToString

        OptMailNothing.Checked = True

        TxtMailName.Focus()
    End Sub

    ''' <summary>
    ''' Confirmation is asked only for named entries. A blank, never-applied entry is removed
    ''' directly.
    ''' </summary>
    Private Sub CmdMailDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMailDel.Click
        If LstMail.Items.Count > 0 Then
            Dim Result As Integer

            If Not String.IsNullOrEmpty(LstMail.SelectedItem) Then
                Result = MsgBox("Are you sure to delete this work?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
                If Result = MsgBoxResult.Yes Then
                    MailDelActions()
                End If
            Else
                MailDelActions()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the work at the same index from MailWorks and LstMail and saves. It then selects the
    ''' next entry, or the new last one when the last was deleted. When the list empties, the fields
    ''' are locked and then cleared.
    ''' </summary>
    Private Sub MailDelActions()
        Dim ActualIdx As Integer = LstMail.SelectedIndex

        MailWorks.RemoveAt(ActualIdx)
        LstMail.Items.RemoveAt(ActualIdx)
        SaveMailWorks()
        If LstMail.Items.Count > 0 Then
            If ActualIdx = LstMail.Items.Count Then
                LstMail.SelectedIndex = ActualIdx - 1
            Else
                LstMail.SelectedIndex = ActualIdx
            End If

            PopulateMailText()
        Else
            DisableMailText()
            CleanMailText()
        End If
    End Sub

    Private Sub CmdMailSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMailSave.Click
        If Not LstMail.Items.Count = 0 Then
            If ApplyMail() Then
                SaveMailWorks()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the fields into the selected mail work only after MailDataIsValid accepts them. The
    ''' list label is updated under BypassList so the fields are not reloaded midway. The retry
    ''' count is parsed on the assumption that validation has accepted it, and MoveFolder is written
    ''' only for Move.
    ''' </summary>
    Private Function ApplyMail() As Boolean
        Dim ActualIdx As Integer = LstMail.SelectedIndex

        If MailDataIsValid() Then
            BypassList = True
            LstMail.Items(ActualIdx) = TxtMailName.Text
            BypassList = False

            MailWorks(ActualIdx).Name = TxtMailName.Text
            MailWorks(ActualIdx).CheckFolder = TxtMailFolder.Text
            MailWorks(ActualIdx).Pattern = TxtMailPattern.Text
            MailWorks(ActualIdx).Server = CmbMailServer.Text
            MailWorks(ActualIdx).AddAtStart = ChkSentFiles.Checked
            MailWorks(ActualIdx).FailedAttempts = Integer.Parse(TxtMailRetry.Text)
            MailWorks(ActualIdx).PostAction = GetMailOpt()
            If MailWorks(ActualIdx).PostAction = PostActions.Move Then
                MailWorks(ActualIdx).MoveFolder = TxtMailMove.Text
            End If

            Return True
        Else
            Return False
        End If
    End Function

#End Region

End Class
