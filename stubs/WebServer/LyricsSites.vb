' Stand-in web server: the lyrics sites うたまっぷ (www.utamap.com, Cassini2's site key map),
' LyricsMania (www.lyricsmania.com, key mania) and A-Z Lyrics (www.azlyrics.com, key az),
' replacing those outside sites for Cassini2's search (clsSearchLyrics.SearchStart) and its
' lyrics fetch (clsGetLyrics.GetLyrics). The songs are made up, in data/lyrics.txt.
' - Search pages (map: /searchkasi.php?...&word=, Shift-JIS; mania: /search.php?k=, ISO-8859-1)
'   list the songs holding every word of the query (case ignored) in title, artist, lyricist,
'   composer or lyrics, two a page, with a "next" link while more are left (&page=N).
' - Lyric pages in the form clsGetLyrics reads for the key: map /showkasi.php?surl=<code> (title,
'   lyricist, composer, singer) and /phpflash/flashfalsephp.php?unum=<code> (the lyrics, UTF-8);
'   mania /<title>_lyrics_<artist>.html; az /lyrics/<artist>/<title>.html (letters and digits
'   only; A-Z Lyrics has no search here, Cassini2 addresses its pages directly).
Imports System.Text.RegularExpressions
Imports System.Web

Public Class LyricsSites
    Implements IHostHandler

    Private Class Song
        Public No As Integer
        Public Title As String = ""
        Public Artist As String = ""
        Public Lyricist As String = ""
        Public Composer As String = ""
        Public Lyrics As String = ""
    End Class

    Private Const PageSize As Integer = 2
    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding(932)
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)

    Public ReadOnly Property Hosts As String() Implements IHostHandler.Hosts
        Get
            Return New String() {"www.utamap.com", "www.lyricsmania.com", "www.azlyrics.com"}
        End Get
    End Property

    Public Function Handle(ByVal req As Request) As Response Implements IHostHandler.Handle
        Select Case req.Host
            Case "www.utamap.com" : Return UtaMap(req)
            Case "www.lyricsmania.com" : Return Mania(req)
            Case Else : Return AZ(req)
        End Select
    End Function

    ' data/lyrics.txt, read on each request so that edits show at once.
    Private Function Songs() As List(Of Song)
        Dim lst As New List(Of Song)
        Dim s As New Song
        Dim bBody As Boolean = False
        For Each sLine As String In File.ReadAllLines(Path.Combine(DataDir, "lyrics.txt"), Encoding.UTF8)
            If sLine.StartsWith("#") And Not bBody Then Continue For
            If sLine = "%%" Then
                s.No = lst.Count + 1
                s.Lyrics = s.Lyrics.TrimEnd(ControlChars.Lf)
                lst.Add(s)
                s = New Song
                bBody = False
            ElseIf bBody Then
                s.Lyrics &= sLine & vbLf
            ElseIf sLine = "" Then
                bBody = True
            ElseIf sLine.StartsWith("Title:") Then
                s.Title = sLine.Substring(6).Trim()
            ElseIf sLine.StartsWith("Artist:") Then
                s.Artist = sLine.Substring(7).Trim()
            ElseIf sLine.StartsWith("Lyricist:") Then
                s.Lyricist = sLine.Substring(9).Trim()
            ElseIf sLine.StartsWith("Composer:") Then
                s.Composer = sLine.Substring(9).Trim()
            End If
        Next
        Return lst
    End Function

    ' The songs holding every word of sWords (spaces, also full-width, part the words).
    Private Function Find(ByVal sWords As String) As List(Of Song)
        Dim lst As New List(Of Song)
        Dim words() As String = sWords.Split(New Char() {" "c, ChrW(&H3000)}, StringSplitOptions.RemoveEmptyEntries)
        If words.Length = 0 Then Return lst
        For Each s As Song In Songs()
            Dim sAll As String = s.Title & vbLf & s.Artist & vbLf & s.Lyricist & vbLf & s.Composer & vbLf & s.Lyrics
            If words.All(Function(w) sAll.IndexOf(w, StringComparison.OrdinalIgnoreCase) >= 0) Then lst.Add(s)
        Next
        Return lst
    End Function

    Private Function Page(ByVal sQuery As String) As Integer
        Dim sPage As String = HttpUtility.ParseQueryString(sQuery)("page")
        If sPage > "" AndAlso IsNumeric(sPage) Then Return Math.Max(1, CInt(sPage))
        Return 1
    End Function

    ' The address of page N: the same query with page=N.
    Private Function PageLink(ByVal sPath As String, ByVal sQuery As String, ByVal iPage As Integer) As String
        Return sPath & "?" & HttpUtility.HtmlEncode(Regex.Replace(sQuery, "&page=[0-9]*", "") & "&page=" & iPage)
    End Function

    Private Function H(ByVal s As String) As String
        Return HttpUtility.HtmlEncode(s)
    End Function

    Private Function FirstLine(ByVal s As Song) As String
        Return s.Lyrics.Split(ControlChars.Lf)(0)
    End Function

#Region "うたまっぷ (map)"

    Private Function UtaMap(ByVal req As Request) As Response
        Dim q As Collections.Specialized.NameValueCollection = HttpUtility.ParseQueryString(req.Query, SJIS)
        Dim sb As New StringBuilder
        Select Case req.Path
            Case "/searchkasi.php"
                Dim found As List(Of Song) = Find(q("word") & "")
                Dim iPage As Integer = Page(req.Query)
                sb.Append("<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=Shift_JIS""><title>歌詞検索結果 - うたまっぷ</title></head><body>" & vbLf)
                sb.Append("<p><a href=""/"">うたまっぷ トップ</a></p>" & vbLf)
                sb.Append("<p>「" & H(q("word")) & "」の検索結果 " & found.Count & "件</p>" & vbLf)
                sb.Append("<table>" & vbLf & "<tr><th>曲名</th><th>歌手名</th><th>作詞者名</th><th>作曲者名</th><th>歌い出し</th></tr>" & vbLf)
                For Each s As Song In found.Skip((iPage - 1) * PageSize).Take(PageSize)
                    sb.Append("<tr><td><a href=""showkasi.php?surl=" & MapCode(s) & """>" & H(s.Title) & "</a></td><td>" & H(s.Artist) & "</td><td>" & H(s.Lyricist) & "</td><td>" & H(s.Composer) & "</td><td>" & H(FirstLine(s)) & "</td></tr>" & vbLf)
                Next
                sb.Append("</table>" & vbLf)
                If found.Count > iPage * PageSize Then sb.Append("<p><a href=""" & PageLink("searchkasi.php", req.Query, iPage + 1) & """>次へ</a></p>" & vbLf)
                sb.Append("</body></html>" & vbLf)
            Case "/showkasi.php"
                Dim s As Song = Songs().Find(Function(x) MapCode(x) = q("surl"))
                If s Is Nothing Then Return Response.NotFound(req)
                sb.Append("<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=Shift_JIS""><title>" & H(s.Title) & " 歌詞 - うたまっぷ</title></head><body>" & vbLf)
                sb.Append("<table>" & vbLf)
                sb.Append("<tr><td><img src=""../images/utamap-s.GIF""></td><td class=""kasi1"">" & H(s.Title) & "</td></tr>" & vbLf)
                sb.Append("<tr><th>作詞</th><td class=""pad5"">" & H(s.Lyricist) & "</td></tr>" & vbLf)
                sb.Append("<tr><th>作曲</th><td class=""pad5"">" & H(s.Composer) & "</td></tr>" & vbLf)
                sb.Append("<tr><th>唄</th><td class=""pad5""><strong>" & H(s.Artist) & "</strong></td></tr>" & vbLf)
                sb.Append("</table>" & vbLf & "<div id=""kasi""><script src=""/phpflash/flashfalsephp.php?unum=" & MapCode(s) & """></script></div>" & vbLf)
                sb.Append("</body></html>" & vbLf)
            Case "/phpflash/flashfalsephp.php"
                Dim s As Song = Songs().Find(Function(x) MapCode(x) = q("unum"))
                If s Is Nothing Then Return Response.NotFound(req)
                Return Response.Text(200, "test1=" & s.No & "&test2=" & s.Lyrics, "text/plain; charset=UTF-8")
            Case "/"
                sb.Append("<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=Shift_JIS""><title>うたまっぷ</title></head><body><h1>うたまっぷ</h1><form action=""searchkasi.php""><input type=""hidden"" name=""searchname"" value=""title""><input name=""word""><input type=""hidden"" name=""act"" value=""search""><input type=""submit"" value=""検索""></form></body></html>" & vbLf)
            Case Else
                Return Response.NotFound(req)
        End Select
        Return Response.Text(200, sb.ToString(), "text/html; charset=Shift_JIS", SJIS)
    End Function

    Private Function MapCode(ByVal s As Song) As String
        Return "k-" & s.No.ToString("0000")
    End Function

#End Region

#Region "LyricsMania (mania)"

    Private Function Mania(ByVal req As Request) As Response
        Dim sb As New StringBuilder
        If req.Path = "/search.php" Then
            Dim q As Collections.Specialized.NameValueCollection = HttpUtility.ParseQueryString(req.Query, Latin1)
            Dim found As List(Of Song) = Find(q("k") & "")
            Dim iPage As Integer = Page(req.Query)
            sb.Append("<html><head><title>Search results - LyricsMania</title></head><body>" & vbLf)
            sb.Append("<a href=""/"">LyricsMania</a>" & vbLf)
            sb.Append("<h1>Results for &quot;" & H(q("k")) & "&quot;</h1>" & vbLf & "<table>" & vbLf)
            For Each s As Song In found.Skip((iPage - 1) * PageSize).Take(PageSize)
                sb.Append("<tr><td><a href=""" & ManiaPath(s) & """>" & H(s.Title) & "</a></td><td>" & H(s.Artist) & "</td></tr>" & vbLf)
            Next
            sb.Append("</table>" & vbLf)
            If found.Count > iPage * PageSize Then sb.Append("<a href=""" & PageLink("/search.php", req.Query, iPage + 1) & """>Next &raquo;</a>" & vbLf)
            sb.Append("</body></html>" & vbLf)
        ElseIf req.Path = "/" Then
            sb.Append("<html><head><title>LyricsMania</title></head><body><h1>LyricsMania</h1><form action=""/search.php""><input name=""k""><input type=""hidden"" name=""c"" value=""title""></form></body></html>" & vbLf)
        Else
            Dim s As Song = Songs().Find(Function(x) ManiaPath(x) = req.Path)
            If s Is Nothing Then Return Response.NotFound(req)
            sb.Append("<html><head><title>" & H(s.Artist) & " - " & H(s.Title) & " Lyrics</title></head><body>" & vbLf)
            sb.Append("<table><tr><td>Artist: <b><a href=""/" & Slug(s.Artist, s.No) & "_lyrics.html"">" & H(s.Artist) & " Lyrics</a></b><br>" & vbLf)
            sb.Append("Title: " & H(s.Title) & "</td></tr></table>" & vbLf)
            sb.Append("<strong>Lyrics to " & H(s.Title) & "</strong>" & vbLf)
            sb.Append("<div class=""lyrics-body"">" & vbLf)
            For Each sLine As String In s.Lyrics.Split(ControlChars.Lf)
                sb.Append(H(sLine) & "<br />" & vbLf)
            Next
            sb.Append("</div>" & vbLf & "</body></html>" & vbLf)
        End If
        Return Response.Text(200, sb.ToString(), "text/html; charset=ISO-8859-1", Latin1)
    End Function

    Private Function ManiaPath(ByVal s As Song) As String
        Return "/" & Slug(s.Title, s.No) & "_lyrics_" & Slug(s.Artist, s.No) & ".html"
    End Function

    ' Lower-case letters and digits, other runs as "_"; "song<no>" when nothing is left.
    Private Function Slug(ByVal s As String, ByVal iNo As Integer) As String
        Dim sSlug As String = Regex.Replace(s.ToLowerInvariant().Replace("'", ""), "[^a-z0-9]+", "_").Trim("_"c)
        If sSlug = "" Then sSlug = "song" & iNo
        Return sSlug
    End Function

#End Region

#Region "A-Z Lyrics (az)"

    Private Function AZ(ByVal req As Request) As Response
        Dim sb As New StringBuilder
        If req.Path = "/" Then
            sb.Append("<html><head><title>A-Z Lyrics Universe</title></head><body><h1>A-Z Lyrics</h1></body></html>" & vbLf)
            Return Response.Text(200, sb.ToString(), "text/html; charset=ISO-8859-1", Latin1)
        End If
        Dim s As Song = Songs().Find(Function(x) AZName(x.Artist) > "" And AZName(x.Title) > "" And req.Path = "/lyrics/" & AZName(x.Artist) & "/" & AZName(x.Title) & ".html")
        If s Is Nothing Then Return Response.NotFound(req)
        sb.Append("<html><head><title>" & H(s.Artist.ToUpperInvariant()) & " LYRICS - " & H(s.Title) & "</title></head><body>" & vbLf)
        sb.Append("<b>""" & H(s.Title) & """</b><br>" & vbLf)
        For Each sLine As String In s.Lyrics.Split(ControlChars.Lf)
            sb.Append(H(sLine) & "<br>" & vbLf)
        Next
        sb.Append("<!-- end of lyrics -->" & vbLf & "</body></html>" & vbLf)
        Return Response.Text(200, sb.ToString(), "text/html; charset=ISO-8859-1", Latin1)
    End Function

    ' Lower-case ASCII letters and digits only.
    Private Function AZName(ByVal s As String) As String
        Return Regex.Replace(s.ToLowerInvariant(), "[^a-z0-9]", "")
    End Function

#End Region

End Class
