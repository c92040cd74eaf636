''' <summary>
''' Holds the connection data for one named FTP server (address, user name, password) and checks
''' whether anything in the program refers to it by that name. IsUsedByWorks looks through the
''' configured upload and download works in GlobalData. IsUsedByThreads looks through the running
''' upload, download and listing thread lists while holding GlobalData.FTPLock. The server is
''' matched only by comparing its Name as a string, so a work or thread refers to a server by name,
''' not by object.
''' </summary>
Public Class FTPSource
    Private PrName As String = ""
    Private PrAddress As String = ""
    Private PrUsername As String = ""
    Private PrPassword As String = ""

    Public Function IsUsedByWorks() As Boolean
        ' An empty name matches nothing, so a source whose Name has not been set reports False
        ' without any list being scanned.
        If PrName <> "" Then
            Dim I As Integer
            For I = 0 To GlobalData.FTPUploadWorks.Count - 1
                ' Uploads name their server in Destination and downloads in Source, so each list
                ' is checked on the field that holds the server name.
                If PrName = GlobalData.FTPUploadWorks(I).Destination Then
                    Return True
                End If
            Next
            For I = 0 To GlobalData.FTPDownloadWorks.Count - 1
                If PrName = GlobalData.FTPDownloadWorks(I).Source Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    Public Function IsUsedByThreads() As Boolean
        ' The thread lists are read under FTPLock. A Return inside the SyncLock still releases the
        ' lock when it leaves.
        SyncLock (GlobalData.FTPLock)
            If PrName <> "" Then
                Dim I As Integer
                ' ServerName reads each thread's Server.Name, so every listed thread must have its
                ' Server set before this scan runs.
                For I = 0 To GlobalData.FTPUploadThreads.Count - 1
                    If PrName = GlobalData.FTPUploadThreads(I).ServerName Then
                        Return True
                    End If
                Next
                For I = 0 To GlobalData.FTPDownloadThreads.Count - 1
                    If PrName = GlobalData.FTPDownloadThreads(I).ServerName Then
                        Return True
                    End If
                Next
                For I = 0 To GlobalData.FTPListingThreads.Count - 1
                    If PrName = GlobalData.FTPListingThreads(I).ServerName Then
                        Return True
                    End If
                Next
            End If
        End SyncLock
        ' Reached when the name is empty or no thread matched.
        Return False
    End Function

    Public Property Name() As String
        Get
            Return PrName
        End Get
        Set(ByVal value As String)
            PrName = value
        End Set
    End Property

    Public Property Address() As String
        Get
            Return PrAddress
        End Get
        Set(ByVal value As String)
            PrAddress = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return PrUsername
        End Get
        Set(ByVal value As String)
            PrUsername = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return PrPassword
        End Get
        Set(ByVal value As String)
            PrPassword = value
        End Set
    End Property
End Class
