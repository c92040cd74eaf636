Imports System.Net.Sockets

''' <summary>
''' A real server from Debian's packages, started on a free loopback port and ended on Dispose.
''' </summary>
Friend Class Server
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly Proc As Process
    Private ReadOnly Output As New Text.StringBuilder

    ''' <summary>
    ''' pyftpdlib serving Root, with the login user / secret. Its listing starts with a "total" line,
    ''' as ls -l does, and it reads uploads at 8 MB/s, so that a large one runs for a few seconds.
    ''' </summary>
    Public Shared Function Ftp(ByVal Root As String) As Server
        Return New Server(Function(P) "-c ""import itertools; from pyftpdlib import __main__ as m, filesystems as f, handlers as h; " &
                              "List = f.AbstractedFS.format_list; f.AbstractedFS.format_list = lambda *a: itertools.chain([b'total 1\r\n'], List(*a)); " &
                              "h.FTPHandler.dtp_handler = h.ThrottledDTPHandler; h.ThrottledDTPHandler.read_limit = 8 << 20; " &
                              "import resource; resource.setrlimit(resource.RLIMIT_FSIZE, ((32 << 20) - (32 << 10),) * 2); m.main()"" " &
                              "-i 127.0.0.1 -p " & P & " -w -d """ & Root & """ -u user -P secret")
    End Function

    ''' <summary>
    ''' aiosmtpd, which prints each message it receives.
    ''' </summary>
    Public Shared Function Smtp() As Server
        Return New Server(Function(P) "-u -m aiosmtpd -n -l 127.0.0.1:" & P)
    End Function

    Private Sub New(ByVal Arguments As Func(Of Integer, String))
        Port = FreePort()
        Dim Info As New ProcessStartInfo("/usr/bin/python3", Arguments(Port)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Proc = Process.Start(Info)
        AddHandler Proc.OutputDataReceived, AddressOf Received
        AddHandler Proc.ErrorDataReceived, AddressOf Received
        Proc.BeginOutputReadLine()
        Proc.BeginErrorReadLine()
        Dim Limit As Date = Now.AddSeconds(20)
        Do
            Try
                Using Client As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException
                If Now > Limit Then Throw
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Private Sub Received(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        SyncLock Output
            Output.AppendLine(e.Data)
        End SyncLock
    End Sub

    Public ReadOnly Property Printed() As String
        Get
            SyncLock Output
                Return Output.ToString()
            End SyncLock
        End Get
    End Property

    Public Shared Function FreePort() As Integer
        Dim Listener As New TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        FreePort = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        Listener.Stop()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proc.HasExited Then Proc.Kill()
        Proc.WaitForExit()
    End Sub
End Class
