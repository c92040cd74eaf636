Imports System.Reflection

''' <summary>
''' Lays data files beside the program and starts it as My.Application does: settings and the
''' splash choice in OnCreateSplashScreen, then FrmPanel as the main form.
''' </summary>
Friend Module Program
    Public Panel As FrmPanel
    Public Splash As Form

    ''' <summary>
    ''' Ends the running panel and its dialogs, and removes every data file and log.
    ''' </summary>
    Public Sub Reset()
        Ui.Run(Sub()
                   For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                       Frm.Dispose()
                   Next
                   Panel = Nothing
               End Sub)
        Dim Limit As Date = Now.AddSeconds(30)
        Do While GlobalData.ActiveThreads > 0 AndAlso Now < Limit
            Threading.Thread.Sleep(100)
        Loop
        For Each List As Object In New Object() {FTPSources, FTPUploadWorks, FTPDownloadWorks, FTPUploadThreads, FTPDownloadThreads,
                                                 FTPListingThreads, SMTPServers, AddressBook, MailWorks, MailThreads}
            List.Clear()
        Next
        GlobalData.ActiveThreads = 0
        GlobalData.TotalThreads = 0
        GlobalData.OnlyPanelShown = True
        GlobalData.WorklistIsShown = False
        For Each File As String In IO.Directory.GetFiles(Ui.Dir, "*.xml").Concat(IO.Directory.GetFiles(Ui.Dir, "*Log.txt"))
            IO.File.Delete(File)
        Next
        SyncLock Ui.Messages
            Ui.Messages.Clear()
        End SyncLock
        Ui.Answer = DialogResult.Yes
        Ui.Errors.Clear()
    End Sub

    ''' <summary>
    ''' Saves data beside the program with the program's own serializer.
    ''' </summary>
    Public Sub Save(ByVal Data As Object, ByVal FileName As String)
        GlobalData.SaveObjectToXml(Data, FileName)
    End Sub

    Public Sub Start(Optional ByVal Settings As ProgramSettings = Nothing)
        Save(If(Settings, New ProgramSettings With {.StartupLogo = False}), GlobalData.FileNames.Settings)
        Ui.Run(Sub()
                   Dim App As New Global.SEISMONET.My.MyApplication()
                   CallProtected(App, "OnCreateSplashScreen")
                   CallProtected(App, "OnCreateMainForm")
                   Splash = App.SplashScreen
                   Panel = App.GetType().GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(App)
                   Panel.Show()
               End Sub)
    End Sub

    Private Sub CallProtected(ByVal Target As Object, ByVal Method As String)
        Target.GetType().GetMethod(Method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, Nothing)
    End Sub

    ''' <summary>
    ''' What the program saved in FileName.
    ''' </summary>
    Public Function Saved(Of T)(ByVal FileName As String) As Collection(Of T)
        Dim Data As Object = New Collection(Of T)
        GlobalData.LoadObjectFromXml(Data, FileName)
        Return Data
    End Function

    Public Function ReadLog(ByVal FileName As String) As String
        Dim Path As String = IO.Path.Combine(Ui.Dir, FileName)
        Return If(IO.File.Exists(Path), IO.File.ReadAllText(Path), "")
    End Function

    ''' <summary>
    ''' Waits until the log holds Text, and returns the log.
    ''' </summary>
    Public Function WaitForLog(ByVal FileName As String, ByVal Text As String, Optional ByVal Seconds As Integer = 30) As String
        Try
            Ui.WaitFor(Function() ReadLog(FileName).Contains(Text), Seconds)
        Catch ex As TimeoutException
            Throw New TimeoutException("No """ & Text & """ in " & FileName & ":" & vbNewLine & ReadLog(FileName))
        End Try
        Return ReadLog(FileName)
    End Function

    Public Function NewFolder(ByVal Name As String) As String
        Dim Path As String = IO.Path.Combine(Ui.Dir, "data", Name)
        If IO.Directory.Exists(Path) Then IO.Directory.Delete(Path, True)
        IO.Directory.CreateDirectory(Path)
        Return Path
    End Function
End Module
