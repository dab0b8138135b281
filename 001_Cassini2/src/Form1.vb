' Fetches remote settings for a lyrics-site search over HTTP, checks whether that site answers,
' and posts form data to it. clsOpt holds public option fields with defaults, and clsNavi reads
' same-named members from Opt: site switches, timeout, user agent and proxy. GetNaviCode fills the
' shared sNaviCode template and the sNaviCGI address. TransNaviCode later fills that template and
' GetNaviPost posts to that address, so GetNaviCode, usually reached through CheckNavi2, must run
' first. Every GET goes through GetHTML, which returns an empty string on any failure, so callers
' treat "" as failure rather than catching exceptions.
Imports NDde
Imports System.Threading
Imports System.IO
Imports System.Net
Imports System.Text
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.Text.UTF7Encoding
Imports System.Windows.Forms.VisualStyles
Imports Shell32

''' <summary>
''' Holds the downloaded search template, its post address and the card codes. These are instance
''' fields, so every caller must use the same clsNavi object to see what GetNaviCode and GetCardCode
''' stored.
''' </summary>
Public Class clsNavi

    ''' <summary>
    ''' Tab-delimited request template. Placeholders appear as TAB name TAB, as in the fallback set
    ''' in GetNaviCode. An empty value means it is not loaded yet, and CheckNavi2 uses that to
    ''' decide whether to fetch.
    ''' </summary>
    Public sNaviCode As String = ""
    ''' <summary>
    ''' Full post address, built by GetNaviCode from a fixed host plus the first line of the
    ''' downloaded settings.
    ''' </summary>
    Public sNaviCGI As String
    ''' <summary>
    ''' Set by CheckNavi2 to the inverse of CheckNavi, so True means the reachability probe got no
    ''' usable page in any attempt.
    ''' </summary>
    Public bNaviCancel As Boolean = False
    ''' <summary>
    ''' First line of the downloaded card settings. An empty value makes CheckCard2 fetch again.
    ''' </summary>
    Public sCardCode As String = ""
    ''' <summary>
    ''' Second line of the same download, split off in GetCardCode.
    ''' </summary>
    Public sCardCodeF As String = ""

    ''' <summary>
    ''' Loads the card codes only when the "card" site is enabled and nothing is loaded yet, so
    ''' repeated calls download at most once per successful load.
    ''' </summary>
    Friend Sub CheckCard2()

        If Opt.dSite("card").bUse = False Then Exit Sub

        ' For strings, > "" is true for any non-empty value, so this returns once a code is
        ' present.
        If sCardCode > "" Then Exit Sub

        GetCardCode()

        Exit Sub

    End Sub

    ''' <summary>
    ''' Loads the template if needed, then probes the site and warns the user when the probe fails.
    ''' Once sNaviCode is non-empty, later calls return before fetching or probing again.
    ''' </summary>
    Friend Sub CheckNavi2()

        If Opt.dSite("navi").bUse = False Then Exit Sub

        If sNaviCode > "" Then Exit Sub

        GetNaviCode()

        ' CheckNavi uses sNaviCode only to trim a local copy. The probe itself hits the site's
        ' pages directly.
        bNaviCancel = Not CheckNavi()

        ' The enabled flag was already confirmed above, so in practice only a failed probe shows
        ' the warning.
        If bNaviCancel = True And Opt.dSite("navi").bUse = True Then

            ' The message tells the user that searching this site is skipped for now, and that a
            ' configured proxy may be the reason.
            Dim sTemp As String = "現在Cassiniから歌詞ナビの検索が不可能なため、" & vbCrLf
            sTemp = sTemp & "一時的に歌詞ナビの検索をスキップいたします" & vbCrLf
            sTemp = sTemp & vbCrLf
            sTemp = sTemp & "もしプロクシを設定している場合は歌詞ナビ検索が不能になる場合がありますので" & vbCrLf
            sTemp = sTemp & "外してからCassiniを起動してみてください" & vbCrLf
            MsgBox(sTemp, MsgBoxStyle.Exclamation)

        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Returns the remote version marker only when it is the literal "STOP" or a numeric string.
    ''' Anything else, including a failed fetch, yields "".
    ''' </summary>
    Public Function GetVer() As String

        Dim sEnc As String = "shift-jis"
        Dim sURL As String = "http://updates.example/ver.txt"

        Try
            Dim sResult As String = GetHTML(sURL, sEnc)

            ' GetHTML reports failure as "", so one retry of the same URL is made before giving
            ' up.
            If sResult = "" Then sResult = GetHTML("http://updates.example/ver.txt", sEnc)

            ' IsNumeric accepts strings such as "123" or "1.5". Text with extra lines or HTML
            ' fails the check and is discarded.
            If sResult = "STOP" Or IsNumeric(sResult) Then
                Return sResult
            Else
                Return ""
            End If

        Catch ex As Exception

            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Expects at least two lines: a path appended to the fixed host to form sNaviCGI, and the
    ''' template. Any exception, such as fewer than two lines, falls back to built-in values.
    ''' </summary>
    Public Sub GetNaviCode()

        Dim sEnc As String = "shift-jis"

        Dim sResult As String
        Dim sParts() As String
        Dim sURL As String = "http://updates.example/navicode3.txt"
        Try
            sNaviCode = GetHTML(sURL, sEnc)
            ' An empty first result triggers one retry with the same URL.
            If sNaviCode = "" Then sNaviCode = GetHTML("http://updates.example/navicode3.txt", sEnc)
            ' Dropping CR lets CRLF text split cleanly on LF, so neither part keeps a stray CR.
            sNaviCode = sNaviCode.Replace(vbCr, "")
            sParts = Split(sNaviCode, vbLf)
            ' Example: a first line of "/cgi-bin/x.cgi" gives sNaviCGI as the fixed host followed
            ' by that path.
            sNaviCGI = "http://kashinavi.com" & Trim(sParts(0))
            sNaviCode = Trim(sParts(1))

        Catch ex As Exception
            ' The fallback post address is used whenever the download or parsing throws.
            sNaviCGI = "http://kashinavi.com/cgi-bin/kashi.cgi"
            ' Fallback template. After TransNaviCode with "file_no=12&ask=abc", it becomes
            ' "file_no=12&ask=abc&bak=".
            sNaviCode = "file_no=" & vbTab & "file_no" & vbTab & "&ask=" & vbTab & "ask" & vbTab & "&bak="

        End Try

        Exit Sub

    End Sub

    ''' <summary>
    ''' Splits the downloaded text on LF into sCardCode and sCardCodeF, with one retry when the
    ''' first fetch returns "".
    ''' </summary>
    Public Sub GetCardCode()

        Dim sEnc As String = "shift-jis"
        Dim sTemp As String

        Dim sParts() As String
        Dim sURL As String = "http://updates.example/cardcode2.txt"
        sCardCode = GetHTML(sURL, sEnc)
        If sCardCode = "" Then sCardCode = GetHTML("http://updates.example/cardcode2.txt", sEnc)
        sParts = Split(sCardCode, vbLf)
        sCardCode = sParts(0)
        sCardCodeF = sParts(1)

        Exit Sub

    End Sub

    ''' <summary>
    ''' Fills sNaviCode from an ampersand-separated name=value string. Each pair replaces its TAB
    ''' name TAB placeholder, and names with no placeholder leave the template unchanged. The input
    ''' is not encoded here.
    ''' </summary>
    Public Function TransNaviCode(ByVal sInput As String) As String

        Dim sResult As String
        Dim sParts() As String = Nothing
        Dim sTemp() As String
        Dim sPart As String

        sParts = Split(sInput, "&")
        sResult = sNaviCode
        For Each sPart In sParts
            ' Empty pieces, as from "a=1&&b=2" or a trailing "&", are skipped.
            If sPart > "" Then
                ' The limit of 2 keeps any further "=" inside the value, so "q=a=b" yields the
                ' name "q" and the value "a=b".
                sTemp = Split(sPart, "=", 2)
                ' The count of 1 replaces only the first matching placeholder for each pair.
                sResult = Replace(sResult, vbTab & sTemp(0) & vbTab, sTemp(1), 1)
            End If
        Next
        Return sResult

    End Function

    ''' <summary>
    ''' Fetches the short page for a song number and cuts out the text after the first "'&gt;" up to
    ''' the next `")`, removing any "&lt;p&gt;" tags. A failed fetch returns "".
    ''' </summary>
    Public Function TransNaviCode2(ByVal sInput As String) As String

        Dim sEnc As String = "shift-jis"
        Dim sURL As String = "http://kashinavi.com/s/kashi.php?no=" & sInput
        Dim sResult As String = GetHTML(sURL, sEnc)
        If sResult > "" Then
            Dim sSplit() As String = Split(sResult, "'>", 2)
            ' The second split with limit 2 stops at the first `")` after the marker, so later
            ' occurrences stay out of the result.
            sSplit = Split(sSplit(1), """)", 2)
            If sSplit(0).Contains("<p>") = True Then sSplit(0) = Replace(sSplit(0), "<p>", "")
            sResult = sSplit(0)
        End If

        Return sResult

    End Function

    ''' <summary>
    ''' Posts sPostData as a form body to sNaviCGI, using the proxy settings when enabled, and
    ''' returns the reply decoded as UTF-8. Network errors from UploadData are not caught here, so
    ''' they reach the caller.
    ''' </summary>
    Public Function GetNaviPost(ByVal sPostData As String) As String

        Dim wc As New WebClient()
        ' This setting affects WebClient string methods only. The body below is raw bytes, and the
        ' reply bytes are decoded separately.
        wc.Encoding = System.Text.Encoding.GetEncoding("utf-8")

        ' POSTするHTMLのURIを指定する
        Dim address As String = sNaviCGI
        ' POSTする文字列を、パーセントエンコーディングする
        Dim postString As Byte() = Encoding.GetEncoding("shift_jis").GetBytes(sPostData)
        ' Without this content type the server would not read the body as form fields.
        wc.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
        wc.Headers.Add("Accept-Language", "ja")
        wc.Headers.Add("Accept", "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/x-shockwave-flash, */*")

        'プロキシユーザーを作成する
        If Opt.bUseProxy Then
            Dim sProxy As String = Opt.sProxyAddress & ":" + Opt.sProxyPort
            'プロキシのサーバー名でhttpから始まらない場合には、補う
            If Not sProxy.StartsWith("http://", StringComparison.Ordinal) Then
                sProxy = "http://" & sProxy
            End If
            Dim wproxy As System.Net.WebProxy = New System.Net.WebProxy(sProxy)
            'プロキシを設定する
            wc.Proxy = wproxy
        End If

        ' HTMLのPOSTでは、データはContent-Typeがapplication/x-www-form-urlencodedのbodyで渡されるので、それをシミュレートする
        Dim postData As Byte() = wc.UploadData(address, postString)

        ' The reply is always decoded as UTF-8, whatever charset the server declares.
        Dim sResult As String = Encoding.GetEncoding("utf-8").GetString(postData)
        Return sResult

    End Function

    ''' <summary>
    ''' Returns True when one of up to eleven fetches of a random song page gets a non-empty reply
    ''' without the busy or 503 text. Song numbers come from the home page's links, or from a fixed
    ''' list when none are found.
    ''' </summary>
    Public Function CheckNavi() As Boolean

        Dim sResult As String
        Dim bResult As Boolean = False
        Dim dSong As New Dictionary(Of Integer, String)
        Dim sKeynum As String
        Dim iCnt As Integer
        Dim sHTML As String

        Dim sTest As String = Trim(sNaviCode)

        Dim sTitle As String
        Dim sArtist As String

        Dim sURL As String


        sURL = "http://www.kashinavi.com/"
        Dim sEnc As String = "shift-jis"
        ' A failed fetch returns "", which contains no marker and so leads to the fixed list.
        sHTML = GetHTML(sURL, sEnc)
        Dim sTarget As String = "song_view.html?"

        If sHTML.Contains(sTarget) = True Then

            Dim iCnt2 As Integer = 0

            Do
                ' Each pass consumes the text up to and including one link, so the loop ends when
                ' no marker is left.
                If sHTML.Contains(sTarget) = False Then Exit Do

                Dim sSplit() As String = Split(sHTML, sTarget, 2)
                ' The song id is everything after the marker up to the next double quote, which is
                ' the end of the href value.
                sSplit = Split(sSplit(1), """", 2)
                ' iCnt starts at the Integer default of 0, so keys run 0, 1, 2 and so on with no
                ' gaps, matching the random index below. A repeated link adds a repeated value,
                ' not a repeated key.
                dSong.Add(iCnt, sSplit(0))
                sHTML = sSplit(1)

                iCnt += 1

            Loop

        Else

            ' Fallback song ids, used only when the home page has no song links.
            dSong.Add(0, "27876")
            dSong.Add(1, "28496")
            dSong.Add(2, "28374")
            dSong.Add(3, "28407")
            dSong.Add(4, "28273")
            dSong.Add(5, "28448")
            dSong.Add(6, "27460")
            dSong.Add(7, "27189")

        End If

        Randomize()
        ' Rnd returns a value in [0, 1), so the index lies in 0 to Count-1. With 8 entries, Rnd
        ' 0.9 gives Int(7.2) = 7, the last key.
        iCnt = Int(Rnd() * dSong.Count)
        sKeynum = dSong(iCnt)

        ' Uses the same marker string as the scrape, so the URL is the link path followed by the
        ' chosen id.
        sURL = "http://kashinavi.com/" & sTarget & sKeynum

        Dim btemp As Boolean

        btemp = True
        sResult = ""

        ' 0 To 10 allows eleven attempts, and the first good reply ends the loop early.
        For iCnt = 0 To 10

            sResult = GetHTML(sURL, sEnc)

            ' All three must hold: no 503 text, a non-empty reply, and no busy notice from the
            ' site.
            If InStr(sResult, "503 Service Temporary") = 0 And sResult <> "" And InStr(sResult, "ただいま大変混み合っております。もうしばらく経ってからご利用ください。") = 0 Then

                btemp = False

                Exit For

            End If

        Next

        ' btemp stays True only when all eleven attempts failed, and then bResult keeps its False
        ' default.
        If btemp = True Then

        Else
            bResult = True

        End If

        Return bResult

    End Function

    ''' <summary>
    ''' Performs a GET with the configured timeout, user agent, language header and optional proxy.
    ''' The body is decoded with the named encoding. Any exception, including timeouts, HTTP error
    ''' statuses or an unknown encoding name, returns "".
    ''' </summary>
    Private Function GetHTML(ByVal sURL As String, ByVal sEnc As String) As String

        'Create a WebRequest
        Dim r1 As HttpWebRequest = CType(WebRequest.Create(sURL), HttpWebRequest)
        ' HttpWebRequest.Timeout is in milliseconds, so the clsOpt default of 10000 allows ten
        ' seconds.
        r1.Timeout = Opt.lTimeOut
        r1.UserAgent = Opt.sUA
        'Set the Accept header of the WebRequest
        r1.Headers.Add("Accept-Language", "ja")
        r1.Accept = "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/x-shockwave-flash, */*"
        Dim res As HttpWebResponse = Nothing
        Try
            'プロキシユーザーを作成する
            If Opt.bUseProxy Then
                Dim sProxy As String = Opt.sProxyAddress & ":" + Opt.sProxyPort
                'プロキシのサーバー名でhttpから始まらない場合には、補う
                If Not sProxy.StartsWith("http://", StringComparison.Ordinal) Then
                    sProxy = "http://" & sProxy
                End If
                Dim wproxy As System.Net.WebProxy = New System.Net.WebProxy(sProxy)
                'プロキシを設定する
                r1.Proxy = wproxy
            End If

            ' GetResponse throws on HTTP error statuses, which the Catch turns into "".
            res = CType(r1.GetResponse(), _
                    HttpWebResponse)
            Dim enc As System.Text.Encoding = _
                    System.Text.Encoding.GetEncoding(sEnc)
            Dim resStream As System.IO.Stream = res.GetResponseStream()
            Dim sr As New StreamReader(resStream, enc)
            Dim sResult As String = sr.ReadToEnd()
            ' Closing the reader also closes the response stream.
            sr.Close()

            Return sResult

        Catch ex As Exception

            ' res is set only after GetResponse succeeds, so earlier failures leave nothing to
            ' close.
            If res IsNot Nothing Then res.Close()
            Return ""

        End Try

    End Function

End Class

'オプション情報
Public Class clsOpt

    ''' <summary>
    ''' Public option fields with their defaults. clsNavi reads the same-named members of Opt for
    ''' site switches, timeout, user agent and proxy.
    ''' </summary>
    Public bFilter As Boolean
    Public sFilter As String
    Public bFilterReg As Boolean
    Public bExtFilter As Boolean
    ''' <summary>
    ''' Created at construction, so it is never Nothing, but it starts empty.
    ''' </summary>
    Public dExt As New Dictionary(Of String, Integer)

    Public bLyricsFolderSame As Boolean
    Public sLyricsFolder As String
    Public bSameTimeStamp As Boolean
    Public bLyricsFolderPlusPath As Boolean
    Public lLyricsFileName As Integer
    Public sLyricsFolderPlusPath As String

    ''' <summary>
    ''' Keyed by site name. clsNavi looks up "card" and "navi" and reads bUse, and a missing key
    ''' throws KeyNotFoundException.
    ''' </summary>
    Public dSite As New Dictionary(Of String, clsSite)
    ''' <summary>
    ''' Maps an integer position to a site key used in dSite.
    ''' </summary>
    Public dSiteOrder As New Dictionary(Of Integer, String)
    Public bAutoStop As Boolean
    Public bAutoSave As Boolean
    Public bAutoMultiSave As Boolean = False
    Public iAutoMultiSave As Integer = 0
    Public bSubFolder As Boolean
    Public b1SubFolder As Boolean
    Public bOpenFolder As Boolean
    Public bCutCode As Boolean
    Public bDblClkSearch As Boolean
    Public bDblClkPlay As Boolean
    Public bDblCklMediaPlayer As Boolean
    Public bSaveA As Boolean

    Public lKeyword As Integer
    Public lKeywordDetail1 As Integer
    Public lKeywordDetail2 As Integer
    Public lKeywordDetail3 As Integer
    Public lKeywordDetail4 As Integer
    Public bRestrictMaxPage As Boolean
    Public lMaxPage As Integer
    Public lMaxHit As Integer

    Public sLyricsFormat As String

    Public lSpecialSearchMode As Integer = 0
    Public sSpecialSearchKeyword As String = ""
    Public bSpecialEx As Boolean = False

    Public bRepeatTreat As Boolean = True

    Public dFutaiKeyword As New Dictionary(Of Integer, String)

    Public sFutaiCharacterTitle As String
    Public sFutaiCharacterArtist As String

    Public bFBtnSimpleTitle As Boolean
    Public bFBtnSimpleArtist As Boolean

    Public bFPrevSimpleTitle As Boolean
    Public bFPrevSimpleArtist As Boolean
    Public bFPrevNoCutTitle As Boolean
    Public bFPrevNoCutArtist As Boolean

    Public bFAfterSimpleTitle As Boolean
    Public bFAfterSimpleArtist As Boolean
    Public bFAfterNoneTitle As Boolean
    Public bFAfterNoneArtist As Boolean
    Public bFAfterAllTitle As Boolean
    Public bFAfterAllArtist As Boolean
    Public bFAfterRestart As Boolean

    Public bFAllAfterRestart As Boolean

    Public bFAllPrevSimpleTitle As Boolean
    Public bFAllPrevSimpleArtist As Boolean
    Public bFAllPrevNoCutTitle As Boolean
    Public bFAllPrevNoCutArtist As Boolean

    Public bFAllAfterSimpleTitle As Boolean
    Public bFAllAfterSimpleArtist As Boolean
    Public bFAllAfterNoneTitle As Boolean
    Public bFAllAfterNoneArtist As Boolean
    Public bFAllAfterAllTitle As Boolean
    Public bFAllAfterAllArtist As Boolean

    Public bRemoveSymbol As Boolean = False

    Public bAllAutoStopSave As Boolean = False
    Public bAutoMultiSaveAll As Boolean = False
    Public iAutoMultiSaveAll As Integer = 0
    ''' <summary>
    ''' Milliseconds, passed straight to HttpWebRequest.Timeout in GetHTML.
    ''' </summary>
    Public lTimeOut As Integer = 10000

    Public sTxtExt As String
    Public bAddList As Boolean
    Public bGetUSLT As Boolean

    Public bConnectMode As Boolean
    Public dbConnect As New Dictionary(Of String, Boolean)
    Public bConnectMethodAllAuto As Boolean

    Public bTaskTray As Boolean
    Public bToWindowOnUndecieded As Boolean
    Public bToWindowOnNotfound As Boolean
    Public bToWindowOnConnectEnd As Boolean

    Public bIncludingLyrics As Boolean
    Public bIncludeSameTimeStamp As Boolean
    Public bIncludingByiTunes As Boolean
    Public bIncludingByMM As Boolean
    Public bIncludingComposer As Boolean
    Public bIncludingLyricist As Boolean
    Public bIncludingComLyrByiTunes As Boolean = False

    Public sMySelect1 As String
    Public sMySelect2 As String
    Public sMySelect3 As String

    Public bFirstSearchLastSite As Boolean
    Public sLastSite As String = ""
    Public bLastSite As Boolean = False

    Public lSaveCharType As Integer
    Public bReadUSLTAtFirst As Boolean
    Public bInstalledItunes As Boolean
    Public bInstalledMM As Boolean

    Public bReSearchLyrics As Boolean = True
    Public bTaskTrayinAllAutoMode As Boolean = False
    Public bTaskTrayinSearchEnd As Boolean = False

    Public lShellTitle As Integer = -1
    Public lShellArtist As Integer = -1
    Public lShellArtist2 As Integer = -1
    Public lShellAlbum As Integer = -1
    Public lShellTrack As Integer = -1

    Public bReadInfomp3infp As Boolean = True
    Public bReadInfoShell32 As Boolean = True
    Public bReadInfoMediaInfo As Boolean = True

    Public dReadInfo As New Dictionary(Of Integer, String)

    Public bHanZen As Boolean = True

    Public bNDPLFm3u As Boolean = False
    Public bNDPLFxml As Boolean = True
    Public bNDPLFkbm As Boolean = True
    Public bNDCPLamp As Boolean = False
    Public bNDCPLwmp As Boolean = True
    Public bNDCPLitunes As Boolean = True
    Public bNDCNTamp As Boolean = False
    Public bNDCNTwmp As Boolean = True
    Public bNDCNTitunes As Boolean = True
    Public bNDCNTikara As Boolean = True
    Public bNDCNTfb2k As Boolean = False
    Public bNDCNTFittle As Boolean = False
    Public bNDCNTjet As Boolean = False
    Public bNDCNTlilith As Boolean = False
    Public bNDCNTfhy As Boolean = True
    Public bNDCNTAIMP As Boolean = False
    Public bNDCNTcuetrack As Boolean = False
    Public bNDCNTQCD As Boolean = True
    Public bNDCNTMM As Boolean = True


    Public bm3uArtistTitle As Boolean = True
    Public bReg As Boolean = True

    Public sNowIniFile As String = ""

    Public bCmdIni As Boolean = False

    Public sSiteVer As String = ""

    Public lTitleTopCutLength As Integer = 0
    Public lTitleTopCutTiming As Integer = 0
    Public bTitleTopCutNumeric As Boolean = True
    Public bTitleTopCutStartEnd As Boolean = False
    Public sTitleTopCutStartChar As String = ""
    Public sTitleTopCutEndChar As String = ""

    Public bToolBarText As Boolean = True

    Public bExpandLyricsWindow As Boolean = False

    Public bShrinkLyricsWindow As Boolean = False


    Public lLyricsForeColor As Integer
    Public lLyricsBackColor As Integer
    Public bNotExpandWidth As Boolean
    Public bEraseToolBar As Boolean
    Public sLyricsFileNameFormat As String
    Public lLyricsViewForeColor As Integer
    Public lLyricsViewBackColor As Integer
    Public lLyricsViewMaxSize As Integer

    Public lLyricsTagForeColor As Integer
    Public lLyricsTagBackColor As Integer

    Public bWinampTimePlayer As Boolean
    Public lOffset As Integer
    Public bToolBarMiniIcon As Boolean

    Public bSHOUTcast As Boolean = True
    Public sSHOUTsites As String = "kana"
    Public bSHOUTkana As Boolean = True
    Public bSHOUTget As Boolean = True
    Public bSHOUTInverseFamilyName As Boolean = True
    Public lSHOUTscrollspeed As Integer = 2

    Public bfb2kAutoCheck As Boolean = True
    Public sfb2kClassName As String = "{E7076D1C-A7BF-4f39-B771-BCBE88F2A2A8}"
    Public sfb2kClassName8 As String = "{DA7CD0DE-1602-45e6-89A1-C2CA151E008E}"

    Public bDeleteNoInfoLine As Boolean = False

    Public lOverWriteAnnounce As Integer = 0

    Public bLyricsWordWrap As Boolean = False
    Public bLyricsViewAutoShrink As Boolean = True
    Public bLyricsViewWordWrap As Boolean = True

    Public bUseExcelGetPhonetic As Boolean = True

    Public bGetSaveOnDoubleClick As Boolean = False
    Public bPerfectHitStringNum As Boolean = False
    Public lPerfectHitStringNum As Integer = 50

    Public bNoSaveAtMissingIncluding As Boolean = False

    Public bSkipAtIncludingKeyword As Boolean = False

    Public bTimeTagReadNormal As Boolean = True
    Public bAutoScroll As Boolean = True
    Public lAutoScrollPitch As Integer = 1
    Public sMkvextract As String = ""

    Public lCueCode As Integer = 0

    Public sLastSettingPage As String = ""

    Public lConnectTimeNormal As Integer = 50
    Public lConnectTimeTimeTag As Integer = 50
    Public lConnectTimeSHOUTcast As Integer = 500

    Public lViewMode As Integer = 0
    Public bTopMost As Boolean = False

    Public bUseProxy As Boolean = False
    Public sProxyAddress As String = ""
    ''' <summary>
    ''' Kept as a string and concatenated as-is, so it is not checked as a number here.
    ''' </summary>
    Public sProxyPort As String = ""

    Public dLyricsExt As New Dictionary(Of String, Integer)

    Public bUseUtasuki As Boolean = False
    Public sUtasukiID As String = ""
    Public sUtasukiPass As String = ""

    Public bUseNavi As Boolean = True

    Public bUseUtasukiNow As Boolean = False
    Public bUseNaviNow As Boolean = True
    Public bUseLyricz As Boolean = False
    Public bUseLyriczAlbum As Boolean = False
    Public bUseLyriczNow As Boolean = False

    Public bVersionCheck As Boolean = True
    Public bVersionCheckWeek As Boolean = False
    Public dVersionCheckDate As Date = DateSerial(2000, 1, 1)

    Public bAutoSortbyScore As Boolean = False
    Public bAutoSortbyPoint As Boolean = True

    ''' <summary>
    ''' Sent as the User-Agent of every GetHTML request. No default is set here, so it starts as
    ''' Nothing.
    ''' </summary>
    Public sUA As String
    Public bDoubleEngine As Boolean = True

    Public bBothSave As Boolean = False

    Public bUseTransparent As Boolean = False
    Public iTransparencyKey As Integer

    Public bCompliance As Boolean
    Public bExecuteOnSaved As Boolean = False
    Public sExecutePathOnSaved As String = ""
    Public sCommandLineOnSaved As String = ""
    Public lTiming1OnSaved As Integer = 0
    Public lTiming2OnSaved As Integer = 0

    Public bSecretMode As Boolean = False
    Public bAllSearchOnOpenFiles As Boolean = False


    Public sBrowserExePath As String = ""
    Public bUseAssociatedBrowser As Boolean = True

    Public sMySelect1Name As String = ""
    Public sMySelect2Name As String = ""
    Public sMySelect3Name As String = ""

    Public iXMPlayPID As Integer = 0
    Public iFittlePID As Integer = 0
    Public iAIMP2PID As Integer = 0
    Public iH2k6PID As Integer = 0

    Public sXMPlayPath As String = ""
    Public sFittlePath As String = ""
    Public sAIMP2Path As String = ""
    Public sLilithPath As String = ""
    Public suLilithPath As String = ""
    Public sH2k6Path As String = ""

    Public bReplaceString As Boolean = False
    Public lReplaceAlphabet As Integer = 0
    Public sReplaceStrings As String = ""

    Public bTaskTrayAtMinimized As Boolean = False
    Public bTaskTrayAlways As Boolean = False
    Public bInvisibleAtMinimized As Boolean = False

    Public bSelectNewSearchResult As Boolean = True

    ''' <summary>
    ''' Maps a string key to a path. Like the other dictionaries here it starts empty.
    ''' </summary>
    Public dPlayerPath As New Dictionary(Of String, String)

    Public sTagEditorPath As String = ""
    Public sOutputPlayList As String = ""
    Public bNoSearchAtConnectMode As Boolean = False

    Public bAllowBadSpell As Boolean = False
    Public bIgnoreApe As Boolean = False

    ''' <summary>
    ''' Option objects keyed by integer. The dictionary starts empty, so entries must be added
    ''' before lookup.
    ''' </summary>
    Public AlbumArt As New Dictionary(Of Integer, clsAlbumArtOption)

    Public lAlbumArtIndex As Integer = 1
    Public lAlbumArtMax As Integer = 5
    Public lAlbumArtTop As Integer = -1
    Public lAlbumArtLeft As Integer = -1
    Public lAlbumArtWidth As Integer = -1
    Public lAlbumArtHeight As Integer = -1
    Public lAlbumArtSC1 As Integer = -1
    Public lAlbumArtSC2 As Integer = -1
    Public lAlbumArtSC3 As Integer = -1
    Public lAlbumArtWindowState As Integer = 0
    Public lAlbumArtSortColumn As Integer = 3
    Public sAlbumArtOuterExePath As String = ""
    Public sAlbumArtOuterExeCommandLine As String = ""

    Public bAlbumArtOmnibusReadByWMP As Boolean = True
    Public bAlbumArtFirstArtist As Boolean = False
    Public bAlbumArtFixedArtist As Boolean = False
    Public bAlbumArtPrefixArtist As Boolean = True
    Public sAlbumArtFixedArtistString As String = ""
    Public bAlbumArtNoSearchByFixedArtistString As String = ""

    Public bAlbumArtOuterExeSync As Boolean = False
    Public bAlbumArtTitleForNoAlbum As Boolean = False

    Public sAlbumArtInfoCopy As String = ""
    Public bAlbumArtInfoCopyIncludeName As Boolean = True
    Public bAlbumArtInfoCopyIncludeNoInfo As Boolean = False
    Public bAlbumArtInfoSave As Boolean = False

    Public bAlbumArtPreview As Boolean = False
    Public dAlbumArtPreviewPath As New Dictionary(Of Integer, String)
    Public lAlbumArtPreviewBackGroundColor As Integer
    Public lAlbumArtPreviewViewMode As Integer = 0
    Public lAlbumArtPreviewNextPicSec As Integer = 0
    Public dAlbumArtPreviewNowPicturePath As New Dictionary(Of Integer, String)
    Public lAlbumArtPreviewNowPictureIndex As Integer = 0
    ''' <summary>
    ''' Slash-separated list of extensions.
    ''' </summary>
    Public sAlbumArtPreviewExt As String = "jpg/png/gif/bmp"

    Public bAlbumArtPreviewTitleForNoAlbum As Boolean = False

End Class
