Imports System.Web
Partial Public Class clsSearchLyrics
    ''' <summary>
    ''' Dictionary.Add throws on a duplicate key, while assigning through the indexer replaces the
    ''' earlier result.
    ''' </summary>
    Public Results As New Dictionary(Of String, clsResult)

    Private sNowSite As String = "map"
    Private sTitle As String = ""
    Private sArtist As String = ""
    Private bHitStop As Boolean = False
    ''' <summary>
    ''' Encoding.Unicode is UTF-16 little-endian, not UTF-8.
    ''' </summary>
    Private unicode As System.Text.Encoding = System.Text.Encoding.Unicode
    ''' <summary>
    ''' This runs each time the object is created, so if the shift-jis code page cannot be loaded,
    ''' GetEncoding throws and construction fails.
    ''' </summary>
    Private sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift-jis")
    Private cs As New clsStringTreat
    ''' <summary>
    ''' Paging starts at 1. The Page setter stores any Integer as given, including zero or negative
    ''' values.
    ''' </summary>
    Private lPage As Integer = 1
    Private bNextPage As Boolean = False
    Private bHit As Boolean = False
    Private lKeyword As Integer = 1
    Private lSpecialMode As Integer = 0
    Private sSpecialWord As String = ""
    Private bSpecialEx As Boolean = False
    Private iTimeOut As Integer = 100000
    Private stCnt As String = ""

    Public Property tCnt As String
        Get
            Return stCnt
        End Get
        Set(ByVal value As String)
            stCnt = value
        End Set
    End Property

    Public Property TimeOut As Integer
        Get
            Return iTimeOut
        End Get
        Set(ByVal value As Integer)
            ' The timeout is also stored unchecked.
            iTimeOut = value
        End Set
    End Property

    Public Property SpecialEx As Boolean
        Get
            Return bSpecialEx
        End Get
        Set(ByVal value As Boolean)
            bSpecialEx = value
        End Set
    End Property

    Public Property SpecialWord As String
        Get
            Return sSpecialWord
        End Get
        Set(ByVal value As String)
            sSpecialWord = value
        End Set
    End Property

    Public Property SpecialMode As Integer
        Get
            Return lSpecialMode
        End Get
        Set(ByVal value As Integer)
            lSpecialMode = value
        End Set
    End Property

    Public Property Keyword As Integer
        Get
            Return lKeyword
        End Get
        Set(ByVal value As Integer)
            lKeyword = value
        End Set
    End Property

    Public Property SearchSite As String
        Get
            Return sNowSite
        End Get
        Set(ByVal value As String)
            sNowSite = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return sTitle
        End Get
        Set(ByVal value As String)
            sTitle = value
        End Set
    End Property

    Public Property Artist As String
        Get
            Return sArtist
        End Get
        Set(ByVal value As String)
            sArtist = value
        End Set
    End Property

    Public Property HitStop As Boolean
        Get
            Return bHitStop
        End Get
        Set(ByVal value As Boolean)
            bHitStop = value
        End Set
    End Property

    Public Property Page As Integer
        Get
            Return lPage
        End Get
        Set(ByVal value As Integer)
            lPage = value

        End Set
    End Property

    ''' <summary>
    ''' NextPage and Hit have no setters, so only code inside this class, in any of its partial
    ''' files, can change them.
    ''' </summary>
    Public ReadOnly Property NextPage As Boolean
        Get
            Return bNextPage
        End Get
    End Property

    Public ReadOnly Property Hit As Boolean
        Get
            Return bHit
        End Get
    End Property

    Private sReferer As String = ""
    Public Property Referer As String
        Get
            Return sReferer
        End Get
        Set(ByVal value As String)
            sReferer = value
        End Set
    End Property

    Private cWA As New clsWebAccess

    ''' <summary>
    ''' Searches one page of one site (SearchSite) and fills Results. BGW/BGW2 run it on their
    ''' worker thread; FormMain then lists Results, stops on Hit when HitStop is set, runs it again
    ''' for the next page while NextPage is set (tCnt holds that page's address) and otherwise
    ''' clears tCnt and moves on to the next site.
    ''' Keyword: the special word in special search; else the title or the artist as
    ''' IsKeywordTitle says for the keyword mode (1 title, 2 artist, 3 the longer, 4 the length
    ''' rule); an empty title searches by artist, and sites that read no artist (bArtist False) are
    ''' always searched by title. A site whose address or post has [ARTIST] gets both.
    ''' </summary>
    Public Sub SearchStart(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim site As clsSite = Opt.dSite(sNowSite)
        Dim sEnc As String = SiteEncoding(site)
        Dim sURL As String
        Dim sHTML As String
        Dim sWord As String
        Dim sWordA As String = ""

        Results.Clear()
        bHit = False
        bNextPage = False

        If worker.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        ' □ sites (bBothOnly) search only with both title and artist.
        If site.bBothOnly And (sTitle = "" Or sArtist = "") Then Exit Sub

        If lSpecialMode > 0 Then
            sWord = sSpecialWord
        ElseIf InStr(site.sSearchURL & site.sPost, "[ARTIST]", CompareMethod.Text) > 0 Then
            sWord = sTitle
            sWordA = sArtist
        ElseIf sTitle = "" Then
            sWord = sArtist
        ElseIf sArtist = "" Or Not site.bArtist Then
            sWord = sTitle
        ElseIf IsKeywordTitle(lKeyword, sTitle, sArtist) Then
            sWord = sTitle
        Else
            sWord = sArtist
        End If
        If Opt.bRemoveSymbol Then
            sWord = RemoveSymbol(sWord)
            sWordA = RemoveSymbol(sWordA)
        End If

        cWA.TimeOut = iTimeOut
        cWA.Referer = IIf(sReferer > "", sReferer, site.sURL)

        If stCnt > "" Then
            '次ページ
            sURL = stCnt
            sHTML = cWA.GetHTML(sURL, sEnc)
        Else
            lPage = 1
            If InStr(site.sSearchURL, "[TITLE]", CompareMethod.Text) = 0 Then
                ' sSearchURL is a sample lyric page: the page is addressed from artist and title,
                ' and it is a result when it exists and names the title.
                sURL = LyricsPageURL()
                If sURL = "" Then Exit Sub
                sHTML = cWA.GetHTML(sURL, sEnc)
                If sHTML <> "タイムアウト" And InStr(sHTML, sTitle, CompareMethod.Text) > 0 Then
                    AddResult(site, sURL, sURL, sTitle, sArtist, "")
                End If
                Exit Sub
            End If
            If sWord = "" Then Exit Sub
            sURL = site.sSearchURL
            If site.sPost > "" Then
                sHTML = cWA.PostHTML(sURL, FillWords(site.sPost, sWord, sWordA, sEnc), sEnc, "", "application/x-www-form-urlencoded")
            Else
                sURL = FillWords(sURL, sWord, sWordA, sEnc)
                sHTML = cWA.GetHTML(sURL, sEnc)
            End If
        End If

        If worker.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If
        If sHTML = "タイムアウト" Then Exit Sub

        ReadResultPage(site, sURL, sHTML)
    End Sub

    ''' <summary>
    ''' Reads a result page the same way for every site: each link whose address is a lyric page of
    ''' the site (LyricsCode) is a result and its text the title; the texts after it, up to the next
    ''' such link or the end of its row (tr, li), give the artist first (on sites that read it,
    ''' bArtist) and the Lyrics column the rest. Out of special search, and in it with SpecialEx, a
    ''' result must match the title, and on sites other than bBoth the artist too, where both are
    ''' known. A link named "次へ", "Next", "»" and the like is the next page. With HitStop the page
    ''' ends at the first exact hit ("**"), which is then the last result and the one selected.
    ''' </summary>
    Private Sub ReadResultPage(ByVal site As clsSite, ByVal sURL As String, ByVal sHTML As String)
        Dim ms As System.Text.RegularExpressions.MatchCollection
        Dim sLinks As New List(Of String)
        Dim sCodes As New List(Of String)
        Dim sNext As String = ""
        Dim sNextText As String = "^(次へ|次の|次ページ|next|next page|»|>|>>)\s*(»|>|>>)?$"
        Dim sFT As String = cs.FazzyString(sTitle)
        Dim sFA As String
        Dim i, j, iEnd As Integer

        If site.bAbroad Then
            sFA = cs.FazzyString2(sArtist)
        Else
            sFA = cs.FazzyString(sArtist)
        End If

        ms = System.Text.RegularExpressions.Regex.Matches(sHTML, "<a\s[^>]*?href\s*=\s*[""']?([^""'\s>]*)[^>]*>(.*?)</a>", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline)
        For i = 0 To ms.Count - 1
            Dim u As Uri = Nothing
            If Uri.TryCreate(New Uri(sURL), HttpUtility.HtmlDecode(ms(i).Groups(1).Value), u) Then
                sLinks.Add(u.AbsoluteUri)
            Else
                sLinks.Add("")
            End If
            sCodes.Add(LyricsCode(site, sLinks(i)))
        Next

        For i = 0 To ms.Count - 1
            Dim sT As String = TrimF(ms(i).Groups(2).Value)
            Dim sA As String = ""
            Dim sLunk As String

            If System.Text.RegularExpressions.Regex.IsMatch(sT, sNextText, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                If sNext = "" And sLinks(i) > "" And sLinks(i) <> sURL Then sNext = sLinks(i)
                Continue For
            End If
            If sCodes(i) = "" OrElse Results.ContainsKey(sCodes(i)) Then Continue For

            ' The row: up to the next lyric link or the end of the row.
            iEnd = sHTML.Length
            For j = i + 1 To ms.Count - 1
                If sCodes(j) > "" Then
                    iEnd = ms(j).Index
                    Exit For
                End If
            Next
            Dim sRow As String = sHTML.Substring(ms(i).Index + ms(i).Length, iEnd - ms(i).Index - ms(i).Length)
            sRow = System.Text.RegularExpressions.Regex.Split(sRow, "</tr|</li", System.Text.RegularExpressions.RegexOptions.IgnoreCase)(0)
            Dim sCells As New List(Of String)
            For Each sC As String In System.Text.RegularExpressions.Regex.Split(sRow, "<[^>]*>")
                sC = TrimF(sC)
                If RemoveSymbol(sC) > "" Then sCells.Add(sC)
            Next

            If sNowSite = "listen" Then
                ' Listen Japan names a song "Title (Artist)".
                DevideTAatListenJapan(ms(i).Groups(2).Value, sT, sA)
            ElseIf site.bArtist And sCells.Count > 0 Then
                sA = sCells(0)
                sCells.RemoveAt(0)
            End If
            If sT = "" Then Continue For

            If lSpecialMode = 0 Or bSpecialEx Then
                If sTitle > "" AndAlso Not cs.CheckString(sT, sTitle) Then Continue For
                If sArtist > "" And sA > "" And Not site.bBoth AndAlso Not cs.CheckString(sA, sArtist) Then Continue For
            End If

            If site.bAbroad Then
                sLunk = cs.CheckLunk2(sFT, sFA, sT, sA, bHit)
            Else
                sLunk = cs.CheckLunk(sFT, sFA, sT, sA, bHit)
            End If
            AddResult(site, sCodes(i), sLinks(i), sT, sA, String.Join(" / ", sCells.ToArray()), sLunk)
            If bHit And bHitStop Then Exit For
        Next

        If sNext > "" And Not (bHit And bHitStop) Then
            bNextPage = True
            stCnt = sNext
            lPage += 1
        Else
            stCnt = ""
            lPage = 1
        End If
    End Sub

    Private Sub AddResult(ByVal site As clsSite, ByVal sCode As String, ByVal sURL As String, ByVal sT As String, ByVal sA As String, ByVal sLyrics As String, Optional ByVal sLunk As String = "")
        Dim r As New clsResult
        If sLunk = "" Then sLunk = cs.CheckLunk(cs.FazzyString(sTitle), cs.FazzyString(sArtist), sT, sA, bHit)
        r.Title = sT
        r.Artist = sA
        r.Code = sCode
        r.SiteName = site.sName
        r.Lyrics = sLyrics
        r.Lunk = sLunk
        r.URL = sURL
        r.Site = sNowSite
        Results(sCode) = r
    End Sub

    ''' <summary>
    ''' The code clsGetLyrics.GetLyrics takes for the site from a lyric page address, or "" when
    ''' the address is no lyric page of the site: the part after the fixed address clsGetLyrics
    ''' puts before the code, else the whole address on the host of the site's sURL.
    ''' </summary>
    Private Function LyricsCode(ByVal site As clsSite, ByVal sLink As String) As String
        Dim sPattern As String
        Dim m As System.Text.RegularExpressions.Match
        If sLink = "" Then Return ""
        Select Case sNowSite
            Case "map" : sPattern = "^http://www\.utamap\.com/showkasi\.php\?surl=(.+)$"
            Case "net" : sPattern = "^http://www\.uta-net\.com/user/phplib/view_[0-9]\.php\?ID=(.+)$"
            Case "ten" : sPattern = "^http://utaten\.com(/.+)$"
            Case "petit" : sPattern = "^http://petitlyrics\.com/lyrics/(.+)$"
            Case "navi" : sPattern = "^http://kashinavi\.com/song_view\.html\?(.+)$"
            Case "goo" : sPattern = "^http://music\.goo\.ne\.jp(/.+)$"
            Case "astra" : sPattern = "^http://lyrics\.astraweb\.com(/.+)$"
            Case "listen" : sPattern = "^http://listen\.jp/store/(.+)$"
            Case Else : sPattern = "^(http://" & System.Text.RegularExpressions.Regex.Escape(New Uri(site.sURL).Host) & "/.+)$"
        End Select
        m = System.Text.RegularExpressions.Regex.Match(sLink, sPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If m.Success Then Return m.Groups(1).Value
        Return ""
    End Function

    ''' <summary>
    ''' The lyric page of a site whose sSearchURL is a sample lyric page, made from artist and
    ''' title the way that sample is; "" for other sites or when a part comes out empty.
    ''' </summary>
    Private Function LyricsPageURL() As String
        Dim sA As String = OnlyAlphabet(sArtist)
        Dim sT As String = OnlyAlphabet(sTitle)
        Select Case sNowSite
            Case "az"
                If sA > "" And sT > "" Then Return "http://www.azlyrics.com/lyrics/" & sA & "/" & sT & ".html"
            Case "lod"
                If sA > "" And sT > "" Then Return "http://lyricsondemand.com/" & Left(sA, 1) & "/" & sA & "lyrics/" & sT & "lyrics.html"
            Case "oldie"
                sA = OnlyAlphabet2(sArtist)
                sT = OnlyAlphabet2(sTitle)
                If sA > "" And sT > "" Then Return "http://www.oldielyrics.com/lyrics/" & sA & "/" & sT & ".html"
            Case "ldown"
                sA = OnlyAlphabet3(sArtist)
                sT = OnlyAlphabet3(sTitle)
                If sA > "" And sT > "" Then Return "http://www.lyricsdownload.com/" & sA & "-" & sT & "-lyrics.html"
        End Select
        Return ""
    End Function

    ''' <summary>[TITLE] and [ARTIST] (in any case) filled with the words, URL-encoded in the site's encoding.</summary>
    Private Function FillWords(ByVal S As String, ByVal sWord As String, ByVal sWordA As String, ByVal sEnc As String) As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(sEnc)
        S = Replace(S, "[TITLE]", HttpUtility.UrlEncode(sWord, enc), 1, -1, CompareMethod.Text)
        S = Replace(S, "[ARTIST]", HttpUtility.UrlEncode(sWordA, enc), 1, -1, CompareMethod.Text)
        Return S
    End Function

    ''' <summary>
    ''' The encoding of a site's pages and queries, as clsGetLyrics reads its lyric pages: the
    ''' Shift-JIS and EUC-JP sites by name, the foreign sites ISO-8859-1, the rest UTF-8.
    ''' </summary>
    Private Function SiteEncoding(ByVal site As clsSite) As String
        Select Case sNowSite
            Case "map", "net", "jtotal", "navi", "listen", "kashizo", "gakki"
                Return "shift-jis"
            Case "goo"
                Return "euc-jp"
            Case "freak"
                Return "utf-8"
        End Select
        If site.bAbroad Then Return "iso-8859-1"
        Return "utf-8"
    End Function
End Class
