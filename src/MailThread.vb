Imports System.IO

''' <summary>
''' One mail of one file to one recipient. GlobalData.GenerateMailThreads makes them and
''' FrmPanel.MailWorkerThread sends them.
''' </summary>
Public Class MailThread
    Private PrParentWork As String
    Private PrFileName As String
    Private PrRecipient As String
    Private PrAttemptNumber As Integer = 1
    Private PrThreadId As Integer
    Private Active As Boolean = False

    Public Sub New(ByVal ParentWork As String, ByVal FileName As String, ByVal Recipient As String)
        PrParentWork = ParentWork
        PrFileName = FileName
        PrRecipient = Recipient
    End Sub

    Public ReadOnly Property ParentWork() As String
        Get
            Return PrParentWork
        End Get
    End Property

    Public ReadOnly Property FileName() As String
        Get
            Return PrFileName
        End Get
    End Property

    Public ReadOnly Property Recipient() As String
        Get
            Return PrRecipient
        End Get
    End Property

    Public Property AttemptNumber() As Integer
        Get
            Return PrAttemptNumber
        End Get
        Set(ByVal value As Integer)
            PrAttemptNumber = value
        End Set
    End Property

    Public ReadOnly Property ThreadId() As Integer
        Get
            Return PrThreadId
        End Get
    End Property

    Public Sub Start()
        Active = True
    End Sub

    Public Function IsActive() As Boolean
        Return Active
    End Function

    ''' <summary>
    ''' After a failed try the thread is inactive again, queued for its next attempt.
    ''' </summary>
    Public Sub Block()
        Active = False
    End Sub

    ''' <summary>
    ''' False while another program still holds the file open for writing. A file that is gone
    ''' counts as over, so that the send logs "attachment not found".
    ''' </summary>
    Public ReadOnly Property WritingIsOver() As Boolean
        Get
            If Not File.Exists(PrFileName) Then Return True
            Try
                Using Stream As New FileStream(PrFileName, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
                Return True
            Catch ex As IOException
                Return False
            End Try
        End Get
    End Property
End Class
