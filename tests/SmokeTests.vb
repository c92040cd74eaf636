Public Class SmokeTests
    <Fact>
    Public Sub Runs()
        Assert.Equal(2, 1 + 1)
        Assert.True(IO.File.Exists(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "libuser32.so")))
        Assert.Equal("x", Application.StartupPath)
    End Sub
End Class
