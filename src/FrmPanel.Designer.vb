Partial Class FrmPanel
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPanel))
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.ManagementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FTPSourcesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SMTPServersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MailBookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuRegexpTest = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.LogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuOpenLog = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFTPUp = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFTPDw = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenMail = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuDeleteLog = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteFTPUp = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteFTPDw = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteMail = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.FTPUpState = New System.Windows.Forms.ToolStripStatusLabel
        Me.FTPDwState = New System.Windows.Forms.ToolStripStatusLabel
        Me.MailState = New System.Windows.Forms.ToolStripStatusLabel
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.ComboToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.QueueMaker = New System.Windows.Forms.Timer(Me.components)
        Me.RegexpTest = New System.Windows.Forms.Timer(Me.components)
        Me.QueueConsumer = New System.Windows.Forms.Timer(Me.components)
        Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TrayMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ServiceBar = New System.Windows.Forms.StatusStrip
        Me.TabMaster = New SEISMONET.CustomTabControl
        Me.TabFTPUp = New System.Windows.Forms.TabPage
        Me.CmdFTPUpServiceState = New System.Windows.Forms.Button
        Me.LblFTPUpState = New System.Windows.Forms.Label
        Me.CmdFTPUpWorklist = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.LblFTPUpStatus = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CmdFTPUpBrMove = New System.Windows.Forms.Button
        Me.TxtFTPUpMove = New System.Windows.Forms.TextBox
        Me.OptFTPUpMove = New System.Windows.Forms.RadioButton
        Me.OptFTPUpDelete = New System.Windows.Forms.RadioButton
        Me.OptFTPUpNothing = New System.Windows.Forms.RadioButton
        Me.CmbFTPUpDest = New SEISMONET.CustomCombo
        Me.LblFTPUpTState = New System.Windows.Forms.Label
        Me.CmdTransfer = New System.Windows.Forms.Button
        Me.CmdFTPUpTaskState = New System.Windows.Forms.Button
        Me.CmdFTPUpBrowse = New System.Windows.Forms.Button
        Me.TxtFTPUpFreq = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TxtFTPUpPattern = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.TxtFTPUpSource = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TxtFTPUpName = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.CmdFTPUpSave = New System.Windows.Forms.Button
        Me.CmdFTPUpDel = New System.Windows.Forms.Button
        Me.CmdFTPUpAdd = New System.Windows.Forms.Button
        Me.LstFTPUp = New System.Windows.Forms.ListBox
        Me.TabFTPDw = New System.Windows.Forms.TabPage
        Me.CmdFTPDwServiceState = New System.Windows.Forms.Button
        Me.LblFTPDwState = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtFTPDwMove = New System.Windows.Forms.TextBox
        Me.OptFTPDwMove = New System.Windows.Forms.RadioButton
        Me.OptFTPDwDelete = New System.Windows.Forms.RadioButton
        Me.OptFTPDwNothing = New System.Windows.Forms.RadioButton
        Me.CmbFTPDwSource = New SEISMONET.CustomCombo
        Me.LblFTPDwTState = New System.Windows.Forms.Label
        Me.CmdFTPDwTaskState = New System.Windows.Forms.Button
        Me.CmdCheck = New System.Windows.Forms.Button
        Me.CmdFTPDwBrowse = New System.Windows.Forms.Button
        Me.TxtFTPDwFreq = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TxtFTPDwPattern = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TxtFTPDwDest = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TxtFTPDwName = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.LstFTPDw = New System.Windows.Forms.ListBox
        Me.CmdFTPDwAdd = New System.Windows.Forms.Button
        Me.CmdFTPDwDel = New System.Windows.Forms.Button
        Me.CmdFTPDwSave = New System.Windows.Forms.Button
        Me.LblFTPDwStatus = New System.Windows.Forms.Label
        Me.CmdFTPDwWorklist = New System.Windows.Forms.Button
        Me.TabMail = New System.Windows.Forms.TabPage
        Me.CmdMailServiceState = New System.Windows.Forms.Button
        Me.LblMailState = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.CmdEditRecip = New System.Windows.Forms.Button
        Me.ChkSentFiles = New System.Windows.Forms.CheckBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.CmdMailBrMove = New System.Windows.Forms.Button
        Me.TxtMailMove = New System.Windows.Forms.TextBox
        Me.OptMailMove = New System.Windows.Forms.RadioButton
        Me.OptMailDelete = New System.Windows.Forms.RadioButton
        Me.OptMailNothing = New System.Windows.Forms.RadioButton
        Me.CmbMailServer = New SEISMONET.CustomCombo
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.TxtMailRetry = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.LblMailTState = New System.Windows.Forms.Label
        Me.CmdMailTaskState = New System.Windows.Forms.Button
        Me.CmdMailBrowse = New System.Windows.Forms.Button
        Me.TxtMailPattern = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.TxtMailFolder = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TxtMailName = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.CmdMailAdd = New System.Windows.Forms.Button
        Me.CmdMailWorklist = New System.Windows.Forms.Button
        Me.LstMail = New System.Windows.Forms.ListBox
        Me.LblMailStatus = New System.Windows.Forms.Label
        Me.CmdMailDel = New System.Windows.Forms.Button
        Me.CmdMailSave = New System.Windows.Forms.Button
        Me.MainMenu.SuspendLayout()
        Me.TrayMenu.SuspendLayout()
        Me.ServiceBar.SuspendLayout()
        Me.TabMaster.SuspendLayout()
        Me.TabFTPUp.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabFTPDw.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabMail.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.BackColor = System.Drawing.Color.GhostWhite
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManagementToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.LogToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(682, 24)
        Me.MainMenu.TabIndex = 8
        Me.MainMenu.Text = "MenuStrip1"
        '
        'ManagementToolStripMenuItem
        '
        Me.ManagementToolStripMenuItem.BackColor = System.Drawing.Color.GhostWhite
        Me.ManagementToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FTPSourcesToolStripMenuItem, Me.SMTPServersToolStripMenuItem, Me.MailBookToolStripMenuItem})
        Me.ManagementToolStripMenuItem.Name = "ManagementToolStripMenuItem"
        Me.ManagementToolStripMenuItem.Size = New System.Drawing.Size(81, MaxAttempts)
        Me.ManagementToolStripMenuItem.Text = "Management"
        '
        'FTPSourcesToolStripMenuItem
        '
        Me.FTPSourcesToolStripMenuItem.BackColor = System.Drawing.Color.GhostWhite
        Me.FTPSourcesToolStripMenuItem.Name = "FTPSourcesToolStripMenuItem"
        Me.FTPSourcesToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.FTPSourcesToolStripMenuItem.Text = "FTP resources..."
        '
        'SMTPServersToolStripMenuItem
        '
        Me.SMTPServersToolStripMenuItem.BackColor = System.Drawing.Color.GhostWhite
        Me.SMTPServersToolStripMenuItem.Name = "SMTPServersToolStripMenuItem"
        Me.SMTPServersToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.SMTPServersToolStripMenuItem.Text = "SMTP servers..."
        '
        'MailBookToolStripMenuItem
        '
        Me.MailBookToolStripMenuItem.BackColor = System.Drawing.Color.GhostWhite
        Me.MailBookToolStripMenuItem.Name = "MailBookToolStripMenuItem"
        Me.MailBookToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.MailBookToolStripMenuItem.Text = "Mail book..."
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRegexpTest, Me.MnuOptions})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(44, MaxAttempts)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'MnuRegexpTest
        '
        Me.MnuRegexpTest.BackColor = System.Drawing.Color.GhostWhite
        Me.MnuRegexpTest.Name = "MnuRegexpTest"
        Me.MnuRegexpTest.Size = New System.Drawing.Size(144, 22)
        Me.MnuRegexpTest.Text = "Regexp test"
        '
        'MnuOptions
        '
        Me.MnuOptions.BackColor = System.Drawing.Color.GhostWhite
        Me.MnuOptions.Name = "MnuOptions"
        Me.MnuOptions.Size = New System.Drawing.Size(144, 22)
        Me.MnuOptions.Text = "Options..."
        '
        'LogToolStripMenuItem
        '
        Me.LogToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuOpenLog, Me.MnuDeleteLog})
        Me.LogToolStripMenuItem.Name = "LogToolStripMenuItem"
        Me.LogToolStripMenuItem.Size = New System.Drawing.Size(36, MaxAttempts)
        Me.LogToolStripMenuItem.Text = "Log"
        '
        'MnuOpenLog
        '
        Me.MnuOpenLog.BackColor = System.Drawing.Color.GhostWhite
        Me.MnuOpenLog.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFTPUp, Me.OpenFTPDw, Me.OpenMail})
        Me.MnuOpenLog.Name = "MnuOpenLog"
        Me.MnuOpenLog.Size = New System.Drawing.Size(136, 22)
        Me.MnuOpenLog.Text = "Open Log"
        '
        'OpenFTPUp
        '
        Me.OpenFTPUp.BackColor = System.Drawing.Color.GhostWhite
        Me.OpenFTPUp.Name = "OpenFTPUp"
        Me.OpenFTPUp.Size = New System.Drawing.Size(153, 22)
        Me.OpenFTPUp.Text = "FTP Upload"
        '
        'OpenFTPDw
        '
        Me.OpenFTPDw.BackColor = System.Drawing.Color.GhostWhite
        Me.OpenFTPDw.Name = "OpenFTPDw"
        Me.OpenFTPDw.Size = New System.Drawing.Size(153, 22)
        Me.OpenFTPDw.Text = "FTP Download"
        '
        'OpenMail
        '
        Me.OpenMail.BackColor = System.Drawing.Color.GhostWhite
        Me.OpenMail.Name = "OpenMail"
        Me.OpenMail.Size = New System.Drawing.Size(153, 22)
        Me.OpenMail.Text = "Mail Service"
        '
        'MnuDeleteLog
        '
        Me.MnuDeleteLog.BackColor = System.Drawing.Color.GhostWhite
        Me.MnuDeleteLog.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteFTPUp, Me.DeleteFTPDw, Me.DeleteMail})
        Me.MnuDeleteLog.Name = "MnuDeleteLog"
        Me.MnuDeleteLog.Size = New System.Drawing.Size(136, 22)
        Me.MnuDeleteLog.Text = "Delete Log"
        '
        'DeleteFTPUp
        '
        Me.DeleteFTPUp.BackColor = System.Drawing.Color.GhostWhite
        Me.DeleteFTPUp.Name = "DeleteFTPUp"
        Me.DeleteFTPUp.Size = New System.Drawing.Size(153, 22)
        Me.DeleteFTPUp.Text = "FTP Upload"
        '
        'DeleteFTPDw
        '
        Me.DeleteFTPDw.BackColor = System.Drawing.Color.GhostWhite
        Me.DeleteFTPDw.Name = "DeleteFTPDw"
        Me.DeleteFTPDw.Size = New System.Drawing.Size(153, 22)
        Me.DeleteFTPDw.Text = "FTP Download"
        '
        'DeleteMail
        '
        Me.DeleteMail.BackColor = System.Drawing.Color.GhostWhite
        Me.DeleteMail.Name = "DeleteMail"
        Me.DeleteMail.Size = New System.Drawing.Size(153, 22)
        Me.DeleteMail.Text = "Mail Service"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAbout})
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(24, MaxAttempts)
        Me.AboutToolStripMenuItem.Text = "?"
        '
        'MnuAbout
        '
        Me.MnuAbout.BackColor = System.Drawing.Color.GhostWhite
        Me.MnuAbout.Name = "MnuAbout"
        Me.MnuAbout.Size = New System.Drawing.Size(126, 22)
        Me.MnuAbout.Text = "About..."
        '
        'FTPUpState
        '
        Me.FTPUpState.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.FTPUpState.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.FTPUpState.DoubleClickEnabled = True
        Me.FTPUpState.Margin = New System.Windows.Forms.Padding(2, 3, 5, 2)
        Me.FTPUpState.Name = "FTPUpState"
        Me.FTPUpState.Size = New System.Drawing.Size(65, 17)
        Me.FTPUpState.Text = "FTP Upload"
        '
        'FTPDwState
        '
        Me.FTPDwState.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.FTPDwState.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.FTPDwState.DoubleClickEnabled = True
        Me.FTPDwState.Margin = New System.Windows.Forms.Padding(2, 3, 5, 2)
        Me.FTPDwState.Name = "FTPDwState"
        Me.FTPDwState.Size = New System.Drawing.Size(79, 17)
        Me.FTPDwState.Text = "FTP Download"
        '
        'MailState
        '
        Me.MailState.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.MailState.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.MailState.DoubleClickEnabled = True
        Me.MailState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MailState.Margin = New System.Windows.Forms.Padding(2, 3, 2, 2)
        Me.MailState.Name = "MailState"
        Me.MailState.Size = New System.Drawing.Size(67, 17)
        Me.MailState.Text = "Mail Service"
        '
        'ComboToolTip
        '
        Me.ComboToolTip.AutoPopDelay = 5000
        Me.ComboToolTip.InitialDelay = 100
        Me.ComboToolTip.ReshowDelay = 100
        '
        'QueueMaker
        '
        Me.QueueMaker.Interval = 1000
        '
        'RegexpTest
        '
        Me.RegexpTest.Interval = 15
        '
        'QueueConsumer
        '
        Me.QueueConsumer.Interval = 200
        '
        'TrayIcon
        '
        Me.TrayIcon.ContextMenuStrip = Me.TrayMenu
        Me.TrayIcon.Icon = CType(resources.GetObject("TrayIcon.Icon"), System.Drawing.Icon)
        Me.TrayIcon.Text = "Seismonet 3.0"
        '
        'TrayMenu
        '
        Me.TrayMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.TrayMenu.Name = "TrayMenu"
        Me.TrayMenu.Size = New System.Drawing.Size(124, 48)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItem1.Text = "Restore"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(123, 22)
        Me.ToolStripMenuItem2.Text = "Exit"
        '
        'ServiceBar
        '
        Me.ServiceBar.BackColor = System.Drawing.Color.GhostWhite
        Me.ServiceBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FTPUpState, Me.FTPDwState, Me.MailState})
        Me.ServiceBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ServiceBar.Location = New System.Drawing.Point(0, 352)
        Me.ServiceBar.Name = "ServiceBar"
        Me.ServiceBar.Size = New System.Drawing.Size(682, 22)
        Me.ServiceBar.SizingGrip = False
        Me.ServiceBar.TabIndex = 44
        '
        'TabMaster
        '
        Me.TabMaster.Controls.Add(Me.TabFTPUp)
        Me.TabMaster.Controls.Add(Me.TabFTPDw)
        Me.TabMaster.Controls.Add(Me.TabMail)
        Me.TabMaster.Location = New System.Drawing.Point(1, 27)
        Me.TabMaster.Name = "TabMaster"
        Me.TabMaster.SelectedIndex = 0
        Me.TabMaster.Size = New System.Drawing.Size(680, 318)
        Me.TabMaster.TabIndex = 45
        Me.TabMaster.TabStop = False
        '
        'TabFTPUp
        '
        Me.TabFTPUp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabFTPUp.Controls.Add(Me.CmdFTPUpServiceState)
        Me.TabFTPUp.Controls.Add(Me.LblFTPUpState)
        Me.TabFTPUp.Controls.Add(Me.CmdFTPUpWorklist)
        Me.TabFTPUp.Controls.Add(Me.Label5)
        Me.TabFTPUp.Controls.Add(Me.LblFTPUpStatus)
        Me.TabFTPUp.Controls.Add(Me.GroupBox2)
        Me.TabFTPUp.Controls.Add(Me.CmdFTPUpSave)
        Me.TabFTPUp.Controls.Add(Me.CmdFTPUpDel)
        Me.TabFTPUp.Controls.Add(Me.CmdFTPUpAdd)
        Me.TabFTPUp.Controls.Add(Me.LstFTPUp)
        Me.TabFTPUp.Location = New System.Drawing.Point(4, 25)
        Me.TabFTPUp.Name = "TabFTPUp"
        Me.TabFTPUp.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFTPUp.Size = New System.Drawing.Size(672, 289)
        Me.TabFTPUp.TabIndex = 0
        Me.TabFTPUp.Text = "FTP Upload"
        '
        'CmdFTPUpServiceState
        '
        Me.CmdFTPUpServiceState.BackColor = System.Drawing.Color.Transparent
        Me.CmdFTPUpServiceState.BackgroundImage = My.Resources.Resources._Play
        Me.CmdFTPUpServiceState.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdFTPUpServiceState.Location = New System.Drawing.Point(102, 214)
        Me.CmdFTPUpServiceState.Name = "CmdFTPUpServiceState"
        Me.CmdFTPUpServiceState.Size = New System.Drawing.Size(26, 26)
        Me.CmdFTPUpServiceState.TabIndex = 43
        Me.CmdFTPUpServiceState.TabStop = False
        Me.CmdFTPUpServiceState.UseVisualStyleBackColor = False
        '
        'LblFTPUpState
        '
        Me.LblFTPUpState.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblFTPUpState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFTPUpState.Location = New System.Drawing.Point(63, 243)
        Me.LblFTPUpState.Name = "LblFTPUpState"
        Me.LblFTPUpState.Size = New System.Drawing.Size(105, 13)
        Me.LblFTPUpState.TabIndex = 44
        Me.LblFTPUpState.Text = "START SERVICE"
        Me.LblFTPUpState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdFTPUpWorklist
        '
        Me.CmdFTPUpWorklist.Location = New System.Drawing.Point(559, 262)
        Me.CmdFTPUpWorklist.Name = "CmdFTPUpWorklist"
        Me.CmdFTPUpWorklist.Size = New System.Drawing.Size(99, 24)
        Me.CmdFTPUpWorklist.TabIndex = 36
        Me.CmdFTPUpWorklist.TabStop = False
        Me.CmdFTPUpWorklist.Text = "Show worklist >>"
        Me.CmdFTPUpWorklist.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(73, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "WORKS LIST"
        '
        'LblFTPUpStatus
        '
        Me.LblFTPUpStatus.AutoEllipsis = True
        Me.LblFTPUpStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblFTPUpStatus.Location = New System.Drawing.Point(15, 265)
        Me.LblFTPUpStatus.Name = "LblFTPUpStatus"
        Me.LblFTPUpStatus.Size = New System.Drawing.Size(538, 18)
        Me.LblFTPUpStatus.TabIndex = 35
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.CmbFTPUpDest)
        Me.GroupBox2.Controls.Add(Me.LblFTPUpTState)
        Me.GroupBox2.Controls.Add(Me.CmdTransfer)
        Me.GroupBox2.Controls.Add(Me.CmdFTPUpTaskState)
        Me.GroupBox2.Controls.Add(Me.CmdFTPUpBrowse)
        Me.GroupBox2.Controls.Add(Me.TxtFTPUpFreq)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.TxtFTPUpPattern)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.TxtFTPUpSource)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.TxtFTPUpName)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(233, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(425, 250)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Task settings"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.CmdFTPUpBrMove)
        Me.GroupBox3.Controls.Add(Me.TxtFTPUpMove)
        Me.GroupBox3.Controls.Add(Me.OptFTPUpMove)
        Me.GroupBox3.Controls.Add(Me.OptFTPUpDelete)
        Me.GroupBox3.Controls.Add(Me.OptFTPUpNothing)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(25, 180)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(392, 64)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Post Action"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 41)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Folder"
        '
        'CmdFTPUpBrMove
        '
        Me.CmdFTPUpBrMove.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.CmdFTPUpBrMove.Location = New System.Drawing.Point(316, 35)
        Me.CmdFTPUpBrMove.Name = "CmdFTPUpBrMove"
        Me.CmdFTPUpBrMove.Size = New System.Drawing.Size(64, 24)
        Me.CmdFTPUpBrMove.TabIndex = 4
        Me.CmdFTPUpBrMove.Text = "Browse..."
        Me.CmdFTPUpBrMove.UseVisualStyleBackColor = True
        '
        'TxtFTPUpMove
        '
        Me.TxtFTPUpMove.Enabled = False
        Me.TxtFTPUpMove.Location = New System.Drawing.Point(51, 37)
        Me.TxtFTPUpMove.Name = "TxtFTPUpMove"
        Me.TxtFTPUpMove.Size = New System.Drawing.Size(258, MaxAttempts)
        Me.TxtFTPUpMove.TabIndex = 3
        '
        'OptFTPUpMove
        '
        Me.OptFTPUpMove.AutoSize = True
        Me.OptFTPUpMove.Location = New System.Drawing.Point(236, 17)
        Me.OptFTPUpMove.Name = "OptFTPUpMove"
        Me.OptFTPUpMove.Size = New System.Drawing.Size(73, 17)
        Me.OptFTPUpMove.TabIndex = 2
        Me.OptFTPUpMove.TabStop = True
        Me.OptFTPUpMove.Text = "Move files"
        Me.OptFTPUpMove.UseVisualStyleBackColor = True
        '
        'OptFTPUpDelete
        '
        Me.OptFTPUpDelete.AutoSize = True
        Me.OptFTPUpDelete.Location = New System.Drawing.Point(121, 17)
        Me.OptFTPUpDelete.Name = "OptFTPUpDelete"
        Me.OptFTPUpDelete.Size = New System.Drawing.Size(77, 17)
        Me.OptFTPUpDelete.TabIndex = 1
        Me.OptFTPUpDelete.TabStop = True
        Me.OptFTPUpDelete.Text = "Delete files"
        Me.OptFTPUpDelete.UseVisualStyleBackColor = True
        '
        'OptFTPUpNothing
        '
        Me.OptFTPUpNothing.AutoSize = True
        Me.OptFTPUpNothing.Location = New System.Drawing.Point(12, 17)
        Me.OptFTPUpNothing.Name = "OptFTPUpNothing"
        Me.OptFTPUpNothing.Size = New System.Drawing.Size(71, 17)
        Me.OptFTPUpNothing.TabIndex = 0
        Me.OptFTPUpNothing.TabStop = True
        Me.OptFTPUpNothing.Text = "No action"
        Me.OptFTPUpNothing.UseVisualStyleBackColor = True
        '
        'CmbFTPUpDest
        '
        Me.CmbFTPUpDest.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbFTPUpDest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFTPUpDest.FormattingEnabled = True
        Me.CmbFTPUpDest.Location = New System.Drawing.Point(68, 118)
        Me.CmbFTPUpDest.Name = "CmbFTPUpDest"
        Me.CmbFTPUpDest.Size = New System.Drawing.Size(163, 21)
        Me.CmbFTPUpDest.TabIndex = 3
        '
        'LblFTPUpTState
        '
        Me.LblFTPUpTState.AutoSize = True
        Me.LblFTPUpTState.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFTPUpTState.Location = New System.Drawing.Point(244, 21)
        Me.LblFTPUpTState.Name = "LblFTPUpTState"
        Me.LblFTPUpTState.Size = New System.Drawing.Size(76, 16)
        Me.LblFTPUpTState.TabIndex = 23
        Me.LblFTPUpTState.Text = "Start work"
        '
        'CmdTransfer
        '
        Me.CmdTransfer.Enabled = False
        Me.CmdTransfer.Location = New System.Drawing.Point(325, 150)
        Me.CmdTransfer.Name = "CmdTransfer"
        Me.CmdTransfer.Size = New System.Drawing.Size(92, 24)
        Me.CmdTransfer.TabIndex = 16
        Me.CmdTransfer.TabStop = False
        Me.CmdTransfer.Text = "Upload now"
        Me.CmdTransfer.UseVisualStyleBackColor = True
        '
        'CmdFTPUpTaskState
        '
        Me.CmdFTPUpTaskState.BackColor = System.Drawing.Color.Transparent
        Me.CmdFTPUpTaskState.BackgroundImage = My.Resources.Resources._Play
        Me.CmdFTPUpTaskState.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdFTPUpTaskState.Location = New System.Drawing.Point(322, 17)
        Me.CmdFTPUpTaskState.Name = "CmdFTPUpTaskState"
        Me.CmdFTPUpTaskState.Size = New System.Drawing.Size(24, 24)
        Me.CmdFTPUpTaskState.TabIndex = 22
        Me.CmdFTPUpTaskState.TabStop = False
        Me.CmdFTPUpTaskState.UseVisualStyleBackColor = False
        '
        'CmdFTPUpBrowse
        '
        Me.CmdFTPUpBrowse.Location = New System.Drawing.Point(353, 50)
        Me.CmdFTPUpBrowse.Name = "CmdFTPUpBrowse"
        Me.CmdFTPUpBrowse.Size = New System.Drawing.Size(64, 24)
        Me.CmdFTPUpBrowse.TabIndex = 1
        Me.CmdFTPUpBrowse.Text = "Browse..."
        Me.CmdFTPUpBrowse.UseVisualStyleBackColor = True
        '
        'TxtFTPUpFreq
        '
        Me.TxtFTPUpFreq.Location = New System.Drawing.Point(68, 152)
        Me.TxtFTPUpFreq.Name = "TxtFTPUpFreq"
        Me.TxtFTPUpFreq.Size = New System.Drawing.Size(35, MaxAttempts)
        Me.TxtFTPUpFreq.TabIndex = 4
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(7, 156)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Frequency"
        '
        'TxtFTPUpPattern
        '
        Me.TxtFTPUpPattern.Location = New System.Drawing.Point(68, 85)
        Me.TxtFTPUpPattern.Name = "TxtFTPUpPattern"
        Me.TxtFTPUpPattern.Size = New System.Drawing.Size(252, MaxAttempts)
        Me.TxtFTPUpPattern.TabIndex = 2
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(23, 89)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 13)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Pattern"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(4, 122)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "Destination"
        '
        'TxtFTPUpSource
        '
        Me.TxtFTPUpSource.BackColor = System.Drawing.SystemColors.Window
        Me.TxtFTPUpSource.Enabled = False
        Me.TxtFTPUpSource.Location = New System.Drawing.Point(68, 52)
        Me.TxtFTPUpSource.Name = "TxtFTPUpSource"
        Me.TxtFTPUpSource.Size = New System.Drawing.Size(278, MaxAttempts)
        Me.TxtFTPUpSource.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(23, 56)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Source"
        '
        'TxtFTPUpName
        '
        Me.TxtFTPUpName.Location = New System.Drawing.Point(68, 19)
        Me.TxtFTPUpName.Name = "TxtFTPUpName"
        Me.TxtFTPUpName.Size = New System.Drawing.Size(136, MaxAttempts)
        Me.TxtFTPUpName.TabIndex = 0
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(29, 23)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(35, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Name"
        '
        'CmdFTPUpSave
        '
        Me.CmdFTPUpSave.Location = New System.Drawing.Point(151, 180)
        Me.CmdFTPUpSave.Name = "CmdFTPUpSave"
        Me.CmdFTPUpSave.Size = New System.Drawing.Size(48, 24)
        Me.CmdFTPUpSave.TabIndex = 34
        Me.CmdFTPUpSave.TabStop = False
        Me.CmdFTPUpSave.Text = "Save"
        Me.CmdFTPUpSave.UseVisualStyleBackColor = True
        '
        'CmdFTPUpDel
        '
        Me.CmdFTPUpDel.Location = New System.Drawing.Point(91, 180)
        Me.CmdFTPUpDel.Name = "CmdFTPUpDel"
        Me.CmdFTPUpDel.Size = New System.Drawing.Size(48, 24)
        Me.CmdFTPUpDel.TabIndex = 33
        Me.CmdFTPUpDel.TabStop = False
        Me.CmdFTPUpDel.Text = "Delete"
        Me.CmdFTPUpDel.UseVisualStyleBackColor = True
        '
        'CmdFTPUpAdd
        '
        Me.CmdFTPUpAdd.Location = New System.Drawing.Point(31, 180)
        Me.CmdFTPUpAdd.Name = "CmdFTPUpAdd"
        Me.CmdFTPUpAdd.Size = New System.Drawing.Size(48, 24)
        Me.CmdFTPUpAdd.TabIndex = 32
        Me.CmdFTPUpAdd.TabStop = False
        Me.CmdFTPUpAdd.Text = "Add"
        Me.CmdFTPUpAdd.UseVisualStyleBackColor = True
        '
        'LstFTPUp
        '
        Me.LstFTPUp.FormattingEnabled = True
        Me.LstFTPUp.Location = New System.Drawing.Point(11, 27)
        Me.LstFTPUp.Name = "LstFTPUp"
        Me.LstFTPUp.Size = New System.Drawing.Size(208, 147)
        Me.LstFTPUp.TabIndex = 31
        Me.LstFTPUp.TabStop = False
        '
        'TabFTPDw
        '
        Me.TabFTPDw.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabFTPDw.Controls.Add(Me.CmdFTPDwServiceState)
        Me.TabFTPDw.Controls.Add(Me.LblFTPDwState)
        Me.TabFTPDw.Controls.Add(Me.Label18)
        Me.TabFTPDw.Controls.Add(Me.GroupBox1)
        Me.TabFTPDw.Controls.Add(Me.LstFTPDw)
        Me.TabFTPDw.Controls.Add(Me.CmdFTPDwAdd)
        Me.TabFTPDw.Controls.Add(Me.CmdFTPDwDel)
        Me.TabFTPDw.Controls.Add(Me.CmdFTPDwSave)
        Me.TabFTPDw.Controls.Add(Me.LblFTPDwStatus)
        Me.TabFTPDw.Controls.Add(Me.CmdFTPDwWorklist)
        Me.TabFTPDw.Location = New System.Drawing.Point(4, 25)
        Me.TabFTPDw.Name = "TabFTPDw"
        Me.TabFTPDw.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFTPDw.Size = New System.Drawing.Size(672, 289)
        Me.TabFTPDw.TabIndex = 1
        Me.TabFTPDw.Text = "FTP Download"
        '
        'CmdFTPDwServiceState
        '
        Me.CmdFTPDwServiceState.BackColor = System.Drawing.Color.Transparent
        Me.CmdFTPDwServiceState.BackgroundImage = My.Resources.Resources._Play
        Me.CmdFTPDwServiceState.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdFTPDwServiceState.Location = New System.Drawing.Point(102, 214)
        Me.CmdFTPDwServiceState.Name = "CmdFTPDwServiceState"
        Me.CmdFTPDwServiceState.Size = New System.Drawing.Size(26, 26)
        Me.CmdFTPDwServiceState.TabIndex = 43
        Me.CmdFTPDwServiceState.TabStop = False
        Me.CmdFTPDwServiceState.UseVisualStyleBackColor = False
        '
        'LblFTPDwState
        '
        Me.LblFTPDwState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFTPDwState.Location = New System.Drawing.Point(63, 243)
        Me.LblFTPDwState.Name = "LblFTPDwState"
        Me.LblFTPDwState.Size = New System.Drawing.Size(105, 13)
        Me.LblFTPDwState.TabIndex = 44
        Me.LblFTPDwState.Text = "START SERVICE"
        Me.LblFTPDwState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(73, 10)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(84, 13)
        Me.Label18.TabIndex = 30
        Me.Label18.Text = "WORKS LIST"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.CmbFTPDwSource)
        Me.GroupBox1.Controls.Add(Me.LblFTPDwTState)
        Me.GroupBox1.Controls.Add(Me.CmdFTPDwTaskState)
        Me.GroupBox1.Controls.Add(Me.CmdCheck)
        Me.GroupBox1.Controls.Add(Me.CmdFTPDwBrowse)
        Me.GroupBox1.Controls.Add(Me.TxtFTPDwFreq)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TxtFTPDwPattern)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TxtFTPDwDest)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TxtFTPDwName)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(233, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(425, 250)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Task settings"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.TxtFTPDwMove)
        Me.GroupBox4.Controls.Add(Me.OptFTPDwMove)
        Me.GroupBox4.Controls.Add(Me.OptFTPDwDelete)
        Me.GroupBox4.Controls.Add(Me.OptFTPDwNothing)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Black
        Me.GroupBox4.Location = New System.Drawing.Point(25, 180)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(392, 64)
        Me.GroupBox4.TabIndex = 27
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Post Action"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "FTP folder"
        '
        'TxtFTPDwMove
        '
        Me.TxtFTPDwMove.Enabled = False
        Me.TxtFTPDwMove.Location = New System.Drawing.Point(70, 37)
        Me.TxtFTPDwMove.Name = "TxtFTPDwMove"
        Me.TxtFTPDwMove.Size = New System.Drawing.Size(310, MaxAttempts)
        Me.TxtFTPDwMove.TabIndex = 3
        '
        'OptFTPDwMove
        '
        Me.OptFTPDwMove.AutoSize = True
        Me.OptFTPDwMove.Location = New System.Drawing.Point(236, 17)
        Me.OptFTPDwMove.Name = "OptFTPDwMove"
        Me.OptFTPDwMove.Size = New System.Drawing.Size(73, 17)
        Me.OptFTPDwMove.TabIndex = 2
        Me.OptFTPDwMove.TabStop = True
        Me.OptFTPDwMove.Text = "Move files"
        Me.OptFTPDwMove.UseVisualStyleBackColor = True
        '
        'OptFTPDwDelete
        '
        Me.OptFTPDwDelete.AutoSize = True
        Me.OptFTPDwDelete.Location = New System.Drawing.Point(121, 17)
        Me.OptFTPDwDelete.Name = "OptFTPDwDelete"
        Me.OptFTPDwDelete.Size = New System.Drawing.Size(77, 17)
        Me.OptFTPDwDelete.TabIndex = 1
        Me.OptFTPDwDelete.TabStop = True
        Me.OptFTPDwDelete.Text = "Delete files"
        Me.OptFTPDwDelete.UseVisualStyleBackColor = True
        '
        'OptFTPDwNothing
        '
        Me.OptFTPDwNothing.AutoSize = True
        Me.OptFTPDwNothing.Location = New System.Drawing.Point(12, 17)
        Me.OptFTPDwNothing.Name = "OptFTPDwNothing"
        Me.OptFTPDwNothing.Size = New System.Drawing.Size(71, 17)
        Me.OptFTPDwNothing.TabIndex = 0
        Me.OptFTPDwNothing.TabStop = True
        Me.OptFTPDwNothing.Text = "No action"
        Me.OptFTPDwNothing.UseVisualStyleBackColor = True
        '
        'CmbFTPDwSource
        '
        Me.CmbFTPDwSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFTPDwSource.FormattingEnabled = True
        Me.CmbFTPDwSource.Location = New System.Drawing.Point(68, 52)
        Me.CmbFTPDwSource.Name = "CmbFTPDwSource"
        Me.CmbFTPDwSource.Size = New System.Drawing.Size(163, 21)
        Me.CmbFTPDwSource.TabIndex = 1
        '
        'LblFTPDwTState
        '
        Me.LblFTPDwTState.AutoSize = True
        Me.LblFTPDwTState.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFTPDwTState.Location = New System.Drawing.Point(244, 21)
        Me.LblFTPDwTState.Name = "LblFTPDwTState"
        Me.LblFTPDwTState.Size = New System.Drawing.Size(76, 16)
        Me.LblFTPDwTState.TabIndex = 21
        Me.LblFTPDwTState.Text = "Start work"
        '
        'CmdFTPDwTaskState
        '
        Me.CmdFTPDwTaskState.BackColor = System.Drawing.Color.Transparent
        Me.CmdFTPDwTaskState.BackgroundImage = My.Resources.Resources._Play
        Me.CmdFTPDwTaskState.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdFTPDwTaskState.Location = New System.Drawing.Point(322, 17)
        Me.CmdFTPDwTaskState.Name = "CmdFTPDwTaskState"
        Me.CmdFTPDwTaskState.Size = New System.Drawing.Size(24, 24)
        Me.CmdFTPDwTaskState.TabIndex = MaxAttempts
        Me.CmdFTPDwTaskState.TabStop = False
        Me.CmdFTPDwTaskState.UseVisualStyleBackColor = False
        '
        'CmdCheck
        '
        Me.CmdCheck.Enabled = False
        Me.CmdCheck.Location = New System.Drawing.Point(325, 150)
        Me.CmdCheck.Name = "CmdCheck"
        Me.CmdCheck.Size = New System.Drawing.Size(92, 24)
        Me.CmdCheck.TabIndex = 25
        Me.CmdCheck.TabStop = False
        Me.CmdCheck.Text = "Download now"
        Me.CmdCheck.UseVisualStyleBackColor = True
        '
        'CmdFTPDwBrowse
        '
        Me.CmdFTPDwBrowse.Location = New System.Drawing.Point(353, 117)
        Me.CmdFTPDwBrowse.Name = "CmdFTPDwBrowse"
        Me.CmdFTPDwBrowse.Size = New System.Drawing.Size(64, 24)
        Me.CmdFTPDwBrowse.TabIndex = 3
        Me.CmdFTPDwBrowse.Text = "Browse..."
        Me.CmdFTPDwBrowse.UseVisualStyleBackColor = True
        '
        'TxtFTPDwFreq
        '
        Me.TxtFTPDwFreq.Location = New System.Drawing.Point(68, 152)
        Me.TxtFTPDwFreq.Name = "TxtFTPDwFreq"
        Me.TxtFTPDwFreq.Size = New System.Drawing.Size(35, MaxAttempts)
        Me.TxtFTPDwFreq.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(7, 156)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Frequency"
        '
        'TxtFTPDwPattern
        '
        Me.TxtFTPDwPattern.Location = New System.Drawing.Point(68, 86)
        Me.TxtFTPDwPattern.Name = "TxtFTPDwPattern"
        Me.TxtFTPDwPattern.Size = New System.Drawing.Size(252, MaxAttempts)
        Me.TxtFTPDwPattern.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 90)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Pattern"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 123)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Destination"
        '
        'TxtFTPDwDest
        '
        Me.TxtFTPDwDest.BackColor = System.Drawing.SystemColors.Window
        Me.TxtFTPDwDest.Enabled = False
        Me.TxtFTPDwDest.Location = New System.Drawing.Point(68, 119)
        Me.TxtFTPDwDest.Name = "TxtFTPDwDest"
        Me.TxtFTPDwDest.Size = New System.Drawing.Size(278, MaxAttempts)
        Me.TxtFTPDwDest.TabIndex = 12
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(23, 56)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Source"
        '
        'TxtFTPDwName
        '
        Me.TxtFTPDwName.Location = New System.Drawing.Point(68, 19)
        Me.TxtFTPDwName.Name = "TxtFTPDwName"
        Me.TxtFTPDwName.Size = New System.Drawing.Size(136, MaxAttempts)
        Me.TxtFTPDwName.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(29, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(35, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Name"
        '
        'LstFTPDw
        '
        Me.LstFTPDw.FormattingEnabled = True
        Me.LstFTPDw.HorizontalScrollbar = True
        Me.LstFTPDw.Location = New System.Drawing.Point(11, 27)
        Me.LstFTPDw.Name = "LstFTPDw"
        Me.LstFTPDw.Size = New System.Drawing.Size(208, 147)
        Me.LstFTPDw.TabIndex = 32
        Me.LstFTPDw.TabStop = False
        '
        'CmdFTPDwAdd
        '
        Me.CmdFTPDwAdd.Location = New System.Drawing.Point(31, 180)
        Me.CmdFTPDwAdd.Name = "CmdFTPDwAdd"
        Me.CmdFTPDwAdd.Size = New System.Drawing.Size(48, 24)
        Me.CmdFTPDwAdd.TabIndex = 33
        Me.CmdFTPDwAdd.TabStop = False
        Me.CmdFTPDwAdd.Text = "Add"
        Me.CmdFTPDwAdd.UseVisualStyleBackColor = True
        '
        'CmdFTPDwDel
        '
        Me.CmdFTPDwDel.Location = New System.Drawing.Point(91, 180)
        Me.CmdFTPDwDel.Name = "CmdFTPDwDel"
        Me.CmdFTPDwDel.Size = New System.Drawing.Size(48, 24)
        Me.CmdFTPDwDel.TabIndex = 34
        Me.CmdFTPDwDel.TabStop = False
        Me.CmdFTPDwDel.Text = "Delete"
        Me.CmdFTPDwDel.UseVisualStyleBackColor = True
        '
        'CmdFTPDwSave
        '
        Me.CmdFTPDwSave.Location = New System.Drawing.Point(151, 180)
        Me.CmdFTPDwSave.Name = "CmdFTPDwSave"
        Me.CmdFTPDwSave.Size = New System.Drawing.Size(48, 24)
        Me.CmdFTPDwSave.TabIndex = 35
        Me.CmdFTPDwSave.TabStop = False
        Me.CmdFTPDwSave.Text = "Save"
        Me.CmdFTPDwSave.UseVisualStyleBackColor = True
        '
        'LblFTPDwStatus
        '
        Me.LblFTPDwStatus.AutoEllipsis = True
        Me.LblFTPDwStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblFTPDwStatus.Location = New System.Drawing.Point(15, 265)
        Me.LblFTPDwStatus.Name = "LblFTPDwStatus"
        Me.LblFTPDwStatus.Size = New System.Drawing.Size(538, 18)
        Me.LblFTPDwStatus.TabIndex = 36
        '
        'CmdFTPDwWorklist
        '
        Me.CmdFTPDwWorklist.Location = New System.Drawing.Point(559, 262)
        Me.CmdFTPDwWorklist.Name = "CmdFTPDwWorklist"
        Me.CmdFTPDwWorklist.Size = New System.Drawing.Size(99, 24)
        Me.CmdFTPDwWorklist.TabIndex = 37
        Me.CmdFTPDwWorklist.TabStop = False
        Me.CmdFTPDwWorklist.Text = "Show worklist >>"
        Me.CmdFTPDwWorklist.UseVisualStyleBackColor = True
        '
        'TabMail
        '
        Me.TabMail.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabMail.Controls.Add(Me.CmdMailServiceState)
        Me.TabMail.Controls.Add(Me.LblMailState)
        Me.TabMail.Controls.Add(Me.Label29)
        Me.TabMail.Controls.Add(Me.GroupBox6)
        Me.TabMail.Controls.Add(Me.CmdMailAdd)
        Me.TabMail.Controls.Add(Me.CmdMailWorklist)
        Me.TabMail.Controls.Add(Me.LstMail)
        Me.TabMail.Controls.Add(Me.LblMailStatus)
        Me.TabMail.Controls.Add(Me.CmdMailDel)
        Me.TabMail.Controls.Add(Me.CmdMailSave)
        Me.TabMail.Location = New System.Drawing.Point(4, 25)
        Me.TabMail.Name = "TabMail"
        Me.TabMail.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMail.Size = New System.Drawing.Size(672, 289)
        Me.TabMail.TabIndex = 2
        Me.TabMail.Text = "Mail Service"
        '
        'CmdMailServiceState
        '
        Me.CmdMailServiceState.BackColor = System.Drawing.Color.Transparent
        Me.CmdMailServiceState.BackgroundImage = My.Resources.Resources._Play
        Me.CmdMailServiceState.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdMailServiceState.Location = New System.Drawing.Point(102, 214)
        Me.CmdMailServiceState.Name = "CmdMailServiceState"
        Me.CmdMailServiceState.Size = New System.Drawing.Size(26, 26)
        Me.CmdMailServiceState.TabIndex = 52
        Me.CmdMailServiceState.TabStop = False
        Me.CmdMailServiceState.UseVisualStyleBackColor = False
        '
        'LblMailState
        '
        Me.LblMailState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMailState.Location = New System.Drawing.Point(63, 243)
        Me.LblMailState.Name = "LblMailState"
        Me.LblMailState.Size = New System.Drawing.Size(105, 13)
        Me.LblMailState.TabIndex = 53
        Me.LblMailState.Text = "START SERVICE"
        Me.LblMailState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(73, 10)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(84, 13)
        Me.Label29.TabIndex = 41
        Me.Label29.Text = "WORKS LIST"
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.CmdEditRecip)
        Me.GroupBox6.Controls.Add(Me.ChkSentFiles)
        Me.GroupBox6.Controls.Add(Me.GroupBox5)
        Me.GroupBox6.Controls.Add(Me.CmbMailServer)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Controls.Add(Me.Label33)
        Me.GroupBox6.Controls.Add(Me.TxtMailRetry)
        Me.GroupBox6.Controls.Add(Me.Label32)
        Me.GroupBox6.Controls.Add(Me.LblMailTState)
        Me.GroupBox6.Controls.Add(Me.CmdMailTaskState)
        Me.GroupBox6.Controls.Add(Me.CmdMailBrowse)
        Me.GroupBox6.Controls.Add(Me.TxtMailPattern)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.TxtMailFolder)
        Me.GroupBox6.Controls.Add(Me.Label27)
        Me.GroupBox6.Controls.Add(Me.TxtMailName)
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.ForeColor = System.Drawing.Color.Black
        Me.GroupBox6.Location = New System.Drawing.Point(233, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(425, 250)
        Me.GroupBox6.TabIndex = 42
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Task settings"
        '
        'CmdEditRecip
        '
        Me.CmdEditRecip.Location = New System.Drawing.Point(325, 150)
        Me.CmdEditRecip.Name = "CmdEditRecip"
        Me.CmdEditRecip.Size = New System.Drawing.Size(92, 24)
        Me.CmdEditRecip.TabIndex = 5
        Me.CmdEditRecip.Text = "Edit recipients..."
        Me.CmdEditRecip.UseVisualStyleBackColor = True
        '
        'ChkSentFiles
        '
        Me.ChkSentFiles.AutoSize = True
        Me.ChkSentFiles.Location = New System.Drawing.Point(256, 120)
        Me.ChkSentFiles.Name = "ChkSentFiles"
        Me.ChkSentFiles.Size = New System.Drawing.Size(145, 17)
        Me.ChkSentFiles.TabIndex = 49
        Me.ChkSentFiles.TabStop = False
        Me.ChkSentFiles.Text = "Send existing files at start"
        Me.ChkSentFiles.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.CmdMailBrMove)
        Me.GroupBox5.Controls.Add(Me.TxtMailMove)
        Me.GroupBox5.Controls.Add(Me.OptMailMove)
        Me.GroupBox5.Controls.Add(Me.OptMailDelete)
        Me.GroupBox5.Controls.Add(Me.OptMailNothing)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Black
        Me.GroupBox5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.GroupBox5.Location = New System.Drawing.Point(25, 180)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(392, 64)
        Me.GroupBox5.TabIndex = 48
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Post Action"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Folder"
        '
        'CmdMailBrMove
        '
        Me.CmdMailBrMove.Location = New System.Drawing.Point(316, 35)
        Me.CmdMailBrMove.Name = "CmdMailBrMove"
        Me.CmdMailBrMove.Size = New System.Drawing.Size(64, 24)
        Me.CmdMailBrMove.TabIndex = 9
        Me.CmdMailBrMove.Text = "Browse..."
        Me.CmdMailBrMove.UseVisualStyleBackColor = True
        '
        'TxtMailMove
        '
        Me.TxtMailMove.Enabled = False
        Me.TxtMailMove.Location = New System.Drawing.Point(51, 37)
        Me.TxtMailMove.Name = "TxtMailMove"
        Me.TxtMailMove.Size = New System.Drawing.Size(258, MaxAttempts)
        Me.TxtMailMove.TabIndex = 6
        '
        'OptMailMove
        '
        Me.OptMailMove.AutoSize = True
        Me.OptMailMove.Location = New System.Drawing.Point(236, 17)
        Me.OptMailMove.Name = "OptMailMove"
        Me.OptMailMove.Size = New System.Drawing.Size(73, 17)
        Me.OptMailMove.TabIndex = 8
        Me.OptMailMove.TabStop = True
        Me.OptMailMove.Text = "Move files"
        Me.OptMailMove.UseVisualStyleBackColor = True
        '
        'OptMailDelete
        '
        Me.OptMailDelete.AutoSize = True
        Me.OptMailDelete.Location = New System.Drawing.Point(121, 17)
        Me.OptMailDelete.Name = "OptMailDelete"
        Me.OptMailDelete.Size = New System.Drawing.Size(77, 17)
        Me.OptMailDelete.TabIndex = 7
        Me.OptMailDelete.TabStop = True
        Me.OptMailDelete.Text = "Delete files"
        Me.OptMailDelete.UseVisualStyleBackColor = True
        '
        'OptMailNothing
        '
        Me.OptMailNothing.AutoSize = True
        Me.OptMailNothing.Location = New System.Drawing.Point(12, 17)
        Me.OptMailNothing.Name = "OptMailNothing"
        Me.OptMailNothing.Size = New System.Drawing.Size(71, 17)
        Me.OptMailNothing.TabIndex = 6
        Me.OptMailNothing.TabStop = True
        Me.OptMailNothing.Text = "No action"
        Me.OptMailNothing.UseVisualStyleBackColor = True
        '
        'CmbMailServer
        '
        Me.CmbMailServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMailServer.FormattingEnabled = True
        Me.CmbMailServer.Location = New System.Drawing.Point(68, 118)
        Me.CmbMailServer.Name = "CmbMailServer"
        Me.CmbMailServer.Size = New System.Drawing.Size(163, 21)
        Me.CmbMailServer.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 122)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "Server"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(106, 156)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(70, 13)
        Me.Label33.TabIndex = 22
        Me.Label33.Text = "times on error"
        '
        'TxtMailRetry
        '
        Me.TxtMailRetry.Location = New System.Drawing.Point(68, 152)
        Me.TxtMailRetry.Name = "TxtMailRetry"
        Me.TxtMailRetry.Size = New System.Drawing.Size(36, MaxAttempts)
        Me.TxtMailRetry.TabIndex = 4
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(32, 156)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(32, 13)
        Me.Label32.TabIndex = MaxAttempts
        Me.Label32.Text = "Retry"
        '
        'LblMailTState
        '
        Me.LblMailTState.AutoSize = True
        Me.LblMailTState.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMailTState.Location = New System.Drawing.Point(244, 21)
        Me.LblMailTState.Name = "LblMailTState"
        Me.LblMailTState.Size = New System.Drawing.Size(76, 16)
        Me.LblMailTState.TabIndex = 19
        Me.LblMailTState.Text = "Start work"
        '
        'CmdMailTaskState
        '
        Me.CmdMailTaskState.BackColor = System.Drawing.Color.Transparent
        Me.CmdMailTaskState.BackgroundImage = My.Resources.Resources._Play
        Me.CmdMailTaskState.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CmdMailTaskState.Location = New System.Drawing.Point(322, 17)
        Me.CmdMailTaskState.Name = "CmdMailTaskState"
        Me.CmdMailTaskState.Size = New System.Drawing.Size(24, 24)
        Me.CmdMailTaskState.TabIndex = 17
        Me.CmdMailTaskState.TabStop = False
        Me.CmdMailTaskState.UseVisualStyleBackColor = False
        '
        'CmdMailBrowse
        '
        Me.CmdMailBrowse.Location = New System.Drawing.Point(353, 50)
        Me.CmdMailBrowse.Name = "CmdMailBrowse"
        Me.CmdMailBrowse.Size = New System.Drawing.Size(64, 24)
        Me.CmdMailBrowse.TabIndex = 1
        Me.CmdMailBrowse.Text = "Browse..."
        Me.CmdMailBrowse.UseVisualStyleBackColor = True
        '
        'TxtMailPattern
        '
        Me.TxtMailPattern.Location = New System.Drawing.Point(68, 85)
        Me.TxtMailPattern.Name = "TxtMailPattern"
        Me.TxtMailPattern.Size = New System.Drawing.Size(252, MaxAttempts)
        Me.TxtMailPattern.TabIndex = 2
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(23, 89)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(41, 13)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "Pattern"
        '
        'TxtMailFolder
        '
        Me.TxtMailFolder.BackColor = System.Drawing.SystemColors.Window
        Me.TxtMailFolder.Enabled = False
        Me.TxtMailFolder.Location = New System.Drawing.Point(68, 52)
        Me.TxtMailFolder.Name = "TxtMailFolder"
        Me.TxtMailFolder.Size = New System.Drawing.Size(278, MaxAttempts)
        Me.TxtMailFolder.TabIndex = 1
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(28, 56)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(36, 13)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "Folder"
        '
        'TxtMailName
        '
        Me.TxtMailName.Location = New System.Drawing.Point(68, 19)
        Me.TxtMailName.Name = "TxtMailName"
        Me.TxtMailName.Size = New System.Drawing.Size(136, MaxAttempts)
        Me.TxtMailName.TabIndex = 0
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(29, 23)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(35, 13)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Name"
        '
        'CmdMailAdd
        '
        Me.CmdMailAdd.Location = New System.Drawing.Point(31, 180)
        Me.CmdMailAdd.Name = "CmdMailAdd"
        Me.CmdMailAdd.Size = New System.Drawing.Size(48, 24)
        Me.CmdMailAdd.TabIndex = 44
        Me.CmdMailAdd.TabStop = False
        Me.CmdMailAdd.Text = "Add"
        Me.CmdMailAdd.UseVisualStyleBackColor = True
        '
        'CmdMailWorklist
        '
        Me.CmdMailWorklist.Location = New System.Drawing.Point(559, 262)
        Me.CmdMailWorklist.Name = "CmdMailWorklist"
        Me.CmdMailWorklist.Size = New System.Drawing.Size(99, 24)
        Me.CmdMailWorklist.TabIndex = 48
        Me.CmdMailWorklist.TabStop = False
        Me.CmdMailWorklist.Text = "Show worklist >>"
        Me.CmdMailWorklist.UseVisualStyleBackColor = True
        '
        'LstMail
        '
        Me.LstMail.FormattingEnabled = True
        Me.LstMail.HorizontalScrollbar = True
        Me.LstMail.Location = New System.Drawing.Point(11, 27)
        Me.LstMail.Name = "LstMail"
        Me.LstMail.Size = New System.Drawing.Size(208, 147)
        Me.LstMail.TabIndex = 43
        Me.LstMail.TabStop = False
        '
        'LblMailStatus
        '
        Me.LblMailStatus.AutoEllipsis = True
        Me.LblMailStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblMailStatus.Location = New System.Drawing.Point(15, 265)
        Me.LblMailStatus.Name = "LblMailStatus"
        Me.LblMailStatus.Size = New System.Drawing.Size(538, 18)
        Me.LblMailStatus.TabIndex = 47
        '
        'CmdMailDel
        '
        Me.CmdMailDel.Location = New System.Drawing.Point(91, 180)
        Me.CmdMailDel.Name = "CmdMailDel"
        Me.CmdMailDel.Size = New System.Drawing.Size(48, 24)
        Me.CmdMailDel.TabIndex = 45
        Me.CmdMailDel.TabStop = False
        Me.CmdMailDel.Text = "Delete"
        Me.CmdMailDel.UseVisualStyleBackColor = True
        '
        'CmdMailSave
        '
        Me.CmdMailSave.Location = New System.Drawing.Point(151, 180)
        Me.CmdMailSave.Name = "CmdMailSave"
        Me.CmdMailSave.Size = New System.Drawing.Size(48, 24)
        Me.CmdMailSave.TabIndex = 46
        Me.CmdMailSave.TabStop = False
        Me.CmdMailSave.Text = "Save"
        Me.CmdMailSave.UseVisualStyleBackColor = True
        '
        'FrmPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(682, 374)
        Me.Controls.Add(Me.ServiceBar)
        Me.Controls.Add(Me.TabMaster)
        Me.Controls.Add(Me.MainMenu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.MaximizeBox = False
        Me.Name = "FrmPanel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SEISMONET"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.TrayMenu.ResumeLayout(False)
        Me.ServiceBar.ResumeLayout(False)
        Me.ServiceBar.PerformLayout()
        Me.TabMaster.ResumeLayout(False)
        Me.TabFTPUp.ResumeLayout(False)
        Me.TabFTPUp.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabFTPDw.ResumeLayout(False)
        Me.TabFTPDw.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabMail.ResumeLayout(False)
        Me.TabMail.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
