''' <summary>
''' The program's name and version: the splash screen while Settings' StartupLogo is on, and the
''' dialog of ? > About...
''' </summary>
Public Class FrmAbout

    Private Sub FrmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LblName.Text = My.Application.Info.ProductName
        LblVersion.Text = "Version " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString
        ' The splash screen closes by itself; only the dialog has a button.
        CmdOK.Visible = Me.Modal
    End Sub

    Private Sub FrmAbout_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        GlobalData.OnlyPanelShown = True
    End Sub
End Class
