' Starts the stand-in web server (stubs/WebServer) for the tests and points the web classes at it.
Public Class StubServer
    Implements IDisposable

    Public Shared ReadOnly Root As String = FindRoot()
    Public ReadOnly Port As Integer
    Private ReadOnly proc As Process
    ''' <summary>The server's request log (one line a request), read as it comes so the pipe never fills.</summary>
    Public ReadOnly Log As New System.Collections.Concurrent.ConcurrentQueue(Of String)

    Private Shared Function FindRoot() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(d, "stubs"))
            d = Path.GetDirectoryName(d.TrimEnd("/"c))
        Loop
        Return d
    End Function

    Public Sub New(Optional ByVal sData As String = Nothing)
        Dim l As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, System.Net.IPEndPoint).Port
        l.Stop()
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(Root, "stubs/WebServer/bin/Debug/net48/WebServer.exe") & """ " & Port)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        If sData IsNot Nothing Then psi.EnvironmentVariables("WEBSERVER_DATA") = sData
        proc = Process.Start(psi)
        proc.StandardOutput.ReadLine()
        Dim reader As New Threading.Thread(Sub()
                                               Dim sLine As String = proc.StandardOutput.ReadLine()
                                               Do While sLine IsNot Nothing
                                                   Log.Enqueue(sLine)
                                                   sLine = proc.StandardOutput.ReadLine()
                                               Loop
                                           End Sub)
        reader.IsBackground = True
        reader.Start()
        System.Net.WebRequest.DefaultWebProxy = New System.Net.WebProxy("127.0.0.1", Port)
    End Sub

    Public ReadOnly Property ProxyUrl As String
        Get
            Return "http://127.0.0.1:" & Port & "/"
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not proc.HasExited Then proc.Kill()
    End Sub
End Class

' The stand-in web server for a test class, started once for the class and stopped after it.
Public Class StubServerFixture
    Implements IDisposable

    Public ReadOnly Server As New StubServer()

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
    End Sub
End Class
