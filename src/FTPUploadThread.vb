Imports SEISMONET.GlobalData
Imports System.Net
Imports System.IO

''' <summary>
''' Runs one upload of one local file for a work. It logs the result, runs the work's post action on
''' success, and then removes itself from the shared thread list.
''' </summary>
Public Class FTPUploadThread
    Inherits SEISMONET.FTPThread

    Private LocalFile As String

    Private ChangeUploadStatusBarFromThread As ChangeStatusBarDelegate

    Public Sub New(ByVal OwnerForm As FrmPanel, ByVal OwnerWork As String, ByVal File As String)
        MyBase.New(OwnerForm, OwnerWork)
        LocalFile = File
        ParentData = FindParentData(FTPUploadWorks, OwnerWork)
        Server = FindServerData(ParentData.Destination)
        ChangeUploadStatusBarFromThread = AddressOf OwnerForm.ChangeFTPUpStatusBar
    End Sub

    Public ReadOnly Property FileName() As String
        Get
            Return LocalFile
        End Get
    End Property

    'Funzione di esecuzione del thread generico di upload
    Public Overrides Sub FTPExecute()
        Dim LocalStream As Stream
        Dim FileStream As FileStream

        Dim Buffer(1) As Byte

        Dim ByteRead As Integer
        Dim FileSize As Integer

        Dim ThreadStatusString As String
        Dim StatusBarString As String
        Dim LogString As String

        Dim FileUploaded As Boolean = False
        Dim RemoteName As String

        ' Only the file name is sent, so the file always lands in the server's root path, whatever
        ' local subfolder it came from.
        RemoteName = Path.GetFileName(LocalFile)

        ThreadStatusString = "Work:" & ParentWork & "; File: " & LocalFile
        StatusBarString = "Work: " & ParentWork & "; File: " & RemoteName
        LogString = "Upload started - " & ThreadStatusString

        Try
            'Inizializziamo l'FTPClient
            InitializeFTPClient("ftp://" & Server.Address & "/" & Uri.EscapeDataString(RemoteName), "STOR")
            Try
                ' FileShare.None locks the file for the whole transfer. A file still held open by
                ' another process raises IOException, and a read-only one UnauthorizedAccessException;
                ' either is logged as an upload error instead of being sent half-written.
                FileStream = New FileStream(LocalFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)

                FileSize = CInt(My.Computer.FileSystem.GetFileInfo(LocalFile).Length)
                Size = FileSize

                ' Example: a 100000-byte file uses 32768-byte chunks (4 reads), while a 60000-byte
                ' file uses 2048-byte chunks.
                If FileSize > 65536 Then
                    Array.Resize(Buffer, 32768)
                Else
                    Array.Resize(Buffer, 2048)
                End If

                'Apre lo stream e inizia l'uplaod
                Try
                    LocalStream = FTPClient.GetRequestStream

                    Progress = 0
                    ByteRead = -1

                    'Comincia l'upload della porzione di file
                    Do Until ByteRead = 0 Or MustAbort = True
                        ByteRead = FileStream.Read(Buffer, 0, Buffer.Length)
                        LocalStream.Write(Buffer, 0, ByteRead)
                        ' Progress counts bytes sent and is compared with Size, which was set just
                        ' above.
                        Progress += ByteRead
                    Loop

                    ' Only a loop that reached end of file, and a transfer the server confirms once
                    ' the stream is closed, count as uploaded, so only then does the post action
                    ' run. A refusal arrives as a WebException.
                    If MustAbort = False Then
                        LocalStream.Close()
                        FTPClient.GetResponse.Close()
                        'File uploadato
                        FileUploaded = True
                        MyForm.Invoke(ChangeUploadStatusBarFromThread, New Object() {"File uploaded - " & StatusBarString})

                        LogString = LogString & vbNewLine & "File uploaded - " & ThreadStatusString
                    Else
                        'Trasferimento interrotto
                        MyForm.Invoke(ChangeUploadStatusBarFromThread, New Object() {"Upload aborted - " & StatusBarString})
                        LogString = LogString & vbNewLine & "Upload aborted - " & ThreadStatusString
                    End If
                Catch ex As WebException
                    'Errore di upload
                    MyForm.Invoke(ChangeUploadStatusBarFromThread, New Object() {"Upload error - " & StatusBarString})
                    LogString = LogString & vbNewLine & "Upload error - " & ThreadStatusString & " - Error: " & ex.Message
                End Try
            Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is UnauthorizedAccessException
                'Il file è in uso o non si può aprire
                MyForm.Invoke(ChangeUploadStatusBarFromThread, New Object() {"Upload error - " & StatusBarString})
                LogString = LogString & vbNewLine & "Upload error - " & ThreadStatusString & " - Error: " & ex.Message
            End Try
        Catch ex As UriFormatException
            'Errore di formato dell'indirizzo
            MyForm.Invoke(ChangeUploadStatusBarFromThread, New Object() {"Upload error - " & StatusBarString})
            LogString = LogString & vbNewLine & "Upload error - " & ThreadStatusString & " - Error: " & ex.Message
        Finally
            'Chiude lo stream e i file
            If IsNothing(LocalStream) = False Then
                Try
                    LocalStream.Close()
                    LocalStream.Dispose()
                Catch ex As Exception
                End Try
            End If
            If IsNothing(FileStream) = False Then
                FileStream.Close()
                FileStream.Dispose()
            End If

            'Chiude l'FTP, se ancora aperto
            Try
                ' Abort is wrapped because the request may never have been created or may already
                ' be closed. Any exception here would hide the log that follows.
                FTPClient.Abort()
            Catch ex As Exception

            End Try
        End Try

        ' The post action runs after Finally on purpose: the FileShare.None lock must be released
        ' before the file can be deleted or moved.
        If FileUploaded = True Then
            LogString = LogString & vbNewLine & DoUploadPostAction()
        End If

        ' The same FTPLock guards the listing thread when it adds threads, so the list and the
        ' counters change together.
        SyncLock FTPLock
            'Ricolloca le variabili come devono essere
            FTPUploadThreads.Remove(Me)
            ActiveThreads -= 1
            TotalThreads -= 1
        End SyncLock

        ' The whole log entry is written at once, so lines from parallel threads are not
        ' interleaved.
        UploadLog.Write(LogString & vbNewLine)
    End Sub

    ''' <summary>
    ''' Returns the log line for the work's post action. For any other action it returns Nothing,
    ''' which adds an empty log line.
    ''' </summary>
    Private Function DoUploadPostAction() As String

        Dim ThreadStatusString As String

        ThreadStatusString = "Work:" & ParentData.Name & "; File: " & LocalFile

        Select Case ParentData.PostAction

            Case Is = PostActions.Delete
                Try
                    My.Computer.FileSystem.DeleteFile(LocalFile)
                    DoUploadPostAction = "File deleted - " & ThreadStatusString

                Catch ex As Exception
                    DoUploadPostAction = "File not deleted - " & ThreadStatusString & " - Error: " & ex.Message
                End Try

            Case Is = PostActions.Move
                Try
                    ' The last argument overwrites a file of the same name already in MoveFolder.
                    My.Computer.FileSystem.MoveFile(LocalFile, ParentData.MoveFolder & "\" & Path.GetFileName(LocalFile), True)
                    DoUploadPostAction = "File moved - " & ThreadStatusString
                Catch ex As Exception
                    DoUploadPostAction = "File not moved - " & ThreadStatusString & " - Error: " & ex.Message
                End Try

            Case Else
                DoUploadPostAction = Nothing

        End Select
    End Function

    'Funzione che verifica l'esistenza del thread
    Public Overrides Function Exists() As Boolean
        Dim x As Integer
        For x = 0 To FTPUploadThreads.Count - 1
            If FTPUploadThreads.Item(x).ParentWork = Me.ParentWork Then
                ' The cast is needed because the shared list holds base FTPThread items.
                If CType(FTPUploadThreads.Item(x), FTPUploadThread).LocalFile = Me.LocalFile Then
                    Return True
                End If
            End If
        Next x

        Return False
    End Function

End Class
