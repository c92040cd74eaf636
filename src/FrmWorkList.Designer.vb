<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWorkList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmWorkList))
        Me.GridWork = New System.Windows.Forms.DataGridView
        Me.TimerRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.TimerSlide = New System.Windows.Forms.Timer(Me.components)
        Me.GridThread = New System.Windows.Forms.DataGridView
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.OptListing = New System.Windows.Forms.RadioButton
        Me.OptDownload = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.LbLQueue = New System.Windows.Forms.Label
        Me.CmdAbortAll = New System.Windows.Forms.Button
        Me.TimerFlash = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        CType(Me.GridWork, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridThread, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridWork
        '
        Me.GridWork.AllowUserToAddRows = False
        Me.GridWork.AllowUserToDeleteRows = False
        Me.GridWork.AllowUserToOrderColumns = True
        Me.GridWork.AllowUserToResizeRows = False
        Me.GridWork.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GridWork.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GridWork.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridWork.Location = New System.Drawing.Point(4, 29)
        Me.GridWork.MultiSelect = False
        Me.GridWork.Name = "GridWork"
        Me.GridWork.ReadOnly = True
        Me.GridWork.RowHeadersVisible = False
        Me.GridWork.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.GridWork.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridWork.ShowEditingIcon = False
        Me.GridWork.Size = New System.Drawing.Size(246, 167)
        Me.GridWork.TabIndex = 0
        Me.GridWork.TabStop = False
        '
        'TimerRefresh
        '
        '
        'TimerSlide
        '
        Me.TimerSlide.Interval = 15
        '
        'GridThread
        '
        Me.GridThread.AllowUserToAddRows = False
        Me.GridThread.AllowUserToDeleteRows = False
        Me.GridThread.AllowUserToOrderColumns = True
        Me.GridThread.AllowUserToResizeRows = False
        Me.GridThread.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.GridThread.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GridThread.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridThread.Location = New System.Drawing.Point(259, 29)
        Me.GridThread.MultiSelect = False
        Me.GridThread.Name = "GridThread"
        Me.GridThread.ReadOnly = True
        Me.GridThread.RowHeadersVisible = False
        Me.GridThread.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.GridThread.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridThread.ShowEditingIcon = False
        Me.GridThread.Size = New System.Drawing.Size(410, 167)
        Me.GridThread.TabIndex = 1
        Me.GridThread.TabStop = False
        '
        'CmdCancel
        '
        Me.CmdCancel.Location = New System.Drawing.Point(547, 204)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(56, 24)
        Me.CmdCancel.TabIndex = 2
        Me.CmdCancel.Text = "Abort"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OptListing)
        Me.GroupBox1.Controls.Add(Me.OptDownload)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(260, 204)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(145, 42)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Type"
        '
        'OptListing
        '
        Me.OptListing.AutoSize = True
        Me.OptListing.Location = New System.Drawing.Point(84, 17)
        Me.OptListing.Name = "OptListing"
        Me.OptListing.Size = New System.Drawing.Size(55, 17)
        Me.OptListing.TabIndex = 1
        Me.OptListing.Text = "Listing"
        Me.OptListing.UseVisualStyleBackColor = True
        '
        'OptDownload
        '
        Me.OptDownload.AutoSize = True
        Me.OptDownload.Checked = True
        Me.OptDownload.Location = New System.Drawing.Point(5, 17)
        Me.OptDownload.Name = "OptDownload"
        Me.OptDownload.Size = New System.Drawing.Size(73, 17)
        Me.OptDownload.TabIndex = 0
        Me.OptDownload.TabStop = True
        Me.OptDownload.Text = "Download"
        Me.OptDownload.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(101, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "WORKS"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(431, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "THREADS"
        '
        'LbLQueue
        '
        Me.LbLQueue.AutoSize = True
        Me.LbLQueue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLQueue.Location = New System.Drawing.Point(40, 16)
        Me.LbLQueue.Name = "LbLQueue"
        Me.LbLQueue.Size = New System.Drawing.Size(19, 20)
        Me.LbLQueue.TabIndex = 7
        Me.LbLQueue.Text = "0"
        '
        'CmdAbortAll
        '
        Me.CmdAbortAll.Location = New System.Drawing.Point(613, 204)
        Me.CmdAbortAll.Name = "CmdAbortAll"
        Me.CmdAbortAll.Size = New System.Drawing.Size(56, 24)
        Me.CmdAbortAll.TabIndex = 8
        Me.CmdAbortAll.TabStop = False
        Me.CmdAbortAll.Text = "Abort all"
        Me.CmdAbortAll.UseVisualStyleBackColor = True
        '
        'TimerFlash
        '
        Me.TimerFlash.Interval = 20
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LbLQueue)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Black
        Me.GroupBox2.Location = New System.Drawing.Point(420, 204)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(116, 42)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Queueing threads"
        '
        'FrmWorkList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(673, 254)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CmdAbortAll)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.GridThread)
        Me.Controls.Add(Me.GridWork)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmWorkList"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.GridWork, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridThread, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridWork As System.Windows.Forms.DataGridView
    Friend WithEvents TimerRefresh As System.Windows.Forms.Timer
    Friend WithEvents TimerSlide As System.Windows.Forms.Timer
    Friend WithEvents GridThread As System.Windows.Forms.DataGridView
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OptListing As System.Windows.Forms.RadioButton
    Friend WithEvents OptDownload As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LbLQueue As System.Windows.Forms.Label
    Friend WithEvents CmdAbortAll As System.Windows.Forms.Button
    Friend WithEvents TimerFlash As System.Windows.Forms.Timer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
