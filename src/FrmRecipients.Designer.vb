<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRecipients
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRecipients))
        Me.LstBook = New System.Windows.Forms.ListBox()
        Me.LstRec = New System.Windows.Forms.ListBox()
        Me.CmdOpenBook = New System.Windows.Forms.Button()
        Me.CmdAdd = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.CmdClear = New System.Windows.Forms.Button()
        Me.CmdDel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LstBook
        '
        Me.LstBook.FormattingEnabled = True
        Me.LstBook.Location = New System.Drawing.Point(10, 27)
        Me.LstBook.Name = "LstBook"
        Me.LstBook.Size = New System.Drawing.Size(172, 121)
        Me.LstBook.TabIndex = 0
        Me.LstBook.TabStop = False
        '
        'LstRec
        '
        Me.LstRec.FormattingEnabled = True
        Me.LstRec.Location = New System.Drawing.Point(240, 27)
        Me.LstRec.Name = "LstRec"
        Me.LstRec.Size = New System.Drawing.Size(172, 121)
        Me.LstRec.TabIndex = 1
        Me.LstRec.TabStop = False
        '
        'CmdOpenBook
        '
        Me.CmdOpenBook.Location = New System.Drawing.Point(25, 152)
        Me.CmdOpenBook.Name = "CmdOpenBook"
        Me.CmdOpenBook.Size = New System.Drawing.Size(103, 24)
        Me.CmdOpenBook.TabIndex = 2
        Me.CmdOpenBook.TabStop = False
        Me.CmdOpenBook.Text = "Open Mail book..."
        Me.CmdOpenBook.UseVisualStyleBackColor = True
        '
        'CmdAdd
        '
        Me.CmdAdd.Location = New System.Drawing.Point(187, 50)
        Me.CmdAdd.Name = "CmdAdd"
        Me.CmdAdd.Size = New System.Drawing.Size(48, 24)
        Me.CmdAdd.TabIndex = 3
        Me.CmdAdd.TabStop = False
        Me.CmdAdd.Text = "Add  >"
        Me.CmdAdd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(64, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "MAIL BOOK"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(279, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "RECIPIENTS LIST"
        '
        'CmdExit
        '
        Me.CmdExit.Location = New System.Drawing.Point(364, 152)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(48, 24)
        Me.CmdExit.TabIndex = 11
        Me.CmdExit.TabStop = False
        Me.CmdExit.Text = "Exit"
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'CmdClear
        '
        Me.CmdClear.Location = New System.Drawing.Point(187, 106)
        Me.CmdClear.Name = "CmdClear"
        Me.CmdClear.Size = New System.Drawing.Size(48, 24)
        Me.CmdClear.TabIndex = 12
        Me.CmdClear.TabStop = False
        Me.CmdClear.Text = "Clear"
        Me.CmdClear.UseVisualStyleBackColor = True
        '
        'CmdDel
        '
        Me.CmdDel.Location = New System.Drawing.Point(187, 78)
        Me.CmdDel.Name = "CmdDel"
        Me.CmdDel.Size = New System.Drawing.Size(48, 24)
        Me.CmdDel.TabIndex = 13
        Me.CmdDel.TabStop = False
        Me.CmdDel.Text = "Delete"
        Me.CmdDel.UseVisualStyleBackColor = True
        '
        'FrmRecipients
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(423, 184)
        Me.Controls.Add(Me.CmdDel)
        Me.Controls.Add(Me.CmdClear)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmdAdd)
        Me.Controls.Add(Me.CmdOpenBook)
        Me.Controls.Add(Me.LstRec)
        Me.Controls.Add(Me.LstBook)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmRecipients"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LstBook As System.Windows.Forms.ListBox
    Friend WithEvents LstRec As System.Windows.Forms.ListBox
    Friend WithEvents CmdOpenBook As System.Windows.Forms.Button
    Friend WithEvents CmdAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents CmdClear As System.Windows.Forms.Button
    Friend WithEvents CmdDel As System.Windows.Forms.Button
End Class
