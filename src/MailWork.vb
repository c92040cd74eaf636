Imports System.Collections.ObjectModel

''' <summary>
''' A mail work: each new file of CheckFolder that matches Pattern is mailed to every recipient
''' through the SMTP server named in Server. XmlSerializer saves it to MailService.xml.
''' </summary>
Public Class MailWork
    Private PrName As String = ""
    Private PrCheckFolder As String = ""
    Private PrPattern As String = ""
    Private PrServer As String = ""
    Private PrRecipients As New Collection(Of String)
    Private PrFailedAttempts As Integer = 3
    Private PrAddAtStart As Boolean = False
    Private PrPostAction As PostActions = PostActions.NoAction
    Private PrMoveFolder As String = ""
    Private PrState As Boolean = False
    Private PrIsWaiting As Boolean = False
    ''' <summary>
    ''' Full paths of the files already seen in CheckFolder; only the others are sent. Worker
    ''' threads forget files in it, so it is locked.
    ''' </summary>
    Private ReadOnly KnownFiles As New Collection(Of String)
    Private NewFiles As New Collection(Of String)
    Private SentFiles As Integer

    ''' <summary>
    ''' The files already in CheckFolder become known, so only files that arrive later are sent.
    ''' With AddAtStart none is known, and the files already there are sent at the next tick.
    ''' </summary>
    Public Sub StartWork()
        SyncLock KnownFiles
            KnownFiles.Clear()
        End SyncLock
        NewFiles = New Collection(Of String)
        If Not PrAddAtStart Then
            GetNewFiles()
            UpdateKnownFiles()
        End If
    End Sub

    ''' <summary>
    ''' The full paths of CheckFolder's files not yet known. A missing folder has none.
    ''' </summary>
    Public Function GetNewFiles() As Collection(Of String)
        NewFiles = New Collection(Of String)
        If My.Computer.FileSystem.DirectoryExists(PrCheckFolder) Then
            SyncLock KnownFiles
                For Each File As String In My.Computer.FileSystem.GetFiles(PrCheckFolder)
                    If Not KnownFiles.Contains(File) Then NewFiles.Add(File)
                Next
            End SyncLock
        End If
        Return NewFiles
    End Function

    ''' <summary>
    ''' Called once the threads of the files from GetNewFiles are made: those files are known.
    ''' </summary>
    Public Sub UpdateKnownFiles()
        SyncLock KnownFiles
            For Each File As String In NewFiles
                KnownFiles.Add(File)
            Next
        End SyncLock
        NewFiles = New Collection(Of String)
    End Sub

    ''' <summary>
    ''' After the file was deleted or moved it is forgotten, so a new file of that name is sent.
    ''' </summary>
    Public Sub CancelFromKnownFiles(ByVal FilePath As String)
        SyncLock KnownFiles
            KnownFiles.Remove(FilePath)
        End SyncLock
    End Sub

    Public Sub NotifyFileSending()
        Threading.Interlocked.Increment(SentFiles)
    End Sub

    Public Function GetSentFilesNumber() As Integer
        Return SentFiles
    End Function

    Public Function HasRecipient(ByVal Address As String) As Boolean
        Return PrRecipients.Contains(Address)
    End Function

    Public Property Name() As String
        Get
            Return PrName
        End Get
        Set(ByVal value As String)
            PrName = value
        End Set
    End Property

    Public Property CheckFolder() As String
        Get
            Return PrCheckFolder
        End Get
        Set(ByVal value As String)
            PrCheckFolder = value
        End Set
    End Property

    Public Property Pattern() As String
        Get
            Return PrPattern
        End Get
        Set(ByVal value As String)
            PrPattern = value
        End Set
    End Property

    Public Property Server() As String
        Get
            Return PrServer
        End Get
        Set(ByVal value As String)
            PrServer = value
        End Set
    End Property

    Public Property Recipients() As Collection(Of String)
        Get
            Return PrRecipients
        End Get
        Set(ByVal value As Collection(Of String))
            PrRecipients = value
        End Set
    End Property

    Public Property FailedAttempts() As Integer
        Get
            Return PrFailedAttempts
        End Get
        Set(ByVal value As Integer)
            PrFailedAttempts = value
        End Set
    End Property

    Public Property AddAtStart() As Boolean
        Get
            Return PrAddAtStart
        End Get
        Set(ByVal value As Boolean)
            PrAddAtStart = value
        End Set
    End Property

    Public Property PostAction() As PostActions
        Get
            Return PrPostAction
        End Get
        Set(ByVal value As PostActions)
            PrPostAction = value
        End Set
    End Property

    Public Property MoveFolder() As String
        Get
            Return PrMoveFolder
        End Get
        Set(ByVal value As String)
            PrMoveFolder = value
        End Set
    End Property

    Public Property State() As Boolean
        Get
            Return PrState
        End Get
        Set(ByVal value As Boolean)
            PrState = value
        End Set
    End Property

    ''' <summary>
    ''' Set by the panel while the work can't make threads (service off, thread limit reached);
    ''' not saved.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property IsWaiting() As Boolean
        Get
            Return PrIsWaiting
        End Get
        Set(ByVal value As Boolean)
            PrIsWaiting = value
        End Set
    End Property
End Class
