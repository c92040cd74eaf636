''' <summary>
''' Presents the general settings dialog: it copies values from GlobalData.CurrentSettings into the
''' controls on load, and after validation writes them back and calls GlobalData.SaveSettings. The
''' enabled state of CmdApply serves as an unsaved-changes flag. Every change handler sets it, and
''' loading or a successful Apply clears it. OK saves only when that flag is set and the data
''' validates, and otherwise just closes. Cancel closes without writing, though values already
''' applied stay saved. Closing sets GlobalData.OnlyPanelShown and disposes the form.
''' </summary>
Public Class FrmGeneralSettings

    Private Sub FrmGeneralSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The combo items must exist before LoadSettings selects one by its text, or that
        ' selection would find no match.
        PopulateStartupPanelCombo()

        LoadSettings()

        ' Filling the controls in LoadSettings raises their TextChanged and CheckedChanged
        ' handlers, which enable Apply, so it is cleared here to mark the freshly loaded form as
        ' unchanged.
        CmdApply.Enabled = False
    End Sub

    Private Sub PopulateStartupPanelCombo()
        CmbStartupPanel.Items.Clear()

        ' These strings must match exactly the ones used in the Select Case blocks of LoadSettings
        ' and SaveSettingsInMem.
        CmbStartupPanel.Items.Add("FTP upload")
        CmbStartupPanel.Items.Add("FTP download")
        CmbStartupPanel.Items.Add("Mail service")

    End Sub
    Private Sub FrmGeneralSettings_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        GlobalData.ShowWorklist(Me)
    End Sub

    Private Sub FrmGeneralSettings_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        GlobalData.OnlyPanelShown = True
        Me.Dispose()
    End Sub
    Private Sub LoadSettings()

        ChkUsePassive.Checked = GlobalData.CurrentSettings.FTPUsePassive

        TxtTimeout.Text = CStr(GlobalData.CurrentSettings.Timeout)

        ' If StartShownService matches none of the three choices, the combo is left with no
        ' selection.
        Select Case GlobalData.CurrentSettings.StartShownService

            Case MainForm.Choices.FTPUp
                CmbStartupPanel.SelectedItem = "FTP upload"

            Case MainForm.Choices.FTPDown
                CmbStartupPanel.SelectedItem = "FTP download"

            Case MainForm.Choices.MailService
                CmbStartupPanel.SelectedItem = "Mail service"

        End Select

        ChkMinTray.Checked = GlobalData.CurrentSettings.MinTray

        TxtMaxTotT.Text = GlobalData.CurrentSettings.MaxTotalThreads.ToString
        TxtMaxActT.Text = GlobalData.CurrentSettings.MaxActiveThreads.ToString
        TxtMaxTPerT.Text = GlobalData.CurrentSettings.MaxThreadPerTask.ToString

    End Sub
    ''' <summary>
    ''' Runs only after DataIsValid has passed, so every Integer.Parse below gets text that already
    ''' parsed as a positive Integer. Besides updating the in-memory settings, it also persists them
    ''' through GlobalData.SaveSettings.
    ''' </summary>
    Private Sub SaveSettingsInMem()

        GlobalData.CurrentSettings.FTPUsePassive = ChkUsePassive.Checked

        GlobalData.CurrentSettings.Timeout = Integer.Parse(TxtTimeout.Text)

        ' When nothing is selected, no case matches and StartShownService keeps its previous
        ' value.
        Select Case CmbStartupPanel.SelectedItem
            Case "FTP upload"
                GlobalData.CurrentSettings.StartShownService = MainForm.Choices.FTPUp
            Case "FTP download"
                GlobalData.CurrentSettings.StartShownService = MainForm.Choices.FTPDown
            Case "Mail service"
                GlobalData.CurrentSettings.StartShownService = MainForm.Choices.MailService
        End Select

        GlobalData.CurrentSettings.MinTray = ChkMinTray.Checked

        GlobalData.CurrentSettings.MaxTotalThreads = Integer.Parse(TxtMaxTotT.Text)
        GlobalData.CurrentSettings.MaxActiveThreads = Integer.Parse(TxtMaxActT.Text)
        GlobalData.CurrentSettings.MaxThreadPerTask = Integer.Parse(TxtMaxTPerT.Text)

        GlobalData.SaveSettings()
    End Sub

    Private Sub CmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOK.Click

        ' With Apply disabled, nothing has changed since loading or the last Apply, so the form
        ' closes without validating or saving.
        If CmdApply.Enabled Then

            ' On invalid data the form stays open, with focus already moved to the offending box.
            If DataIsValid() Then

                SaveSettingsInMem()

                Me.Close()
            End If
        Else
            Me.Close()
        End If

    End Sub

    Private Sub CmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub CmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdApply.Click

        If DataIsValid() Then
            SaveSettingsInMem()

            ' Clearing Apply marks the values as saved, so a later OK closes without saving them
            ' again.
            CmdApply.Enabled = False
        End If

    End Sub
    Private Function DataIsValid() As Boolean
        ' Checks run in this order and stop at the first failure, so at most one message is shown
        ' per attempt.
        If CheckNumber(TxtMaxTotT.Text) = False Then
            Call MsgBox("Max total threads value isn't valid")
            TxtMaxTotT.Focus()
            Return False
        End If
        If CheckNumber(TxtMaxActT.Text) = False Then
            Call MsgBox("Max active threads value isn't valid")
            TxtMaxActT.Focus()
            Return False
        End If
        If CheckNumber(TxtMaxTPerT.Text) = False Then
            Call MsgBox("Max threads per value isn't valid")
            TxtMaxTPerT.Focus()
            Return False
        End If

        If CheckNumber(TxtTimeout.Text) = False Then
            Call MsgBox("Timeout isn't valid")
            TxtTimeout.Focus()
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Returns True only for text that parses as an Integer greater than zero. For example, "0",
    ''' "-3", "abc", "" and "3000000000" (too large for Integer) all return False.
    ''' </summary>
    Private Function CheckNumber(ByVal Number As String) As Boolean
        Dim result As Integer

        If Integer.TryParse(Number, result) Then
            If result > 0 Then
                Return True
            Else
                Return False
            End If
        End If

        Return False
    End Function
    Private Sub CmbStartupPanel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbStartupPanel.SelectedIndexChanged
        ' Any edit to a setting control marks the form as having unsaved changes by enabling
        ' Apply.
        CmdApply.Enabled = True
    End Sub
    Private Sub ChkMinTray_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkMinTray.CheckedChanged
        CmdApply.Enabled = True
    End Sub

    Private Sub ChkUsePassive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkUsePassive.CheckedChanged
        CmdApply.Enabled = True
    End Sub

    Private Sub TxtTimeout_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTimeout.TextChanged
        CmdApply.Enabled = True
    End Sub


    Private Sub TxtMaxTotT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMaxTotT.TextChanged
        CmdApply.Enabled = True
    End Sub

    Private Sub TxtMaxActT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMaxActT.TextChanged
        CmdApply.Enabled = True
    End Sub

    Private Sub TxtMaxTPerT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMaxTPerT.TextChanged
        CmdApply.Enabled = True
    End Sub
End Class
