' Shared state and helpers for the program's FTP and mail services: global collections of sources,
' works, threads, servers and address book entries, plus logs and settings. Persistence goes
' through LoadObjectFromXml and SaveObjectToXml, which serialize any object to an XML file in the
' startup folder, and the Save subs pair each global with its FileNames entry. Failures there end
' in LogFatalError. GenerateMailThreads expands a MailWork into MailThread entries in MailThreads,
' skipping duplicates through MailThreadExists and capping the count with CurrentSettings. The
' remaining helpers handle combo boxes, list boxes, grids and window stacking through user32
' calls.
Imports System.Collections.ObjectModel

Module GlobalData
    Public Declare Function SetActiveWindow Lib "user32" (ByVal hwnd As Integer) As Int32

    ''' <summary>
    ''' Takes IntPtr handles, so Form.Handle can be passed directly, as ShowWorklist does.
    ''' </summary>
    Public Declare Function SetWindowPos Lib "user32" _
                                            (ByVal hWnd As IntPtr, _
                                             ByVal hWndInsertAfter As IntPtr, _
                                             ByVal X As Int32, _
                                             ByVal Y As Int32, _
                                             ByVal cx As Int32, _
                                             ByVal cy As Int32, _
                                             ByVal uFlags As Int32) As Boolean

    Public Declare Function SendMessage Lib "user32" Alias _
                                        "SendMessageA" (ByVal _
                                        hWnd As IntPtr, ByVal Msg As Int32, _
                                        ByVal wParam As Int32, _
                                        ByVal lParam As Int32) As Int32

    ''' <summary>
    ''' ShowWorklist adds SWP_NOMOVE, SWP_NOSIZE and SWP_NOACTIVATE, 2 + 1 + &amp;H10 = &amp;H13, so
    ''' windows change stacking order without moving, resizing or taking focus.
    ''' </summary>
    Public Const HWND_TOP As Int32 = 0
    Public Const SWP_NOMOVE As Int32 = &H2
    Public Const SWP_NOSIZE As Int32 = &H1
    Public Const SWP_NOACTIVATE As Int32 = &H10
    Public Const WM_ACTIVATEAPP As Int32 = &H1C
    Public Const WM_NCACTIVATE As Int32 = &H86

    Public Enum Services
        FTPUpload = 0
        FTPDownload = 1
        MailService = 2
    End Enum

    ''' <summary>
    ''' GenerateMailThreads reads MaxThreadPerTask from it, so it must be assigned before mail
    ''' threads are generated.
    ''' </summary>
    Public CurrentSettings As ProgramSettings

    Public FTPSources As New Collection(Of FTPSource)()
    Public FTPUploadWorks As New Collection(Of FTPWork)()
    Public FTPDownloadWorks As New Collection(Of FTPWork)()
    Public FTPUploadThreads As New Collection(Of FTPThread)()
    Public FTPDownloadThreads As New Collection(Of FTPThread)()
    Public FTPListingThreads As New Collection(Of FTPThread)()
    Public SMTPServers As New Collection(Of SMTPServer)()
    Public AddressBook As New Collection(Of AddBookEntry)()
    Public MailWorks As New Collection(Of MailWork)()
    ''' <summary>
    ''' GenerateMailThreads appends here, and MailThreadExists scans every entry, whatever its
    ''' parent work.
    ''' </summary>
    Public MailThreads As New Collection(Of MailThread)()

    Public ActiveThreads As Int32
    ''' <summary>
    ''' GenerateMailThreads raises this by one for each thread it adds.
    ''' </summary>
    Public TotalThreads As Int32
    Public FTPLock As Object

    Public OnlyPanelShown As Boolean = True
    Public WorklistIsShown As Boolean
    Public WorklistShown As Services

    Public UploadLog As Log
    Public DownloadLog As Log
    Public MailLog As Log

    ''' <summary>
    ''' Bare file names; LoadObjectFromXml and SaveObjectToXml place them in the application startup
    ''' folder.
    ''' </summary>
    Public Class FileNames
        Public Const Settings As String = "Settings.xml"
        Public Const FtpSources As String = "FTPSources.xml"
        Public Const FtpUploadWorks As String = "FTPUpload.xml"
        Public Const FtpDownloadWorks As String = "FTPDownload.xml"
        Public Const SMTPServers As String = "SMTPServers.xml"
        Public Const AddressBook As String = "AddressBook.xml"
        Public Const MailWorks As String = "MailService.xml"
        Public Const UploadLog As String = "UploadLog.txt"
        Public Const DownloadLog As String = "DownloadLog.txt"
        Public Const MailLog As String = "MailLog.txt"
    End Class

    Public Class FTPTypes
        Public Const Upload As Char = "U"
        Public Const Download As Char = "D"
        Public Const Listing As Char = "L"
    End Class

    ''' <summary>
    ''' The serializer is built from the runtime type of DestinationOb, so the caller must pass an
    ''' instance of the target type, not Nothing. The result replaces the caller's variable through
    ''' ByRef; if the file is missing or reading fails, the variable keeps its prior value and any
    ''' exception goes to LogFatalError.
    ''' </summary>
    Public Sub LoadObjectFromXml(ByRef DestinationOb As Object, ByVal XmlFileName As String)
        Try
            Dim XSrlz As New Xml.Serialization.XmlSerializer(DestinationOb.GetType())
            Dim DataPath As String = Application.StartupPath & "\" & XmlFileName
            If My.Computer.FileSystem.FileExists(DataPath) Then
                Using TxtRdr As IO.TextReader = New IO.StreamReader(DataPath)
                    DestinationOb = XSrlz.Deserialize(TxtRdr)
                End Using
            End If
        Catch ex As Exception
            LogFatalError(ex)
        End Try
    End Sub

    Public Sub SaveObjectToXml(ByVal Data As Object, ByVal XmlFileName As String)
        Try
            Dim XSrlz As New Xml.Serialization.XmlSerializer(Data.GetType())
            Dim DataPath As String = Application.StartupPath & "\" & XmlFileName
            ' False makes the writer overwrite an existing file instead of appending to it.
            Using TxtWrtr As IO.TextWriter = New IO.StreamWriter(DataPath, False)
                XSrlz.Serialize(TxtWrtr, Data)
            End Using
        Catch ex As Exception
            LogFatalError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each Save sub writes one global, the settings or a work collection, to its matching
    ''' FileNames entry.
    ''' </summary>
    Public Sub SaveSettings()
        SaveObjectToXml(CurrentSettings, FileNames.Settings)
    End Sub

    Public Sub SaveUploadWorks()
        SaveObjectToXml(FTPUploadWorks, FileNames.FtpUploadWorks)
    End Sub

    Public Sub SaveDownloadWorks()
        SaveObjectToXml(FTPDownloadWorks, FileNames.FtpDownloadWorks)
    End Sub

    Public Sub SaveMailWorks()
        SaveObjectToXml(MailWorks, FileNames.MailWorks)
    End Sub

    ''' <summary>
    ''' Selects and returns the index of the first item equal to Text; with no match it returns -1
    ''' and leaves the current selection as it was.
    ''' </summary>
    Public Function SelectComboItem(ByVal Combo As ComboBox, ByVal Text As String) As Integer
        For Itm As Integer = 0 To Combo.Items.Count - 1
            If Text = Combo.Items(Itm) Then
                Combo.SelectedIndex = Itm
                Return Itm
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The entries of List whose Key is not empty. An entry added in a dialog has an empty Key
    ''' until its first Save: it is not written, and it is dropped when the dialog closes.
    ''' </summary>
    Public Function SavedEntries(Of T)(ByVal List As Collection(Of T), ByVal Key As Func(Of T, String)) As Collection(Of T)
        ' A new collection is returned and List is not changed; in Visual Basic a Nothing key also
        ' compares equal to "", so such entries are filtered out too.
        SavedEntries = New Collection(Of T)
        For Each Entry As T In List
            If Key(Entry) <> "" Then SavedEntries.Add(Entry)
        Next
    End Function

    ''' <summary>
    ''' The selected item is skipped, so an item being renamed may keep its own name; with no
    ''' selection the index is -1 and every item is compared.
    ''' </summary>
    Public Function NameExists(ByVal Name As String, ByVal List As ListBox) As Boolean
        For Itm As Integer = 0 To List.Items.Count - 1
            If Not Itm = List.SelectedIndex Then
                If List.Items(Itm) = Name Then Return True
            End If
        Next
        Return False
    End Function

    Public Function NameExistsGrid(ByVal Name As String, ByVal Grid As DataGridView, ByVal Column As String) As Boolean
        For Itm As Integer = 0 To Grid.Rows.Count - 1
            ' The selected row is the one being edited. It is skipped so a row keeping its own
            ' name is not a duplicate.
            If Not Itm = Grid.SelectedRows(0).Index Then
                If Grid(Column, Itm).Value = Name Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The log goes to ErrorLog.txt on the user's desktop; if writing it throws, the message box
    ''' shows the full text and stack trace instead.
    ''' </summary>
    Public Sub LogFatalError(ByVal ex As Exception)
        Dim ErrLog As New Log(My.Computer.FileSystem.SpecialDirectories.Desktop & "\ErrorLog.txt")
        Dim Message As String = "Error cause: " & ex.Message & vbNewLine & vbNewLine
        Message &= ex.StackTrace
        Try
            ErrLog.Write(Message)
            MsgBox("Fatal error!" & vbNewLine & "For details see ErrorLog.txt on your Desktop.")
        Catch err As Exception
            MsgBox("Fatal error!" & vbNewLine & Message)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing unless the worklist is open. The worklist is raised first and Frm second, which
    ''' leaves Frm on top with the worklist beneath it; swapping the calls would cover Frm.
    ''' </summary>
    Public Sub ShowWorklist(ByVal Frm As Form)
        If WorklistIsShown Then
            SetWindowPos(FrmWorkList.Handle, HWND_TOP, 0, 0, 0, 0, SWP_NOMOVE + SWP_NOSIZE + SWP_NOACTIVATE)
            SetWindowPos(Frm.Handle, HWND_TOP, 0, 0, 0, 0, SWP_NOMOVE + SWP_NOSIZE + SWP_NOACTIVATE)
        End If
    End Sub

    ''' <summary>
    ''' Any exception, such as an invalid pattern or Nothing input, yields False instead of reaching
    ''' the caller, so a bad pattern simply matches nothing.
    ''' </summary>
    Public Function RegexpMatches(ByVal Input As String, ByVal Pattern As String) As Boolean
        Try
            Return Text.RegularExpressions.Regex.IsMatch(Input, Pattern)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Linear search that returns the first MailWork with exactly this name, or Nothing.
    ''' </summary>
    Public Function FindMailParentWorkData(ByVal WorkName As String) As MailWork
        For Work As Int32 = 0 To MailWorks.Count - 1
            If MailWorks(Work).Name = WorkName Then Return MailWorks(Work)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Paints a gradient-filled ellipse into the row's State image cell. Example: a 30 by 20 cell
    ''' gives a 30 by 19 bitmap and an ellipse at (5,3) sized 20 by 13. The bitmap stays with the
    ''' cell; only the Graphics and the brush are disposed.
    ''' </summary>
    Public Sub DrawRowState(ByVal Grid As DataGridView, ByVal MainColor As Color, ByVal Row As Int32)
        Dim State As DataGridViewImageCell = Grid("State", Row)

        Dim MyRec As Rectangle
        Dim StateImage As New Bitmap(State.Size.Width, State.Size.Height - 1)
        Dim MyGraphics As Graphics = Graphics.FromImage(StateImage)

        MyRec = New Rectangle(5, 3, StateImage.Width - 10, StateImage.Height - 6)

        Dim MyBrush As New System.Drawing.Drawing2D.LinearGradientBrush(MyRec, MainColor, _
            ControlPaint.Light(MainColor, 25.0F), Drawing2D.LinearGradientMode.ForwardDiagonal)

        MyGraphics.FillEllipse(MyBrush, MyRec)
        State.Value = StateImage

        MyGraphics.Dispose()
        MyBrush.Dispose()
    End Sub

    Public Function IsValidEmail(ByVal InputEmail As String) As Boolean
        Dim Pattern As String = _
                "^[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"

        Return RegexpMatches(InputEmail, Pattern)
    End Function

    ''' <summary>
    ''' Only the file name, not its folder, is tested against Work.Pattern. Each matching file is
    ''' paired with every recipient, and TCnt counts only threads added in this call, so skipped
    ''' duplicates do not use up the cap. Example: 3 matching files, 2 recipients, a cap of 4 and no
    ''' duplicates give 4 threads and 2 log lines.
    ''' </summary>
    Public Sub GenerateMailThreads(ByVal Work As MailWork, ByVal Recipients As Collection(Of String), ByVal FilePaths As Collection(Of String))
        Dim TCnt As Int32 = 0

        For Path As Int32 = 0 To FilePaths.Count - 1
            If RegexpMatches(IO.Path.GetFileName(FilePaths(Path)), Work.Pattern) Then
                For Rcpt As Int32 = 0 To Recipients.Count - 1
                    ' Once the cap is reached, every remaining file and recipient pair writes a log
                    ' line instead of a thread.
                    If TCnt < CurrentSettings.MaxThreadPerTask Then
                        Dim NewThread As New MailThread(Work.Name, FilePaths(Path), Recipients(Rcpt))
                        If Not MailThreadExists(NewThread) Then
                            MailThreads.Add(NewThread)
                            TotalThreads += 1
                            TCnt += 1
                        End If
                    Else
                        MailLog.Write("Mail work " & Work.Name & " has generated too much threads")
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' A thread counts as a duplicate only when its file name, recipient and parent work all match
    ''' one existing entry.
    ''' </summary>
    Private Function MailThreadExists(ByVal NewThread As MailThread) As Boolean
        For Item As Int32 = 0 To MailThreads.Count - 1
            If MailThreads(Item).FileName = NewThread.FileName Then
                If MailThreads(Item).Recipient = NewThread.Recipient Then
                    If MailThreads(Item).ParentWork = NewThread.ParentWork Then Return True
                End If
            End If
        Next
        Return False
    End Function

End Module
