' Stand-in web server: the album-art sites albumart.org, images.google.co.jp, tower.jp and
' hmv.co.jp, replacing the outside sites that FormAlbumArt searches (SearchStartAAOrg,
' SearchStartGoogle, SearchStartTower, SearchStartHMV) and whose cover images it downloads.
' The result pages are built from data/albums.txt (made-up albums) by the words of the query: an
' album is listed when every word is found in it (case ignored). The images the pages point to
' (any path ending in _<W>x<H>.jpg or .png on these hosts) are blank images of that size, drawn
' on request. Each result links a small detail page.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions
Imports System.Web

Public Class AlbumArtSites
    Implements IHostHandler

    Private Class Album
        Public Id As String
        Public No As Integer
        Public Artist As String
        Public Title As String
        Public ReleaseDate As String   ' yyyy-MM-dd
        Public Label As String
        Public Format As String
        Public Width As Integer
        Public Height As Integer
        Public Price As Integer
    End Class

    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding(932)

    Public ReadOnly Property Hosts As String() Implements IHostHandler.Hosts
        Get
            Return New String() {"www.albumart.org", "albumart.org", "images.google.co.jp", "tower.jp", "www.hmv.co.jp", "hmv.co.jp"}
        End Get
    End Property

    Public Function Handle(ByVal req As Request) As Response Implements IHostHandler.Handle
        Dim m As Match = Regex.Match(req.Path, "_([0-9]+)x([0-9]+)\.(jpg|jpeg|png)$", RegexOptions.IgnoreCase)
        If m.Success Then Return BlankImage(CInt(m.Groups(1).Value), CInt(m.Groups(2).Value), m.Groups(3).Value.ToLowerInvariant())

        Select Case req.Host
            Case "www.albumart.org", "albumart.org"
                Dim q = HttpUtility.ParseQueryString(req.Query, Encoding.UTF8)
                If req.Path = "/index.php" Then Return AAOrgPage(q("searchkey"))
                If req.Path = "/index_detail.php" Then Return DetailPage(FindById(q("asin")), "AlbumArt.org", "http://www.albumart.org/images/", Encoding.UTF8)
            Case "images.google.co.jp"
                Dim q = HttpUtility.ParseQueryString(req.Query, Encoding.UTF8)
                If req.Path = "/images" Then Return GooglePage(q("q"))
                If req.Path = "/imgres" Then
                    Dim r As Response = Response.Text(302, "", "text/plain")
                    r.Headers.Add("Location: " & q("imgrefurl"))
                    Return r
                End If
            Case "tower.jp"
                Dim q = HttpUtility.ParseQueryString(req.Query, Encoding.UTF8)
                If req.Path = "/search/advanced/item/search" Then Return TowerPage(q("artistName"), q("itemName"))
                m = Regex.Match(req.Path, "^/item/([0-9]+)$")
                If m.Success Then Return DetailPage(FindByNo(CInt(m.Groups(1).Value) - 1000000), "TOWER RECORDS", "http://tower.jp/images/item/", Encoding.UTF8)
            Case "www.hmv.co.jp", "hmv.co.jp"
                Dim q = HttpUtility.ParseQueryString(req.Query, SJIS)
                If req.Path = "/search/list/" Then Return HMVPage(q("artist"), q("title"))
                m = Regex.Match(req.Path, "^/product/detail/([0-9]+)$")
                If m.Success Then Return DetailPage(FindByNo(CInt(m.Groups(1).Value) - 3000000), "HMV", "http://www.hmv.co.jp/image/jacket/", SJIS)
        End Select
        Return Nothing
    End Function

    '--- data ---

    Private Shared Function LoadAlbums() As List(Of Album)
        Dim l As New List(Of Album)
        For Each sLine As String In File.ReadAllLines(Path.Combine(Server.DataDir, "albums.txt"), Encoding.UTF8)
            If sLine.StartsWith("#") OrElse sLine.Trim() = "" Then Continue For
            Dim a() As String = sLine.Split(ControlChars.Tab)
            Dim sz() As String = a(6).Split("x"c)
            l.Add(New Album With {.Id = a(0), .No = l.Count + 1, .Artist = a(1), .Title = a(2), .ReleaseDate = a(3), .Label = a(4),
                                  .Format = a(5), .Width = CInt(sz(0)), .Height = CInt(sz(1)), .Price = CInt(a(7))})
        Next
        Return l
    End Function

    Private Shared Function FindById(ByVal sId As String) As Album
        Return LoadAlbums().FirstOrDefault(Function(a) a.Id = sId)
    End Function

    Private Shared Function FindByNo(ByVal iNo As Integer) As Album
        Return LoadAlbums().FirstOrDefault(Function(a) a.No = iNo)
    End Function

    ' True when every word of sWords (split at spaces, also the full-width one) is in sText.
    Private Shared Function HasWords(ByVal sText As String, ByVal sWords As String) As Boolean
        For Each w As String In If(sWords, "").Split(New Char() {" "c, "　"c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If sText.IndexOf(w, StringComparison.OrdinalIgnoreCase) < 0 Then Return False
        Next
        Return True
    End Function

    Private Shared Function H(ByVal s As String) As String
        Return HttpUtility.HtmlEncode(s)
    End Function

    Private Shared Function Scaled(ByVal a As Album, ByVal dRate As Double) As String
        Return CInt(a.Width * dRate) & "x" & CInt(a.Height * dRate)
    End Function

    '--- albumart.org: index.php?searchkey=<artist album> ---

    Private Function AAOrgPage(ByVal sKey As String) As Response
        Dim sb As New StringBuilder
        sb.Append("<html><head><meta charset=""UTF-8""><title>AlbumArt.org - " & H(sKey) & "</title></head><body>" & vbLf)
        Dim l = LoadAlbums().Where(Function(a) If(sKey, "").Trim() > "" AndAlso HasWords(a.Artist & " " & a.Title, sKey)).ToList()
        sb.Append("<p class=""count"">" & l.Count & " results</p>" & vbLf & "<ul class=""results"">" & vbLf)
        For Each a As Album In l
            Dim sImg As String = "http://www.albumart.org/images/" & a.Id
            sb.Append("<li class=""result""><a href=""http://www.albumart.org/index_detail.php?asin=" & a.Id & """><img src=""" & sImg & "_160x160.jpg"" alt=""""></a>" & vbLf)
            sb.Append("<div class=""info""><span class=""title"">" & H(a.Title) & "</span> <span class=""artist"">by " & H(a.Artist) & "</span></div>" & vbLf)
            sb.Append("<a class=""large"" href=""" & sImg & "_" & Scaled(a, 1) & ".jpg"">View larger image</a></li>" & vbLf)
        Next
        sb.Append("</ul></body></html>" & vbLf)
        Return Response.Text(200, sb.ToString(), "text/html; charset=UTF-8")
    End Function

    '--- images.google.co.jp: images?q=<album artist [CD]> ---
    ' Two images an album: the full-size cover on albumart.org and a half-size PNG on hmv.co.jp,
    ' each linked through /imgres (which redirects to the page it came from).

    Private Function GooglePage(ByVal sQ As String) As Response
        Dim sb As New StringBuilder
        sb.Append("<html><head><meta charset=""UTF-8""><title>" & H(sQ) & " - Google 画像検索</title></head><body>" & vbLf & "<table class=""images""><tr>" & vbLf)
        Dim l = LoadAlbums().Where(Function(a) If(sQ, "").Trim() > "" AndAlso HasWords(a.Artist & " " & a.Title & " " & a.Format, sQ)).ToList()
        For Each a As Album In l
            Dim aImg(,) As String = {{"http://www.albumart.org/images/" & a.Id & "_" & Scaled(a, 1) & ".jpg", "http://www.albumart.org/index_detail.php?asin=" & a.Id, "1", "jpg"},
                                      {"http://www.hmv.co.jp/image/jacket/" & a.Id & "_" & Scaled(a, 0.5) & ".png", "http://www.hmv.co.jp/product/detail/" & (3000000 + a.No), "0.5", "png"}}
            For i As Integer = 0 To 1
                Dim dRate As Double = Val(aImg(i, 2))
                Dim sHref As String = "/imgres?imgurl=" & HttpUtility.UrlEncode(aImg(i, 0)) & "&imgrefurl=" & HttpUtility.UrlEncode(aImg(i, 1)) &
                                      "&h=" & CInt(a.Height * dRate) & "&w=" & CInt(a.Width * dRate) & "&tbnid=" & a.Id & "-" & i
                sb.Append("<td><a href=""" & H(sHref) & """><img src=""http://images.google.co.jp/thumb/" & a.Id & "-" & i & "_120x120.jpg"" width=""120"" height=""120""></a><br>")
                sb.Append("<span class=""t"">" & H(a.Title) & " / " & H(a.Artist) & "</span><br><span class=""s"">" & Scaled(a, dRate).Replace("x", " × ") & " - " & aImg(i, 3) & "</span><br><cite>" & New Uri(aImg(i, 1)).Host & "</cite></td>" & vbLf)
            Next
        Next
        sb.Append("</tr></table></body></html>" & vbLf)
        Return Response.Text(200, sb.ToString(), "text/html; charset=UTF-8")
    End Function

    '--- tower.jp: search/advanced/item/search?artistName=<artist>&itemName=<album>&... ---

    Private Function TowerPage(ByVal sArtist As String, ByVal sItem As String) As Response
        Dim sb As New StringBuilder
        sb.Append("<html><head><meta charset=""UTF-8""><title>詳細検索結果 - TOWER RECORDS ONLINE</title></head><body>" & vbLf & "<div class=""searchResult"">" & vbLf)
        Dim l = LoadAlbums().Where(Function(a) (If(sArtist, "") & If(sItem, "")).Trim() > "" AndAlso HasWords(a.Artist, sArtist) AndAlso HasWords(a.Title, sItem)).ToList()
        For Each a As Album In l
            Dim sUrl As String = "http://tower.jp/item/" & (1000000 + a.No)
            Dim sImg As String = "http://tower.jp/images/item/" & a.Id
            sb.Append("<div class=""item"">" & vbLf)
            sb.Append("<div class=""itemImg""><a href=""" & sUrl & """><img src=""" & sImg & "_120x120.jpg"" alt=""" & H(a.Title) & """></a>")
            sb.Append("<a class=""large"" href=""" & sImg & "_" & Scaled(a, 0.8) & ".jpg"">拡大</a></div>" & vbLf)
            sb.Append("<div class=""itemInfo"">" & vbLf)
            sb.Append("<p class=""title""><a href=""" & sUrl & """>" & H(a.Title) & "</a></p>" & vbLf)
            sb.Append("<p class=""artist""><a href=""http://tower.jp/artist/" & a.No & """>" & H(a.Artist) & "</a></p>" & vbLf)
            sb.Append("<p class=""format"">" & H(a.Format) & "</p>" & vbLf)
            sb.Append("<p class=""date"">発売日：" & a.ReleaseDate.Replace("-", "/") & "</p>" & vbLf)
            sb.Append("<p class=""label"">" & H(a.Label) & "</p>" & vbLf)
            sb.Append("<p class=""price"">￥" & a.Price.ToString("#,0") & "</p>" & vbLf)
            sb.Append("<p class=""jan"">JAN：49" & (1000000000L + a.No).ToString("00000000000") & "</p>" & vbLf)
            sb.Append("</div></div><!-- /item -->" & vbLf)
        Next
        sb.Append("</div></body></html>" & vbLf)
        Return Response.Text(200, sb.ToString(), "text/html; charset=UTF-8")
    End Function

    '--- hmv.co.jp: search/list/?adv=1&...&artist=<artist>&title=<album>&... (Shift_JIS) ---

    Private Function HMVPage(ByVal sArtist As String, ByVal sTitle As String) As Response
        Dim sb As New StringBuilder
        sb.Append("<html><head><meta http-equiv=""Content-Type"" content=""text/html; charset=Shift_JIS""><title>検索結果 - HMV</title></head><body>" & vbLf & "<div class=""resultList"">" & vbLf)
        Dim l = LoadAlbums().Where(Function(a) (If(sArtist, "") & If(sTitle, "")).Trim() > "" AndAlso HasWords(a.Artist, sArtist) AndAlso HasWords(a.Title, sTitle)).ToList()
        For Each a As Album In l
            Dim sUrl As String = "http://www.hmv.co.jp/product/detail/" & (3000000 + a.No)
            Dim sImg As String = "http://www.hmv.co.jp/image/jacket/" & a.Id
            Dim d() As String = a.ReleaseDate.Split("-"c)
            sb.Append("<table class=""item""><tr>" & vbLf)
            sb.Append("<td class=""photo""><a href=""" & sUrl & """><img src=""" & sImg & "_100x100.jpg""></a><br><a class=""zoom"" href=""" & sImg & "_" & Scaled(a, 0.6) & ".jpg"">拡大画像</a></td>" & vbLf)
            sb.Append("<td class=""detail""><a class=""title"" href=""" & sUrl & """>" & H(a.Title) & "</a><br>" & vbLf)
            sb.Append("<a class=""artist"" href=""http://www.hmv.co.jp/artist/" & a.No & "/"">" & H(a.Artist) & "</a><br>" & vbLf)
            sb.Append("<span class=""spec"">" & H(a.Format) & " / " & H(a.Label) & " / 発売日 " & d(0) & "年" & d(1) & "月" & d(2) & "日</span><br>" & vbLf)
            sb.Append("価格（税込） <span class=""price"">" & a.Price.ToString("#,0") & "円</span></td>" & vbLf)
            sb.Append("</tr></table>" & vbLf)
        Next
        sb.Append("</div></body></html>" & vbLf)
        Return Response.Text(200, sb.ToString(), "text/html; charset=Shift_JIS", SJIS)
    End Function

    '--- a result's page (the program opens it in the browser) ---

    Private Function DetailPage(ByVal a As Album, ByVal sSite As String, ByVal sImgBase As String, ByVal enc As Encoding) As Response
        If a Is Nothing Then Return Response.Text(404, "404 Not Found" & vbLf)
        Dim s As String = "<html><head><meta charset=""" & enc.WebName & """><title>" & H(a.Title) & " / " & H(a.Artist) & " - " & sSite & "</title></head><body>" & vbLf &
                          "<h1>" & H(a.Title) & "</h1><p>" & H(a.Artist) & "</p><p>" & H(a.Label) & " " & a.ReleaseDate & " " & H(a.Format) & "</p>" & vbLf &
                          "<img src=""" & sImgBase & a.Id & "_" & Scaled(a, 1) & ".jpg""></body></html>" & vbLf
        Return Response.Text(200, s, "text/html; charset=" & enc.WebName, enc)
    End Function

    '--- a blank image of the asked size ---

    Private Function BlankImage(ByVal w As Integer, ByVal h As Integer, ByVal sExt As String) As Response
        w = Math.Max(1, Math.Min(w, 2000))
        h = Math.Max(1, Math.Min(h, 2000))
        Using bmp As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.WhiteSmoke)
            End Using
            Using ms As New MemoryStream
                If sExt = "png" Then
                    bmp.Save(ms, ImageFormat.Png)
                    Return New Response(200, "image/png", ms.ToArray())
                End If
                bmp.Save(ms, ImageFormat.Jpeg)
                Return New Response(200, "image/jpeg", ms.ToArray())
            End Using
        End Using
    End Function

End Class
