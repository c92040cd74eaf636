Option Strict On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPanel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The control fields below stay Nothing until InitializeComponent runs, so any constructor
    ''' code that touches a control must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "WinForm Designer"
    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally lets the base Form release its handle and child controls even when disposing
        ' the component container throws.
        Try
            ' disposing is False when the call comes from the finalizer, where other managed
            ' objects must not be touched; components stays Nothing while the form holds no
            ' component that needs disposal.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer
#End Region

    ''' <summary>
    ''' WithEvents lets the form's Handles clauses wire their handlers to these controls; assigning
    ''' another control to one of these fields moves the handlers along with it.
    ''' </summary>
    Friend WithEvents OptFTPDwMove As RadioButton
    Friend WithEvents OptFTPDwDelete As RadioButton
    Friend WithEvents OptFTPDwNothing As RadioButton
    Friend WithEvents CmbFTPDwSource As CustomCombo
    Friend WithEvents LblFTPDwTState As Label
    Friend WithEvents CmdFTPDwTaskState As Button
    ''' <summary>
    ''' The tests select a download work in LstFTPDw and press this button to make that work check
    ''' its source at once; the check lists the remote folder unless the pattern names single files.
    ''' </summary>
    Friend WithEvents CmdCheck As Button
    Friend WithEvents CmdFTPDwBrowse As Button
    Friend WithEvents TxtFTPDwFreq As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TxtFTPDwPattern As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents TxtFTPDwDest As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents TxtFTPDwName As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents LstFTPDw As System.Windows.Forms.ListBox
    Friend WithEvents CmdFTPDwAdd As Button
    Friend WithEvents CmdFTPDwDel As Button
    Friend WithEvents CmdFTPDwSave As Button
    Friend WithEvents LblFTPDwStatus As Label
    Friend WithEvents CmdFTPDwWorklist As Button
    Friend WithEvents Label29 As Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Opens the recipients editor for the mail work; the tests reach it only after switching
    ''' TabMaster to the mail tab.
    ''' </summary>
    Friend WithEvents CmdEditRecip As System.Windows.Forms.Button
    Friend WithEvents ChkSentFiles As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmdMailBrMove As System.Windows.Forms.Button
    Friend WithEvents TxtMailMove As System.Windows.Forms.TextBox
    Friend WithEvents OptMailMove As System.Windows.Forms.RadioButton
    Friend WithEvents OptMailDelete As System.Windows.Forms.RadioButton
    Friend WithEvents OptMailNothing As System.Windows.Forms.RadioButton
    Friend WithEvents CmbMailServer As CustomCombo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TxtMailRetry As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents LblMailTState As System.Windows.Forms.Label
    Friend WithEvents CmdMailTaskState As System.Windows.Forms.Button
    Friend WithEvents CmdMailBrowse As System.Windows.Forms.Button
    Friend WithEvents TxtMailPattern As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TxtMailFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TxtMailName As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents CmdMailAdd As System.Windows.Forms.Button
    Friend WithEvents CmdMailWorklist As System.Windows.Forms.Button
    Friend WithEvents LstMail As System.Windows.Forms.ListBox
    Friend WithEvents LblMailStatus As System.Windows.Forms.Label
    Friend WithEvents CmdMailDel As System.Windows.Forms.Button
    Friend WithEvents CmdMailSave As System.Windows.Forms.Button
    Friend WithEvents MnuOpenLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFTPUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFTPDw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDeleteLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteFTPUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteFTPDw As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRegexpTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServiceBar As System.Windows.Forms.StatusStrip
    ''' <summary>
    ''' Tab positions double as service numbers: the tests reach the mail panel at index 2, so
    ''' reordering the tabs would also mean reordering GlobalData.Services.
    ''' </summary>
    Friend WithEvents TabMaster As SEISMONET.CustomTabControl
    Friend WithEvents CmdFTPUpServiceState As System.Windows.Forms.Button
    Friend WithEvents LblFTPUpState As System.Windows.Forms.Label
    Friend WithEvents CmdFTPDwServiceState As System.Windows.Forms.Button
    Friend WithEvents LblFTPDwState As System.Windows.Forms.Label
    Friend WithEvents CmdMailServiceState As System.Windows.Forms.Button
    Friend WithEvents LblMailState As System.Windows.Forms.Label
    Friend WithEvents MnuAbout As System.Windows.Forms.ToolStripMenuItem

    Private Const VerticalPanelBorder As Integer = 10
    Private Const HorizontalPanelBorder As Integer = 10


    ''' <summary>
    ''' These are the bounds kept for frequencies and attempt counts; MailWork starts with 3 failed
    ''' attempts, which lies inside MinAttempts to MaxAttempts.
    ''' </summary>
    Private Const MinFrequency As Integer = 1
    Private Const MaxFrequency As Integer = 999
    Private Const MinAttempts As Integer = 1
    Private Const MaxAttempts As Integer = 20

    Private TestedBox As TextBox
    Private BypassList As Boolean

    Private AppDeactivating As Boolean = False
    ''' <summary>
    ''' -1 is what ComboBox.SelectedIndex holds with nothing selected, so the first real selection
    ''' always differs from the stored previous index.
    ''' </summary>
    Private ComboPrevIndex As Integer = -1
    ' Round-robin position of QueueConsumer_Tick: 0 upload, 1 download, 2 mail.
    Private QueueCurrent As Integer = 0
End Class
