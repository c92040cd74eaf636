''' <summary>
''' Lists the root of an FTP download work's source server and queues one FTPDownloadThread for each
''' matching file. FTPExecute reads the whole LIST reply and splits it into lines, then each line
''' into space-separated fields. It skips directories and short lines, takes the file name from
''' field 8 onward and filters it by the work's Pattern. New threads are added to FTPDownloadThreads
''' under FTPLock until MaxThreadPerTask is reached. Status messages go to the owner form through
''' Invoke, and on exit the thread removes itself from FTPListingThreads, lowers the shared counters
''' and writes its log entry.
''' </summary>
Public Class FTPListingThread
    Inherits FTPThread

    Private ChangeDownloadStatusBarFromThread As ChangeStatusBarDelegate

    Public Sub New(ByVal OwnerForm As FrmPanel, ByVal OwnerWork As String)
        MyBase.New(OwnerForm, OwnerWork)
        ParentData = FindParentData(GlobalData.FTPDownloadWorks, OwnerWork)
        Server = FindServerData(ParentData.Source)
        ChangeDownloadStatusBarFromThread = AddressOf OwnerForm.ChangeFTPDwStatusBar
    End Sub

    'Funzione di esecuzione del thread generico di listing
    Public Overrides Sub FTPExecute()
        Dim LocalStream As System.IO.Stream
        Dim StreamReader As System.IO.StreamReader
        Dim WebResponse As System.Net.FtpWebResponse

        Dim ThreadStatusString As String
        Dim LogString As String

        ThreadStatusString = "Work: " & ParentWork
        LogString = "Listing started - " & ThreadStatusString

        MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Listing started - " & ThreadStatusString})
        ' Size 2 with Progress 1 shows the listing as half done while the reply is fetched.
        ' Progress becomes 2 once the reply has been read.
        Size = 2
        Progress = 1

        Try
            InitializeFTPClient("ftp://" & Server.Address, "LIST")
            ' Switches to ASCII transfer mode for the text listing.
            FTPClient.UseBinary = False
            Try
                WebResponse = FTPClient.GetResponse
                Try
                    LocalStream = WebResponse.GetResponseStream
                    StreamReader = New System.IO.StreamReader(LocalStream)
                    Dim Listing As String
                    Listing = StreamReader.ReadToEnd
                    Progress = 2

                    'Splitta la lista dei file
                    Dim Separator(0) As String
                    Separator(0) = vbNewLine
                    Dim SeparatedLines As String()
                    Dim LineFields As New Collections.ObjectModel.Collection(Of String())

                    ' Empty lines are dropped. The split is on CR LF only, so a reply that uses
                    ' bare LF stays a single line.
                    SeparatedLines = Listing.Split(Separator, StringSplitOptions.RemoveEmptyEntries)

                    Separator(0) = " "

                    Dim LineIndex As Integer

                    For LineIndex = 0 To SeparatedLines.Length - 1
                        ' Runs of spaces produce no empty fields. For example, "-rw-r--r-- 1 u g
                        ' 120 Jan 1 10:00 a b.txt" yields 10 fields: permissions, links, owner,
                        ' group, size, month, day and time, then the two name words.
                        LineFields.Add(SeparatedLines(LineIndex).Split(Separator, StringSplitOptions.RemoveEmptyEntries))
                    Next LineIndex

                    ' MustAbort is checked once, after parsing. Once queueing starts it is not
                    ' checked again.
                    If MustAbort = False Then

                        Dim x As Integer
                        Dim NewThread As FTPThread
                        Dim FileName As String
                        Dim IsDirectory As Boolean
                        Dim MatchRegexp As Boolean
                        ' Starts at 0 and counts only threads this listing actually queued;
                        ' duplicates are not counted.
                        Dim TotalDownThreadsPerListing As Integer

                        'Legge i file da scaricare
                        For x = 0 To LineFields.Count - 1

                            ' In a Unix-style listing a leading "d" marks a directory. Directories
                            ' are skipped, not traversed, and so is a line with no name field, such
                            ' as the "total" line.
                            IsDirectory = CStr(LineFields.Item(x).GetValue(0)).StartsWith("d")

                            ' The thread cap is checked before the name is matched. Once
                            ' MaxThreadPerTask threads are queued, the next file line ends the
                            ' loop with the log message, whatever its name.
                            If IsDirectory = False AndAlso LineFields.Item(x).Length > 8 Then
                                'Scarica il file
                                If TotalDownThreadsPerListing < GlobalData.CurrentSettings.MaxThreadPerTask Then
                                    FileName = GetNameFromList(LineFields.Item(x))

                                    'Crea un nuovo thread
                                    MatchRegexp = GlobalData.RegexpMatches(FileName, ParentData.Pattern)

                                    If MatchRegexp = True Then
                                        ' The thread is built before the duplicate check so that
                                        ' Exists can compare its work and file. A duplicate is
                                        ' discarded without being added.
                                        NewThread = New FTPDownloadThread(MyForm, ParentWork, FileName)

                                        SyncLock GlobalData.FTPLock
                                            'Aggiunge all'arraylist dei thread
                                            If NewThread.Exists = False Then
                                                ' Queued only: TotalThreads counts the new thread,
                                                ' but ActiveThreads is not changed here.
                                                GlobalData.FTPDownloadThreads.Add(NewThread)
                                                GlobalData.TotalThreads += 1
                                                TotalDownThreadsPerListing += 1
                                            End If
                                        End SyncLock
                                    End If
                                Else
                                    LogString = LogString & vbNewLine & "Download work " & ParentData.Name & " has generated too much download threads"
                                    Exit For
                                End If

                            End If
                        Next x

                        'Listing completato
                        MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Listing completed - " & ThreadStatusString})
                        LogString = LogString & vbNewLine & "Listing completed - " & ThreadStatusString
                    Else
                        MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Listing aborted - " & ThreadStatusString})
                        LogString = LogString & vbNewLine & "Listing aborted - " & ThreadStatusString
                    End If
                Catch ex As System.Net.WebException
                    'Errore di trasferimento
                    MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Listing error - " & ThreadStatusString})
                    LogString = LogString & vbNewLine & "Listing error - " & ThreadStatusString & " - Error: " & ex.Message
                End Try
            Catch ex As System.Net.WebException
                'Errore nella connessione
                MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Listing error - " & ThreadStatusString})
                LogString = LogString & vbNewLine & "Listing error - " & ThreadStatusString & " - Error: " & ex.Message
            End Try
        Catch ex As UriFormatException
            'Errore di formato dell'indirizzo
            MyForm.Invoke(ChangeDownloadStatusBarFromThread, New Object() {"Listing error - " & ThreadStatusString})
            LogString = LogString & vbNewLine & "Listing error - " & ThreadStatusString & " - Error: " & ex.Message
        Finally
            'Chiude lo stream e le connessioni
            If IsNothing(StreamReader) = False Then
                StreamReader.Close()
                StreamReader.Dispose()
            End If
            If IsNothing(LocalStream) = False Then
                Try
                    LocalStream.Close()
                    LocalStream.Dispose()
                Catch ex As Exception
                End Try
            End If
            'Chiude la connessione FTP
            If IsNothing(WebResponse) = False Then
                WebResponse.Close()
            End If

            'Chiude l'FTP, se ancora aperto
            Try
                FTPClient.Abort()
            Catch ex As Exception

            End Try
        End Try

        ' Removing this thread and lowering both counters happen together under FTPLock. The log
        ' write follows outside the lock.
        SyncLock GlobalData.FTPLock
            'Ricolloca le variabili come devono essere
            GlobalData.FTPListingThreads.Remove(Me)
            GlobalData.ActiveThreads -= 1
            GlobalData.TotalThreads -= 1
        End SyncLock

        GlobalData.DownloadLog.Write(LogString & vbNewLine)
    End Sub

    ''' <summary>
    ''' Field 8 onward is the name, with its words rejoined by single spaces. Fields "a" and "b.txt"
    ''' give "a b.txt", and a name that had several spaces in a row comes back with just one.
    ''' </summary>
    Private Function GetNameFromList(ByVal Fields As String()) As String
        Dim Name As String
        Dim x As Integer

        Name = Fields(8)

        For x = 9 To Fields.GetUpperBound(0)
            Name = Name & " " & Fields(x)
        Next x

        Return Name
    End Function

    'Funzione che verifica l'esistenza del thread
    Public Overrides Function Exists() As Boolean
        Dim x As Integer
        ' Only one listing per work: any listed thread with the same ParentWork counts as
        ' existing, whatever its state.
        For x = 0 To GlobalData.FTPListingThreads.Count - 1
            If GlobalData.FTPListingThreads.Item(x).ParentWork = Me.ParentWork Then
                Return True
            End If
        Next x

        Return False
    End Function
End Class
