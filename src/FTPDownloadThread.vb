' Downloads one remote file of an FTP download work into the work's destination folder, then can
' delete or rename that file on the server. The constructor finds the work record in
' FTPDownloadWorks and the server named by its Source. FTPExecute streams the RETR response to
' disk, updating Size and Progress, and checks MustAbort between reads. It reports each outcome to
' the owner form's status bar through Invoke and runs the post action only after a complete
' download. At the end it removes itself from FTPDownloadThreads and lowers the shared counters
' under FTPLock, then writes one accumulated log entry.
Imports SEISMONET.GlobalData
Imports System.IO
Imports System.Net

Public Class FTPDownloadThread
    Inherits FTPThread

    'File da scaricare
    Private RemoteFile As String

    ''' <summary>
    ''' Bound in the constructor to the owner form's download status bar method. It is only ever
    ''' called through MyForm.Invoke, so the update runs on the form's own thread.
    ''' </summary>
    Private ChangeDownloadStatusBarFromThread As ChangeStatusBarDelegate

    Public Sub New(ByVal OwnerForm As FrmPanel, ByVal OwnerWork As String, ByVal File As String)
        MyBase.New(OwnerForm, OwnerWork)
        RemoteFile = File
        ' ParentData must be set before Server, because the server is looked up by the work's
        ' Source.
        ParentData = FindParentData(FTPDownloadWorks, OwnerWork)
        Server = FindServerData(ParentData.Source)
        ChangeDownloadStatusBarFromThread = AddressOf OwnerForm.ChangeFTPDwStatusBar
    End Sub

    Public ReadOnly Property FileName() As String
        Get
            Return RemoteFile
        End Get
    End Property

    'Funzione di esecuzione del thread generico di download
    Public Overrides Sub FTPExecute()
        Dim LocalStream As Stream
        Dim FTPResponse As FtpWebResponse
        Dim FileStream As FileStream

        ' Starts at two bytes and is resized once the reported file size is known.
        Dim Buffer(1) As Byte

        Dim ByteRead As Integer
        Dim FileSize As Integer

        Dim ThreadStatusString As String
        Dim LogString As String

        Dim FileDownloaded As Boolean = False

        ThreadStatusString = "Work: " & ParentWork & "; File: " & RemoteFile
        LogString = "Download started - " & ThreadStatusString

        Try
            'Inizializza l'FTPClient
            InitializeFTPClient("ftp://" & Server.Address & "/" & Uri.EscapeDataString(RemoteFile), "RETR")
            Try
                FTPResponse = FTPClient.GetResponse

                'Inizia il download e apre lo stream
                Try
                    LocalStream = FTPResponse.GetResponseStream

                    ' ContentLength is a Long, so Convert.ToInt32 throws OverflowException for a
                    ' length above Integer.MaxValue.
                    FileSize = Convert.ToInt32(FTPResponse.ContentLength)
                    Size = FileSize

                    Progress = 0

                    ' For example, a 100000-byte file is read at most 32768 bytes at a time. A
                    ' length of 65536 or less, a negative one included, uses 2048-byte blocks
                    ' instead.
                    If FileSize > 65536 Then
                        Array.Resize(Buffer, 32768)
                    Else
                        Array.Resize(Buffer, 2048)
                    End If

                    'Apre lo stream e crea il file in locale
                    Try
                        ' FileMode.Create replaces any local file of the same name. GetLocalPath
                        ' throws IOException before anything is created; a file that can't be
                        ' written, or a name a path can't hold, throws too. The handler below logs
                        ' them as a download error.
                        FileStream = New FileStream(GetLocalPath(), FileMode.Create)

                        Progress = 0
                        ' The value -1 only lets the loop make its first read. A Read that returns
                        ' 0 marks the end of the stream, and the zero-byte Write that follows it
                        ' changes nothing.
                        ByteRead = -1

                        'Comincia il download della porzione di file
                        Do Until ByteRead = 0 Or MustAbort = True
                            ' MustAbort is tested only between blocks, so an abort takes effect
                            ' after the current Read and Write have finished.
                            ByteRead = LocalStream.Read(Buffer, 0, Buffer.Length)
                            FileStream.Write(Buffer, 0, ByteRead)
                            Progress += ByteRead
                        Loop

                        ' An aborted download leaves the partly written local file in place.
                        ' FileDownloaded stays False, so no post action runs.
                        If MustAbort = False Then
                            'File scaricato
                            FileDownloaded = True

                            MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"File downloaded - " & ThreadStatusString})
                            LogString = LogString & vbNewLine & "File downloaded - " & ThreadStatusString & " - Status: " & FTPResponse.StatusDescription.Trim
                        Else
                            'Trasferimento interrotto
                            MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Download aborted - " & ThreadStatusString})
                            LogString = LogString & vbNewLine & "Download aborted - " & ThreadStatusString
                        End If
                    Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is UnauthorizedAccessException Or TypeOf ex Is ArgumentException
                        'Il file è in uso o non si può scrivere
                        MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Download error - " & ThreadStatusString})
                        LogString = LogString & vbNewLine & "Download error - " & ThreadStatusString & " - Error: " & ex.Message
                    End Try
                Catch ex As WebException
                    'Errore di trasferimento
                    MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Download error - " & ThreadStatusString})
                    LogString = LogString & vbNewLine & "Download error - " & ThreadStatusString & " - Error: " & ex.Message
                End Try
            Catch ex As WebException
                'Errore di trasferimento
                MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Download error - " & ThreadStatusString})
                LogString = LogString & vbNewLine & "Download error - " & ThreadStatusString & " - Error: " & ex.Message
            End Try
        Catch ex As UriFormatException
            'Errore di formato dell'indirizzo
            MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Download error - " & ThreadStatusString})
            LogString = LogString & vbNewLine & "Download error - " & ThreadStatusString & " - Error: " & ex.Message
        Finally
            'Chiude i file aperti
            If IsNothing(FileStream) = False Then
                FileStream.Close()
                FileStream.Dispose()
            End If

            'Chiude gli stream
            If IsNothing(LocalStream) = False Then
                ' Errors while closing the response stream are swallowed, so the FTP response and
                ' the client below still get closed.
                Try
                    LocalStream.Close()
                    LocalStream.Dispose()
                Catch ex As Exception
                End Try
            End If

            'Chiude la connessione FTP
            If IsNothing(FTPResponse) = False Then
                FTPResponse.Close()
            End If

            'Chiude l'FTP, se ancora aperto
            Try
                ' Abort is called even after a normal close, and any exception it raises is
                ' ignored.
                FTPClient.Abort()
            Catch ex As Exception
            End Try
        End Try

        ' The post action is a separate FTP request made after the download connection is closed.
        ' Its result line is appended to the same log entry.
        If FileDownloaded = True Then
            LogString = LogString & vbNewLine & DoDownloadPostAction()
        End If

        ' Removing this thread and lowering both counters happen together under FTPLock, so other
        ' threads never see a half-updated state. The log write stays outside the lock.
        SyncLock FTPLock
            'Ricolloca le variabili come devono essere
            FTPDownloadThreads.Remove(Me)
            ActiveThreads -= 1
            TotalThreads -= 1
        End SyncLock

        DownloadLog.Write(LogString & vbNewLine)
    End Sub

    Private Function GetLocalPath() As String
        ' Example: with Destination "C:\Data" and file "a.txt", BaseFolder is "C:\Data\" and
        ' LocalPath is "C:\Data\a.txt", which passes the check. A file name of "..\x" resolves to
        ' "C:\x", which does not start with the base folder, so an IOException is thrown.
        Dim BaseFolder As String = Path.GetFullPath(ParentData.Destination & "\")
        Dim LocalPath As String = Path.GetFullPath(ParentData.Destination & "\" & RemoteFile)

        If LocalPath.Length <= BaseFolder.Length OrElse Not LocalPath.StartsWith(BaseFolder, StringComparison.OrdinalIgnoreCase) Then
            Throw New IOException("Invalid file name: " & RemoteFile)
        End If

        Return LocalPath
    End Function

    Private Function DoDownloadPostAction() As String

        ' Any PostAction other than Delete or Move returns Nothing, which the caller's string
        ' concatenation turns into an empty log line.
        Select Case ParentData.PostAction

            Case Is = PostActions.Delete
                Return DeleteRemoteFile()

            Case Is = PostActions.Move
                Return MoveRemoteFile()

            Case Else
                Return Nothing

        End Select
    End Function

    Private Function DeleteRemoteFile() As String
        Dim ThreadStatusString As String

        Dim FTPResponse As FtpWebResponse

        ThreadStatusString = "Work:" & ParentData.Name & "; File: " & RemoteFile
        Try
            ' Sends DELE to the same escaped URI used for the download. Any response that arrives
            ' without a WebException counts as a deletion.
            InitializeFTPClient("ftp://" & Server.Address & "/" & Uri.EscapeDataString(RemoteFile), "DELE")
            FTPResponse = FTPClient.GetResponse

            Return "File deleted - " & ThreadStatusString
        Catch ex As WebException
            Return "File not deleted - " & ThreadStatusString & " - Error: " & ex.Message
        Finally
            If IsNothing(FTPResponse) = False Then
                FTPResponse.Close()
            End If

            Try
                FTPClient.Abort()
            Catch ex As Exception
            End Try
        End Try
    End Function

    Private Function MoveRemoteFile() As String
        Dim ThreadStatusString As String
        Dim FTPResponse As FtpWebResponse

        ThreadStatusString = "Work:" & ParentData.Name & "; File: " & RemoteFile
        Try
            InitializeFTPClient("ftp://" & Server.Address & "/" & Uri.EscapeDataString(RemoteFile), "RENAME")

            ' Joins MoveFolder and the unescaped RemoteFile with a slash, so MoveFolder "done" and
            ' file "a.txt" give "done/a.txt".
            FTPClient.RenameTo = ParentData.MoveFolder & "/" & RemoteFile
            FTPResponse = FTPClient.GetResponse

            Return "File renamed - " & ThreadStatusString
        Catch ex As WebException
            Return "File not renamed - " & ThreadStatusString & " - Error: " & ex.Message
        Finally
            If IsNothing(FTPResponse) = False Then
                FTPResponse.Close()
            End If

            Try
                FTPClient.Abort()
            Catch ex As Exception

            End Try
        End Try
    End Function

    'Funzione che verifica l'esistenza del thread
    Public Overrides Function Exists() As Boolean
        Dim x As Integer
        ' Two download threads are duplicates when they share both ParentWork and RemoteFile. The
        ' listing thread calls this under FTPLock before queueing a new thread, and the cast
        ' expects every entry in the list to be an FTPDownloadThread.
        For x = 0 To FTPDownloadThreads.Count - 1
            If FTPDownloadThreads.Item(x).ParentWork = Me.ParentWork Then
                If CType(FTPDownloadThreads.Item(x), FTPDownloadThread).RemoteFile = Me.RemoteFile Then
                    Return True
                End If
            End If
        Next x

        Return False
    End Function

End Class
