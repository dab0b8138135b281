' Stand-in web server (part of stubs/WebServer, which replaces the outside web sites the
' programs call): the request, the response and the handler interface.
'
' How to add a host: write a new file in this folder with a class that implements IHostHandler.
' Hosts names the host names it answers (lower case, without port, e.g. "www.example.jp");
' Handle gets each request for those hosts and returns a Response, or Nothing to let the server
' serve the static file data/<host>/<path> (the query is ignored there) or answer 404. Classes are
' found by reflection when the server starts, so no other file needs an edit. Put the handler's
' data beside the static files, under data/<host>/ (Server.DataDir gives the folder).
' The lyrics sites and the album-art sites go in such files (one per site or per family).
Public Interface IHostHandler
    ReadOnly Property Hosts As String()
    Function Handle(ByVal req As Request) As Response
End Interface

Public Class Request
    Public Method As String
    Public RequestLine As String
    Public Version As String
    ' Host in lower case without the port; Path is the unescaped path ("/dl/downc.cgi");
    ' Query is the raw text after "?" without it ("2300a"), or "".
    Public Host As String
    Public Path As String
    Public Query As String
    Public Url As Uri
    Public Headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Body As Byte() = New Byte() {}

    ' The header's value, or "" when it was not sent.
    Public Function Header(ByVal sName As String) As String
        If Headers.ContainsKey(sName) Then Return Headers(sName)
        Return ""
    End Function
End Class

Public Class Response
    Public Status As Integer
    Public ContentType As String
    Public Body As Byte()
    ' Extra header lines, e.g. "Set-Cookie: a=b".
    Public Headers As New List(Of String)

    Public Sub New(ByVal iStatus As Integer, ByVal sContentType As String, ByVal bBody As Byte())
        Status = iStatus
        ContentType = sContentType
        Body = bBody
    End Sub

    ' A text answer in the given encoding (Shift-JIS pages: Encoding.GetEncoding(932)).
    Public Shared Function Text(ByVal iStatus As Integer, ByVal sText As String, Optional ByVal sContentType As String = "text/plain", Optional ByVal enc As Encoding = Nothing) As Response
        If enc Is Nothing Then enc = New UTF8Encoding(False)
        Return New Response(iStatus, sContentType, enc.GetBytes(sText))
    End Function

    Public Shared Function NotFound(ByVal req As Request) As Response
        Return Text(404, "404 Not Found: " & req.Url.ToString() & vbLf)
    End Function
End Class
