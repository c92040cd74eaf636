' Runs the panel's tray icon, keeps the worklist window and its buttons in step with the panel and
' the selected tab, and starts or stops the FTP upload, FTP download and mail services from
' status-bar labels. Each status label's border style is the on/off flag: Raised means stopped and
' Sunken means running. A double-click flips that flag, writes it into GlobalData.CurrentSettings
' and saves the settings. The state these handlers share lives in GlobalData: WorklistIsShown,
' WorklistShown, TotalThreads and the three work collections.
Partial Public Class FrmPanel
    Inherits System.Windows.Forms.Form

    Public Delegate Sub ChangeStatusBarDelegate(ByVal NewTextArgument As String)
    Private Enum RegexpTypes
        Valid = 0
        SingleReg = 1
        Invalid = 2
    End Enum

#Region "Tray icon"
    Private Sub TrayMenu_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TrayMenu.ItemClicked
        Dim ItemRes As Integer

        ' Dispatches on the clicked item's visible text, so renaming a menu item's Text stops it
        ' from matching here; any other item does nothing.
        Select Case e.ClickedItem.Text
            Case "Restore"
                Me.Restore()
            Case "Exit"
                ' Confirmation is asked only while GlobalData.TotalThreads is above zero;
                ' answering No keeps the program running in the tray.
                If GlobalData.TotalThreads > 0 Then
                    ItemRes = MsgBox("There are some queueing threads." & ControlChars.NewLine & "Are you sure to exit?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                    If ItemRes = MsgBoxResult.Yes Then
                        Me.CloseProgram()
                    End If
                Else
                    Me.CloseProgram()
                End If
        End Select
    End Sub
    Private Sub TrayIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrayIcon.DoubleClick
        Me.Restore()
    End Sub
    Private Sub CloseProgram()
        ' The tray icon is hidden before the form is disposed so that it does not stay in the
        ' notification area once the form is gone.
        Me.TrayIcon.Visible = False
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Swaps tray presence for taskbar presence, so the tool shows in exactly one place at a time: a
    ''' hidden form has no taskbar entry. ShowInTaskbar stays as it is, as Mono recreates the handle
    ''' when it changes and runs Load again.
    ''' </summary>
    Private Sub Restore()
        Me.TrayIcon.Visible = False
        Me.Visible = True
    End Sub

    Private Sub FrmPanel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' The worklist window follows the panel's visibility only while WorklistIsShown is set, so
        ' hiding the panel to the tray also hides the worklist, and restoring the panel brings it
        ' back.
        If GlobalData.WorklistIsShown = True Then
            If Me.Visible = True Then
                FrmWorkList.Visible = True
            Else
                FrmWorkList.Visible = False
            End If
        End If
    End Sub
#End Region

#Region "Tabs"
    Private Sub Tab_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabMaster.SelectedIndexChanged
        ' The values of the Services enum double as tab indexes, so the tab order must match them;
        ' any other index changes nothing.
        Select Case TabMaster.SelectedIndex
            Case Services.FTPUpload
                ShowFTPUp()
            Case Services.FTPDownload
                ShowFTPDw()
            Case Services.MailService
                ShowMail()
        End Select
    End Sub
#End Region
#Region "Worklist"
    Private Sub ShowFTPUp()
        ' When the worklist is open, this records which service it shows, rebuilds its columns and
        ' sets only this tab's button to "Hide". When it is closed, all three buttons go back to
        ' "Show".
        If GlobalData.WorklistIsShown = True Then
            GlobalData.WorklistShown = GlobalData.Services.FTPUpload
            PrepareWorklist()
            Me.CmdFTPUpWorklist.Text = "Hide worklist >>"
        Else
            ResetBtnsText()
        End If
    End Sub
    Private Sub ShowFTPDw()
        If GlobalData.WorklistIsShown = True Then
            GlobalData.WorklistShown = GlobalData.Services.FTPDownload
            PrepareWorklist()
            Me.CmdFTPDwWorklist.Text = "Hide worklist >>"
        Else
            ResetBtnsText()
        End If
    End Sub
    Private Sub ShowMail()
        If GlobalData.WorklistIsShown = True Then
            GlobalData.WorklistShown = GlobalData.Services.MailService
            PrepareWorklist()
            Me.CmdMailWorklist.Text = "Hide worklist >>"
        Else
            ResetBtnsText()
        End If
    End Sub
    Private Sub PrepareWorklist()
        ' Each caller runs this after it sets GlobalData.WorklistShown.
        FrmWorkList.EnableOption()
        FrmWorkList.EnableAbort()
        FrmWorkList.PrepareWorkColumns()
        FrmWorkList.PrepareThreadColumns()
    End Sub

    Private Sub ResetBtnsText()
        CmdFTPUpWorklist.Text = "Show worklist >>"
        CmdFTPDwWorklist.Text = "Show worklist >>"
        CmdMailWorklist.Text = "Show worklist >>"
    End Sub
#End Region
#Region "Services state"
    Private Sub FTPUpState_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FTPUpState.DoubleClick
        Me.ChangeStatusLabelState(FTPUpState, CmdFTPUpServiceState, LblFTPUpState)
    End Sub
    Private Sub FTPDwState_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FTPDwState.DoubleClick
        Me.ChangeStatusLabelState(FTPDwState, CmdFTPDwServiceState, LblFTPDwState)
    End Sub
    Private Sub MailState_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MailState.DoubleClick
        Me.ChangeStatusLabelState(MailState, CmdMailServiceState, LblMailState)
    End Sub
    Private Sub ChangeStatusLabelState(ByVal Item As ToolStripStatusLabel, ByVal Btn As Button, ByVal Lbl As Label)
        ' Raised means the service is stopped, so this branch starts it. Item.Name decides which
        ' settings flag and work list are used, so the labels must keep the names "FTPUpState",
        ' "FTPDwState" and "MailState".
        If Item.BorderStyle = Windows.Forms.Border3DStyle.Raised Then
            Item.BorderStyle = Windows.Forms.Border3DStyle.Sunken
            Item.ForeColor = System.Drawing.Color.Green
            Btn.BackgroundImage = My.Resources._Stop
            Lbl.Text = "STOP SERVICE"
            Select Case Item.Name
                Case "FTPUpState"
                    GlobalData.CurrentSettings.FTPUpState = True
                    InitializeFTPListCounters(GlobalData.FTPUploadWorks, True)
                    ' The transfer button is enabled only when a work is selected and that work's
                    ' State is True; with no selection (index -1) the button keeps its current
                    ' state.
                    If Me.LstFTPUp.SelectedIndex >= 0 Then
                        If GlobalData.FTPUploadWorks(Me.LstFTPUp.SelectedIndex).State = True Then Me.CmdTransfer.Enabled = True
                    End If
                Case "FTPDwState"
                    GlobalData.CurrentSettings.FTPDwState = True
                    InitializeFTPListCounters(GlobalData.FTPDownloadWorks, True)
                    If Me.LstFTPDw.SelectedIndex >= 0 Then
                        If GlobalData.FTPDownloadWorks(Me.LstFTPDw.SelectedIndex).State = True Then Me.CmdCheck.Enabled = True
                    End If
                Case "MailState"
                    GlobalData.CurrentSettings.MailState = True
                    StartMailWorks()
            End Select
        Else    ' NOT SAFE TO WRITE IN LABELS ON THIS PROTOTYPE!!!
            Item.BorderStyle = Windows.Forms.Border3DStyle.Raised
            Item.ForeColor = System.Drawing.Color.Red
            Btn.BackgroundImage = My.Resources._Play
            Lbl.Text = "START SERVICE"
            Select Case Item.Name
                Case "FTPUpState"
                    GlobalData.CurrentSettings.FTPUpState = False
                    ' Stopping calls StopCounting on every upload work and disables the transfer
                    ' button whatever is selected.
                    StopFTPService(GlobalData.FTPUploadWorks)
                    Me.CmdTransfer.Enabled = False
                Case "FTPDwState"
                    GlobalData.CurrentSettings.FTPDwState = False
                    StopFTPService(GlobalData.FTPDownloadWorks)
                    Me.CmdCheck.Enabled = False
                Case "MailState"
                    GlobalData.CurrentSettings.MailState = False
                    StopMailWorks()
            End Select
        End If
        ' This runs after both branches, so every toggle saves the new flag straight away.
        GlobalData.SaveSettings()
    End Sub
    Private Sub StopFTPService(ByVal List As Collections.ObjectModel.Collection(Of FTPWork))
        Dim c As Integer

        ' Goes through the list by index; an empty list does nothing.
        For c = 0 To List.Count - 1
            List.Item(c).StopCounting()
        Next
    End Sub
    Private Sub StopMailWorks()
        Dim c As Integer

        ' Stopping mail marks each mail work as waiting without removing it; StartMailWorks is
        ' what runs when the service is started again.
        For c = 0 To GlobalData.MailWorks.Count - 1
            GlobalData.MailWorks(c).IsWaiting = True
        Next
    End Sub
#End Region

End Class
