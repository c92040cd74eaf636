' Serves as the abstract base for FTP jobs that run against one FTPSource for a named parent work.
' Subclasses implement FTPExecute and Exists. They set Server, Size and Progress, and call
' InitializeFTPClient to build an FtpWebRequest from Server's credentials and the global settings.
' A controller reads the job through GetProgress, GetFileSize, IsActive and IsAborted. Start and
' Abort only set the Active and MustAbort flags. Server must be assigned before ServerName is
' read, and that includes reads by FTPSource.IsUsedByThreads.
Imports System.Collections.ObjectModel
Imports System.Net

Public MustInherit Class FTPThread
    Protected MyForm As FrmPanel

    Protected PrParentWork As String
    Protected Server As FTPSource
    Protected Progress As Integer
    Protected Size As Integer
    Protected MustAbort As Boolean
    Protected Active As Boolean
    Protected ParentData As FTPWork
    Protected FTPClient As FtpWebRequest
    Private PrThreadId As Integer

    Protected Delegate Sub ChangeStatusBarDelegate(ByVal NewTextArgument As String)

    Public Property ThreadId() As Integer
        Set(ByVal NewValue As Integer)
            ' ThreadId can be written only once. It is stored only while it is still 0, so setting
            ' 5 and then 7 leaves 5. Setting 0 leaves it open for a later value.
            If PrThreadId = 0 Then PrThreadId = NewValue
        End Set
        Get
            Return PrThreadId
        End Get
    End Property


    Public MustOverride Sub FTPExecute()
    Public MustOverride Function Exists() As Boolean

    Protected Sub New(ByVal OwnerForm As FrmPanel, ByVal OwnerWork As String)
        PrParentWork = OwnerWork
        Progress = 0
        MustAbort = False
        Active = False
        MyForm = OwnerForm
    End Sub

    Public ReadOnly Property ParentWork() As String
        Get
            Return PrParentWork
        End Get
    End Property

    Public ReadOnly Property ServerName() As String
        Get
            Return Server.Name
        End Get
    End Property

    Public Function GetFileSize() As Integer
        Return Size
    End Function

    Public Function GetProgress() As Integer
        ' A Size of -1 is passed through as -1 rather than turned into a percentage.
        If Size = -1 Then Return -1
        ' The product is a Double, so a file over 21 MB does not overflow Integer. "/" divides as
        ' Double and Convert.ToInt32 rounds, e.g. Progress 1 of Size 3 gives 33. A Size of 0 makes
        ' Convert.ToInt32 throw OverflowException.
        Return Convert.ToInt32(Progress * 100.0 / Size)
    End Function

    Public Sub Start()
        Active = True
    End Sub

    Public Function IsActive() As Boolean
        Return Active
    End Function

    Public Sub Abort()
        ' Only sets the flag. The running FTPExecute has to check it in order to stop.
        MustAbort = True
    End Sub

    Public Function IsAborted() As Boolean
        Return MustAbort
    End Function


    ''' <summary>
    ''' Returns the first work whose Name equals WorkName, or Nothing if none does, so callers must
    ''' test the result.
    ''' </summary>
    Protected Function FindParentData(ByVal List As Collection(Of FTPWork), ByVal WorkName As String) As FTPWork
        For I As Integer = 0 To List.Count - 1
            If List(I).Name = WorkName Then
                Return List(I)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches GlobalData.FTPSources the same way: first name match, otherwise Nothing.
    ''' </summary>
    Protected Function FindServerData(ByVal SourceName As String) As FTPSource
        For I As Integer = 0 To GlobalData.FTPSources.Count - 1
            If GlobalData.FTPSources(I).Name = SourceName Then
                Return GlobalData.FTPSources(I)
            End If
        Next
        Return Nothing
    End Function

    Protected Sub InitializeFTPClient(ByVal FTPUri As String, ByVal FTPMethod As String)
        ' WebRequest.Create returns an FtpWebRequest only for an ftp: URI. Any other scheme makes
        ' the assignment to FTPClient fail with a cast error.
        FTPClient = FtpWebRequest.Create(FTPUri)
        FTPClient.Credentials = New Net.NetworkCredential(Server.UserName, Server.Password)
        ' Each request opens and then closes its own control connection. Binary mode sends file
        ' bytes unchanged.
        FTPClient.KeepAlive = False
        FTPClient.UseBinary = True
        FTPClient.Method = FTPMethod
        FTPClient.UsePassive = GlobalData.CurrentSettings.FTPUsePassive
        ' The idle limit is 6000 ms. A lease timeout of 0 closes the connection once the request
        ' is served.
        FTPClient.ServicePoint.MaxIdleTime = 6000
        FTPClient.ServicePoint.ConnectionLeaseTimeout = 0
        ' The same millisecond value limits both getting the response and each stream read or
        ' write.
        FTPClient.Timeout = GlobalData.CurrentSettings.Timeout
        FTPClient.ReadWriteTimeout = GlobalData.CurrentSettings.Timeout
    End Sub


End Class
