' Stand-in web server: replaces the outside web sites that the two programs call (updates.example,
' the navi and lyricz pages, the Utasuki sign-in, later the lyrics and album-art sites).
' It listens on 127.0.0.1 as a plain HTTP/1.1 proxy: Mono's HttpWebRequest and WebClient send
' "GET http://host/path HTTP/1.1" to it when http_proxy (or the program's own proxy setting)
' names it. Origin-form requests ("GET /path" with a Host header) are answered too. CONNECT
' (https) is served for a host with a certificate data/<host>.pfx (joysound.com, updates.example;
' self-signed: data/<host>.pem is the certificate Mono must trust) and refused for others.
' Each request goes to the handlers of its host (see Handler.vb), then to the static file
' data/<host>/<path> ("index.html" for a folder), else 404.
'   mono WebServer.exe [port]        (port 8080 when not given)
'   WEBSERVER_DATA     the data folder (default: <this exe>/../../../data, the project's data/)
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading

Public Module Server

    Public DataDir As String
    Private ReadOnly dHandlers As New Dictionary(Of String, List(Of IHostHandler))(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Sub Main(ByVal args() As String)
        Dim iPort As Integer = 8080
        If args.Length > 0 Then iPort = CInt(args(0))
        DataDir = Environment.GetEnvironmentVariable("WEBSERVER_DATA")
        If String.IsNullOrEmpty(DataDir) Then DataDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "data")
        DataDir = Path.GetFullPath(DataDir)

        For Each t As Type In Assembly.GetExecutingAssembly().GetTypes()
            If GetType(IHostHandler).IsAssignableFrom(t) AndAlso Not t.IsInterface AndAlso Not t.IsAbstract Then
                Dim h As IHostHandler = CType(Activator.CreateInstance(t), IHostHandler)
                For Each sHost As String In h.Hosts
                    If Not dHandlers.ContainsKey(sHost) Then dHandlers.Add(sHost, New List(Of IHostHandler))
                    dHandlers(sHost).Add(h)
                Next
            End If
        Next

        Dim listener As New TcpListener(IPAddress.Loopback, iPort)
        listener.Start()
        Console.WriteLine("WebServer listening on 127.0.0.1:" & iPort & ", data " & DataDir)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim th As New Thread(Sub() Serve(client))
            th.IsBackground = True
            th.Start()
        Loop
    End Sub

    ' One connection: requests one after another while keep-alive holds.
    Private Sub Serve(ByVal client As TcpClient)
        Try
            client.ReceiveTimeout = 30000
            Dim ns As Stream = client.GetStream()
            Dim rd As New BufferedStream(ns)
            Do
                Dim req As Request = ReadRequest(rd, ns)
                If req Is Nothing Then Exit Do
                Dim res As Response
                Dim bKeep As Boolean = KeepAlive(req)
                If req.Method = "CONNECT" AndAlso File.Exists(Path.Combine(DataDir, req.Host & ".pfx")) Then
                    ' The tunnel: TLS as the host, then its requests as usual over the decrypted stream.
                    Dim b() As Byte = Latin1.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                    ns.Write(b, 0, b.Length)
                    Dim ssl As New SslStream(ns)
                    ssl.AuthenticateAsServer(New X509Certificate2(Path.Combine(DataDir, req.Host & ".pfx"), ""))
                    Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") & " " & req.RequestLine & " -> TLS")
                    ns = ssl
                    rd = New BufferedStream(ssl)
                    Continue Do
                ElseIf req.Method = "CONNECT" Then
                    res = Response.Text(501, "CONNECT (https) is not served by this stand-in" & vbLf)
                    bKeep = False
                ElseIf req.Url Is Nothing Then
                    res = Response.Text(400, "Bad request" & vbLf)
                    bKeep = False
                Else
                    res = Dispatch(req)
                End If
                WriteResponse(ns, res, bKeep)
                Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") & " " & req.RequestLine & " -> " & res.Status & " (" & res.Body.Length & " bytes)")
                If Not bKeep Then Exit Do
            Loop
        Catch ex As IOException
            ' the client closed the connection or stayed idle past the timeout
        Catch ex As Exception
            Console.WriteLine("error: " & ex.ToString())
        Finally
            client.Close()
        End Try
    End Sub

    Private Function Dispatch(ByVal req As Request) As Response
        Try
            If dHandlers.ContainsKey(req.Host) Then
                For Each h As IHostHandler In dHandlers(req.Host)
                    Dim res As Response = h.Handle(req)
                    If res IsNot Nothing Then Return res
                Next
            End If
            Return StaticFile(req)
        Catch ex As Exception
            Console.WriteLine("error: " & ex.ToString())
            Return Response.Text(500, "500 " & ex.Message & vbLf)
        End Try
    End Function

    ' data/<host>/<path>; a folder (or a path ending in "/") gives its index.html.
    Private Function StaticFile(ByVal req As Request) As Response
        Dim sHostDir As String = Path.Combine(DataDir, req.Host)
        Dim sFile As String = Path.GetFullPath(Path.Combine(sHostDir, req.Path.TrimStart("/"c)))
        If Not sFile.StartsWith(sHostDir, StringComparison.Ordinal) Then Return Response.NotFound(req)
        If Directory.Exists(sFile) Then sFile = Path.Combine(sFile, "index.html")
        If Not File.Exists(sFile) Then Return Response.NotFound(req)
        Return New Response(200, ContentType(sFile), File.ReadAllBytes(sFile))
    End Function

    Public Function ContentType(ByVal sFile As String) As String
        Select Case Path.GetExtension(sFile).ToLowerInvariant()
            Case ".html", ".htm", ".cgi", ".php" : Return "text/html"
            Case ".txt", ".lrc" : Return "text/plain"
            Case ".xml" : Return "text/xml"
            Case ".json" : Return "application/json"
            Case ".js" : Return "application/javascript"
            Case ".css" : Return "text/css"
            Case ".jpg", ".jpeg" : Return "image/jpeg"
            Case ".png" : Return "image/png"
            Case ".gif" : Return "image/gif"
            Case ".bmp" : Return "image/bmp"
            Case ".zip" : Return "application/zip"
            Case Else : Return "application/octet-stream"
        End Select
    End Function

    ' Reads the request line, the headers and a Content-Length body; Nothing at the end of input.
    Private Function ReadRequest(ByVal rd As Stream, ByVal ns As Stream) As Request
        Dim sLine As String = ReadLine(rd)
        While sLine = ""
            If sLine Is Nothing Then Return Nothing
            sLine = ReadLine(rd)
        End While
        Dim req As New Request
        req.RequestLine = sLine
        Dim parts() As String = sLine.Split(" "c)
        req.Method = parts(0).ToUpperInvariant()
        Dim sTarget As String = If(parts.Length > 1, parts(1), "/")
        req.Version = If(parts.Length > 2, parts(2), "HTTP/1.0")
        Do
            Dim h As String = ReadLine(rd)
            If String.IsNullOrEmpty(h) Then Exit Do
            Dim i As Integer = h.IndexOf(":"c)
            If i > 0 Then req.Headers(h.Substring(0, i).Trim()) = h.Substring(i + 1).Trim()
        Loop
        If req.Method = "CONNECT" Then
            req.Host = sTarget.Split(":"c)(0).ToLowerInvariant()
            Return req
        End If

        Dim sUrl As String = sTarget
        If Not sTarget.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then sUrl = "http://" & req.Header("Host") & sTarget
        If Uri.TryCreate(sUrl, UriKind.Absolute, req.Url) Then
            req.Host = req.Url.Host.ToLowerInvariant()
            req.Path = Uri.UnescapeDataString(req.Url.AbsolutePath)
            req.Query = req.Url.Query.TrimStart("?"c)
        End If

        If req.Header("Expect").ToLowerInvariant() = "100-continue" Then
            Dim b() As Byte = Latin1.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
            ns.Write(b, 0, b.Length)
        End If
        Dim iLen As Integer = 0
        If req.Header("Content-Length") > "" Then iLen = CInt(req.Header("Content-Length"))
        req.Body = New Byte(iLen - 1) {}
        Dim iRead As Integer = 0
        While iRead < iLen
            Dim n As Integer = rd.Read(req.Body, iRead, iLen - iRead)
            If n <= 0 Then Throw New IOException("body cut short")
            iRead += n
        End While
        Return req
    End Function

    ' One line without its CR LF; Nothing at the end of input.
    Private Function ReadLine(ByVal rd As Stream) As String
        Dim b As New List(Of Byte)
        Do
            Dim c As Integer = rd.ReadByte()
            If c < 0 Then
                If b.Count = 0 Then Return Nothing
                Exit Do
            End If
            If c = 10 Then Exit Do
            If c <> 13 Then b.Add(CByte(c))
        Loop
        Return Latin1.GetString(b.ToArray())
    End Function

    ' HTTP/1.1 keeps the connection unless "close" is asked; HTTP/1.0 only when "keep-alive" is.
    Private Function KeepAlive(ByVal req As Request) As Boolean
        Dim sConn As String = (req.Header("Connection") & "," & req.Header("Proxy-Connection")).ToLowerInvariant()
        If req.Version = "HTTP/1.1" Then Return Not sConn.Contains("close")
        Return sConn.Contains("keep-alive")
    End Function

    Private Sub WriteResponse(ByVal ns As Stream, ByVal res As Response, ByVal bKeep As Boolean)
        Dim sb As New StringBuilder
        sb.Append("HTTP/1.1 " & res.Status & " " & Reason(res.Status) & vbCrLf)
        sb.Append("Content-Type: " & res.ContentType & vbCrLf)
        sb.Append("Content-Length: " & res.Body.Length & vbCrLf)
        sb.Append("Connection: " & If(bKeep, "keep-alive", "close") & vbCrLf)
        For Each h As String In res.Headers
            sb.Append(h & vbCrLf)
        Next
        sb.Append(vbCrLf)
        Dim head() As Byte = Encoding.UTF8.GetBytes(sb.ToString())
        ns.Write(head, 0, head.Length)
        ns.Write(res.Body, 0, res.Body.Length)
        ns.Flush()
    End Sub

    Private Function Reason(ByVal iStatus As Integer) As String
        Select Case iStatus
            Case 200 : Return "OK"
            Case 302 : Return "Found"
            Case 400 : Return "Bad Request"
            Case 403 : Return "Forbidden"
            Case 404 : Return "Not Found"
            Case 500 : Return "Internal Server Error"
            Case 501 : Return "Not Implemented"
            Case Else : Return "Status"
        End Select
    End Function

End Module
