<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGeneralSettings
    Inherits System.Windows.Forms.Form

    'Form sovrascrive il metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmGeneralSettings))
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.CmdApply = New System.Windows.Forms.Button
        Me.CmbStartupPanel = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TxtMaxTPerT = New System.Windows.Forms.TextBox
        Me.TxtMaxActT = New System.Windows.Forms.TextBox
        Me.TxtMaxTotT = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ChkMinTray = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TxtTimeout = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ChkUsePassive = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Panel shown at start"
        '
        'CmdOK
        '
        Me.CmdOK.Location = New System.Drawing.Point(41, 267)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(56, 24)
        Me.CmdOK.TabIndex = 1
        Me.CmdOK.TabStop = False
        Me.CmdOK.Text = "Ok"
        Me.CmdOK.UseVisualStyleBackColor = True
        '
        'CmdCancel
        '
        Me.CmdCancel.Location = New System.Drawing.Point(105, 267)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(56, 24)
        Me.CmdCancel.TabIndex = 2
        Me.CmdCancel.TabStop = False
        Me.CmdCancel.Text = "Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'CmdApply
        '
        Me.CmdApply.Location = New System.Drawing.Point(169, 267)
        Me.CmdApply.Name = "CmdApply"
        Me.CmdApply.Size = New System.Drawing.Size(56, 24)
        Me.CmdApply.TabIndex = 3
        Me.CmdApply.TabStop = False
        Me.CmdApply.Text = "Apply"
        Me.CmdApply.UseVisualStyleBackColor = True
        '
        'CmbStartupPanel
        '
        Me.CmbStartupPanel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbStartupPanel.FormattingEnabled = True
        Me.CmbStartupPanel.Location = New System.Drawing.Point(113, 20)
        Me.CmbStartupPanel.Name = "CmbStartupPanel"
        Me.CmbStartupPanel.Size = New System.Drawing.Size(112, 21)
        Me.CmbStartupPanel.TabIndex = 4
        Me.CmbStartupPanel.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxtMaxTPerT)
        Me.GroupBox1.Controls.Add(Me.TxtMaxActT)
        Me.GroupBox1.Controls.Add(Me.TxtMaxTotT)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(16, 160)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(232, 96)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Performance"
        '
        'TxtMaxTPerT
        '
        Me.TxtMaxTPerT.Location = New System.Drawing.Point(147, 66)
        Me.TxtMaxTPerT.Name = "TxtMaxTPerT"
        Me.TxtMaxTPerT.Size = New System.Drawing.Size(48, 20)
        Me.TxtMaxTPerT.TabIndex = 5
        '
        'TxtMaxActT
        '
        Me.TxtMaxActT.Location = New System.Drawing.Point(147, 42)
        Me.TxtMaxActT.Name = "TxtMaxActT"
        Me.TxtMaxActT.Size = New System.Drawing.Size(48, 20)
        Me.TxtMaxActT.TabIndex = 4
        '
        'TxtMaxTotT
        '
        Me.TxtMaxTotT.Location = New System.Drawing.Point(147, 18)
        Me.TxtMaxTotT.Name = "TxtMaxTotT"
        Me.TxtMaxTotT.Size = New System.Drawing.Size(48, 20)
        Me.TxtMaxTotT.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(38, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Max threads per task"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(47, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Max active threads"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(56, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Max total threads"
        '
        'ChkMinTray
        '
        Me.ChkMinTray.AutoSize = True
        Me.ChkMinTray.Location = New System.Drawing.Point(8, 46)
        Me.ChkMinTray.Name = "ChkMinTray"
        Me.ChkMinTray.Size = New System.Drawing.Size(135, 17)
        Me.ChkMinTray.TabIndex = 6
        Me.ChkMinTray.TabStop = False
        Me.ChkMinTray.Text = "Minimize on tray on exit"
        Me.ChkMinTray.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.ChkMinTray)
        Me.GroupBox2.Controls.Add(Me.CmbStartupPanel)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(16, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(232, 67)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Interface"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TxtTimeout)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.ChkUsePassive)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Black
        Me.GroupBox3.Location = New System.Drawing.Point(31, 84)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(202, 67)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Connection"
        '
        'TxtTimeout
        '
        Me.TxtTimeout.Location = New System.Drawing.Point(102, 40)
        Me.TxtTimeout.Name = "TxtTimeout"
        Me.TxtTimeout.Size = New System.Drawing.Size(60, 20)
        Me.TxtTimeout.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(33, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Timeout (ms)"
        '
        'ChkUsePassive
        '
        Me.ChkUsePassive.AutoSize = True
        Me.ChkUsePassive.Location = New System.Drawing.Point(33, 19)
        Me.ChkUsePassive.Name = "ChkUsePassive"
        Me.ChkUsePassive.Size = New System.Drawing.Size(136, 17)
        Me.ChkUsePassive.TabIndex = 0
        Me.ChkUsePassive.TabStop = False
        Me.ChkUsePassive.Text = "Use FTP passive mode"
        Me.ChkUsePassive.UseVisualStyleBackColor = True
        '
        'FrmGeneralSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(265, 299)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdApply)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmGeneralSettings"
        Me.RightToLeftLayout = True
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "General settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents CmdApply As System.Windows.Forms.Button
    Friend WithEvents CmbStartupPanel As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtMaxTPerT As System.Windows.Forms.TextBox
    Friend WithEvents TxtMaxActT As System.Windows.Forms.TextBox
    Friend WithEvents TxtMaxTotT As System.Windows.Forms.TextBox
    Friend WithEvents ChkMinTray As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkUsePassive As System.Windows.Forms.CheckBox
    Friend WithEvents TxtTimeout As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
