' Stand-in web server: the Utasuki sign-in on joysound.com, replacing the karaoke site's member
' sign-in (clsUtasukiSession.Login posts loginId and loginPass). It checks them against
' data/utasuki-accounts.txt (one "id<TAB>password" a line) and answers the member greeting with
' a session cookie, or the guest greeting (">ようこそ！ゲストさん<", which the code reads as a
' failed sign-in) when they do not match. logout.htm is a static page under
' data/joysound.com/ex/utasuki/.
Imports System.Web

Public Class UtasukiHandler
    Implements IHostHandler

    Public ReadOnly Property Hosts As String() Implements IHostHandler.Hosts
        Get
            Return New String() {"joysound.com"}
        End Get
    End Property

    Public Function Handle(ByVal req As Request) As Response Implements IHostHandler.Handle
        If req.Path <> "/ex/utasuki/forwardExclusiveLogin.htm" OrElse req.Method <> "POST" Then Return Nothing
        Dim form = HttpUtility.ParseQueryString(Encoding.ASCII.GetString(req.Body), Encoding.UTF8)
        Dim sId As String = form("loginId")
        Dim bOK As Boolean = False
        For Each sLine As String In File.ReadAllLines(Path.Combine(Server.DataDir, "utasuki-accounts.txt"))
            Dim a() As String = sLine.Split(ControlChars.Tab)
            If a.Length = 2 AndAlso sId > "" AndAlso a(0) = sId AndAlso a(1) = form("loginPass") Then bOK = True
        Next
        Dim sName As String = If(bOK, HttpUtility.HtmlEncode(sId), "ゲスト")
        Dim res As Response = Response.Text(200, "<html><head><meta charset=""UTF-8""><title>うたスキ</title></head>" & vbLf & _
            "<body><p class=""welcome"">ようこそ！" & sName & "さん</p></body></html>" & vbLf, "text/html; charset=UTF-8")
        If bOK Then res.Headers.Add("Set-Cookie: utasuki_session=" & Guid.NewGuid().ToString("N") & "; path=/")
        Return res
    End Function

End Class
