Imports System.Reflection

''' <summary>
''' Tools, Log and ? menus, the tray, the drop-down tooltips and fatal errors.
''' </summary>
<Collection("Program")>
Public Class MenuTests
    Inherits ProgramTest

    ''' <summary>
    ''' Apply starts disabled, refuses a bad timeout, writes the settings file when pressed and then
    ''' disables itself again; Cancel then drops an unapplied change and OK keeps one.
    ''' </summary>
    <Fact>
    Public Sub OptionsApplyValidateCancelAndOk()
        Program.Start()
        Dim Options As FrmGeneralSettings = Ui.Open(Of FrmGeneralSettings)(Panel.MnuOptions)
        Assert.False(Ui.Run(Function() Options.CmdApply.Enabled))

        Ui.Run(Sub() Options.TxtTimeout.Text = "0")
        Assert.Equal("Timeout isn't valid", Ui.Press(Options.CmdApply))
        Ui.Run(Sub()
                   Options.TxtTimeout.Text = "5000"
                   Options.ChkUsePassive.Checked = True
                   Options.CmbStartupPanel.SelectedItem = "Mail service"
                   Options.ChkMinTray.Checked = True
                   Options.TxtMaxActT.Text = "2"
               End Sub)
        Assert.Null(Ui.Press(Options.CmdApply))
        Assert.False(Ui.Run(Function() Options.CmdApply.Enabled))
        ' Declared As Object so the properties below bind late; read back from the file, they show
        ' that Apply wrote the settings to disk.
        Dim Settings As Object = New ProgramSettings
        GlobalData.LoadObjectFromXml(Settings, FileNames.Settings)
        ' In order: timeout, passive mode, startup panel index, minimise to tray, and the maximum
        ' of active threads.
        Assert.Equal({"5000", "True", "2", "True", "2"}, {Settings.Timeout.ToString, Settings.FTPUsePassive.ToString, Settings.StartShownService.ToString, Settings.MinTray.ToString, Settings.MaxActiveThreads.ToString})

        Ui.Run(Sub() Options.TxtMaxTotT.Text = "7")
        ' Cancel drops the 7 typed into the total threads box, so CurrentSettings keeps 100.
        Ui.CloseWith(Options, Options.CmdCancel)
        Assert.Equal(100, CurrentSettings.MaxTotalThreads)

        ' A second opening shows the applied startup panel, so the dialog loads what was applied.
        Options = Ui.Open(Of FrmGeneralSettings)(Panel.MnuOptions)
        Assert.Equal("Mail service", Ui.Run(Function() Options.CmbStartupPanel.SelectedItem))
        Ui.Run(Sub() Options.TxtMaxTotT.Text = "7")
        Ui.CloseWith(Options, Options.CmdOK)
        Assert.Equal(7, CurrentSettings.MaxTotalThreads)
    End Sub

    <Fact>
    Public Sub AboutShowsNameAndVersion()
        Program.Start()
        Dim About As FrmAbout = Ui.Open(Of FrmAbout)(Panel.MnuAbout)
        ' The version of the panel's title.
        Assert.NotEmpty(Ui.Run(Function() About.LblName.Text))
        ' The label text without its Version prefix must close the panel title after a space: a
        ' label of Version 2.1 needs a title ending in a space and 2.1.
        Assert.EndsWith(" " & Ui.Run(Function() About.LblVersion.Text).Replace("Version ", ""), Ui.Run(Function() Panel.Text))
        Ui.CloseWith(About, About.CmdOK)
    End Sub

    <Fact>
    Public Sub RegexpTestColoursThePatternAndFadesToWhite()
        Program.Start()
        Ui.Press(Panel.CmdFTPUpAdd)
        ' Pattern, click and colour read happen in one call on the UI thread, so the colour is the
        ' one the click gave, before any fade.
        Dim Test As Func(Of String, Integer) = Function(Pattern) Ui.Run(Function()
                                                                             Panel.TxtFTPUpPattern.Text = Pattern
                                                                             Panel.MnuRegexpTest.PerformClick()
                                                                             Return Panel.TxtFTPUpPattern.BackColor.ToArgb()
                                                                         End Function)
        ' An unclosed bracket doesn't parse as a regular expression and turns the box red; the two
        ' patterns that parse get blue and green.
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), Test("[a"))
        Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb(), Test("^a.txt$|^b.txt$"))
        Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb(), Test("\.txt$"))
        ' The colour goes back to white over time and the RegexpTest component ends up disabled,
        ' so this polls rather than asserting at once.
        Ui.WaitFor(Function() Panel.TxtFTPUpPattern.BackColor.ToArgb() = Color.White.ToArgb() AndAlso Not Panel.RegexpTest.Enabled)
    End Sub

    <Fact>
    Public Sub LogsOpenInTheViewerAndAreDeleted()
        ' A viewer that writes down what it was asked to open.
        Dim Bin As String = NewFolder("bin")
        Dim Opened As String = IO.Path.Combine(Bin, "opened")
        ' The script appends its first argument to Opened, one line per call, so the number of
        ' opened files and their paths can be checked.
        IO.File.WriteAllText(IO.Path.Combine(Bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Opened & """" & vbLf)
        ' The shell runs the script only with the execute bit, and waiting for chmod sets it
        ' before the program can call it.
        Process.Start("chmod", "+x """ & IO.Path.Combine(Bin, "xdg-open") & """").WaitForExit()
        ' Putting Bin first on PATH makes this script win over any xdg-open installed on the
        ' system.
        Environment.SetEnvironmentVariable("PATH", Bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Program.Start()

        For Each Item As ToolStripMenuItem In {Panel.OpenFTPUp, Panel.OpenFTPDw, Panel.OpenMail}
            Ui.Run(Sub() Item.PerformClick())
        Next
        ' The lines may arrive after the clicks return, so the test polls until all three are
        ' written.
        Ui.WaitFor(Function() IO.File.Exists(Opened) AndAlso IO.File.ReadAllLines(Opened).Length = 3)
        Assert.Equal({FileNames.UploadLog, FileNames.DownloadLog, FileNames.MailLog}.Select(Function(F) IO.Path.Combine(Ui.Dir, F)), IO.File.ReadAllLines(Opened))

        For Each Item As ToolStripMenuItem In {Panel.DeleteFTPUp, Panel.DeleteFTPDw, Panel.DeleteMail}
            Ui.Run(Sub() Item.PerformClick())
        Next
        Assert.Empty(IO.Directory.GetFiles(Ui.Dir, "*Log.txt"))
    End Sub

    ''' <summary>
    ''' A click on an item of the tray menu, as the menu reports it.
    ''' </summary>
    Private Shared Sub ClickTray(ByVal Item As Integer)
        ' Calls the tray menu's protected OnItemClicked through reflection, which raises
        ' ItemClicked for the item at that index without the menu being shown; the test below uses
        ' index 0 to restore the panel and index 1 to exit.
        GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Panel.TrayMenu, {New ToolStripItemClickedEventArgs(Panel.TrayMenu.Items(Item))})
    End Sub

    <Fact>
    Public Sub TrayHidesThePanelRestoresItAndAsksBeforeExitWithQueuedThreads()
        Save(New Collection(Of FTPWork) From {New FTPWork With {.Name = "Up"}}, FileNames.FtpUploadWorks)
        ' With MinTray on, closing the panel hides it in the tray instead of ending the program.
        Program.Start(New ProgramSettings With {.MinTray = True, .StartupLogo = False})
        Dim Title As String = Ui.Run(Function() Panel.Text)
        Dim Work As FTPWork = FTPUploadWorks.Single()
        Ui.Press(Panel.CmdFTPUpWorklist)
        Dim List As FrmWorkList = Ui.OpenForm(Of FrmWorkList)()
        Ui.Run(Sub() Panel.Close())
        ' The panel stays hidden while the message loop runs, and is not loaded again.
        Threading.Thread.Sleep(1500)
        Assert.Equal({False, True, False}, Ui.Run(Function() {Panel.Visible, Panel.TrayIcon.Visible, List.Visible}))
        Assert.Single(Regex.Matches(ReadLog("UploadLog.txt"), "SEISMONET started"))

        Ui.Run(Sub() ClickTray(0))
        Threading.Thread.Sleep(1500)
        Assert.Equal({True, False, True}, Ui.Run(Function() {Panel.Visible, Panel.TrayIcon.Visible, List.Visible}))
        ' Same title and the same FTPWork instance: the works weren't read again from their file.
        Assert.Equal(Title, Ui.Run(Function() Panel.Text))
        Assert.Same(Work, FTPUploadWorks.Single())

        ' With queued threads, closing without the tray asks first, and so does Exit.
        Ui.Run(Sub()
                   ' One queued thread makes closing ask first; MinTray is off so that Close no
                   ' longer goes to the tray.
                   TotalThreads = 1
                   CurrentSettings.MinTray = False
               End Sub)
        Ui.Answer = DialogResult.No
        Ui.Run(Sub() Panel.Close())
        Assert.StartsWith("There are some queueing threads.", Ui.LastMessage())
        Assert.True(Ui.Run(Function() Panel.Visible))
        ' Cleared so the next check can only see a message raised by the Exit click.
        Ui.Messages.Clear()
        Ui.Run(Sub() ClickTray(1))
        Assert.StartsWith("There are some queueing threads.", Ui.LastMessage())
        Assert.False(Ui.Run(Function() Panel.IsDisposed))
        Ui.Answer = DialogResult.Yes
        Ui.Run(Sub() ClickTray(1))
        Assert.True(Ui.Run(Function() Panel.IsDisposed))
    End Sub

    <Fact>
    Public Sub HoveringAnItemOfTheOpenListShowsItsAddress()
        Save(New Collection(Of FTPSource) From {New FTPSource With {.Name = "A", .Address = "10.0.0.1"}, New FTPSource With {.Name = "B", .Address = "host-b:2121"}}, FileNames.FtpSources)
        Program.Start()
        Ui.Press(Panel.CmdFTPUpAdd)
        Dim Combo As CustomCombo = Panel.CmbFTPUpDest
        Ui.Run(Sub() Combo.DroppedDown = True)
        ' The pointer moves over the second item of the open list.
        Ui.Run(Sub()
                   ' The drop-down list is a private field of ComboBox, read by reflection since
                   ' no public member gives it.
                   Dim List As Control = GetType(ComboBox).GetField("listbox_ctrl", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Combo)
                   ' Five pixels into the second row: with an item height of 13, y is 18, between
                   ' 13 and 26.
                   Cursor.Position = List.PointToScreen(New Point(5, Combo.ItemHeight + 5))
               End Sub)
        ' The tooltip's window is private too; its Visible and Text show the tip's state.
        Dim Tip As Func(Of Control) = Function() GetType(ToolTip).GetField("tooltip_window", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Panel.ComboToolTip)
        Ui.WaitFor(Function() Tip().Visible AndAlso Tip().Text = "host-b:2121", 5)
        Ui.Run(Sub() Combo.DroppedDown = False)
        Ui.WaitFor(Function() Not Tip().Visible)
    End Sub

    <Fact>
    Public Sub AnUnhandledExceptionIsWrittenToErrorLogOnTheDesktopAndShown()
        Dim Desktop As String = NewFolder("Desktop")
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Desktop)
        Program.Start()
        Ui.Run(Sub()
                   Dim App As New Global.SEISMONET.My.MyApplication()
                   Dim Args As New ApplicationServices.UnhandledExceptionEventArgs(False, New InvalidOperationException("boom"))
                   ' OnUnhandledException is protected, so reflection calls it on a fresh
                   ' application object, as the framework would for an exception nobody caught.
                   App.GetType().GetMethod("OnUnhandledException", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(App, {Args})
               End Sub)
        Assert.Contains("Error cause: boom", IO.File.ReadAllText(IO.Path.Combine(Desktop, "ErrorLog.txt")))
        Assert.Equal("Fatal error!" & vbNewLine & "For details see ErrorLog.txt on your Desktop.", Ui.LastMessage())
    End Sub
End Class
