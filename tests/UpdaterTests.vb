' Job 43: the updater's own Form1, against the stand-in web server.
Public Class UpdaterTests

    ''' <summary>
    ''' Copies each top-level file of the built updater into a new temp folder named with a GUID, so
    ''' no run sees another run's installed.txt or extracted files. Subfolders are not copied.
    ''' </summary>
    Private Shared Function CopyUpdater() As String
        Dim src As String = Path.Combine(StubServer.Root, "002_CassiniUpdater/src/bin/Debug/net48")
        Dim dst As String = Path.Combine(Path.GetTempPath(), "upd" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dst)
        For Each f As String In Directory.GetFiles(src)
            File.Copy(f, Path.Combine(dst, Path.GetFileName(f)))
        Next
        Return dst
    End Function

    <Fact>
    Public Sub UpdateDownloadsUnzipsAndStartsTheInstaller()
        Using srv As New StubServer()
            Dim dir As String = CopyUpdater()
            Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(dir, "CassiniUpdater.exe") & """")
            psi.UseShellExecute = False
            ' UseShellExecute must be False for EnvironmentVariables to reach the child process.
            ' The proxy setting routes the updater's requests through srv, which logs them.
            psi.EnvironmentVariables("http_proxy") = srv.ProxyUrl
            Using p As Process = Process.Start(psi)
                ' Fails the test if the updater has not exited within 60 seconds.
                Assert.True(p.WaitForExit(60000))
            End Using
            Dim sInstalled As String = Path.Combine(dir, "installed.txt")
            ' installed.txt is not checked right after exit. The loop polls up to 100 times at 200
            ' ms, so it waits about 20 seconds at most.
            For i As Integer = 1 To 100
                If File.Exists(sInstalled) Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Assert.True(File.Exists(sInstalled))
            Assert.True(File.Exists(Path.Combine(dir, "cassini2980a.EXE")))
            ' The archive must be gone once its contents are extracted.
            Assert.False(File.Exists(Path.Combine(dir, "cassini2980a.zip")))
            ' both requests went through the tunnel (https), none in plain http
            Assert.Contains(srv.Log, Function(s) s.Contains("CONNECT updates.example:443"))
            Assert.DoesNotContain(srv.Log, Function(s) s.Contains("http://updates.example/"))
        End Using
    End Sub

    <Theory>
    <InlineData("STOP", "STOP")>
    <InlineData("<html>busy</html>", "")>
    Public Sub GetVerPassesOnlyNumbersAndStop(ByVal sServed As String, ByVal sExpected As String)
        ' Each case gets its own web root holding the served ver.txt plus the copied certificate
        ' that HTTPS needs.
        Dim data As String = Path.Combine(Path.GetTempPath(), "web" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(data, "updates.example"))
        File.WriteAllText(Path.Combine(data, "updates.example/ver.txt"), sServed)
        File.Copy(Path.Combine(StubServer.Root, "stubs/WebServer/data/updates.example.pfx"), Path.Combine(data, "updates.example.pfx"))
        Using srv As New StubServer(data)
            Using f As New CassiniUpdater.Form1
                Assert.Equal(sExpected, f.GetVer())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub GetVerIsEmptyWhenTheServerCannotBeReached()
        ' The server is disposed at once, so GetVer must return an empty string rather than throw.
        Using srv As New StubServer()
        End Using
        Using f As New CassiniUpdater.Form1
            Assert.Equal("", f.GetVer())
        End Using
    End Sub
End Class
