''' <summary>
''' A text log file. Each Write appends one entry, stamped with the date and time, and creates the
''' file when it is missing.
''' </summary>
Public Class Log
    ' One lock for every log, so entries from parallel worker threads never interleave.
    Private Shared WriteLock As New Object
    Private PrFilePath As String

    Public Sub New(ByVal FilePath As String)
        PrFilePath = FilePath
    End Sub

    ''' <summary>
    ''' A file that can't be written throws; LogFatalError falls back to a message box on that.
    ''' </summary>
    Public Sub Write(ByVal Text As String)
        SyncLock WriteLock
            My.Computer.FileSystem.WriteAllText(PrFilePath, Now.ToString & " - " & Text & vbNewLine, True)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Opens the file in the system's viewer for text files.
    ''' </summary>
    Public Sub Show()
        If Not My.Computer.FileSystem.FileExists(PrFilePath) Then Return
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' Mono opens no document by itself: xdg-open hands it to the desktop's viewer.
            Process.Start("xdg-open", """" & PrFilePath.Replace("\", "/") & """")
        Else
            Process.Start(PrFilePath)
        End If
    End Sub

    Public Sub Delete()
        SyncLock WriteLock
            If My.Computer.FileSystem.FileExists(PrFilePath) Then My.Computer.FileSystem.DeleteFile(PrFilePath)
        End SyncLock
    End Sub
End Class
