' Shows, in a window docked under FrmPanel, the works and running threads of whichever service
' GlobalData.WorklistShown names (FTP upload, FTP download or mail), and lets the user cancel one
' thread or abort them all. On load, columns are built first, then rows are sized and filled.
' After that, TimerRefresh redraws both grids on every tick from the shared GlobalData
' collections, and thread data is read under GlobalData.FTPLock. GridWork rows map only to works
' with a non-empty name, and GridThread rows map back to threads through a hidden ThreadId column.
' SlideShow and SlideHide animate the height with TimerSlide, and the hide path disposes the form
' at the end. Nearly every click hands activation back to FrmPanel.
Imports System.Collections.ObjectModel

Public Class FrmWorkList

    Private Enum SlideDirection
        Hide
        Show
    End Enum
    ''' <summary>
    ''' Read by TimerSlide_Tick to choose between growing the window and shrinking it, then
    ''' disposing it.
    ''' </summary>
    Private CurrentSlideDirection As SlideDirection
    ''' <summary>
    ''' Pixels added or removed on each TimerSlide tick.
    ''' </summary>
    Private Const SlideGranularity As Integer = 25
    Private Const SlideStep As Integer = 10
    ''' <summary>
    ''' Index of the second GridWork column, which is "Files" in the mail layout, the only layout
    ''' that flashes.
    ''' </summary>
    Private Const ColToFlash As Integer = 1
    ''' <summary>
    ''' Set by FlashCell and read by TimerFlash_Tick and PopulateMailWork, so that the row being
    ''' faded is not recoloured while TimerFlash runs.
    ''' </summary>
    Private RowToFlash As Integer
    ''' <summary>
    ''' True when the flashed row was selected at flash time, so the fade works on
    ''' SelectionBackColor instead of BackColor.
    ''' </summary>
    Private FlashSelection As Boolean
    ''' <summary>
    ''' Set by OptDownload and OptListing. In download mode it chooses between FTPDownloadThreads
    ''' and FTPListingThreads for drawing, colouring, cancel and abort.
    ''' </summary>
    Private ShowListing As Boolean
    ''' <summary>
    ''' Vertical room kept below the grids for the buttons and groups that FrmWorkList_Resize moves.
    ''' </summary>
    Private Const ControlSpace As Integer = 65
    Private Const ControlPadding As Integer = 5

    Public Sub New()

        InitializeComponent()

        InitialFormPositioning()


    End Sub

    ''' <summary>
    ''' Width comes from FrmPanel's client area and height starts at 0, so SlideShow grows the
    ''' window from nothing, and DockForm places it just below the panel.
    ''' </summary>
    Private Sub InitialFormPositioning()

        Width = FrmPanel.ClientSize.Width
        Me.Height = 0
        DockForm()

    End Sub

    ''' <summary>
    ''' Centres the form horizontally under FrmPanel. For a panel at X=100 that is 400 wide and a
    ''' form 300 wide, the left edge is 100 + (400 - 300) / 2 = 150. The top is the panel's bottom
    ''' edge. "/" gives a Double that is rounded back to Integer, so an odd difference such as 101 /
    ''' 2 = 50.5 becomes 50.
    ''' </summary>
    Public Sub DockForm()
        Dim DockedLeft As Integer = FrmPanel.Location.X + ((FrmPanel.Width - Width) / 2)
        Dim DockedTop As Integer = FrmPanel.Location.Y + FrmPanel.Height
        Me.SetDesktopLocation(DockedLeft, DockedTop)
    End Sub

    ''' <summary>
    ''' Columns must exist before DrawGridWork adds rows, and rows must exist before
    ''' SelectCurrentWork can select one. ShowListing starts false so the download view opens on
    ''' download threads.
    ''' </summary>
    Private Sub FrmWorkList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PrepareWorkColumns()
        PrepareThreadColumns()
        DrawGridWork()
        DrawGridThread()
        SelectCurrentWork()
        EnableOption()
        ShowListing = False
        EnableAbort()
        TimerRefresh.Start()

    End Sub

    ''' <summary>
    ''' Selects the GridWork row whose name matches the work name in FrmPanel's text box for the
    ''' current service. An empty text box leaves the selection as it is.
    ''' </summary>
    Private Sub SelectCurrentWork()

        Select Case GlobalData.WorklistShown

            Case GlobalData.Services.FTPUpload

                If FrmPanel.TxtFTPUpName.Text <> "" Then

                    SelectRowByName(FrmPanel.TxtFTPUpName.Text)

                End If

            Case GlobalData.Services.FTPDownload

                If FrmPanel.TxtFTPDwName.Text <> "" Then

                    SelectRowByName(FrmPanel.TxtFTPDwName.Text)

                End If

            Case GlobalData.Services.MailService

                If FrmPanel.TxtMailName.Text <> "" Then

                    SelectRowByName(FrmPanel.TxtMailName.Text)

                End If

        End Select


    End Sub

    ''' <summary>
    ''' Looks only at the WorkName column and stops at the first match. Setting CurrentCell moves
    ''' the grid's current row to it. With no match the grid is left unchanged.
    ''' </summary>
    Public Sub SelectRowByName(ByVal Name As String)

        Dim I As Integer

        For I = 0 To GridWork.RowCount - 1

            If GridWork.Item("WorkName", I).Value = Name Then

                GridWork.CurrentCell = GridWork.Item("WorkName", I)
                Exit For

            End If

        Next

    End Sub

    ''' <summary>
    ''' The group is shown only in FTP download mode.
    ''' </summary>
    Public Sub EnableOption()

        If GlobalData.WorklistShown = GlobalData.Services.FTPDownload Then
            GroupBox1.Visible = True
        Else
            GroupBox1.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Cancel is disabled for mail. CmdCancel_Click also returns early for mail.
    ''' </summary>
    Public Sub EnableAbort()

        If GlobalData.WorklistShown = GlobalData.Services.MailService Then
            CmdCancel.Enabled = False
        Else
            CmdCancel.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Both grids take the same height: form height minus the thread grid's top minus ControlSpace.
    ''' For a height of 250 and a top of 30 that is 155. The bottom controls then sit ControlPadding
    ''' pixels below the thread grid.
    ''' </summary>
    Private Sub FrmWorkList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Dim NewThreadListHeight As Integer = Me.Size.Height - GridThread.Top - ControlSpace
        Dim NewControlsTop As Integer

        GridThread.Size = New Size(GridThread.Size.Width, NewThreadListHeight)
        GridWork.Size = New Size(GridWork.Size.Width, NewThreadListHeight)

        NewControlsTop = GridThread.Bottom + ControlPadding
        GroupBox1.Top = NewControlsTop
        CmdCancel.Top = NewControlsTop
        CmdAbortAll.Top = NewControlsTop
        GroupBox2.Top = NewControlsTop

    End Sub

    Private Sub FrmWorkList_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activating this list puts the panel at the top of the Z order without activating,
        ' moving or resizing it. The SWP flags are separate bits, so +
        ' combines them like Or.
        SetWindowPos(FrmPanel.Handle, HWND_TOP, 0, 0, 0, 0, SWP_NOACTIVATE + SWP_NOMOVE + SWP_NOSIZE)
    End Sub


#Region "Works"

    ''' <summary>
    ''' Rebuilds GridWork's columns for the current service. Both FTP modes share one layout, and
    ''' sorting is turned off so row order keeps matching the order of the filtered work list.
    ''' </summary>
    Public Sub PrepareWorkColumns()

        GridWork.Columns.Clear()

        Select Case GlobalData.WorklistShown

            Case GlobalData.Services.FTPUpload
                PrepareFTPWorkColumns()

            Case GlobalData.Services.FTPDownload
                PrepareFTPWorkColumns()

            Case GlobalData.Services.MailService
                PrepareMailWorkColumns()

        End Select


        DisableWorkColumnSorting()

    End Sub

    Private Sub PrepareFTPWorkColumns()

        PrepareWorkCommon("Expiration", "Expire in")

    End Sub

    Private Sub PrepareMailWorkColumns()

        PrepareWorkCommon("Files", "Mails sent")

    End Sub

    ''' <summary>
    ''' The second column's name is the key PopulateFTPWork ("Expiration") and PopulateMailWork
    ''' ("Files") later use to write cells, so these names and those lookups must agree.
    ''' </summary>
    Private Sub PrepareWorkCommon(ByVal SecondColName As String, ByVal SecondColHeader As String)

        GridWork.Columns.Add("WorkName", "Name")
        GridWork.Columns.Add(SecondColName, SecondColHeader)

        GridWork.Columns("WorkName").Width = 160
        GridWork.Columns(SecondColName).Width = 60

    End Sub

    Private Sub DisableWorkColumnSorting()

        Dim Column As DataGridViewColumn

        For Each Column In GridWork.Columns
            Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub

    ''' <summary>
    ''' Chooses the work collection for the current service. Each branch resizes rows only when
    ''' needed and then rewrites every cell.
    ''' </summary>
    Private Sub DrawGridWork()

        Select Case GlobalData.WorklistShown

            Case GlobalData.Services.FTPUpload
                DrawFTPWorkUpload()

            Case GlobalData.Services.FTPDownload
                DrawFTPWorkDownload()

            Case GlobalData.Services.MailService
                DrawMailWorks()

        End Select

    End Sub

    ''' <summary>
    ''' GridWork is rebuilt when it has more rows than the list has entries, or when NeedsNewRow
    ''' finds that named works outnumber the rows. When counts are equal nothing is rebuilt before
    ''' populating.
    ''' </summary>
    Private Sub DrawFTPWorkUpload()

        If GlobalData.FTPUploadWorks.Count <> GridWork.RowCount Then

            If GlobalData.FTPUploadWorks.Count < GridWork.RowCount Then
                PrepareFTPWorkRows(GlobalData.FTPUploadWorks)
            Else

                If NeedsNewRow(GlobalData.FTPUploadWorks) Then
                    PrepareFTPWorkRows(GlobalData.FTPUploadWorks)
                End If

            End If

        End If

        PopulateFTPWork(GlobalData.FTPUploadWorks)

    End Sub

    ''' <summary>
    ''' Same row-sizing rule as DrawFTPWorkUpload, applied to FTPDownloadWorks.
    ''' </summary>
    Private Sub DrawFTPWorkDownload()

        If GlobalData.FTPDownloadWorks.Count <> GridWork.RowCount Then

            If GlobalData.FTPDownloadWorks.Count < GridWork.RowCount Then
                PrepareFTPWorkRows(GlobalData.FTPDownloadWorks)
            Else

                If NeedsNewRow(GlobalData.FTPDownloadWorks) Then
                    PrepareFTPWorkRows(GlobalData.FTPDownloadWorks)
                End If

            End If

        End If

        PopulateFTPWork(GlobalData.FTPDownloadWorks)

    End Sub

    ''' <summary>
    ''' True when the named works outnumber the rows: rows + nameless entries &lt; list count. For a
    ''' list of 5 with 1 nameless entry and a 3-row grid, 3 + 1 &lt; 5, so the grid is rebuilt to 4
    ''' rows.
    ''' </summary>
    Private Function NeedsNewRow(ByVal List As Collection(Of FTPWork)) As Boolean

        Dim Cont As Integer

        Dim NumOfNulls As Integer

        For Cont = 0 To List.Count - 1

            If List.Item(Cont).Name = "" Then
                NumOfNulls = NumOfNulls + 1
            End If

        Next

        Return GridWork.RowCount + NumOfNulls < List.Count

    End Function

    ''' <summary>
    ''' Same row-sizing rule as the FTP draws, applied to GlobalData.MailWorks.
    ''' </summary>
    Private Sub DrawMailWorks()

        If GlobalData.MailWorks.Count <> GridWork.RowCount Then

            If GlobalData.MailWorks.Count < GridWork.RowCount Then
                PrepareMailWorkRows()
            Else

                If NeedsNewMailRow() Then
                    PrepareMailWorkRows()
                End If

            End If

        End If

        PopulateMailWork()

    End Sub

    ''' <summary>
    ''' Mail counterpart of NeedsNewRow: rows + nameless works &lt; MailWorks.Count.
    ''' </summary>
    Private Function NeedsNewMailRow() As Boolean

        Dim Cont As Integer

        Dim NumOfNulls As Integer

        For Cont = 0 To GlobalData.MailWorks.Count - 1

            If GlobalData.MailWorks.Item(Cont).Name = "" Then
                NumOfNulls = NumOfNulls + 1
            End If

        Next

        Return GridWork.RowCount + NumOfNulls < GlobalData.MailWorks.Count

    End Function

    ''' <summary>
    ''' Clears the grid and adds one empty row per work with a non-empty name. PopulateFTPWork skips
    ''' nameless works with the same test, so row indexes line up.
    ''' </summary>
    Private Sub PrepareFTPWorkRows(ByVal List As Collection(Of FTPWork))

        Dim Cont As Integer

        GridWork.Rows.Clear()

        If List.Count > 0 Then

            For Cont = 0 To List.Count - 1
                If List.Item(Cont).Name <> "" Then
                    GridWork.Rows.Add()
                End If
            Next

        End If


    End Sub

    ''' <summary>
    ''' Mail counterpart of PrepareFTPWorkRows, with the same non-empty-name filter that
    ''' PopulateMailWork relies on.
    ''' </summary>
    Private Sub PrepareMailWorkRows()

        Dim Cont As Integer

        GridWork.Rows.Clear()

        If GlobalData.MailWorks.Count > 0 Then

            For Cont = 0 To GlobalData.MailWorks.Count - 1
                If GlobalData.MailWorks.Item(Cont).Name <> "" Then
                    GridWork.Rows.Add()
                End If
            Next

        End If


    End Sub

    ''' <summary>
    ''' RowIndex advances only for named works, matching the rows PrepareFTPWorkRows created. A work
    ''' with State true and an expiration of 0 is painted blue, one with State true and any other
    ''' expiration green, and one with State false red. Each colour has a lighter shade for
    ''' selection.
    ''' </summary>
    Private Sub PopulateFTPWork(ByVal List As Collection(Of FTPWork))

        Dim Cont As Integer
        Dim RowIndex As Integer = 0

        For Cont = 0 To List.Count - 1

            If List.Item(Cont).Name <> "" Then

                GridWork.Item("WorkName", RowIndex).Value = List.Item(Cont).Name
                GridWork.Item("Expiration", RowIndex).Value = List.Item(Cont).GetExpiration

                If List.Item(Cont).State Then

                    If List.Item(Cont).GetExpiration = 0 Then
                        ColorWorkRow(Color.Blue, RowIndex, False)
                        ColorWorkRow(Color.CornflowerBlue, RowIndex, True)
                    Else
                        ColorWorkRow(Color.FromArgb(0, 180, 0), RowIndex, False)
                        ColorWorkRow(Color.FromArgb(0, 255, 0), RowIndex, True)
                    End If


                Else

                    ColorWorkRow(Color.FromArgb(180, 0, 0), RowIndex, False)
                    ColorWorkRow(Color.FromArgb(255, 0, 0), RowIndex, True)

                End If
                RowIndex = RowIndex + 1

            End If

        Next

    End Sub

    ''' <summary>
    ''' Same non-empty-name row mapping as PopulateFTPWork. It also flashes the Files cell when an
    ''' active, non-waiting work's sent count differs from the value still shown in the grid.
    ''' </summary>
    Private Sub PopulateMailWork()

        Dim Cont As Integer
        Dim RowIndex As Integer = 0

        For Cont = 0 To GlobalData.MailWorks.Count - 1

            If GlobalData.MailWorks.Item(Cont).Name <> "" Then

                GridWork.Item("WorkName", RowIndex).Value = GlobalData.MailWorks.Item(Cont).Name

                ' The old cell value must be compared before the assignment below overwrites it. A
                ' cell that is still Nothing, as on first paint, never triggers a flash.
                If GlobalData.MailWorks.Item(Cont).State And Not GlobalData.MailWorks.Item(Cont).IsWaiting Then

                    If Not IsNothing(GridWork.Item("Files", RowIndex).Value) Then

                        If GridWork.Item("Files", RowIndex).Value <> GlobalData.MailWorks.Item(Cont).GetSentFilesNumber Then
                            FlashCell(RowIndex)
                        End If

                    End If

                End If

                GridWork.Item("Files", RowIndex).Value = GlobalData.MailWorks.Item(Cont).GetSentFilesNumber

                ' While TimerFlash is fading this row, the normal colours are not applied, so the
                ' fade is not reset on each refresh.
                If Not (RowIndex = RowToFlash And TimerFlash.Enabled) Then

                    If GlobalData.MailWorks.Item(Cont).State Then

                        If GlobalData.MailWorks.Item(Cont).IsWaiting Then
                            ColorWorkRow(Color.Blue, RowIndex, False)
                            ColorWorkRow(Color.CornflowerBlue, RowIndex, True)
                        Else
                            ColorWorkRow(Color.FromArgb(0, 180, 0), RowIndex, False)
                            ColorWorkRow(Color.FromArgb(0, 255, 0), RowIndex, True)
                        End If

                    Else
                        ColorWorkRow(Color.FromArgb(180, 0, 0), RowIndex, False)
                        ColorWorkRow(Color.FromArgb(255, 0, 0), RowIndex, True)
                    End If

                Else

                    ' On the flashing row, a blue (waiting) name cell is turned green so the row
                    ' shows as sending.
                    If GridWork.Item("WorkName", RowIndex).Style.BackColor = Color.Blue Then
                        GridWork.Item("WorkName", RowIndex).Style.BackColor = Color.FromArgb(0, 230, 0)
                        GridWork.Item("WorkName", RowIndex).Style.SelectionBackColor = Color.FromArgb(0, 255, 0)
                        GridWork.Item("WorkName", RowIndex).Style.SelectionForeColor = Color.Black
                    End If


                End If

                RowIndex = RowIndex + 1

            End If

        Next

    End Sub

    ''' <summary>
    ''' Paints every GridWork cell in the row, either the normal back colour or, when SelectionColor
    ''' is set, the selection back colour with black text.
    ''' </summary>
    Private Sub ColorWorkRow(ByVal BColor As Color, ByVal CRow As Integer, ByVal SelectionColor As Boolean)

        Dim Cont As Integer

        For Cont = 0 To GridWork.Columns.Count - 1

            If SelectionColor Then

                GridWork.Item(Cont, CRow).Style.SelectionBackColor = BColor
                GridWork.Item(Cont, CRow).Style.SelectionForeColor = Color.Black

            Else

                GridWork.Item(Cont, CRow).Style.BackColor = BColor

            End If

        Next

    End Sub

    ''' <summary>
    ''' Sets the Files cell to white, or to a light pink if the row is selected. TimerFlash_Tick
    ''' then lowers the red and blue parts by 5 per tick until red reaches 0, ending at (0,255,0) or
    ''' (0,230,0): 255 / 5 = 51 ticks.
    ''' </summary>
    Private Sub FlashCell(ByVal RowIndex As Integer)

        RowToFlash = RowIndex

        If GridWork.Rows.Item(RowIndex).Selected Then

            FlashSelection = True
            GridWork.Item(ColToFlash, RowIndex).Style.SelectionBackColor = Color.FromArgb(255, 230, 255)

        Else

            FlashSelection = False
            GridWork.Item(ColToFlash, RowIndex).Style.BackColor = Color.FromArgb(255, 255, 255)

        End If
        TimerFlash.Start()

    End Sub

    ''' <summary>
    ''' A hit on a data row selects the same work in FrmPanel's list for the current service. A hit
    ''' on nothing, or on the header (RowIndex -1), changes no selection. Activation returns to
    ''' FrmPanel in every case.
    ''' </summary>
    Private Sub GridWork_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridWork.MouseDown

        Dim SelectedRow As DataGridView.HitTestInfo = GridWork.HitTest(e.X, e.Y)

        If Not SelectedRow.Equals(DataGridView.HitTestInfo.Nowhere) Then

            If SelectedRow.RowIndex <> -1 Then

                Dim Work As String = CType(GridWork.Item("WorkName", SelectedRow.RowIndex).Value, String)

                Select Case GlobalData.WorklistShown
                    Case GlobalData.Services.FTPUpload
                        SelectWork(FrmPanel.LstFTPUp, Work)

                    Case GlobalData.Services.FTPDownload
                        SelectWork(FrmPanel.LstFTPDw, Work)

                    Case GlobalData.Services.MailService
                        SelectWork(FrmPanel.LstMail, Work)

                End Select

            End If

        End If

        SetActiveWindow(FrmPanel.Handle)

    End Sub

    ''' <summary>
    ''' Selects the first list item equal to Work. With no match the list selection is left
    ''' unchanged.
    ''' </summary>
    Private Sub SelectWork(ByVal List As ListBox, ByVal Work As String)

        Dim Cont As Integer

        For Cont = 0 To List.Items.Count - 1

            If List.Items(Cont) = Work Then
                List.SelectedIndex = Cont
                Exit For
            End If

        Next

    End Sub

#End Region

#Region "Threads"

    ''' <summary>
    ''' Builds GridThread's columns for the current service. Only the FTP layouts include the
    ''' Progress image column, and sorting is turned off so row order follows the drawn order.
    ''' </summary>
    Public Sub PrepareThreadColumns()

        GridThread.Columns.Clear()

        Select Case GlobalData.WorklistShown

            Case GlobalData.Services.FTPUpload
                PrepareFTPThreadColumns("File to upload")

            Case GlobalData.Services.FTPDownload
                PrepareFTPThreadColumns("File to download")

            Case GlobalData.Services.MailService
                PrepareMailThreadColumns()

        End Select

        DisableThreadColumnSorting()


    End Sub

    ''' <summary>
    ''' The hidden ThreadId column stores each row's thread id, so colouring and cancel can find the
    ''' thread again. The white cell template gives the progress bitmap a white background, and
    ''' ColorRow never repaints it.
    ''' </summary>
    Private Sub PrepareFTPThreadColumns(ByVal FileNameColumnHeader As String)

        Dim ProgressBarColumn As New DataGridViewImageColumn

        ProgressBarColumn.Name = "Progress"
        ProgressBarColumn.HeaderCell.Value = "Progress"
        ProgressBarColumn.Width = 60
        ProgressBarColumn.CellTemplate.Style.BackColor = Color.White
        ProgressBarColumn.CellTemplate.Style.SelectionBackColor = Color.White


        GridThread.Columns.Add("WorkName", "Work")
        GridThread.Columns.Add("FileName", FileNameColumnHeader)
        GridThread.Columns.Add(ProgressBarColumn)
        GridThread.Columns.Add("ThreadId", "")
        GridThread.Columns("ThreadId").Visible = False

        GridThread.Columns("WorkName").Width = 145
        GridThread.Columns("FileName").Width = 180

    End Sub

    ''' <summary>
    ''' Mail layout: no Progress column, and the same hidden ThreadId column.
    ''' </summary>
    Private Sub PrepareMailThreadColumns()

        GridThread.Columns.Add("WorkName", "Work")
        GridThread.Columns("WorkName").Width = 60
        GridThread.Columns.Add("FileName", "File to send")
        GridThread.Columns("FileName").Width = 150
        GridThread.Columns.Add("Recipient", "Recipient")
        GridThread.Columns("Recipient").Width = 110
        GridThread.Columns.Add("Attempts", "Attempt n°")
        GridThread.Columns("Attempts").Width = 65

        GridThread.Columns.Add("ThreadId", "")
        GridThread.Columns("ThreadId").Visible = False

    End Sub

    Private Sub DisableThreadColumnSorting()

        Dim Column As DataGridViewColumn

        For Each Column In GridThread.Columns
            Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub

    ''' <summary>
    ''' Sizes the rows first, then fills them from the thread list of the current service.
    ''' </summary>
    Private Sub DrawGridThread()

        PrepareThreadRows()

        Select Case GlobalData.WorklistShown

            Case GlobalData.Services.FTPUpload
                PopulateFTPThread(FTPTypes.Upload)

            Case GlobalData.Services.FTPDownload
                PopulateFTPThread(FTPTypes.Download)

            Case GlobalData.Services.MailService
                PopulateMailThread()

        End Select

    End Sub

    ''' <summary>
    ''' The grid always holds exactly MaxActiveThreads rows. It is rebuilt, and all cells lost, only
    ''' when that setting differs from the row count.
    ''' </summary>
    Private Sub PrepareThreadRows()

        If GlobalData.CurrentSettings.MaxActiveThreads <> GridThread.RowCount Then

            GridThread.Rows.Clear()
            GridThread.Rows.Add(GlobalData.CurrentSettings.MaxActiveThreads)

        End If

    End Sub

    ''' <summary>
    ''' Under FTPLock, active threads are drawn from row 0 down. Rows after the last one drawn are
    ''' blanked, and every row is coloured. In download mode ShowListing switches to listing
    ''' threads, drawn with the Listing type so their file name cell stays empty. The queue label
    ''' shows the list's full count, inactive threads included.
    ''' </summary>
    Private Sub PopulateFTPThread(ByVal Type As Char)

        Dim RowsUsed, NumOfThreads As Integer

        SyncLock GlobalData.FTPLock

            Select Case Type
                Case FTPTypes.Upload

                    RowsUsed = DrawFTPThreads(GlobalData.FTPUploadThreads, Type)
                    NumOfThreads = GlobalData.FTPUploadThreads.Count
                Case FTPTypes.Download
                    If Not ShowListing Then
                        RowsUsed = DrawFTPThreads(GlobalData.FTPDownloadThreads, Type)
                        NumOfThreads = GlobalData.FTPDownloadThreads.Count
                    Else
                        RowsUsed = DrawFTPThreads(GlobalData.FTPListingThreads, FTPTypes.Listing)
                        NumOfThreads = GlobalData.FTPListingThreads.Count
                    End If

            End Select

            LbLQueue.Text = NumOfThreads.ToString
            CleanRows(RowsUsed)
            ColorThreadRows()

        End SyncLock

    End Sub

    ''' <summary>
    ''' Writes only active threads, one per consecutive row from 0, and returns how many rows were
    ''' used. Grid row numbers therefore do not match list positions, which is why ThreadId is
    ''' stored.
    ''' </summary>
    Private Function DrawFTPThreads(ByVal List As Collection(Of FTPThread), ByVal Type As Char) As Integer

        Dim Cont, NewRow As Integer

        For Cont = 0 To List.Count - 1

            If List.Item(Cont).IsActive Then

                DrawFTPThread(List.Item(Cont), NewRow, Type)
                NewRow = NewRow + 1

            End If

        Next

        Return NewRow

    End Function

    ''' <summary>
    ''' Upload threads show only the file name part of their path, while download threads show
    ''' FileName as stored. A thread whose file size is 0 gets a 0% bar, which is drawn without
    ''' text.
    ''' </summary>
    Private Sub DrawFTPThread(ByVal NewRowThread As FTPThread, ByVal Row As Integer, ByVal Type As Char)

        GridThread.Item("WorkName", Row).Value = NewRowThread.ParentWork

        Select Case Type

            Case FTPTypes.Listing
                GridThread.Item("FileName", Row).Value = ""

            Case FTPTypes.Upload
                GridThread.Item("FileName", Row).Value = IO.Path.GetFileName(CType(NewRowThread, FTPUploadThread).FileName)

            Case FTPTypes.Download
                GridThread.Item("FileName", Row).Value = CType(NewRowThread, FTPDownloadThread).FileName

        End Select

        If NewRowThread.GetFileSize <> 0 Then
            DrawProgress(NewRowThread.GetProgress, Row)
        Else
            DrawProgress(0, Row)
        End If
        GridThread.Item("ThreadId", Row).Value = NewRowThread.ThreadId

    End Sub

    ''' <summary>
    ''' Draws a bitmap the size of the cell, one pixel shorter. For a value from 0 to 100 the dark
    ''' blue bar is Percentage * width / 100 wide: 50% of a 60-pixel cell gives 30. A value of -1
    ''' fills the cell light grey and reads "Unknown". The text is centred in red and is left out
    ''' for 0.
    ''' </summary>
    Private Sub DrawProgress(ByVal Percentage As Integer, ByVal Row As Integer)

        Dim ProgBar As Rectangle
        Dim CellImage As Image
        Dim ProgNum As String
        Dim ProgNumWidth As SizeF


        Dim ProgressBarCell As DataGridViewImageCell = CType(GridThread.Item("Progress", Row), DataGridViewImageCell)
        ' The image drawn last time is disposed once the new one has replaced it.
        Dim OldImage As Image = ProgressBarCell.Value
        CellImage = New Bitmap(ProgressBarCell.Size.Width, ProgressBarCell.Size.Height - 1)
        Using Graph As Graphics = Graphics.FromImage(CellImage)

            If Not Percentage = -1 Then
                ProgBar = New Rectangle(0, 0, ((Percentage * CellImage.Width) / 100), CellImage.Height)
                Graph.FillRectangle(Brushes.DarkBlue, ProgBar)
                ProgNum = Percentage.ToString & "%"
            Else
                ProgBar = New Rectangle(0, 0, CellImage.Width, CellImage.Height)
                Graph.FillRectangle(Brushes.LightGray, ProgBar)
                ProgNum = "Unknown"
            End If

            ProgNumWidth = Graph.MeasureString(ProgNum, GridThread.Font)
            If Percentage <> 0 Then
                Graph.DrawString(ProgNum, GridThread.Font, Brushes.Red, (CellImage.Width - ProgNumWidth.Width) / 2, (CellImage.Height - ProgNumWidth.Height) / 2)
            End If
        End Using

        ProgressBarCell.Value = CellImage
        If OldImage IsNot Nothing Then OldImage.Dispose()

    End Sub

    ''' <summary>
    ''' Mail counterpart of PopulateFTPThread: active threads fill rows from 0, the rest are
    ''' blanked, then all rows are coloured.
    ''' </summary>
    Private Sub PopulateMailThread()

        Dim Cont, NewRow As Integer

        ' Drawn under FTPLock, as mail workers change the queue under it.
        SyncLock GlobalData.FTPLock

            For Cont = 0 To GlobalData.MailThreads.Count - 1

                If GlobalData.MailThreads.Item(Cont).IsActive Then

                    DrawMailThread(GlobalData.MailThreads.Item(Cont), NewRow)
                    NewRow = NewRow + 1

                End If

            Next

            LbLQueue.Text = GlobalData.MailThreads.Count.ToString
            CleanRows(NewRow)
            ColorThreadRows()

        End SyncLock

    End Sub

    ''' <summary>
    ''' Row is the next free row counted by PopulateMailThread. ThreadId is stored as in the FTP
    ''' rows.
    ''' </summary>
    Private Sub DrawMailThread(ByVal NewRowThread As MailThread, ByVal Row As Integer)

        GridThread.Item("WorkName", Row).Value = NewRowThread.ParentWork
        GridThread.Item("FileName", Row).Value = IO.Path.GetFileName(NewRowThread.FileName)
        GridThread.Item("Recipient", Row).Value = IO.Path.GetFileName(NewRowThread.Recipient)
        GridThread.Item("Attempts", Row).Value = NewRowThread.AttemptNumber
        GridThread.Item("ThreadId", Row).Value = NewRowThread.ThreadId

    End Sub

    ''' <summary>
    ''' Blanks every row from StartIndex to the end. A StartIndex at or past RowCount does nothing.
    ''' </summary>
    Private Sub CleanRows(ByVal StartIndex As Integer)

        Dim Cont As Integer

        For Cont = StartIndex To GridThread.RowCount - 1
            CleanRow(Cont)
        Next


    End Sub

    ''' <summary>
    ''' Clears text cells, and for Progress draws a 0% bitmap, which has no text.
    ''' </summary>
    Private Sub CleanRow(ByVal Index As Integer)

        Dim Cont As Integer

        For Cont = 0 To GridThread.Columns.Count - 1

            If GridThread.Columns.Item(Cont).Name <> "Progress" Then
                GridThread.Item(Cont, Index).Value = String.Empty
            Else
                DrawProgress(0, Index)
            End If

        Next

    End Sub

    ''' <summary>
    ''' A row whose first cell is empty is painted white, with light grey for selection.
    ''' CmdCancel_Click reads that white to recognise an empty row. Any other row's thread is found
    ''' by its hidden ThreadId: an aborted thread is painted yellow, anything else green. Mail
    ''' threads are never treated as aborted here.
    ''' </summary>
    Private Sub ColorThreadRows()

        Dim CurrentRow As DataGridViewRow
        Dim Index As Integer
        Dim IsAborted As Boolean

        For Each CurrentRow In GridThread.Rows

            If GridThread.Item(0, CurrentRow.Index).Value = "" Then
                ColorRow(Color.White, CurrentRow.Index, False)
                ColorRow(Color.LightGray, CurrentRow.Index, True)
            Else

                Select Case GlobalData.WorklistShown
                    Case GlobalData.Services.FTPUpload
                        Index = GetFTPIndexById(CInt(GridThread.Item("ThreadId", CurrentRow.Index).Value), GlobalData.FTPUploadThreads)
                        IsAborted = GlobalData.FTPUploadThreads.Item(Index).IsAborted

                    Case GlobalData.Services.FTPDownload
                        If Not ShowListing Then
                            Index = GetFTPIndexById(CInt(GridThread.Item("ThreadId", CurrentRow.Index).Value), GlobalData.FTPDownloadThreads)
                            IsAborted = GlobalData.FTPDownloadThreads.Item(Index).IsAborted
                        Else
                            Index = GetFTPIndexById(CInt(GridThread.Item("ThreadId", CurrentRow.Index).Value), GlobalData.FTPListingThreads)
                            IsAborted = GlobalData.FTPListingThreads.Item(Index).IsAborted
                        End If
                    Case GlobalData.Services.MailService
                        IsAborted = False

                End Select

                If Not IsAborted Then
                    ColorRow(Color.Green, CurrentRow.Index, False)
                    ColorRow(Color.DarkSeaGreen, CurrentRow.Index, True)

                Else
                    ColorRow(Color.Yellow, CurrentRow.Index, False)
                    ColorRow(Color.LemonChiffon, CurrentRow.Index, True)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' In the FTP layouts the Progress column is skipped so its bitmap keeps the white template
    ''' style. The mail grid has no Progress column, so it is not looked up there.
    ''' </summary>
    Private Sub ColorRow(ByVal BColor As Color, ByVal CRow As Integer, ByVal SelectionColor As Boolean)

        Dim Cont As Integer

        For Cont = 0 To GridThread.Columns.Count - 1
            If GlobalData.WorklistShown = GlobalData.Services.MailService Then
                ColorRowActions(BColor, CRow, Cont, SelectionColor)
            Else
                If Cont <> GridThread.Columns.Item("Progress").Index Then
                    ColorRowActions(BColor, CRow, Cont, SelectionColor)
                End If
            End If
        Next


    End Sub

    Private Sub ColorRowActions(ByVal BColor As Color, ByVal CRow As Integer, ByVal CCol As Integer, ByVal SelectionColor As Boolean)
        If SelectionColor Then

            GridThread.Item(CCol, CRow).Style.SelectionBackColor = BColor
            GridThread.Item(CCol, CRow).Style.SelectionForeColor = Color.Black

        Else

            GridThread.Item(CCol, CRow).Style.BackColor = BColor

        End If
    End Sub
    ''' <summary>
    ''' Works on the first selected thread row. An empty row (white back colour) or mail mode does
    ''' nothing. Otherwise the thread is found by its hidden ThreadId under FTPLock and aborted. An
    ''' id no longer in the list (-1) is ignored.
    ''' </summary>
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click

        Dim SelectedRow As Integer
        Dim ListIndex As Integer

        SetActiveWindow(FrmPanel.Handle)

        If GridThread.SelectedRows.Count > 0 Then

            SelectedRow = GridThread.SelectedRows.Item(0).Index

            If SelectedRow < 0 OrElse GridThread.Item(0, SelectedRow).Style.BackColor = Color.White Then
                Exit Sub
            Else

                Select Case GlobalData.WorklistShown

                    Case GlobalData.Services.MailService
                        Exit Sub

                    Case GlobalData.Services.FTPUpload

                        SyncLock GlobalData.FTPLock
                            ListIndex = GetFTPIndexById(CInt(GridThread.Item("ThreadId", SelectedRow).Value), GlobalData.FTPUploadThreads)
                            If ListIndex <> -1 Then GlobalData.FTPUploadThreads.Item(ListIndex).Abort()
                        End SyncLock

                    Case GlobalData.Services.FTPDownload

                        SyncLock GlobalData.FTPLock
                            If Not ShowListing Then
                                ListIndex = GetFTPIndexById(CInt(GridThread.Item("ThreadId", SelectedRow).Value), GlobalData.FTPDownloadThreads)
                                If ListIndex <> -1 Then GlobalData.FTPDownloadThreads.Item(ListIndex).Abort()
                            Else
                                ListIndex = GetFTPIndexById(CInt(GridThread.Item("ThreadId", SelectedRow).Value), GlobalData.FTPListingThreads)
                                If ListIndex <> -1 Then GlobalData.FTPListingThreads.Item(ListIndex).Abort()
                            End If

                        End SyncLock

                End Select

            End If

        End If


    End Sub

    ''' <summary>
    ''' Returns the position of the thread with this id, or -1 when none matches, such as a thread
    ''' that has just left the list.
    ''' </summary>
    Private Function GetFTPIndexById(ByVal Id As Integer, ByVal List As Collection(Of FTPThread)) As Integer

        Dim Cont As Integer

        For Cont = 0 To List.Count - 1
            If List.Item(Cont).ThreadId = Id Then
                Return Cont
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' QueueConsumer is stopped before the pass over the current service's threads and started
    ''' again after it, whatever the branch.
    ''' </summary>
    Private Sub CmdAbortAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAbortAll.Click

        SetActiveWindow(FrmPanel.Handle)

        FrmPanel.QueueConsumer.Stop()

        Select Case GlobalData.WorklistShown

            Case GlobalData.Services.FTPUpload
                AbortAllFTPThreads(GlobalData.FTPUploadThreads)

            Case GlobalData.Services.FTPDownload
                If Not ShowListing Then
                    AbortAllFTPThreads(GlobalData.FTPDownloadThreads)
                Else
                    AbortAllFTPThreads(GlobalData.FTPListingThreads)
                End If
            Case GlobalData.Services.MailService
                AbortAllMailThreads()

        End Select

        FrmPanel.QueueConsumer.Start()

    End Sub

    ''' <summary>
    ''' Walks the list with a manual index because RemoveAt shifts later items down. Active threads
    ''' are aborted and stepped over, while inactive ones are removed, with TotalThreads and
    ''' LastIndex lowered. For [inactive, active]: index 0 is removed, the former index 1 becomes
    ''' index 0 and is aborted, then the loop ends.
    ''' </summary>
    Private Sub AbortAllFTPThreads(ByVal List As Collection(Of FTPThread))

        Dim Cont As Integer
        Dim LastIndex As Integer

        SyncLock GlobalData.FTPLock

            LastIndex = List.Count - 1

            While Cont <= LastIndex

                If List.Item(Cont).IsActive Then

                    List.Item(Cont).Abort()
                    Cont = Cont + 1
                Else

                    List.RemoveAt(Cont)
                    GlobalData.TotalThreads = GlobalData.TotalThreads - 1
                    LastIndex = LastIndex - 1

                End If

            End While

        End SyncLock

    End Sub

    ''' <summary>
    ''' Uses the same shifting walk as AbortAllFTPThreads, but only removes inactive mail threads
    ''' and lowers TotalThreads. Active ones are left running, not aborted.
    ''' </summary>
    Private Sub AbortAllMailThreads()

        Dim Cont As Integer = 0
        Dim LastIndex As Integer

        SyncLock GlobalData.FTPLock

            LastIndex = GlobalData.MailThreads.Count - 1

            While Cont <= LastIndex

                If GlobalData.MailThreads.Item(Cont).IsActive = False Then

                    GlobalData.MailThreads.RemoveAt(Cont)
                    GlobalData.TotalThreads = GlobalData.TotalThreads - 1
                    LastIndex = LastIndex - 1

                Else
                    Cont = Cont + 1

                End If

            End While

        End SyncLock

    End Sub

#End Region

    ''' <summary>
    ''' Only the newly checked option changes ShowListing. The next refresh draws the chosen list.
    ''' </summary>
    Private Sub OptDownload_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptDownload.CheckedChanged
        If OptDownload.Checked = True Then
            ShowListing = False
        End If

    End Sub

    Private Sub OptListing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptListing.CheckedChanged
        If OptListing.Checked = True Then
            ShowListing = True
        End If

    End Sub

    ''' <summary>
    ''' Each tick rebuilds both grids from the shared GlobalData state.
    ''' </summary>
    Private Sub TimerRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefresh.Tick
        DrawGridWork()
        DrawGridThread()
    End Sub

    ''' <summary>
    ''' Steps the flashed cell's red and blue down by 5 while red is above 0, and stops TimerFlash
    ''' at 0. From the starting values in FlashCell, 255 reaches 0 exactly after 51 ticks.
    ''' </summary>
    Private Sub TimerFlash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFlash.Tick

        Dim Val As Byte

        If FlashSelection Then

            If GridWork.Item(ColToFlash, RowToFlash).Style.SelectionBackColor.R <> 0 Then

                Val = GridWork.Item(ColToFlash, RowToFlash).Style.SelectionBackColor.R
                GridWork.Item(ColToFlash, RowToFlash).Style.SelectionBackColor = Color.FromArgb(Val - 5, 230, Val - 5)

            Else

                TimerFlash.Stop()

            End If

        Else

            If GridWork.Item(ColToFlash, RowToFlash).Style.BackColor.R <> 0 Then

                Val = GridWork.Item(ColToFlash, RowToFlash).Style.BackColor.R
                GridWork.Item(ColToFlash, RowToFlash).Style.BackColor = Color.FromArgb(Val - 5, 255, Val - 5)

            Else

                TimerFlash.Stop()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows the form at its current height, 0 after construction, and lets TimerSlide grow it.
    ''' </summary>
    Public Sub SlideShow()

        Me.Show()
        CurrentSlideDirection = SlideDirection.Show

        TimerSlide.Start()

    End Sub

    ''' <summary>
    ''' Scrollbars are hidden and size limits cleared so that TimerSlide can shrink the height down
    ''' past the minimum set at the end of SlideShow.
    ''' </summary>
    Public Sub SlideHide()

        CurrentSlideDirection = SlideDirection.Hide

        GridWork.ScrollBars = ScrollBars.None
        GridThread.ScrollBars = ScrollBars.None
        Me.MaximumSize = New Size(0, 0)
        Me.MinimumSize = New Size(0, 0)

        TimerSlide.Start()

    End Sub

    ''' <summary>
    ''' Showing adds SlideGranularity per tick until the height is at least 250: from 0, ten ticks.
    ''' Then the width is locked through the size limits, height may grow up to the screen's working
    ''' area but not shrink below its current value, and scrollbars return. Hiding subtracts
    ''' SlideGranularity while the height is above it, then disposes the form.
    ''' </summary>
    Private Sub TimerSlide_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSlide.Tick

        If CurrentSlideDirection = SlideDirection.Show Then

            If Me.Height < 250 Then

                Me.Height = Me.Height + SlideGranularity


            Else

                TimerSlide.Stop()
                Me.MaximumSize = New Size(Me.Width, My.Computer.Screen.WorkingArea.Height)
                Me.MinimumSize = New Size(Me.Width, Me.Height)
                GridWork.ScrollBars = ScrollBars.Both
                GridThread.ScrollBars = ScrollBars.Both
                SetActiveWindow(FrmPanel.Handle)
            End If

        Else

            If Me.Height > SlideGranularity Then

                Me.Height = Me.Height - SlideGranularity

            Else

                Me.Dispose()

            End If

        End If


    End Sub

    ''' <summary>
    ''' This and the handlers below give activation back to FrmPanel after clicks, drags and resizes
    ''' on this window.
    ''' </summary>
    Private Sub FrmWorkList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        SetActiveWindow(FrmPanel.Handle)
    End Sub

    Private Sub FrmWorkList_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        SetActiveWindow(FrmPanel.Handle)
    End Sub

    Private Sub FrmWorkList_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        SetActiveWindow(FrmPanel.Handle)
    End Sub

    Private Sub GridThread_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridThread.MouseDown
        SetActiveWindow(FrmPanel.Handle)
    End Sub

    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        SetActiveWindow(FrmPanel.Handle)
    End Sub

    Private Sub Label3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown
        SetActiveWindow(FrmPanel.Handle)
    End Sub

    Private Sub GroupBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Click
        SetActiveWindow(FrmPanel.Handle)
    End Sub

    Private Sub OptDownload_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OptDownload.MouseUp
        SetActiveWindow(FrmPanel.Handle)
    End Sub

    Private Sub OptListing_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OptListing.MouseUp
        SetActiveWindow(FrmPanel.Handle)
    End Sub

    Private Sub GroupBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Click
        SetActiveWindow(FrmPanel.Handle)
    End Sub

    Private Sub LblQueue_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LbLQueue.MouseDown
        SetActiveWindow(FrmPanel.Handle)
    End Sub
End Class
