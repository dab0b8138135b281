' Fetches one song's lyrics from the site chosen by sSite and cuts the title, artist, lyricist,
' composer and lyric body out of the returned markup with a chain of Split calls. Each working
' Case builds its request from sCode and fetches through cWA, narrowing the text marker by marker.
' It cleans the body, applies a TreatRepeat variant when bRepeatTreat is set, and hands the pieces
' to CombineLyrics. A marker that is not found makes the next read raise, and the On Error handler
' turns the call into a failure with the error text and empty credits. Every path that leaves the
' Select normally gets the same wave-dash replacement and TransString treatment, while the "petit"
' case instead waits on Form2 and shared module fields for its HTML.
Partial Public Class clsGetLyrics

    'Result=歌詞
    'sM,sL=作曲者,作詞者
    'Return=OK/NG 正常終了で True
    Function GetLyrics(ByRef Result As String,
                       Optional ByRef sM As String = "",
                       Optional ByRef sL As String = "") As Boolean

        Dim i As Integer
        Dim Html, Text As String
        Dim sUrl As String          'URL
        Dim sCarr As String         '文字コード
        Dim sChar As String         '文字コード2
        ' Working array for nearly every parse step. After Split(x, marker, 2), a(0) holds the
        ' text before the first marker and a(1) everything after it, so each step narrows a(1)
        ' toward the next field. When the marker is absent the array has one element, and reading
        ' a(1) raises.
        Dim a() As String
        Dim sA As String            'Title
        Dim sT As String            'Artist
        Dim bFlagNavi As Boolean    'Flag
        ' dtS and dtN are Int64 although Environment.TickCount is an Int32, so dtS + 100000 in the
        ' petit wait cannot overflow even when dtS is close to Int32.MaxValue.
        Dim dtS As Int64            '開始時刻
        Dim dtN As Int64            '現在時刻
        Dim sA1 As String           'アルバムネーム
        Dim sHTM As String          'GooHTML
        Dim iCD As Integer
        Dim ss As String
        Dim hG As String
        Dim s2() As String
        Dim atU As String
        ' Used only by the byte scan in the blog118 case: it turns True once the first non-zero
        ' byte has been copied, and only after that does a zero byte end the scan.
        Dim sO As Boolean         '正常終了フラグ
        Dim b() As Byte           'データ
        Dim b2() As Byte          'データ
        Dim s3 As String          'URL
        Dim atN() As String
        Dim j As Integer
        Dim sM1 As String
        Dim sNum As String
        Dim sLine As String
        Dim a0() As String
        Dim atG() As String
        Dim atJ() As String
        Dim atH() As String
        Dim atK() As String
        Dim atL() As String
        Dim atM() As String
        Dim utUSDat As clsLyricsInfo

        ' Result, sM and sL are ByRef outputs: Result gets the combined lyric text or the error
        ' text, sM the composer and sL the lyricist. False with an empty Result is the starting
        ' state, so a site key that matches no Case, or a branch that never assigns them, reports
        ' failure.
        GetLyrics = False
        Result = ""
        ' An empty sCode returns before the error handler is armed; sM and sL keep whatever the
        ' caller passed in.
        If sCode = "" Then Exit Function
        ' From here on, any runtime error jumps to ErrorHandler. That covers an a(1) read after a
        ' Split that found no marker, a Substring outside the string, CInt or ChrW on a bad value,
        ' and an exception raised by a fetch helper.
        On Error GoTo ErrorHandler

        ' sSite selects the site. Working branches share one shape: fetch, cut out the fields in
        ' page order, clean the body, optionally apply a repeat treatment, then call
        ' CombineLyrics. Branches that only set 【読み込みエラー】 make no request.
        Select Case sSite
            Case "map"
                ' This page is requested through GetHTML2Enc with two encodings and a site label.
                ' The second request below uses only UTF-8.
                sCarr = "shift-jis"
                sChar = "EUC-JP"
                sUrl = "http://www.utamap.com/showkasi.php?surl=" & sCode
                cWA.Referer = "http://www.utamap.com/"
                Html = cWA.GetHTML2Enc(sUrl, sCarr, sChar, "うたまっぷ")
                ' The page is entity-decoded before parsing, so the markers below are matched
                ' against decoded text. The ideographic space U+3000 is then turned into an ASCII
                ' space.
                Html = System.Web.HttpUtility.HtmlDecode(Html)
                Html = Replace(Html, "&#9829;", "・")            'ハートマーク置き換え
                Html = Replace(Html, ChrW(&H3000), " ")
                ' The title sits in the first cell after the logo image name. The text is cut
                ' after the marker, then after "<td", then after that tag's closing ">", and ends
                ' at "</td>".
                a = Split(Html, "../images/utamap-s.GIF", 2)
                a = Split(a(1), "<td", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "</td>", 2)
                sA = Trim(a(0))
                ' Lyricist, composer and singer use the same four cuts: their label, the next "<td
                ' ", the end of that tag, and up to "</td". They are read in this order, so each
                ' search starts after the previous field.
                a = Split(a(1), "作詞", 2)
                a = Split(a(1), "<td ", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "</td", 2)
                sL = RHTrim(a(0))
                a = Split(a(1), "作曲", 2)
                a = Split(a(1), "<td ", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "</td", 2)
                sM = RHTrim(a(0))
                a = Split(a(1), "唄", 2)
                a = Split(a(1), "<td ", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "</td", 2)
                sT = RHTrim(a(0))
                ' The singer cell may be wrapped in strong tags; only the tags are removed, not
                ' the text inside them.
                sT = Replace(sT, "<strong>", "")
                sT = Replace(sT, "</strong>", "")

                sCarr = "utf-8"
                ' Recovers the code after "surl=" from the first URL. InStrRev gives the 1-based
                ' position p of "surl=", whose five characters end at p + 4, so Len - p - 4
                ' characters follow it. For "x?surl=ab", p = 3, and 9 - 3 - 4 = 2 gives "ab".
                sUrl = Right(sUrl, Len(sUrl) - InStrRev(sUrl, "surl=") - 4)
                sUrl = "http://www.utamap.com/phpflash/flashfalsephp.php?unum=" & sUrl
                ' The Referer set for the first request is cleared so that cWA, which is reused
                ' here, does not send it with the second request.
                cWA.Referer = ""
                Html = cWA.GetHTML(sUrl, sCarr, "")
                ' LF is widened to CRLF before the lyric text is cut out. The text starts after
                ' "&test2=" and runs to the end of the response.
                Html = Replace(Html, vbLf, vbCrLf)      '置き換え
                a = Split(Html, "&test2=", 2)
                Html = Replace(a(1), ChrW(&H3000), " ")
                Html = Replace(Html, "&#9829;", "・")            'ハートマーク置き換え
                Html = Replace(Html, "~", "～")                 'ウェーブダッシュ置き換え
                GetLyrics = True
                ' GetLyrics is set before CombineLyrics runs. An exception in the combine step or
                ' the trims still reaches ErrorHandler, which returns False.
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(vbCrLf & Html))))
            Case "net"
                ' Randomize seeds Rnd from the system timer, and Int(Rnd() * 10) gives 0 to 9. The
                ' request therefore goes to one of ten view_N.php pages chosen at random.
                Randomize()
                sCarr = "shift-jis"
                sUrl = "http://www.uta-net.com/user/phplib/view_" & Int(Rnd() * 10) & ".php?ID=" & sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                Html = Replace(Html, "&#9829;", "・")            'ハートマーク置き換え
                Html = Replace(Html, ChrW(&H3000), " ")
                ' Fields are read in page order, starting from the title div. When the
                ' listening-button end comment is present, the title is taken from the text after
                ' the first "ここまで -->". That split has no limit, so a(1) stops at a second
                ' occurrence if one exists.
                a = Split(Html, "<div class=""title"">", 2)
                If a(1).Contains("試聴ボタンここまで -->") Then a = Split(a(1), "ここまで -->")
                a = Split(a(1), "</div", 2)
                sA = TrimF(a(0))
                ' Singer, lyricist and composer each run from their label to the next "<br", read
                ' in that order.
                a = Split(a(1), "歌手：", 2)
                a = Split(a(1), "<br", 2)
                sT = TrimF(a(0))
                a = Split(a(1), "作詞：", 2)
                a = Split(a(1), "<br", 2)
                sL = TrimF(a(0))
                a = Split(a(1), "作曲：", 2)
                a = Split(a(1), "<br", 2)
                sM = TrimF(a(0))
                ' The lyric body is on a separate page. The ID after the SVG script path, up to
                ' the next double quote, is appended to the full path and fetched as UTF-8 into
                ' a(1).
                a = Split(a(1), "/user/phplib/svg/showkasi.php?ID=", 2)
                a = Split(a(1), Chr(34), 2)
                a(0) = "http://www.uta-net.com/user/phplib/svg/showkasi.php?ID=" & a(0)
                a(1) = cWA.GetHTML(a(0), "utf-8", "")
                Html = ""
                ' Each pass takes the content of one text element as a line and keeps the rest in
                ' a(1). For example, "<text x='1'>ab</text><text y='2'>cd</text>" gives "ab" CRLF
                ' "cd" CRLF. A bare "<text>" with no space after the name is not matched, and a
                ' missing "</text>" makes a(1) raise.
                Do
                    If a(1).Contains("<text ") Then
                        a = Split(a(1), "<text ", 2)
                        a = Split(a(1), ">", 2)
                        a = Split(a(1), "</text>", 2)
                        Html = Html & a(0) & vbCrLf
                    Else
                        Exit Do
                    End If
                Loop
                ' The repeat treatment runs before Trim and CombineLyrics. Unlike most branches,
                ' this body is not passed through HtmlDecode here.
                If bRepeatTreat = True Then Html = TreatRepeat(Html)
                Result = CombineLyrics(sA, sT, sL, sM, Trim(Html))
                GetLyrics = True
            Case "ten"
                sCarr = "utf-8"
                sUrl = "http://utaten.com" & sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                ' The title span is followed by the artist. The first "</span>" ends the title and
                ' the next one ends the artist.
                a = Split(Html, " class=""contentBox__title contentBox__title--lyricTitle"">", 2)
                a = Split(a(1), "</span>", 2)
                sA = TrimF(a(0))
                ' Strips the decoration around the title: a leading 「 and a trailing "」の歌詞" of
                ' four characters. "「桜」の歌詞" becomes "桜」の歌詞" and then "桜".
                If sA.StartsWith("「") Then sA = sA.Substring(1, sA.Length - 1).Trim
                If sA.EndsWith("」の歌詞") Then sA = sA.Substring(0, sA.Length - 4).Trim
                a = Split(a(1), "</span>", 2)
                sT = TrimF(a(0))
                ' The first lyricWork__body block is taken as the lyricist and a second one as the
                ' composer. Both use the same marker, so when only one block exists it goes to sL
                ' and sM keeps the value it came in with.
                If a(1).Contains(" class=""lyricWork__body"">") Then
                    a = Split(a(1), " class=""lyricWork__body"">", 2)
                    a = Split(a(1), "</", 2)
                    sL = TrimF(a(0))
                End If
                If a(1).Contains(" class=""lyricWork__body"">") Then
                    a = Split(a(1), " class=""lyricWork__body"">", 2)
                    a = Split(a(1), "</", 2)
                    sM = TrimF(a(0))
                End If
                ' The body ends at the first "</div>" after lyricBody. If that piece still holds
                ' an opening div, that "</div>" closed the inner div, so the text after the inner
                ' div's opening tag is used instead.
                a = Split(a(1), "<div class=""lyricBody"">", 2)
                a = Split(a(1), "</div>", 2)
                If a(0).Contains("<div") Then   '置換時で必要な処理
                    a = Split(a(0), "<div", 2)
                    a = Split(a(1), ">", 2)
                    a(0) = a(1).Trim
                End If
                ' a(1) becomes the input of the scan below, which consumes it from the front until
                ' it is empty.
                a(1) = a(0)
                Html = ""
                ' Copies the body one character at a time while dropping span markup. An rt span
                ' is removed together with its content; other span opening tags and every
                ' "</span>" are removed but their content is kept. For <span
                ' class="rb">桜</span><span class="rt">さくら</span>咲く the output is 桜咲く. Other tags,
                ' such as br, pass through unchanged. An rt span without a closing tag makes a(1)
                ' raise.
                Do
                    If a(1) Is Nothing Then Exit Do
                    If a(1) = "" Then Exit Do
                    If a(1).StartsWith("<span class=""rt"">") = True Then       'ふりがなの場合
                        a = Split(a(1), "</span>", 2)
                    ElseIf a(1).StartsWith("<span ") = True Then
                        a = Split(a(1), "<span ", 2)
                        a = Split(a(1), ">", 2)
                    ElseIf a(1).StartsWith("</span>") = True Then
                        a = Split(a(1), "</span>", 2)
                    Else
                        Html = Html & a(1).Substring(0, 1)
                        a(1) = a(1).Substring(1, a(1).Length - 1)
                    End If
                Loop
                ' Source CR and LF are removed before ChangeKaigyou is called, so line breaks in
                ' the HTML file itself never reach it.
                Html = Replace(Html, vbCr, "")
                Html = Replace(Html, vbLf, "")
                Html = ChangeKaigyou(Html)       '空行変換
                If bRepeatTreat = True Then Html = TreatRepeat(Html)
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True
            Case "petit"
                sCarr = "utf-8"
                sUrl = "http://petitlyrics.com/lyrics/" & sCode
                ' modsPetitURL receives the page address before Form2 is shown. modbPetitGet is
                ' cleared first, so a True left over from an earlier call does not end the wait
                ' below at once.
                modbPetitGet = False
                modsPetitURL = sUrl
                Form2.Show()                          '取得クラス
                FormMain.Activate()
                ' FormMain is disabled for the whole wait, so the user cannot start other work
                ' while DoEvents keeps messages flowing. It is enabled again after the loop on
                ' both the success path and the timeout path.
                FormMain.Enabled = False
                dtS = Environment.TickCount
                Do
                    dtN = Environment.TickCount
                    ' Environment.TickCount is an Int32 that wraps from its maximum to a negative
                    ' value. When a reading falls below the start, the start moves to that
                    ' reading, so the wait restarts instead of the elapsed-time test misfiring.
                    If dtN < dtS Then
                        dtS = dtN
                    ElseIf dtN > dtS + 100000 Then
                        Exit Do
                    End If
                    ' The loop leaves when modbPetitGet turns True, or after about 100 seconds
                    ' without it. modsPetitHTML is read after that, so Form2 must set the HTML before
                    ' it sets the flag.
                    If modbPetitGet = True Then Exit Do
                    ' DoEvents on both sides of the 100 ms sleep keeps window messages processed
                    ' while this method holds the thread, so both forms stay responsive during the
                    ' wait.
                    Application.DoEvents()
                    Threading.Thread.Sleep(100)
                    Application.DoEvents()
                Loop
                Form2.Close()
                FormMain.Enabled = True
                ' On timeout nothing is parsed: GetLyrics stays False, Result stays empty, and
                ' only the common replacements after End Select run.
                If modbPetitGet = True Then      '取得OK
                    Html = modsPetitHTML
                    ' Two markup styles are handled: quoted lower-case attributes and tags, or an
                    ' unquoted class=title-bar with upper-case tags. Whether the quoted title-bar
                    ' class is present decides which set of markers is searched.
                    If Html.Contains(" class=""title-bar"">") Then
                        ' The title runs to the first closing div, and the artist to the link end
                        ' after the artist label. Lyricist and composer are optional, and each
                        ' ends at the next "&nbsp;".
                        a = Split(Html, " class=""title-bar"">", 2)
                        a = Split(a(1), "</div>", 2)
                        sA = cs.UnicodeUnEscaping(TrimF(a(0)), clsStringTreat.EscapePattern.Dec)
                        a = Split(a(1), "<b>アーティスト：</b>", 2)
                        a = Split(a(1), "</a>", 2)
                        sT = cs.UnicodeUnEscaping(TrimF(a(0)), clsStringTreat.EscapePattern.Dec)
                        If a(1).Contains("<b>作詞：</b>") Then
                            a = Split(a(1), "<b>作詞：</b>", 2)
                            a = Split(a(1), "&nbsp;", 2)
                            sL = cs.UnicodeUnEscaping(TrimF(a(0)), clsStringTreat.EscapePattern.Dec)
                        End If
                        If a(1).Contains("<b>作曲：</b>") Then
                            a = Split(a(1), "<b>作曲：</b>", 2)
                            a = Split(a(1), "&nbsp;", 2)
                            sM = cs.UnicodeUnEscaping(TrimF(a(0)), clsStringTreat.EscapePattern.Dec)
                        End If
                        ' The lyric text is the content of the first canvas element after the
                        ' credits.
                        a = Split(a(1), "<canvas ", 2)
                        a = Split(a(1), ">", 2)
                        a = Split(a(1), "</canvas>", 2)
                        Html = cs.UnicodeUnEscaping(Trim(a(0)), clsStringTreat.EscapePattern.Dec)
                    Else
                        ' Same field order as the branch above, using the upper-case and unquoted
                        ' markers.
                        a = Split(Html, " class=title-bar>", 2)
                        a = Split(a(1), "</DIV>", 2)
                        sA = cs.UnicodeUnEscaping(TrimF(a(0)), clsStringTreat.EscapePattern.Dec)
                        a = Split(a(1), "<B>アーティスト：</B>", 2)
                        a = Split(a(1), "</A>", 2)
                        sT = cs.UnicodeUnEscaping(TrimF(a(0)), clsStringTreat.EscapePattern.Dec)
                        If a(1).Contains("<B>作詞：</B>") Then
                            a = Split(a(1), "<B>作詞：</B>", 2)
                            a = Split(a(1), "&nbsp;", 2)
                            sL = cs.UnicodeUnEscaping(TrimF(a(0)), clsStringTreat.EscapePattern.Dec)
                        End If
                        If a(1).Contains("<B>作曲：</B>") Then
                            a = Split(a(1), "<B>作曲：</B>", 2)
                            a = Split(a(1), "&nbsp;", 2)
                            sM = cs.UnicodeUnEscaping(TrimF(a(0)), clsStringTreat.EscapePattern.Dec)
                        End If
                        a = Split(a(1), "<canvas ", 2)
                        a = Split(a(1), ">", 2)
                        a = Split(a(1), "</canvas>", 2)
                        Html = cs.UnicodeUnEscaping(Trim(a(0)), clsStringTreat.EscapePattern.Dec)
                    End If

                    If bRepeatTreat = True Then Html = TreatRepeat(Html)
                    Result = CombineLyrics(sA, sT, sL, sM, Html)
                    GetLyrics = True
                End If
            Case "gyao"
                sCarr = "utf-8"
                ' AcceptEncoding is set on the shared cWA, and this method never sets it back.
                cWA.AcceptEncoding = "deflate"
                Html = cWA.GetHTML(sCode, "UTF-8", "")
                ' sCode is a full page address. That page holds a script value after the "query"
                ' key, with the exact spacing shown, up to "',". The value is URL-decoded and
                ' placed in the query string of the lyrics web service request.
                a = Split(Html, "query      : '", 2)
                a = Split(a(1), "',", 2)
                sUrl = "http://rio.yahooapis.jp/RioWebService/V2/getLyrics?appid=YOUR_YAHOO_APP_ID&" & System.Web.HttpUtility.UrlDecode(a(0)) & "&multi_htmlspecialchars_flag=1"
                Html = cWA.GetHTML(sUrl, sCarr, "")
                ' Searching from "<Result" keeps the tags read below inside the first result
                ' element. Title and artist are required; the writer and composer tags are
                ' optional.
                a = Split(Html, "<Result", 2)
                a = Split(a(1), "<Title>", 2)
                a = Split(a(1), "</Title>", 2)
                sA = TrimF(a(0))
                a = Split(a(1), "<ArtistName>", 2)
                a = Split(a(1), "</ArtistName>", 2)
                sT = TrimF(a(0))
                If a(1).Contains("<WriterName>") Then
                    a = Split(a(1), "<WriterName>", 2)
                    a = Split(a(1), "</WriterName>", 2)
                    sL = TrimF(a(0))
                End If
                If a(1).Contains("<ComposerName>") Then
                    a = Split(a(1), "<ComposerName>", 2)
                    a = Split(a(1), "</ComposerName>", 2)
                    sM = TrimF(a(0))
                End If
                a = Split(a(1), "<Lyrics>", 2)
                a = Split(a(1), "</Lyrics>", 2)
                ' Decoding comes first, so a br tag that arrives escaped becomes a real tag before
                ' the CRLF replacement. The combine call below decodes once more.
                Html = System.Web.HttpUtility.HtmlDecode(a(0))
                Html = Replace(Html, "<br>", vbCrLf)       '改行置き換え
                Html = Replace(Html, ChrW(&H3000), " ")
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True
            Case "eve"
                sCarr = "utf-8"
                sUrl = sCode
                ' sCode is the full page address for this site.
                Html = cWA.GetHTML(sUrl, sCarr, "")
                Html = Replace(Html, "&#9829;", "・")            'ハートマーク置き換え
                Html = Replace(Html, "&#039;", "'")
                ' The h1 holds the title, then "歌詞", then the artist up to "</h1>". A leading
                ' slash on the artist, half-width or full-width, is removed. An empty artist makes
                ' Substring(0, 1) raise and ends in ErrorHandler.
                a = Split(Html, "<h1>", 2)
                a = Split(a(1), "歌詞", 2)
                sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))
                a = Split(a(1), "</h1>", 2)
                sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))
                If sT.Substring(0, 1) = "/" Or sT.Substring(0, 1) = "／" Then
                    sT = sT.Substring(1, sT.Length - 1).Trim
                End If
                a = Split(a(1), "'artists'", 2)
                ' Credits follow the 'artists' marker. The lyricist runs from "作詞：" to an
                ' ideographic space followed by "作曲：", and the composer from there to "</div>".
                a = Split(a(1), "作詞：", 2)
                a = Split(a(1), ChrW(&H3000) & "作曲：", 2)
                sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))
                a = Split(a(1), "</div>", 2)
                sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))
                ' The body is the first paragraph after the "歌詞" h2 heading, up to the next
                ' closing tag. Tabs and source line ends are dropped, so only the br spellings
                ' produce line breaks.
                a = Split(a(1), "<h2>歌詞</h2>", 2)
                a = Split(a(1), "<p", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "</", 2)
                a(0) = Replace(a(0), ChrW(&H3000), " ")    '全角スペース置き換え
                a(0) = Replace(a(0), vbTab, "")
                a(0) = Replace(a(0), vbCr, "")
                a(0) = Replace(a(0), vbLf, "")
                a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                a(0) = Replace(a(0), "<br />", vbCrLf)
                If bRepeatTreat = True Then a(0) = TreatRepeat(a(0))
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(a(0)))))
                GetLyrics = True
            Case "jtotal"
                sCarr = "shift-jis"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                Html = Replace(Html, "&#9829;", "・")            'ハートマーク置き換え
                ' The title is the first bold text after the guitar-diagram notice. Artist,
                ' lyricist and composer follow the labels 歌：, 詞： and 曲：, each running to the next
                ' label, and the composer to "</font>".
                a = Split(Html, "ギター用ダイヤグラムが", 2)
                a = Split(a(1), "><b>", 2)
                a = Split(a(1), "</b>", 2)
                sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                sA = Replace(sA, "<br>", "")       '改行置き換え
                a = Split(a(1), "歌：", 2)
                a = Split(a(1), "詞：", 2)
                sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                ' VB Trim removes only spaces, so a CRLF before the next label survives it. The
                ' two checks below strip that CRLF and then a trailing slash, so "A/" followed by
                ' CRLF becomes "A".
                sT = Replace(sT, "<br>", "")       '改行置き換え
                '末尾改行/削除
                If Right(sT, 2) = vbCrLf Then sT = Left(sT, sT.Length - 2)
                '末尾/削除
                If Right(sT, 1) = "/" Then sT = Left(sT, sT.Length - 1)
                a = Split(a(1), "曲：", 2)
                sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作詞者
                sL = Trim(Replace(sL, "<br>", ""))   '改行置き換え
                sL = Replace(sL, vbCr, "")
                sL = Replace(sL, vbLf, "")
                If Right(sL, 1) = "/" Then sL = Left(sL, sL.Length - 1)
                a = Split(a(1), "</font>", 2)
                sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))       '作曲者
                sM = Trim(Replace(sM, "<br>", ""))   '改行置き換え
                sM = Replace(sM, vbCr, "")
                sM = Replace(sM, vbLf, "")
                If Right(sM, 1) = "/" Then sM = Left(sM, sM.Length - 1)
                sHTM = ""
                ' When a row with the #CCCCCC background follows the credits, its size-3 font text
                ' is kept in sHTM. Only the bGCode path below uses it.
                If InStr(a(1), "<tr bgcolor=""#CCCCCC""") > 0 Then
                    a = Split(a(1), "<font size=""3"">", 2)
                    a = Split(a(1), "</font>", 2)
                    sHTM = Trim(a(0))
                End If
                ' The body is cut again from the whole page, between the HPSTART and HPEND
                ' comments. Source CRLFs are removed so that br tags alone set the lines.
                a = Split(Html, "<!--HPSTART-->", 2)
                a = Split(a(1), "<!--HPEND-->", 2)
                Html = a(0)
                Html = Replace(Html, vbCrLf, "")
                Html = Replace(Html, "<br>", vbCrLf)
                Text = ""
                ' Without bGCode, lines that contain a link are dropped and the rest lose their
                ' tags. With bGCode, the sHTM row is put first and tags are removed from the whole
                ' body in one DelTag call.
                If bGCode = False Then
                    a = Split(Html, vbCrLf)
                    Html = ""
                    For i = 0 To UBound(a)
                        If InStr(a(i), "<a href") = 0 Then Html = Html & DelTag(a(i)) & vbCrLf
                    Next
                    Html = TrimC(TrimD(Html))
                Else
                    Html = sHTM & vbCrLf & DelTag(Html) & vbCrLf
                End If
                a = Split(Html, vbCrLf)
                ' Html is reused as the loop variable. Each line is trimmed, runs of spaces are
                ' collapsed by repeated pair replacement, and the line is entity-decoded. Five
                ' spaces become three, then two, then one.
                For Each Html In a
                    Html = Trim(Html)
                    '標準歌詞
                    Do
                        If InStr(Html, "  ") = 0 Then Exit Do
                        Html = Replace(Html, "  ", " ")
                    Loop
                    Text = Text & System.Web.HttpUtility.HtmlDecode(Html) & vbCrLf
                Next
                ' The repeat treatment is skipped when bGCode is set, so that output keeps its
                ' lines exactly as built above.
                If bRepeatTreat = True Then
                    If bGCode = False Then
                        Text = TreatRepeat(Text)
                    End If
                End If
                Result = CombineLyrics(sA, sT, sL, sM, Text)
                GetLyrics = True
            Case "get" '新GET
                sCarr = "utf-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                ' Only CR is removed here; LF line ends stay in the page for the cuts below.
                Html = Replace(Html, ChrW(&HD), "")                               'CR削除

                a = Split(Html, "<div id=""status-heading"">", 2)
                a = Split(a(1), "<strong>", 2)
                a = Split(a(1), "</strong>", 2)
                sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                ' The pattern removes tags: a "<" followed by a run with no further "<", ending at
                ' a ">". It is greedy, so text after a tag is also removed up to a later ">" that
                ' comes before the next "<". "<b>A>B</b>" becomes "B".
                sA = Trim(System.Text.RegularExpressions.Regex.Replace(sA, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                a = Split(a(1), "アーティスト</th>", 2)
                a = Split(a(1), "</td>", 2)
                sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                sT = Trim(System.Text.RegularExpressions.Regex.Replace(sT, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                ' Lyricist and composer come from the table cells that follow their header cells,
                ' read in this order.
                a = Split(a(1), "作詞</th><td>", 2)
                a = Split(a(1), "</td>", 2)
                sL = TrimF(a(0))        '作詞者
                a = Split(a(1), "作曲</th><td>", 2)
                a = Split(a(1), "</td>", 2)
                sM = TrimF(a(0))        '作曲者

                ' The body is the lyric-trunk div up to its first "</div>". As in the ten case, CR
                ' and LF are removed before ChangeKaigyou.
                a = Split(a(1), "<div id=""lyric-trunk"">", 2)
                a = Split(a(1), "</div>", 2)
                Html = cs.UnicodeUnEscaping(a(0), clsStringTreat.EscapePattern.Dec)
                Html = Replace(Html, vbCr, "")
                Html = Replace(Html, vbLf, "")
                Html = ChangeKaigyou(Html)       '空行変換

                Html = Replace(Html, ChrW(&H3000), " ")

                If bRepeatTreat = True Then Html = TreatRepeat(Html)
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True

            Case "navi"
                sCarr = "shift-jis"
                ' sCode is appended as the query string of the song view page.
                sUrl = "http://kashinavi.com/song_view.html?" & sCode
                bFlagNavi = True
                Html = ""
                ' Makes up to eleven fetches (i from 0 to 10) with no pause between them. A
                ' response counts as good when it has neither the 503 text nor the busy-server
                ' message and is not the timeout text. The first good response ends the loop with
                ' bFlagNavi False.
                For i = 0 To 10
                    Html = cWA.GetHTML(sUrl, sCarr, "")
                    '503エラーじゃない場合抜ける
                    If InStr(Html, "503 Service Temporary") = 0 And
                    Html <> "タイムアウト" And
                    InStr(Html, "ただいま大変混み合っております。もうしばらく経ってからご利用ください。") = 0 Then
                        bFlagNavi = False
                        Exit For
                    End If
                Next
                ' Credits are cleared before the failure check, so both the error path and the
                ' parse below start from empty values.
                sA = ""
                sT = ""
                sL = ""
                sM = ""

                If bFlagNavi = True Then
                    GoTo ErrorHandler
                End If
                ' The table start contains LF line ends, so it matches only pages with LF-only
                ' line breaks. With limit -1, a(1) is the text between the first and second
                ' occurrence, and the title is its first cell.
                a = Split(Html, "<table border=0 cellpadding=0 cellspacing=5>" & vbLf &
                      "<tr>" & vbLf &
                      "<td>", -1)
                a = Split(a(1), "</td>", 2)
                Html = Replace(Html, "&#9829;", "・")            'ハートマーク置き換え
                sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                ' The artist cell follows a cell that ends in ideographic space, ♪, ideographic
                ' space. Link tags around the artist are stripped on the next line but one.
                a = Split(a(1), ChrW(&H3000) & ChrW(&H266A) & ChrW(&H3000) & "</td>" & vbLf &
                                               "<td>", 2)
                a = Split(a(1), "</td>", 2)
                sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))       'アーティスト
                sT = Trim(System.Text.RegularExpressions.Regex.Replace(sT, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)) '<a href>タグ除去

                '作詞者、作曲者取得
                a = Split(a(1), "作詞" & ChrW(&H3000) & ChrW(&HFF1A) & ChrW(&H3000), 2)
                ' The lyricist runs from "作詞", ideographic space, full-width colon, ideographic
                ' space, to the next "<br>". The composer label uses the same spacing and ends at
                ' "</td>".
                a = Split(a(1), "<br>", 2)
                sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作詞者
                a = Split(a(1), "作曲" & ChrW(&H3000) & ChrW(&HFF1A) & ChrW(&H3000), 2)
                a = Split(a(1), "</td>", 2)
                sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作曲者

                ' The lyric code follows the kashi.php parameter and ends at the quote that closes
                ' the attribute. The value returned by cNavi.TransNaviCode2 is then treated as the
                ' lyric markup.
                a = Split(a(1), "/s/kashi.php?no=", 2)
                a = Split(a(1), Chr(34) & ">", 2)
                Html = cNavi.TransNaviCode2(a(0))
                Html = Replace(Html, "&#9829;", "・")            'ハートマーク置き換え
                ' Two percent-encoded sequences are mapped to ◆ and ▼, and "%26" to "&". Every br
                ' spelling then becomes CRLF.
                Html = Replace(Html, "%E2%99%A5", "◆")
                Html = Replace(Html, "%E2%99%A0", "▼")
                Html = Replace(Html, "%26", "&")
                Html = Replace(Html, "<br>", vbCrLf)       '改行置き換え
                Html = Replace(Html, "<br />", vbCrLf)       '改行置き換え
                Html = Replace(Html, "<BR>", vbCrLf)       '改行置き換え
                Html = Replace(Html, "<BR />", vbCrLf)       '改行置き換え
                If bRepeatTreat = True Then Html = TreatRepeat(Html)
                ' When the text contains the notice asking to use the top page again, the call
                ' goes to ErrorHandler instead of returning that notice as lyrics. This check runs
                ' after the repeat treatment.
                If InStr(Html, "歌詞ナビTOPページより再度ご利用下さい。") > 0 Then GoTo ErrorHandler
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True
            Case "saku"
                ' A fixed failure with no request: Result is the error text and both credits are
                ' cleared. The common replacements after End Select still run on them, as for
                ' every other case that only sets the error text.
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "usen"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "mune"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "goo"
                sCarr = "EUC-JP"
                ' sCode is a path on the site, fetched as EUC-JP.
                sUrl = "http://music.goo.ne.jp" & sCode
                ' i counts attempts from 1. A timeout text raises it, and the loop exits when it
                ' reaches 11, so there are at most ten fetches with a 300 ms pause after each of
                ' the first nine failures. If all ten time out, the marker split below finds
                ' nothing and ErrorHandler takes over.
                i = 1
                Do
                    Html = cWA.GetHTML(sUrl, sCarr, "")
                    If Html = "タイムアウト" Then
                        i = i + 1
                        If i = 11 Then Exit Do
                        System.Threading.Thread.Sleep(300)
                    Else
                        Exit Do
                    End If
                Loop
                Html = Replace(Html, "&#9829;", "・")            'ハートマーク置き換え
                ' Title and artist share one span after the ch04_1 comment, separated by
                ' "&nbsp;-&nbsp;". Either may be wrapped in a link; if so, only the link text
                ' between the attribute's closing quote and "</a>" is kept.
                a = Split(Html, "<!--ch04_1-->", 2)
                a = Split(a(1), "<span>", 2)
                a = Split(a(1), "&nbsp;-&nbsp;", 2)
                If Left(a(0), 2) = "<a" Then
                    s2 = Split(a(0), """>", 2)
                    s2 = Split(s2(1), "</a>", -1)
                    a(0) = s2(0)
                End If
                sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                a = Split(a(1), "</span>", 2)
                If Left(a(0), 2) = "<a" Then
                    s2 = Split(a(0), """>", 2)
                    s2 = Split(s2(1), "</a>", -1)
                    a(0) = s2(0)
                End If
                sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト

                ' The lyric body is on a second URL, read from the script that sets an element's
                ' src attribute.
                a = Split(a(1), "s.setAttribute('src', '", 2)
                a = Split(a(1), "'", 2)
                sUrl = "http://music.goo.ne.jp" & a(0)

                ' The lyricist label is searched from the start of the page, first with the 作詩
                ' spelling and then with 作詞. The composer follows it and runs up to "</div>".
                If Html.Contains("作詩：") = True Then
                    a = Split(Html, "作詩：", 2)
                ElseIf Html.Contains("作詞：") = True Then
                    a = Split(Html, "作詞：", 2)
                End If
                a = Split(a(1), "&nbsp;", 2)
                sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作詞者
                a = Split(a(1), "作曲：", 2)
                a = Split(a(1), "</div>", 2)
                sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作曲者
                ' The second page is fetched with the same encoding, and the value returned by
                ' GetGooText is used as the body.
                sHTM = cWA.GetHTML(sUrl, sCarr, "")
                Html = GetGooText(sHTM)
                ' With repeat treatment, the text is HTML-decoded twice: once here and once more
                ' below. A body containing "&amp;lt;" therefore ends up as "<". The same applies
                ' to every branch that decodes before TreatRepeat.
                If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True
            Case "astra"
                ' A non-empty sEncStr overrides the default page encoding; the "> """ comparison
                ' is true for any non-empty string.
                If sEncStr > "" Then sChar = sEncStr Else sChar = "UTF-8"
                sUrl = "http://lyrics.astraweb.com" & sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                ' Artist and title are the bold cells of the info table, artist first. This site
                ' gives no credits, so sL and sM are set empty.
                a = Split(Html, "<table BORDER=0 cellspacing=1 CELLPADDING=2 >", 2)
                a = Split(a(1), "<td BGCOLOR=""#CCCCCC""><b>", 2)
                a = Split(a(1), "</b>", 2)
                sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                a = Split(a(1), "<b>Title:</b></td>", 2)
                a = Split(a(1), "<td BGCOLOR=""#CCCCCC""><b>", 2)
                a = Split(a(1), "</b>", 2)
                sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                sL = ""       '作詞者
                sM = ""        '作曲者
                ' The body is the first arial size-2 font element. Source line ends are dropped,
                ' so only br tags make lines.
                a = Split(a(1), "<font face=arial size=2>", 2)
                a = Split(a(1), "</font>", 2)
                Html = a(0)
                Html = Replace(Html, vbCr, "")
                Html = Replace(Html, vbLf, "")
                Html = Replace(Html, "<br>", vbCrLf)       '改行置き換え
                Html = Replace(Html, "&nbsp;", " ")      '全使用不可置換
                ' Removes the site's bracketed notice. "." does not match a line end, so the match
                ' stays on one line. Being greedy, it runs from the first "[" to the last "]" on
                ' that line, provided the site name lies between them.
                Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*astraweb\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                ' The tag strip runs after br became CRLF, so line breaks survive it.
                Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True

            Case "sing365"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "UTF-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                ' The page title holds the song and the artist joined by " - ", before "LYRICS".
                ' Without " - " the whole text is the title and the artist stays empty. The split
                ' has no limit, so text after a second " - " is dropped.
                a = Split(Html, "<title>", 2)
                a = Split(a(1), "LYRICS</title>", 2)
                sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                sT = ""
                If sA.Contains(" - ") = True Then
                    s2 = Split(sA, " - ")
                    sA = TrimF(s2(0))        'タイトル
                    sT = TrimF(s2(1))        'アーティスト
                End If
                sL = ""       '作詞者
                sM = ""        '作曲者
                ' The body starts after the "/div>" that follows the review link text and ends at
                ' the next unit div.
                a = Split(a(1), "Review The Song", 2)
                a = Split(a(1), "/div>", 2)
                a = Split(a(1), "<div class=unit", 2)
                Html = a(0)
                Html = Replace(Html, vbCr, "")
                Html = Replace(Html, vbLf, "")
                Html = Replace(Html, "<BR>", vbCrLf)       '改行置き換え
                Html = Replace(Html, "<br>", vbCrLf)       '改行置き換え
                Html = Replace(Html, "<BR />", vbCrLf)       '改行置き換え
                Html = Replace(Html, "<br />", vbCrLf)       '改行置き換え
                Html = Replace(Html, "&nbsp;", " ")      '全使用不可置換
                Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*sing365\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True

            Case "time"
                sCarr = "utf-8"
                sUrl = sCode
                iCD = 0
                ' i is still 0 here, so the loop makes at most ten fetches with a 100 ms pause
                ' after each failure except the last. If the last one still returns the timeout
                ' text, parsing is skipped and the call returns False with an empty Result.
                Do
                    Html = cWA.GetHTML(sUrl, sCarr, "")
                    If Html <> "タイムアウト" Then Exit Do
                    i = i + 1
                    If i = 10 Then Exit Do
                    System.Threading.Thread.Sleep(100)
                Loop
                If Html <> "タイムアウト" Then
                    ' Fields come from the block after the person list class: the title in the h1,
                    ' then the singer, lyricist and composer cells after their header cells.
                    a = Split(Html, "div class=""person_list_and_other_contents""", 2)
                    a = Split(a(1), "<h1>", 2)
                    a = Split(a(1), "</h1>", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル

                    a = Split(a(1), "歌手</th>", 2)
                    a = Split(a(1), "<td>", 2)
                    a = Split(a(1), "</td>", 2)
                    sT = TrimF(a(0))        'アーティスト

                    a = Split(a(1), "作詞者</th>", 2)
                    a = Split(a(1), "<td>", 2)
                    a = Split(a(1), "</td>", 2)
                    sL = TrimF(a(0))        '作詞者
                    a = Split(a(1), "作曲者</th>", 2)
                    a = Split(a(1), "<td>", 2)
                    a = Split(a(1), "</td>", 2)
                    sM = TrimF(a(0))        '作曲者

                    ' The body is the script string after "var lyrics = '", ending at the next
                    ' single quote.
                    a = Split(a(1), "var lyrics = '", 2)
                    a = Split(a(1), "'", 2)
                    Html = cs.UnicodeUnEscaping(a(0), clsStringTreat.EscapePattern.Dec)
                    Html = ChangeKaigyou(Html)       '空行変換
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                End If
            Case "metro"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "iso-8859-1"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")

                ' Artist and title come from the script variables rm_artist and rm_songtitle, each
                ' ending at its closing double quote.
                a = Split(Html, "rm_artist = """, 2)
                a = Split(a(1), Chr(34), 2)
                sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト

                a = Split(a(1), "rm_songtitle = """, 2)
                a = Split(a(1), Chr(34), 2)
                sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                ' The body is searched again from the whole page: it is the first paragraph inside
                ' lyrics-body.
                a = Split(Html, "<div id=""lyrics-body"">", 2)
                a = Split(a(1), "<p>", 2)
                a = Split(a(1), "</p>", 2)
                ' Closing spans and "<br />" become tabs so they survive the tag strip on the next
                ' line, and the tabs then become "<br />" again. a(1) now holds plain text with
                ' "<br />" line markers, which the numeric-reference path splits on.
                a(0) = Replace(a(0), "</span>", vbTab)
                a(0) = Replace(a(0), "<br />", vbTab)
                a(1) = Trim(System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                a(1) = Replace(a(1), vbTab, "<br />")

                '音階文字対応
                If InStr(a(1), "&#") > 0 Then
                    Html = Replace(a(1), vbCr, "")
                    a = Split(Html, "<br />")
                    Text = ""
                    For Each sM1 In a
                        ' For example, "&#72;&#105;" gives "Hi". Pieces that are not numbers after
                        ' "&#" is removed are dropped, so plain text mixed between the references
                        ' is lost. A code above 65535 makes ChrW raise, which goes to
                        ' ErrorHandler.
                        atN = Split(sM1, ";")
                        For Each sNum In atN
                            sNum = Replace(sNum, "&#", "")
                            If IsNumeric(sNum) = True Then
                                j = CInt(sNum)
                                If j > 0 AndAlso j <> 10 AndAlso j <> 13 Then
                                    Text = Text & ChrW(j)
                                End If
                            End If
                        Next
                        Text = Text & vbCrLf
                    Next
                    Html = Text
                Else
                    '標準歌詞
                    a(0) = Replace(a(0), vbTab, "")
                    ' This path works from a(0), whose tabs from above have just been removed.
                    ' Source line ends are turned into tabs so that the lazy ".+?" in the div and
                    ' class patterns, which does not match a line end, can remove blocks that span
                    ' lines. The tabs then become CRLF again.
                    a(0) = Replace(a(0), vbCrLf, vbTab)
                    a(0) = Replace(a(0), vbCr, vbTab)
                    a(0) = Replace(a(0), vbLf, vbTab)
                    a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<div id.+?</div>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<class id.+?</class>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    a(0) = Replace(a(0), "</div>", "")
                    a(0) = Replace(a(0), vbTab, vbCrLf)
                    a(0) = Replace(a(0), "<br />", vbCrLf)
                    a(0) = Replace(a(0), "<br \>", vbCrLf)
                    a(0) = Replace(a(0), "<BR />", vbCrLf)
                    a(0) = Replace(a(0), "<BR \>", vbCrLf)
                    a = Split(a(0), vbCrLf)

                    ' Each line is trimmed, and lines containing "lyrics on http" are dropped.
                    For i = 0 To UBound(a)
                        a(i) = Trim(a(i))
                    Next
                    ss = ""
                    For Each Html In a
                        If InStr(Html, "lyrics on http") = 0 Then
                            ss = ss & Html & vbCrLf
                        End If
                    Next
                    Html = ss
                End If

                ' Both paths end here: &nbsp; becomes a space, and the site notice and any
                ' remaining tags are removed.
                Html = Replace(Html, "&nbsp;", " ")      '全使用不可置換
                Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*www\.metrolyrics\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                sL = ""       '作詞者
                sM = ""        '作曲者
                If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True

            Case "lod"
                ' A timeout text or a 404 title skips parsing and gives the error text. On this
                ' path sL and sM are not cleared and keep the caller's values.
                If sEncStr > "" Then sChar = sEncStr Else sChar = "iso-8859-1"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                If Html = "タイムアウト" Then
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                ElseIf InStr(Html, "<TITLE>404 Error Page") = 0 Then

                    ' Artist and title are the link texts with the classes NoUnder and
                    ' NoUnderPlain, in that order. A trailing " Lyrics" of seven characters is cut
                    ' from each.
                    a = Split(Html, "class=""NoUnder""", 2)
                    a = Split(a(1), ">", 2)
                    a = Split(a(1), "</a>", 2)
                    If Right(a(0), 7) = " Lyrics" Then a(0) = Left(a(0), a(0).Length - 7)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))
                    a = Split(a(1), "class=""NoUnderPlain""", 2)
                    a = Split(a(1), ">", 2)
                    a = Split(a(1), "</a>", 2)
                    If Right(a(0), 7) = " Lyrics" Then a(0) = Left(a(0), a(0).Length - 7)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))

                    ' The body runs from the Verdana font tag to the first "<p>".
                    a = Split(a(1), "face=""Verdana"">", 2)
                    a = Split(a(1), "<p>", 2)
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = Replace(a(0), vbCr, "")
                    a(0) = Replace(a(0), vbLf, "")
                    a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                    a(0) = Replace(a(0), "<BR>", vbCrLf)
                    a(0) = Replace(a(0), "<br />", vbCrLf)
                    a(0) = Replace(a(0), "<BR />", vbCrLf)
                    a(0) = Replace(a(0), "<br \>", vbCrLf)
                    a(0) = Replace(a(0), "<BR \>", vbCrLf)
                    Html = Replace(a(0), "&nbsp;", " ")      '全使用不可置換
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*lyricsondemand\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "ani"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "listen"
                sCarr = "shift-jis"
                sUrl = "http://listen.jp/store/" & sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")

                a = Split(Html, "<span id=""title""", 2)
                a = Split(a(1), "の歌詞", 2)
                If FormMain.LVLyrics.SelectedItems.Count > 0 Then
                    With FormMain.LVLyrics.SelectedItems.Item(0)
                        sT = (.SubItems(FormMain.clmArtist.DisplayIndex).Text)
                    End With
                Else
                    sT = ""
                End If
                If InStr(a(0), " ／ ") > 0 Then
                    s2 = Split(a(0), " ／ ", 2)
                    If sT = "" Then sT = System.Web.HttpUtility.HtmlDecode(Trim(s2(0)))
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(s2(1)))
                Else
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))
                End If


                a = Split(a(1), "<span id=""sakushisha""", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "</span>", 2)
                sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作詞者
                a = Split(a(1), "<span id=""sakkyokusha""", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "</span>", 2)
                sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作曲者

                a = Split(a(1), "artistWordDetail", 2)
                a = Split(a(1), Chr(34) & " ", 2)
                ' Removing "amp;" turns each "&amp;" in the link into a plain "&" before the
                ' request.
                sUrl = "http://listen.jp/store/artistWordDetail" & Replace(a(0), "amp;", "")
                Html = cWA.GetHTML(sUrl, sCarr, "")

                a = Split(Html, "id=""Artistword", 2)
                a = Split(a(1), """>", 2)
                a = Split(a(1), "</span>", 2)
                Html = a(0)
                Html = Replace(Html, "<BR>", vbCrLf)       '改行置き換え
                Html = Replace(Html, ChrW(&H3000), " ")      '全使用不可置換
                If bRepeatTreat = True Then Html = TreatRepeat2(TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html)))
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True
            Case "mania"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "iso-8859-1"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")

                ' The artist is the link text after "Artist: ", with a trailing " lyrics" cut in
                ' any case. The title runs from "Title: " to "</td>". Every " lyrics" in it, in
                ' any case, is removed, along with line ends, tabs and tags.
                a = Split(Html, "Artist: <b><a href=""", 2)
                a = Split(a(1), """>", 2)
                a = Split(a(1), "</a>", 2)
                sT = System.Web.HttpUtility.HtmlDecode(Trim(removeATag(a(0))))
                If LCase(Right(sT, 7)) = " lyrics" Then sT = Left(sT, sT.Length - 7)
                a = Split(a(1), "Title: ", 2)
                a = Split(a(1), "</td>", 2)
                sA = System.Web.HttpUtility.HtmlDecode(Trim(removeATag(a(0))))

                '不要文字列即削除
                sA = sA.Replace(vbCr, "")
                sA = sA.Replace(vbLf, "")
                sA = sA.Replace(vbTab, "")
                'lyricsテキスト削除
                sA = System.Text.RegularExpressions.Regex.Replace(sA, " lyrics", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)       'lyricsの文字を除去
                sA = Trim(System.Text.RegularExpressions.Regex.Replace(sA, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                ' The body is the first div after the "Lyrics to" heading, up to its first
                ' "</div". Source line ends become tabs so the lazy script, div and class patterns
                ' below can match blocks that span lines.
                a = Split(a(1), "<strong>Lyrics to ", 2)
                a = Split(a(1), "<div ", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "</div", 2)
                a(0) = Replace(a(0), vbCrLf, vbTab) '改行一時置き換え
                a(0) = Replace(a(0), vbCr, vbTab) '改行一時置き換え
                a(0) = Replace(a(0), vbLf, vbTab) '改行一時置き換え
                'scriptを消去
                a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<script .+?</script>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                'div id="caption"のタグを消去
                a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<div id.+?</div>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                'class id="caption"のタグを消去
                a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<class id.+?</class>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                a(0) = Replace(a(0), "</div>", "")
                ' Unlike the metro case, the temporary tabs are removed here rather than turned
                ' back into CRLF. Source line ends therefore vanish, and only the br spellings
                ' break lines.
                a(0) = Replace(a(0), vbTab, "")
                a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                a(0) = Replace(a(0), "<br />", vbCrLf)
                a(0) = Replace(a(0), "<br \>", vbCrLf)
                a(0) = Replace(a(0), "<BR />", vbCrLf)
                a(0) = Replace(a(0), "<BR \>", vbCrLf)
                a = Split(a(0), vbCrLf)

                For i = 0 To UBound(a)
                    a(i) = Trim(a(i))
                Next
                ss = ""
                For Each Html In a
                    If InStr(Html, "lyrics on http") = 0 Then
                        ss = ss & Html & vbCrLf
                    End If
                Next
                Html = ss
                Html = Replace(Html, "&nbsp;", " ")      '全使用不可置換
                Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*lyricsmania\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                sL = ""       '作詞者
                sM = ""        '作曲者
                If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True
            Case "leo"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "dark"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "iso-8859-1"
                ' sCode carries the page address and, after "#", the song's anchor on that page.
                ' Without "#", a(1) raises before any fetch; text after a second "#" is ignored.
                a = Split(sCode, "#")
                hG = a(1)
                sUrl = a(0)

                Html = cWA.GetHTML(sUrl, sChar, "")

                ' An empty response counts as failure here, as does the timeout text.
                If Html > "" And Html <> "タイムアウト" Then
                    ' The artist is the h1 link text before " LYRICS</a>". The title follows the
                    ' anchor built from hG and the text hG followed by ". ". With anchor 3, the
                    ' title is the text after "3. " up to "</a>".
                    a = Split(Html, "<h1", 2)
                    a = Split(a(1), """>", 2)
                    a = Split(a(1), " LYRICS</a>", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    a = Split(a(1), "<a name=""" & hG & """>", 2)
                    a = Split(a(1), hG & ". ", 2)
                    a = Split(a(1), "</a>", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    ' The body ends at the next anchor, which starts the following song; for the
                    ' last song it runs to the end of the page.
                    If a(1).Contains("<a name=") = True Then a = Split(a(1), "<a name=", 2)
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = Replace(a(0), vbCr, "")
                    a(0) = Replace(a(0), vbLf, "")
                    a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                    a(0) = Replace(a(0), "<BR>", vbCrLf)
                    a(0) = Replace(a(0), "<br />", vbCrLf)
                    a(0) = Replace(a(0), "<BR />", vbCrLf)
                    a(0) = Replace(a(0), "<br \>", vbCrLf)
                    a(0) = Replace(a(0), "<BR \>", vbCrLf)
                    Html = Replace(a(0), "&nbsp;", " ")      '全使用不可置換
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*darklyrics\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True

                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "oldie"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "iso-8859-1"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                ' A 404 title or the timeout text skips parsing and gives the error text.
                If InStr(Html, "<title>OldieLyrics.com error 404") = 0 And
                    Html <> "タイムアウト" Then
                    ' The page title has the form "Artist lyrics - Song", with a space before the
                    ' tag. Line ends inside the song part are removed.
                    a = Split(Html, " <title>", 2)
                    a = Split(a(1), " lyrics - ", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    a = Split(a(1), "</title>", 2)
                    a(0) = Replace(a(0), vbCrLf, "")
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    a = Split(a(1), "div class=""lyrics""", 2)
                    a = Split(a(1), ">", 2)
                    a = Split(a(1), "</div", 2)
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = Replace(a(0), vbCr, "")
                    a(0) = Replace(a(0), vbLf, "")
                    ' "</p><p>" is replaced before the single tags, so each paragraph boundary
                    ' becomes one line break. Replacing the single tags first would join the
                    ' paragraphs.
                    a(0) = Replace(a(0), "</p><p>", vbCrLf)       '改行置き換え
                    a(0) = Replace(a(0), "</p>", "")
                    a(0) = Replace(a(0), "<p>", "")
                    a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                    a(0) = Replace(a(0), "<BR>", vbCrLf)
                    a(0) = Replace(a(0), "<br />", vbCrLf)
                    a(0) = Replace(a(0), "<BR />", vbCrLf)
                    a(0) = Replace(a(0), "<br \>", vbCrLf)
                    a(0) = Replace(a(0), "<BR \>", vbCrLf)
                    Html = Replace(a(0), "&nbsp;", " ")      '全使用不可置換
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*oldielyrics\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "az"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "iso-8859-1"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                If InStr(Html, "<title>A-Z Lyrics") = 0 And
                   Html <> "タイムアウト" Then
                    ' The page title is "ARTIST LYRICS - Song". The body starts after the bold
                    ' title's closing quote followed by "</b><br>" or "</B><br>". It ends at the
                    ' end-of-lyrics comment or, when that comment is absent, at the first
                    ' "<br><br>".
                    a = Split(Html, "<title>", 2)
                    a = Split(a(1), " LYRICS - ", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    a = Split(a(1), "</title>", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    If a(1).Contains("""</b><br>") Then
                        a = Split(a(1), """</b><br>", 2)
                    Else
                        a = Split(a(1), """</B><br>", 2)
                    End If
                    If a(1).Contains("<!-- end of lyrics -->") Then
                        a = Split(a(1), "<!-- end of lyrics -->", 2)
                    Else
                        a = Split(a(1), "<br><br>", 2)
                    End If
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = Replace(a(0), vbCr, "")
                    a(0) = Replace(a(0), vbLf, "")
                    a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                    a(0) = Replace(a(0), "<BR>", vbCrLf)
                    a(0) = Replace(a(0), "<br />", vbCrLf)
                    a(0) = Replace(a(0), "<BR />", vbCrLf)
                    a(0) = Replace(a(0), "<br \>", vbCrLf)
                    a(0) = Replace(a(0), "<BR \>", vbCrLf)
                    Html = Replace(a(0), "&nbsp;", " ")      '全使用不可置換
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*azlyrics\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "freak"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "utf-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                ' Pages carrying the display-restriction text are treated as failure.
                If Html <> "タイムアウト" AndAlso Not Html.Contains("are not in a position to display") Then
                    a = Split(Html, "<title>", 2)
                    a = Split(a(1), "</title>", 2)
                    ' The page title reads "Song lyrics - Artist", and a trailing " lyrics" in any
                    ' case is cut from the song part. Without " - ", s2(1) raises.
                    s2 = Split(a(0), " - ", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(s2(0)))        'タイトル
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(s2(1)))        'アーティスト
                    If LCase(Right(sA, 7)) = " lyrics" Then sA = sA.Substring(0, sA.Length - 7)
                    ' The body lies between the SONG LYRICS comments.
                    a = Split(a(1), "<!-- SONG LYRICS -->", 2)
                    a = Split(a(1), "<!-- /SONG LYRICS -->", 2)
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = Replace(a(0), vbCr, "")
                    a(0) = Replace(a(0), vbLf, "")
                    a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                    a(0) = Replace(a(0), "<BR>", vbCrLf)
                    a(0) = Replace(a(0), "<br />", vbCrLf)
                    a(0) = Replace(a(0), "<BR />", vbCrLf)
                    a(0) = Replace(a(0), "<br \>", vbCrLf)
                    a(0) = Replace(a(0), "<BR \>", vbCrLf)
                    Html = Replace(a(0), "&nbsp;", " ")      '全使用不可置換
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*lyricsfreak\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    ' Bracketed credits beginning "thanks to" are removed after the tag strip; "."
                    ' keeps each match on one line.
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    If Html.Contains("&#") = True Then
                        ' Line ends are turned into "&#" so that each one becomes an empty piece
                        ' in the split below, which then emits vbCrLf. For example, "&#72;&#105;"
                        ' + CRLF + "&#79;" decodes to a leading CRLF, then "Hi", CRLF, "O". Any
                        ' non-empty piece that does not start with a number makes CInt raise,
                        ' which goes to ErrorHandler.
                        Html = Replace(Html, vbCrLf, "&#")
                        s2 = Split(Html, "&#")
                        Html = ""
                        For Each atU In s2
                            If atU > "" Then
                                atN = Split(atU, ";")
                                Html = Html & ChrW(CInt(atN(0)))
                                If UBound(atN) > 0 Then   'あるとき
                                    Html = Html & atN(1)
                                End If
                            Else
                                Html = Html & vbCrLf
                            End If
                        Next
                    End If
                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "lnet"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "utf-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                If Html <> "タイムアウト" Or Html.Contains("<title>Lyrics.net - Missing Lyrics</title>") = False Then
                    ' Title and artist are the link texts after qtitle and qsubtitle. A trailing "
                    ' Lyrics" in any case, seven characters, is cut from the title, and a leading
                    ' "by " from the artist. For "by A", Substring(2) gives " A", which trims to
                    ' "A".
                    a = Split(Html, """qtitle"">", 2)
                    a = Split(a(1), "</a>", 2)
                    sA = TrimF(a(0))
                    If System.Text.RegularExpressions.Regex.IsMatch(sA, " Lyrics$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        sA = sA.Substring(0, sA.Length - 7).Trim
                    End If

                    a = Split(a(1), """qsubtitle"">", 2)
                    a = Split(a(1), "</a>", 2)
                    sT = TrimF(a(0))
                    If System.Text.RegularExpressions.Regex.IsMatch(sT, "^by ", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        sT = sT.Substring(2).Trim
                    End If
                    ' The body is read unless both hold: the artist text contains "sorry but" and
                    ' the title is exactly "Missing".
                    If sT.Contains("sorry but") = False Or sA <> "Missing" Then

                        ' The body is the result div up to its first "</div>".
                        a = Split(a(1), "<div id=""result""", 2)
                        a = Split(a(1), ">", 2)
                        a = Split(a(1), "</div>", 2)
                        a(0) = Replace(a(0), vbTab, "")
                        a(0) = Replace(a(0), vbCr, "")
                        a(0) = Replace(a(0), vbLf, "")
                        a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                        a(0) = Replace(a(0), "<BR>", vbCrLf)
                        a(0) = Replace(a(0), "<br />", vbCrLf)
                        a(0) = Replace(a(0), "<BR />", vbCrLf)
                        a(0) = Replace(a(0), "<br \>", vbCrLf)
                        a(0) = Replace(a(0), "<BR \>", vbCrLf)
                        Html = Replace(a(0), "&nbsp;", " ")      '全使用不可置換
                        Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*lyrics\.net.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                        Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                        Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                        sL = ""       '作詞者
                        sM = ""        '作曲者
                        If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                        Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                        GetLyrics = True
                    Else
                        Result = "【読み込みエラー】"
                        GetLyrics = False
                    End If
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "ldown"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "lmode"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "iso-8859-1"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                ' Empty responses, the timeout text and the display-restriction text all count as
                ' failure.
                If Html <> "タイムアウト" AndAlso Html <> "" AndAlso Not Html.Contains("are not in a position to display") Then

                    ' The page title is "Artist - Song lyrics" followed by a site suffix, which is
                    ' removed. The seven-character test on the song part raises when that part is
                    ' shorter than seven characters.
                    a = Split(Html, "<title>", 2)
                    a = Split(a(1), " - ", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    a = Split(a(1), "</title>", 2)
                    a(0) = Replace(a(0), " | LyricsMode.com", "")
                    If a(0).Substring(a(0).Length - 7).ToLower = " lyrics" Then a(0) = a(0).Substring(0, a(0).Length - 7).Trim
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル


                    a = Split(a(1), "<!-- SONG LYRICS -->", 2)
                    a = Split(a(1), "<!-- /SONG LYRICS -->", 2)
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = Replace(a(0), vbCr, "")
                    a(0) = Replace(a(0), vbLf, "")
                    a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                    a(0) = Replace(a(0), "<BR>", vbCrLf)
                    a(0) = Replace(a(0), "<br />", vbCrLf)
                    a(0) = Replace(a(0), "<BR />", vbCrLf)
                    a(0) = Replace(a(0), "<br \>", vbCrLf)
                    a(0) = Replace(a(0), "<BR \>", vbCrLf)
                    Html = Replace(a(0), "&nbsp;", " ")      '全使用不可置換
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*lyricsmode\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                    '音階文字対応
                    If Html.Contains("&#") = True Then
                        ' Uses the same numeric-reference decoding as the freak case, with atN and
                        ' atJ as the working arrays.
                        Html = Replace(Html, vbCrLf, "&#")
                        atN = Split(Html, "&#")
                        Html = ""
                        For Each atU In atN
                            If atU > "" Then
                                atJ = Split(atU, ";")
                                Html = Html & ChrW(CInt(atJ(0)))
                                If UBound(atJ) > 0 Then   'あるとき
                                    Html = Html & atJ(1)
                                End If
                            Else
                                Html = Html & vbCrLf
                            End If
                        Next
                    End If

                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If

            Case "sln"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "utf-8"
                sUrl = sCode

                Html = cWA.GetHTML(sUrl, sChar, "")
                If Html <> "タイムアウト" Then

                    ' The page title is "Artist - Song lyrics", and the body is the first
                    ' paragraph with class smaller.
                    a = Split(Html, "<title>", 2)
                    a = Split(a(1), " - ", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    a = Split(a(1), "lyrics</title>", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    a = Split(a(1), "<p class=""smaller"">", 2)
                    a = Split(a(1), "</p>", 2)

                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = Replace(a(0), vbCr, "")
                    a(0) = Replace(a(0), vbLf, "")
                    a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                    a(0) = Replace(a(0), "<BR>", vbCrLf)
                    a(0) = Replace(a(0), "<br />", vbCrLf)
                    a(0) = Replace(a(0), "<BR />", vbCrLf)
                    a(0) = Replace(a(0), "<br \>", vbCrLf)
                    a(0) = Replace(a(0), "<BR \>", vbCrLf)
                    Html = Replace(a(0), "&nbsp;", " ")      '全使用不可置換
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*songs-lyrics\.net.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "card"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "daps"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "utf-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                If Html <> "タイムアウト" Then

                    ' The page title is "Artist - Song LYRICS"; without " - ", s2(1) raises.
                    a = Split(Html, "<title>", 2)
                    a = Split(a(1), " LYRICS</title>", 2)
                    s2 = Split(a(0), " - ", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(s2(0)))        'アーティスト
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(s2(1)))        'タイトル
                    a = Split(a(1), "songLyricsDiv", 2)
                    a = Split(a(1), ">", 2)
                    a = Split(a(1), "</p>", 2)
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = Replace(a(0), vbCr, "")
                    a(0) = Replace(a(0), vbLf, "")
                    a(0) = Replace(a(0), "<br>", vbCrLf)       '改行置き換え
                    a(0) = Replace(a(0), "<BR>", vbCrLf)
                    a(0) = Replace(a(0), "<br />", vbCrLf)
                    a(0) = Replace(a(0), "<BR />", vbCrLf)
                    a(0) = Replace(a(0), "<br \>", vbCrLf)
                    a(0) = Replace(a(0), "<BR \>", vbCrLf)
                    Html = Replace(a(0), "&nbsp;", " ")      '全使用不可置換
                    ' This notice pattern also takes the rest of the line and its CRLF, so the
                    ' whole notice line disappears instead of leaving a blank line.
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*\.dapslyrics\..*\].*" & vbCrLf, "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "lyricz"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "kashizo"
                sCarr = "shift-jis"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")

                Html = Replace(Html, "&#9829;", "・")            'ハートマーク置き換え
                ' The title is the first bold text after the #993333 row. Artist, lyricist and
                ' composer follow the labels 歌：, 詞： and 曲：, cut the same way as in the jtotal
                ' case.
                a = Split(Html, "<tr bgcolor=""#993333"">", 2)
                a = Split(a(1), "><b>", 2)
                a = Split(a(1), "</b>", 2)
                sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                sA = Replace(sA, "<br>", "")       '改行置き換え
                a = Split(a(1), "歌：", 2)
                a = Split(a(1), "詞：", 2)
                sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                sT = Replace(sT, "<br>", "")       '改行置き換え

                '末尾改行/削除
                If Right(sT, 2) = vbCrLf Then sT = Left(sT, sT.Length - 2)
                '末尾/削除
                If Right(sT, 1) = "/" Then sT = Left(sT, sT.Length - 1)
                a = Split(a(1), "曲：", 2)
                sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作詞者
                sL = Replace(sL, "<br>", "")   '改行置き換え
                sL = Replace(sL, vbCr, "")
                sL = Replace(sL, vbLf, "")
                If Right(sL, 1) = "/" Then sL = Left(sL, sL.Length - 1)
                a = Split(a(1), "</font>", 2)
                sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))       '作曲者
                sM = Replace(sM, "<br>", "")   '改行置き換え
                sM = Replace(sM, vbCr, "")
                sM = Replace(sM, vbLf, "")
                If Right(sM, 1) = "/" Then sM = Left(sM, sM.Length - 1)
                sA1 = ""
                If InStr(a(1), "<tr bgcolor=""#CCCCCC""") > 0 Then
                    a = Split(a(1), "<font size=""-1"">", 2)
                    a = Split(a(1), "</font>", 2)
                    sA1 = Trim(a(0))
                End If
                ' The body is the first tt element. When it calls hp_d00 with a quoted string,
                ' that string goes through CodeDecode and the result becomes the body; otherwise
                ' the element text is used as it is.
                a = Split(a(1), "<tt>", 2)
                a = Split(a(1), "</tt>", 2)
                If InStr(a(0), "hp_d00(""") > 0 Then
                    '暗号型文字列の場合
                    a = Split(a(0), "hp_d00(""", 2)
                    a = Split(a(1), """);", 2)
                    Html = a(0)
                    Html = CodeDecode(Html)
                Else
                    Html = a(0)
                End If
                ' The HP markers and source line ends are removed, so only the br spellings break
                ' lines. Lines with links are then dropped, and the rest lose their tags.
                Html = Replace(Html, "<!--HPSTART-->", "")
                Html = Replace(Html, "<!--HPEND-->", "")
                Html = Replace(Html, vbCr, "")
                Html = Replace(Html, vbLf, "")
                Html = Replace(Html, "<br>", vbCrLf)
                Html = Replace(Html, "<BR>", vbCrLf)
                Html = Replace(Html, "<br />", vbCrLf)
                Html = Replace(Html, "<BR />", vbCrLf)
                Text = ""
                a = Split(Html, vbCrLf)
                Html = ""
                For i = 0 To UBound(a)
                    If InStr(a(i), "<a href") = 0 Then Html = Html & DelTag(a(i)) & vbCrLf
                Next
                Html = TrimC(TrimD(Html))
                a = Split(Html, vbCrLf)
                ' Applies the same per-line trim, space collapse and decoding as the jtotal case,
                ' then a final tag strip over the whole text.
                For Each Html In a
                    Html = Trim(Html)
                    '標準歌詞
                    Do
                        If InStr(Html, "  ") = 0 Then Exit Do
                        Html = Replace(Html, "  ", " ")
                    Loop
                    Text = Text & System.Web.HttpUtility.HtmlDecode(Html) & vbCrLf
                Next
                Text = Trim(System.Text.RegularExpressions.Regex.Replace(Text, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                If bRepeatTreat = True Then
                    Text = TreatRepeat(Text)
                End If
                Result = CombineLyrics(sA, sT, sL, sM, Text)
                GetLyrics = True
            Case "bakka"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "cherry"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "tv"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "jly"
                sCarr = "UTF-8"
                sUrl = sCode
                ' For this site a fixed referer is passed as the third argument of GetHTML.
                Html = cWA.GetHTML(sUrl, sCarr, "http://j-lyric.net/")
                ' Non-breaking and numeric-reference spaces become plain spaces before any marker
                ' is searched.
                Html = Replace(Html, "&nbsp;", " ")
                Html = Replace(Html, "&#32;", " ")
                ' Fields follow the lyricBlock marker: the title in the h2, the singer's link text
                ' after 歌：, then the lyricist and composer up to the next closing tag. The body is
                ' the lyricBody paragraph.
                a = Split(Html, "'lyricBlock'", 2)
                a = Split(a(1), "<h2>", 2)
                a = Split(a(1), "</h2>", 2)
                sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))
                a = Split(a(1), "歌：", 2)
                a = Split(a(1), "'>", 2)
                a = Split(a(1), "</", 2)
                sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))
                a = Split(a(1), "作詞：", 2)
                a = Split(a(1), "</", 2)
                sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))
                a = Split(a(1), "作曲：", 2)
                a = Split(a(1), "</", 2)
                sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))
                a = Split(a(1), "id='lyricBody'", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "</p>", 2)
                Html = Trim(a(0))

                Html = Replace(Html, "&#32;", " ")
                Html = Replace(Html, "&#39;", "'")
                Html = Replace(Html, ChrW(&HA), "")
                Html = Replace(Html, ChrW(&HD), "")
                Html = Replace(Html, "<br />", vbCrLf)       '改行置き換え
                Html = Replace(Html, "<br>", vbCrLf)
                Html = Replace(Html, "<BR>", vbCrLf)
                Html = Replace(Html, "<BR />", vbCrLf)
                Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True
            Case "house"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "lets"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "iso-8859-1"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")

                If Html <> "タイムアウト" Then
                    ' The page title is "Artist - Song lyrics" inside upper-case TITLE tags, and a
                    ' trailing "lyrics" in any case is cut. A title shorter than six characters
                    ' makes Substring raise.
                    a = Split(Html, "<TITLE>", 2)
                    a = Split(a(1), " - ", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    a = Split(a(1), "</TITLE>", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    If sA.Substring(sA.Length - 6, 6).ToLower = "lyrics" Then sA = Trim(sA.Substring(0, sA.Length - 6))
                    a = Split(a(1), "<DIV style=""font:11px ", 2)
                    a = Split(a(1), ">", 2)
                    a = Split(a(1), "</DIV>", 2)
                    ' Normalises line ends through tabs: existing tabs are dropped, LF becomes a
                    ' tab, CR is dropped, and each tab becomes CRLF. "a" CR LF "b" and "a" LF "b"
                    ' both end as "a" CRLF "b".
                    Html = Replace(a(0), ChrW(&H9), "")       '全TAB置き換え
                    Html = Replace(Html, ChrW(&HA), ChrW(&H9))
                    Html = Replace(Html, ChrW(&HD), "")
                    Html = Replace(Html, ChrW(&H9), vbCrLf)
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*letssingit\.net.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "slc"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "UTF-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                If Html <> "タイムアウト" Then
                    a = Split(Html, "<title>", 2)
                    a = Split(a(1), "</title>", 2)
                    ' The page title splits at the first " - " into song and artist. " LYRICS" is
                    ' removed from both, in upper case only, since no IgnoreCase option is given.
                    atL = Split(a(0), " - ", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(atL(0)))
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(atL(1)))
                    sA = System.Text.RegularExpressions.Regex.Replace(sA, " LYRICS", "")
                    sT = System.Text.RegularExpressions.Regex.Replace(sT, " LYRICS", "")
                    a = Split(a(1), "<p id=""songLyricsDiv", 2)
                    a = Split(a(1), ">", 2)
                    a = Split(a(1), "</p>", 2)
                    Html = a(0).Trim
                    ' Numeric references are decoded by splitting at "&#". In each piece, the
                    ' number before ";" becomes a character and the text after the first ";" is
                    ' kept. Empty pieces are skipped, so no line breaks are added here. "&#72;i"
                    ' gives "Hi". A non-numeric first piece, such as text before the first
                    ' reference, makes CInt raise.
                    If Html.Contains("&#") = True Then
                        atN = Split(Html, "&#")
                        Html = ""
                        For Each atU In atN
                            If atU > "" Then
                                atH = Split(atU, ";")
                                Html = Html & ChrW(CInt(atH(0)))
                                If UBound(atH) > 0 Then   'あるとき
                                    Html = Html & atH(1)
                                End If
                            End If
                        Next
                    End If
                    Html = Html.Replace("<!--//", "")
                    Html = Html.Replace("<!--", "")
                    ' The link pattern is greedy and runs before CR and LF are removed. It
                    ' therefore deletes from the first "<a" to the last "</a>" of each source
                    ' line; after the line ends are removed, it would span the whole body.
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "<a.*</a>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) 'リンクタグ削除
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*www\.songlyrics\.com.*]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Html.Replace(vbCr, "")
                    Html = Html.Replace(vbLf, "")
                    Html = Html.Replace(vbTab, "")
                    Html = Replace(Html, "<br />", vbCrLf)       '改行置き換え
                    Html = Replace(Html, "<br>", vbCrLf)
                    Html = Replace(Html, "<BR>", vbCrLf)
                    Html = Replace(Html, "<BR />", vbCrLf)
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*songlyrics\.net.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "ask"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "iso-8859-1"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")

                If Html <> "タイムアウト" Then
                    ' The page title is "Artist - Song lyrics". The body is the pre element with
                    ' class lc, starting after its first "<br><br>"; without that pair, a(1)
                    ' raises.
                    a = Split(Html, "<TITLE>", 2)
                    a = Split(a(1), " - ", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    a = Split(a(1), "</TITLE>", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    If sA.Substring(sA.Length - 6, 6).ToLower = "lyrics" Then sA = Trim(sA.Substring(0, sA.Length - 6))
                    a = Split(a(1), "<pre class=""lc"">", 2)
                    a = Split(a(1), "</pre>", 2)
                    a = Split(a(0), "<br><br>", 2)
                    Html = a(1)
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*www\.songlyrics\.com.*]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Replace(Html, vbTab, "")
                    Html = Replace(Html, vbCr, "")
                    ' Inside a pre element the source line ends are the lyric lines, so LF becomes
                    ' CRLF here instead of being removed.
                    Html = Replace(Html, vbLf, vbCrLf)
                    Html = Replace(Html, "<br />", vbCrLf)       '改行置き換え
                    Html = Replace(Html, "<br>", vbCrLf)
                    Html = Replace(Html, "<BR>", vbCrLf)
                    Html = Replace(Html, "<BR />", vbCrLf)
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*asklyrics\.net.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                    sL = ""       '作詞者
                    sM = ""        '作曲者

                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "mp3lyr"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "UTF-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                If Html <> "タイムアウト" Then
                    ' The page title splits at " Lyrics " into song and artist; without it, atN(1)
                    ' raises.
                    a = Split(Html, "<title>", 2)
                    a = Split(a(1), "</title", 2)
                    atN = Split(a(0), " Lyrics ", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(atN(0)))        'タイトル
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(atN(1)))        'アーティスト
                    a = Split(a(1), "<div id=""lyrics_text""", 2)
                    a = Split(a(1), ">", 2)
                    a = Split(a(1), "</div>", 2)
                    Html = a(0)
                    Html = Replace(Html, vbTab, "")
                    Html = Replace(Html, vbCr, "")
                    Html = Replace(Html, vbLf, "")
                    Html = Replace(Html, "<br />", vbCrLf)       '改行置き換え
                    Html = Replace(Html, "<br>", vbCrLf)
                    Html = Replace(Html, "<BR>", vbCrLf)
                    Html = Replace(Html, "<BR />", vbCrLf)
                    ' Greedy span removal. After the CRLF conversion "." stops at line ends, so
                    ' the match runs from the first "<span " to the last "</span>" on each line.
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "<span .*</span>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*www\.mp3lyrics\.org.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    ' Removes the "[ Find more Lyrics on" notice together with the rest of its
                    ' line.
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[ Find more Lyrics on.*", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "l007"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "iso-8859-1"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                If Html <> "タイムアウト" Or Html <> "" Then
                    ' The page title is "Artist - Song lyrics" inside Title tags. The body starts
                    ' after the line that follows "<br>Search: ".
                    a = Split(Html, "<Title>", 2)
                    a = Split(a(1), " - ", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    a = Split(a(1), "</Title>", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    If sA.Substring(sA.Length - 6, 6).ToLower = "lyrics" Then sA = Trim(sA.Substring(0, sA.Length - 6))
                    a = Split(a(1), "<br>Search: ", 2)
                    a = Split(a(1), "<br>", 2)
                    ' Skips what comes before the lyrics: spaces and single CR or LF characters
                    ' one at a time, whole script blocks, and br tags. The first other text ends
                    ' the loop. An empty remainder, or one shorter than eight characters that
                    ' matches none of these, makes Substring raise.
                    Do
                        a(1) = Trim(a(1))
                        If a(1).Substring(0, 1) = vbCr OrElse a(1).Substring(0, 1) = vbLf OrElse a(1).Substring(0, 1) = ChrW(&H20) Then
                            a(1) = a(1).Substring(1)
                        ElseIf a(1).Substring(0, 8) = "<script " Then
                            a = Split(a(1), "</script>", 2)
                        ElseIf a(1).Substring(0, 4) = "<br>" Then
                            a = Split(a(1), "<br>", 2)
                        ElseIf a(1).Substring(0, 5) = "<br/>" Then
                            a = Split(a(1), "<br/>", 2)
                        Else
                            Exit Do
                        End If
                    Loop

                    ' The lyrics end at the next "</script".
                    a = Split(a(1), "</script", 2)
                    Html = a(0)
                    Html = Replace(Html, vbTab, "")
                    Html = Replace(Html, vbCr, "")
                    Html = Replace(Html, vbLf, "")
                    Html = Replace(Html, "<br />", vbCrLf)       '改行置き換え
                    Html = Replace(Html, "<br>", vbCrLf)
                    Html = Replace(Html, "<BR>", vbCrLf)
                    Html = Replace(Html, "<BR />", vbCrLf)
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*www\.lyrics007\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "lyred"
                If sEncStr > "" Then sChar = sEncStr Else sChar = "UTF-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sChar, "")
                If Html <> "タイムアウト" Then
                    ' An optional "Song texts :: " prefix is skipped. The artist runs to " - ",
                    ' the title to " lyrics from", and the body is the paragraph after
                    ' "<br/><br/><P>".
                    a = Split(Html, "<TITLE>", 2)
                    If a(1).Substring(0, "Song texts :: ".Length) = "Song texts :: " Then
                        a = Split(a(1), "Song texts :: ", 2)
                    End If
                    a = Split(a(1), " - ", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    a = Split(a(1), " lyrics from", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    a = Split(a(1), "<br/><br/><P>", 2)
                    a = Split(a(1), "</P>", 2)
                    Html = a(0)
                    Html = Replace(Html, vbTab, "")
                    Html = Replace(Html, vbCr, "")
                    Html = Replace(Html, vbLf, "")
                    Html = Replace(Html, "<br />", vbCrLf)       '改行置き換え
                    Html = Replace(Html, "<br>", vbCrLf)
                    Html = Replace(Html, "<BR>", vbCrLf)
                    Html = Replace(Html, "<BR />", vbCrLf)
                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[.*www\.lyred\.com.*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))

                    Html = System.Text.RegularExpressions.Regex.Replace(Html, "\[thanks to .*\]", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase) '補完清書削除

                    sL = ""       '作詞者
                    sM = ""        '作曲者
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "dot"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "musico"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "blog118"
                sCarr = "EUC-JP"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                If Html <> "タイムアウト" Or Html <> "" Then
                    ' The h1 after entry-header holds the artist and the song separated by " － ".
                    ' Without that separator the whole text is the title and the artist is empty.
                    a = Split(Html, "entry-header"">", 2)
                    a = Split(a(1), "</h1>", 2)
                    a(0) = Replace(a(0), vbCr, "")
                    a(0) = Replace(a(0), vbLf, "")
                    a(0) = Replace(a(0), vbTab, "")
                    If InStr(a(0), " － ") > 0 Then
                        s2 = Split(a(0), " － ", 2)
                        sT = System.Web.HttpUtility.HtmlDecode(Trim(s2(0)))        'アーティスト
                        sA = System.Web.HttpUtility.HtmlDecode(Trim(s2(1)))        'タイトル
                    Else
                        sT = ""
                        sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    End If
                    ' Lyricist and composer follow the pattern label, ideographic space,
                    ' full-width colon, ideographic space, and each ends at "<BR>" with tags and
                    ' tabs removed.
                    a = Split(a(1), "作詞" & ChrW(&H3000) & ChrW(&HFF1A) & ChrW(&H3000), 2)
                    a = Split(a(1), "<BR>", 2)
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作詞者
                    a = Split(a(1), "作曲" & ChrW(&H3000) & ChrW(&HFF1A) & ChrW(&H3000), 2)
                    a = Split(a(1), "<BR>", 2)
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作曲者
                    ' The body is not in the page. The embed source after entry-body1 is
                    ' downloaded as bytes, with the page address passed as the second argument.
                    a = Split(a(1), "entry-body1"">", 2)
                    a = Split(a(1), "<embed src=""", 2)
                    a = Split(a(1), """ ", 2)
                    s3 = a(0)
                    b = cWA.DownloadData(s3, sUrl)
                    ' b2 starts as one zero byte, so when no non-zero byte is found the decoded
                    ' text is a single NUL character rather than an empty string.
                    ReDim b2(0)
                    sO = False
                    j = 0
                    ' Copies the first run of non-zero bytes from index 99 onward. Leading zeros
                    ' are skipped, copying starts at the first non-zero byte, and the next zero
                    ' ends it. For the bytes 0, 0, 41, 42, 0, 43 (hex) from index 99, the result
                    ' is "AB". The run is decoded as UTF-8. A download of fewer than two bytes
                    ' counts as failure.
                    If UBound(b) > 0 Then
                        For i = 99 To UBound(b)
                            If b(i) = 0 Then
                                If sO = True Then
                                    Exit For
                                End If
                            Else
                                ' ReDim Preserve grows b2 by one element for each copied byte.
                                ReDim Preserve b2(j)
                                b2(j) = b(i)
                                j = j + 1
                                sO = True
                            End If
                        Next i
                        Html = System.Text.Encoding.UTF8.GetString(b2)
                        If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                        Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                        GetLyrics = True
                    Else
                        Result = "【読み込みエラー】"
                        GetLyrics = False
                    End If
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "wiki"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "mobm"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "hmiku"
                sCarr = "UTF-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                '文字化け解消のため元々がSJISな場合は再度取得
                If Html.Contains("charset=Shift_JIS") Then
                    ' The page is first read as UTF-8. When it declares Shift_JIS, it is fetched
                    ' again with that encoding so the text decodes correctly.
                    sCarr = "shift_jis"
                    Html = cWA.GetHTML(sUrl, sCarr, "")
                End If
                If Html <> "タイムアウト" Or Html <> "" Then
                    ' The title follows the wiki name prefix in the page title and ends at the
                    ' next "<".
                    a = Split(Html, ">初音ミク Wiki - ", 2)
                    a = Split(a(1), "<", 2)
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    ' The lyricist, composer and singer labels are each searched from the start of
                    ' the page, and each value runs to the end of its line with tags removed. A
                    ' missing lyricist or composer gives an empty value; a missing singer gives a
                    ' fixed default name.
                    If InStr(Html, "作詞：") > 0 Then   '作詞
                        a = Split(Html, "作詞：", 2)
                        a = Split(a(1), vbLf, 2)
                        a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作詞者
                    Else
                        sL = ""
                    End If
                    If InStr(Html, "作曲：") > 0 Then   '作曲
                        a = Split(Html, "作曲：", 2)
                        a = Split(a(1), vbLf, 2)
                        a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作曲者
                    Else
                        sM = ""
                    End If
                    If InStr(Html, "唄：") > 0 Then   '唄
                        a = Split(Html, "唄：", 2)
                        a = Split(a(1), vbLf, 2)
                        a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    Else
                        sT = "初音ミク"
                    End If
                    ' Without a 歌詞 heading the body becomes a fixed placeholder, and the call
                    ' still returns True.
                    If InStr(Html, ">歌詞<") > 0 Then
                        ' The body runs from the end of the heading tag to the next "<h". "<div>"
                        ' is removed, and "</div>" ends a line, as do the br spellings.
                        a = Split(Html, ">歌詞<", 2)
                        a = Split(a(1), ">", 2)
                        a = Split(a(1), "<h", 2)
                        Html = a(0)
                        Html = Replace(Html, vbTab, "")
                        Html = Replace(Html, vbCr, "")
                        Html = Replace(Html, vbLf, "")
                        Html = Replace(Html, "<div>", "")
                        Html = Replace(Html, "</div>", vbCrLf)
                        Html = Replace(Html, "<br />", vbCrLf)       '改行置き換え
                        Html = Replace(Html, "<br>", vbCrLf)
                        Html = Replace(Html, "<BR>", vbCrLf)
                        Html = Replace(Html, "<BR />", vbCrLf)
                        Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                        If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Else
                        Html = "[歌詞がありません]"
                    End If
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "anison"
                sCarr = "shift-jis"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                If Html <> "タイムアウト" Or Html <> "" Then
                    ' The PRE block is plain text. Its first line is the title, and the lyricist
                    ' runs from "作詞：" to "／作曲：". The composer ends at "／編曲：" when an arranger is
                    ' listed, or else at "歌：". The singer runs to the first blank line.
                    a = Split(Html, "<PRE>", 2)
                    a = Split(a(1), vbLf, 2)
                    a(0) = Replace(a(0), vbTab, "")
                    a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    a = Split(a(1), "作詞：", 2)
                    a = Split(a(1), "／作曲：", 2)
                    a(0) = Replace(a(0), vbLf, "")
                    a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作詞者
                    If a(1).Contains("／編曲：") Then
                        a = Split(a(1), "／編曲：", 2)
                        a(0) = Replace(a(0), vbLf, "")
                        a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作曲者
                        a = Split(a(1), "歌：", 2)
                    Else
                        a = Split(a(1), "歌：", 2)
                        a(0) = Replace(a(0), vbLf, "")
                        a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作曲者
                    End If
                    a = Split(a(1), vbLf & vbLf, 2)
                    ' Continuation lines of the singer, which start with two ideographic spaces,
                    ' are joined onto the previous line.
                    a(0) = Replace(a(0), vbLf & ChrW(&H3000) & ChrW(&H3000), "")
                    a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト
                    a = Split(a(1), "</PRE>", 2)
                    ' The lyrics run to "</PRE>". The extra CRLF and the LF-to-CRLF conversion
                    ' keep the preformatted lines. This site uses TreatRepeat3.
                    Html = a(0) & vbCrLf
                    Html = Replace(Html, vbTab, "")
                    Html = Replace(Html, vbCr, "")
                    Html = Replace(Html, vbLf, vbCrLf)
                    Html = Trim(System.Text.RegularExpressions.Regex.Replace(Html, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                    If bRepeatTreat = True Then Html = TreatRepeat3(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "ism"
                Result = "【読み込みエラー】"
                sL = ""
                sM = ""
                GetLyrics = False
            Case "gakki"
                sCarr = "shift_jis"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                If Html <> "タイムアウト" Or Html <> "" Then
                    ' The title is the text inside 「」 after the fl mBtm20 class. The artist
                    ' follows the 16px style up to the next tag, the lyricist lies between 作詞 and
                    ' 作曲, and the composer runs to the next "<".
                    a = Split(Html, "fl mBtm20"">", 2)
                    a = Split(a(1), "「", 2)
                    a = Split(a(1), "」", 2)
                    sA = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'タイトル
                    a = Split(a(1), "16px;"">", 2)
                    a = Split(a(1), "<", 2)
                    sT = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        'アーティスト

                    a = Split(a(1), "作詞", 2)
                    a = Split(a(1), "作曲", 2)

                    sL = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作詞者
                    a = Split(a(1), "<", 2)
                    sM = System.Web.HttpUtility.HtmlDecode(Trim(a(0)))        '作曲者

                    ' All lyric paragraphs sit on the single line after the 18px style and its
                    ' CRLF. Splitting that line at "</p>" gives one piece per lyric line.
                    a = Split(a(1), "score_02"">", 2)
                    a = Split(a(1), "18px;"">" & vbCrLf, 2)
                    a = Split(a(1), vbCrLf, 2)
                    a0 = Split(a(0), "</p>", -1)
                    Html = ""
                    For Each sLine In a0
                        sLine = Replace(sLine, "<p>", "")
                        If sLine IsNot Nothing Then
                            ' Without bGCode, pieces containing 'blue' are dropped; with bGCode
                            ' every piece is kept.
                            If bGCode = False Then
                                If Not sLine.Contains("'blue'") Then
                                    Html = Html & TrimF(sLine) & vbCrLf
                                End If
                            Else
                                Html = Html & TrimF(sLine) & vbCrLf
                            End If
                        End If
                    Next
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "abc"
                sCarr = "UTF-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                If Html <> "タイムアウト" Or Html <> "" Then
                    ' The h2 reads "Artist - Song 歌詞". The trailing "歌詞" and spaces are removed
                    ' before the split; without " - ", a0(1) raises.
                    a = Split(Html, "<h2>", 2)
                    a = Split(a(1), "</h2>", 2)
                    a(0) = System.Text.RegularExpressions.Regex.Replace(a(0), "歌詞 *$", "").Trim
                    a0 = Split(a(0), " - ", 2)
                    sT = TrimF(a0(0))        'アーティスト
                    sA = TrimF(a0(1))        'タイトル
                    a = Split(a(1), "class=""lyrics""", 2)
                    a = Split(a(1), ">", 2)
                    a = Split(a(1), "</div", 2)
                    ' Source line ends are removed and the br spellings become CRLF. Each line is
                    ' then classified: credit lines fill sM and sL, and all other lines, including
                    ' empty ones, go to the body.
                    a(0) = Replace(a(0), vbLf, "")
                    a(0) = Replace(a(0), vbCr, "")
                    a(0) = Replace(a(0), "<br />", vbCrLf)
                    a(0) = Replace(a(0), "<BR />", vbCrLf)
                    a(0) = Replace(a(0), "<br>", vbCrLf)
                    a(0) = Replace(a(0), "<BR>", vbCrLf).Trim
                    a0 = Split(a(0), vbCrLf)
                    Html = ""
                    For Each sLine In a0
                        If sLine Is Nothing Then sLine = ""
                        If sLine > "" Then
                            ' A line containing 作曲 and also 作詞 or 作詩 holds both credits. When 作曲
                            ' comes first the line is split at the lyricist label; otherwise it is
                            ' split at 作曲. In both cases the first part loses its first two
                            ' characters, the label, and then a leading full-width colon. "作曲：A
                            ' 作詞：B" gives sM = "A" and sL = "B".
                            If sLine.Trim.Contains("作曲") AndAlso (sLine.Contains("作詞") Or sLine.Contains("作詩")) Then
                                If System.Text.RegularExpressions.Regex.IsMatch(sLine, "作曲.+(作詞|作詩).+") Then
                                    '作曲/作詞が1行表記の場合
                                    If sLine.Contains("作詞") Then
                                        atJ = Split(sLine, "作詞", 2)
                                    Else
                                        atJ = Split(sLine, "作詩", 2)
                                    End If
                                    atJ(0) = atJ(0).Trim
                                    atJ(0) = atJ(0).Substring(2, atJ(0).Length - 2)
                                    If atJ(0).Substring(0, 1) = "：" Then atJ(0) = atJ(0).Substring(1, atJ(0).Length - 1).Trim
                                    sM = atJ(0)
                                    atJ(1) = atJ(1).Trim
                                    If atJ(1).Substring(0, 1) = "：" Then atJ(1) = atJ(1).Substring(1, atJ(1).Length - 1).Trim
                                    sL = atJ(1)
                                Else
                                    atK = Split(sLine, "作曲", 2)
                                    atK(0) = atK(0).Trim
                                    atK(0) = atK(0).Substring(2, atK(0).Length - 2)
                                    If atK(0).Substring(0, 1) = "：" Then atK(0) = atK(0).Substring(1, atK(0).Length - 1).Trim
                                    sL = atK(0)
                                    atK(1) = atK(1).Trim
                                    If atK(1).Substring(0, 1) = "：" Then atK(1) = atK(1).Substring(1, atK(1).Length - 1).Trim
                                    sM = atK(1)
                                End If
                            ElseIf sLine.Length > 3 AndAlso sLine.Substring(0, 3) = "作曲：" Then
                                ' A single-credit line is recognised only when it starts with the
                                ' label and a full-width colon. The value is the text after those
                                ' three characters.
                                sM = sLine.Substring(3, sLine.Length - 3)
                            ElseIf sLine.Length > 3 AndAlso sLine.Substring(0, 3) = "作詞：" Then
                                sL = sLine.Substring(3, sLine.Length - 3)
                            ElseIf sLine.Length > 3 AndAlso sLine.Substring(0, 3) = "作詩：" Then
                                sL = sLine.Substring(3, sLine.Length - 3)
                            Else
                                Html = Html & sLine & vbCrLf
                            End If
                        Else
                            Html = Html & vbCrLf
                        End If
                    Next
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "jpl"
                sCarr = "UTF-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                ' Parsing happens only when the entry clearfix block exists; otherwise the error
                ' text is returned.
                If Html.Contains("entry clearfix"">") = True Then
                    ' The page title up to "|" gives the artist and song once the word 歌詞 is
                    ' removed. Without a dash the whole text is the title.
                    a = Split(Html, "<title>", 2)
                    a = Split(a(1), "|", 2)
                    a(0) = Replace(a(0), "&#8211;", "-")
                    a(0) = Replace(a(0), "歌詞", "")
                    a(0) = Replace(a(0), "–", "-")
                    ' The en dash and its "&#8211;" form are changed to "-" first, so titles with
                    ' either dash split into artist and title.
                    If a(0).Contains("-") Then
                        atG = Split(a(0), "-", 2)
                        sT = TrimF(atG(0))        'アーティスト
                        sA = TrimF(atG(1))        'タイトル
                    Else
                        sA = TrimF(a(0))
                        sT = ""
                    End If
                    ' The body is the entry clearfix block up to its first "</div".
                    a = Split(Html, "entry clearfix"">", 2)
                    a = Split(a(1), "</div", 2)
                    a(0) = Replace(a(0), vbCr, Nothing)
                    a(0) = Replace(a(0), vbLf, Nothing)
                    ' Paragraph ends become two tabs and the br spellings one tab. After TrimG,
                    ' the tabs become CRLF, so a paragraph break leaves a blank line.
                    a(0) = Replace(a(0), "</p>", vbTab & vbTab)
                    a(0) = Replace(a(0), "</P>", vbTab & vbTab)
                    a(0) = Replace(a(0), "<br>", vbTab)
                    a(0) = Replace(a(0), "<BR>", vbTab)
                    a(0) = Replace(a(0), "<br />", vbTab)
                    a(0) = Replace(a(0), "<BR />", vbTab)
                    Html = TrimG(a(0))
                    Html = Replace(Html, vbTab, vbCrLf)
                    ' a(0) is emptied so that, when no 歌詞 label is found below, the credit parsing
                    ' is skipped instead of reading leftover text. When a label is found, a(0)
                    ' holds the text before it and the lyrics start after it. The full-width
                    ' colon, ASCII colon and ratio-sign spellings are tried before the bare label.
                    a(0) = ""
                    sL = ""
                    sM = ""
                    If Html.Contains("歌詞：") = True Then
                        a = Split(Html, "歌詞：", 2)
                        Html = a(1)
                    ElseIf Html.Contains("歌詞:") = True Then
                        a = Split(Html, "歌詞:", 2)
                        Html = a(1)
                    ElseIf Html.Contains("歌詞∶") = True Then
                        a = Split(Html, "歌詞∶", 2)
                        Html = a(1)
                    ElseIf Html.Contains("歌詞") = True Then
                        a = Split(Html, "歌詞", 2)
                        Html = a(1)
                    End If
                    If a(0) > "" Then
                        ' A credit needs at least one character after its label. The value is the
                        ' rest of that line, trimmed, without its first character, which is taken
                        ' as the separator: "作詞：A" gives "A".
                        If System.Text.RegularExpressions.Regex.IsMatch(a(0), "作詞.", System.Text.RegularExpressions.RegexOptions.Singleline) Then
                            atM = Split(a(0), "作詞", 2)
                            atM = Split(atM(1).Trim, vbCrLf, 2)
                            atM(0) = atM(0).Trim
                            sL = atM(0).Substring(1, atM(0).Length - 1)
                        End If
                        If System.Text.RegularExpressions.Regex.IsMatch(a(0), "作曲.", System.Text.RegularExpressions.RegexOptions.Singleline) Then
                            atN = Split(a(0), "作曲", 2)
                            atN = Split(atN(1).Trim, vbCrLf, 2)
                            atN(0) = atN(0).Trim
                            sM = atN(0).Substring(1, atN(0).Length - 1)
                        End If
                    End If

                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "oo"
                sCarr = "UTF-8"
                sUrl = sCode
                Html = cWA.GetHTML(sUrl, sCarr, "")
                If Html.Contains("<div class=""entry-content"">") = True Then
                    ' Same layout as the jpl case, except that the title ends at the site suffix,
                    ' the body runs to the linkwithin hook, and "<p>" is removed.
                    a = Split(Html, "<title>", 2)
                    a = Split(a(1), " - Oo歌詞", 2)
                    a(0) = Replace(a(0), "&#8211;", "-")
                    a(0) = Replace(a(0), "–", "-")
                    If a(0).Contains("-") Then
                        atG = Split(a(0), "-", 2)
                        sT = TrimF(atG(0))        'アーティスト
                        sA = TrimF(atG(1))        'タイトル
                    Else
                        sA = TrimF(a(0))
                        sT = ""
                    End If
                    a = Split(Html, "<div class=""entry-content"">", 2)
                    a = Split(a(1), "<div class=""linkwithin_hook""", 2)
                    a(0) = Replace(a(0), vbCr, Nothing)
                    a(0) = Replace(a(0), vbLf, Nothing)
                    a(0) = Replace(a(0), "<p>", Nothing)
                    a(0) = Replace(a(0), "</p>", vbTab & vbTab)
                    a(0) = Replace(a(0), "</P>", vbTab & vbTab)
                    a(0) = Replace(a(0), "<br>", vbTab)
                    a(0) = Replace(a(0), "<BR>", vbTab)
                    a(0) = Replace(a(0), "<br />", vbTab)
                    a(0) = Replace(a(0), "<BR />", vbTab)
                    Html = TrimG(a(0))
                    Html = Replace(Html, vbTab, vbCrLf)
                    a(0) = ""
                    sL = ""
                    sM = ""
                    If Html.Contains("歌詞：") = True Then
                        a = Split(Html, "歌詞：", 2)
                        Html = a(1)
                    ElseIf Html.Contains("歌詞:") = True Then
                        a = Split(Html, "歌詞:", 2)
                        Html = a(1)
                    ElseIf Html.Contains("歌詞∶") = True Then
                        a = Split(Html, "歌詞∶", 2)
                        Html = a(1)
                    ElseIf Html.Contains("歌詞") = True Then
                        a = Split(Html, "歌詞", 2)
                        Html = a(1)
                    End If
                    If a(0) > "" Then
                        If System.Text.RegularExpressions.Regex.IsMatch(a(0), "作詞.", System.Text.RegularExpressions.RegexOptions.Singleline) Then
                            atM = Split(a(0), "作詞", 2)
                            atM = Split(atM(1).Trim, vbCrLf, 2)
                            atM(0) = atM(0).Trim
                            sL = atM(0).Substring(1, atM(0).Length - 1)
                        End If
                        If System.Text.RegularExpressions.Regex.IsMatch(a(0), "作曲.", System.Text.RegularExpressions.RegexOptions.Singleline) Then
                            atN = Split(a(0), "作曲", 2)
                            atN = Split(atN(1).Trim, vbCrLf, 2)
                            atN(0) = atN(0).Trim
                            sM = atN(0).Substring(1, atN(0).Length - 1)
                        End If
                    End If
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "utasuki"
                sUrl = sCode
                ' cSesUS.GetLyrics does the fetch for this site. A non-empty sBody is the only
                ' success test, and the returned fields are copied into the outputs.
                utUSDat = cSesUS.GetLyrics(sUrl)
                If utUSDat.sBody > "" Then
                    sT = utUSDat.sArtist        'アーティスト
                    sA = utUSDat.sTitle         'タイトル
                    sL = utUSDat.sLyrics         '作詞者
                    sM = utUSDat.sMusic        '作曲者
                    Html = utUSDat.sBody
                    If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                    Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                    GetLyrics = True
                Else
                    Result = "【読み込みエラー】"
                    GetLyrics = False
                End If
            Case "rockjp"
                sCarr = "UTF-8"
                sUrl = sCode
                ' For this site the search page is passed as the third argument of GetHTML.
                Html = cWA.GetHTML(sUrl, sCarr, "http://rocklyric.jp/searchlyric.php")
                ' The artist_info block gives the title before "<h2>" and the artist inside it.
                ' Lyricist and composer are read only when the h3 holds both "word:" and "
                ' music:", and the composer ends at "<br>".
                a = Split(Html, "id=""artist_info"">", 2)
                a = Split(a(1), "<h2>", 2)
                sA = TrimF(a(0))        'タイトル
                a = Split(a(1), "</h2>", 2)
                sT = TrimF(a(0))        'アーティスト
                a = Split(a(1), "<h3>", 2)
                a = Split(a(1), "</h3>", 2)
                If a(0).Contains("word:") And a(0).Contains(" music:") Then
                    atG = Split(a(0), "word:", 2)
                    atG = Split(atG(1), " music:", 2)
                    sL = TrimF(atG(0))        '作詞者
                    atG = Split(atG(1), "<br>", 2)
                    sM = TrimF(atG(0))        '作曲者
                End If

                ' The body is the first paragraph in lyric_area. Source tabs and line ends are
                ' removed, so only br tags break lines.
                a = Split(a(1), "<div id=""lyric_area""", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "<p", 2)
                a = Split(a(1), ">", 2)
                a = Split(a(1), "</p>", 2)
                Html = Replace(a(0), vbTab, "")
                Html = Replace(Html, vbLf, "")
                Html = Replace(Html, vbCr, "")
                Html = Replace(Html, "<br>", vbCrLf).Trim
                If bRepeatTreat = True Then Html = TreatRepeat(System.Web.HttpUtility.HtmlDecode(Html))
                Result = CombineLyrics(sA, sT, sL, sM, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(Html))))
                GetLyrics = True

        End Select
        '可変置換
        Result = Replace(Result, ChrW(&H301C), ChrW(&HFF5E))
        ' Every path that leaves the Select normally, failures included, gets the wave dash U+301C
        ' replaced by the full-width tilde U+FF5E; sL and sM also go through TrimB first.
        sL = TrimB(sL).Replace(ChrW(&H301C), ChrW(&HFF5E))
        sM = TrimB(sM).Replace(ChrW(&H301C), ChrW(&HFF5E))
        '不可変置換
        Result = TransString(Result)
        ' TransString runs last over Result and both credits. ErrorHandler returns before reaching
        ' these lines, so its error text skips both steps.
        sL = TransString(sL)
        sM = TransString(sM)
        ' Without this exit, execution would fall through into ErrorHandler and overwrite a good
        ' result with the error text.
        Exit Function
' Reached through On Error or through the explicit GoTo in the navi case. It sets the error text,
' clears both credits and returns False; any title or artist already found is not passed back.
ErrorHandler:
        Result = "【読み込みエラー】"
        sL = ""
        sM = ""
        Return False
    End Function

End Class
