' Turns a scraped song's fields into the finished lyrics text. SetUtasuki decodes HTML entities in
' the body, cleans its whitespace through TrimD and TrimC, and passes all fields to CombineLyrics.
' CombineLyrics fills the placeholders of Opt.sLyricsFormat, adding tag values read from the first
' selected row of FormMain.LV. It also writes a second rendering into sLyricsORG, read through
' LyricsOrg, that substitutes only the site-derived placeholders. SiteName and URL are read at
' call time as [SITE] and [URL], so set them before calling SetUtasuki; the Trim helpers strip and
' collapse spaces and line breaks.
Imports System.Text.RegularExpressions
Imports VB = Microsoft.VisualBasic

Partial Public Class clsGetLyrics
#Region "変数"
    '文字コード変換　ユニコード（UTF-16）
    Private unicode As System.Text.Encoding = System.Text.Encoding.Unicode
    '文字コード変換　しふとJIS（MS932）
    Private sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift-jis")
    '文字列処理クラス
    Private cs As New clsStringTreat
    '入力文字コード
    Private sCode As String = ""
    '出力文字コード
    Private sSite As String = ""
    '入力文字コード自動判別
    Private bGCode As Boolean = False
    'HTML
    Private sOrURL As String = ""
    'HTML
    Private sSiteName As String = ""
    '複数選択時、繰り返し処理
    Private bRepeatTreat As Boolean = True
    'タイムアウト値（閲覧）
    Private iTimeOut As Integer = 100000
    'エンコード
    Private sEncStr As String = ""
    '生成済み歌詞情報
    Private sLyricsORG As String = ""
    'HTML取得
    Private cWA As New clsWebAccess

#End Region

    ''' <summary>
    ''' 生成済み歌詞情報
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LyricsOrg() As String
        Get
            Return sLyricsORG
        End Get
    End Property


#Region "load・Setutasuki"

    ''' <summary>
    ''' 歌詞情報統合
    ''' </summary>
    ''' <param name="Result">結果</param>
    ''' <param name="cLI">clsLyricsInfoクラス</param>
    ''' <returns>True-正常終了、False-エラー</returns>
    ''' <remarks></remarks>
    Public Function SetUtasuki(ByRef Result As String, ByVal cLI As clsLyricsInfo) As Boolean

        ' VB string comparison treats Nothing as "", so only a non-empty body passes; an empty or
        ' Nothing body falls through to the error result.
        If cLI.sBody > "" Then
            ' Entities are decoded before TrimC runs, so decoded full-width spaces and line breaks
            ' are also normalized; TrimD returns its input unchanged.
            Result = CombineLyrics(cLI.sTitle, cLI.sArtist, cLI.sLyrics, cLI.sMusic, TrimC(TrimD(System.Web.HttpUtility.HtmlDecode(cLI.sBody))))
            SetUtasuki = True
            Exit Function
        End If

        ' Result carries the error marker text, while the False return is what tells the caller
        ' the read failed.
        Result = "【読み込みエラー】"
        Return False
    End Function
#End Region

#Region "プロパティ"

    ''' <summary>
    ''' 文字コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property [Enc]() As String
        Get
            Return sEncStr
        End Get
        Set(ByVal value As String)
            sEncStr = value
        End Set
    End Property

    ''' <summary>
    ''' タイムアウト　(閲覧）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TimeOut() As Integer
        Get
            Return iTimeOut
        End Get
        Set(ByVal value As Integer)
            iTimeOut = value
        End Set
    End Property

    ''' <summary>
    ''' 繰り返し処理　(取得）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RepeatTreat() As Boolean
        Get
            Return bRepeatTreat
        End Get
        Set(ByVal value As Boolean)
            bRepeatTreat = value
        End Set
    End Property

    ''' <summary>
    ''' URL
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property URL() As String
        Get
            Return sOrURL
        End Get
        Set(ByVal value As String)
            ' Substituted for [URL] after TrimA, in both the result and sLyricsORG.
            sOrURL = value
        End Set
    End Property

    ''' <summary>
    ''' サイト名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SiteName() As String
        Get
            Return sSiteName
        End Get
        Set(ByVal value As String)
            ' Substituted for [SITE] after TrimA, in both the result and sLyricsORG.
            sSiteName = value
        End Set
    End Property

    ''' <summary>
    ''' 入力文字コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Code() As String
        Get
            Return sCode
        End Get
        Set(ByVal value As String)
            sCode = value
        End Set
    End Property

    ''' <summary>
    ''' 出力文字コード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Site() As String
        Get
            Return sSite
        End Get
        Set(ByVal value As String)
            sSite = value
        End Set
    End Property

    ''' <summary>
    ''' 入力文字コード自動判別
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GCode() As Boolean
        Get
            Return bGCode
        End Get
        Set(ByVal value As Boolean)
            bGCode = value
        End Set
    End Property
#End Region

#Region "文字列処理"

    ''' <summary>
    ''' 歌詞情報の結合
    ''' </summary>
    ''' <param name="sTitle">曲名（サイト）</param>
    ''' <param name="sArtist">アーティスト（サイト）</param>
    ''' <param name="sLyrics">作詞者（サイト）</param>
    ''' <param name="sMusic">作曲者（サイト）</param>
    ''' <param name="sBody">歌詞（サイト）</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CombineLyrics(ByVal sTitle As String, ByVal sArtist As String, ByVal sLyrics As String, ByVal sMusic As String, ByVal sBody As String) As String
        Dim sTitleTag As String = ""
        Dim sArtistTag As String = ""
        Dim sAlbum As String = ""
        Dim sTrack As String = ""
        Dim sResult As String
        ' Cleared up front because both branches below rebuild it, so the value from an earlier
        ' call never survives.
        sLyricsORG = ""
        '末尾の改行を削除
        sBody = TrimE(sBody)

        ' With no selected row, the four tag values stay "" and their placeholders become empty.
        If FormMain.LV.SelectedItems.Count > 0 Then
            'エラー対策
            On Error Resume Next
            ' Under On Error Resume Next, a missing sub-item column leaves that variable at "" and
            ' the remaining reads still run.
            sTitleTag = Trim(FormMain.LV.SelectedItems.Item(0).SubItems.Item(3).Text)
            sArtistTag = Trim(FormMain.LV.SelectedItems.Item(0).SubItems.Item(4).Text)
            sAlbum = Trim(FormMain.LV.SelectedItems.Item(0).SubItems.Item(5).Text)
            sTrack = Trim(FormMain.LV.SelectedItems.Item(0).SubItems.Item(6).Text)
            If sTrack > "" Then
                If IsNumeric(sTrack) Then
                    ' Pads the track number to two digits: "3" gives "03" and "12" stays "12".
                    ' "3.6" passes IsNumeric and CType rounds it, giving "04"; non-numeric text
                    ' such as "A1" is kept as is.
                    sTrack = Format(CType(sTrack, Integer), "00")
                End If
            End If
            On Error GoTo 0
        End If

        ' Plain mode: each placeholder is replaced wherever it occurs, and lines with empty values
        ' are kept.
        If Opt.bDeleteNoInfoLine = False Then
            ' Title, artist, lyricist and composer go through TrimB, which makes one line of each.
            ' Body, site and URL go through TrimA, which keeps their inner line breaks.
            sResult = Opt.sLyricsFormat
            sResult = Replace(sResult, "[TITLE]", TrimB(sTitle))
            sResult = Replace(sResult, "[ARTIST]", TrimB(sArtist))
            sResult = Replace(sResult, "[LYRICS]", TrimB(sLyrics))
            sResult = Replace(sResult, "[MUSIC]", TrimB(sMusic))
            sResult = Replace(sResult, "[BODY]", TrimA(sBody))
            sResult = Replace(sResult, "[SITE]", TrimA(sSiteName))
            sResult = Replace(sResult, "[URL]", TrimA(sOrURL))
            sResult = Replace(sResult, "[ALBUM]", sAlbum)
            sResult = Replace(sResult, "[TRACK]", sTrack)
            sResult = Replace(sResult, "[TITLE_TAG]", sTitleTag)
            sResult = Replace(sResult, "[ARTIST_TAG]", sArtistTag)
            'メモリ情報
            sLyricsORG = Opt.sLyricsFormat
            sLyricsORG = Replace(sLyricsORG, "[TITLE]", TrimB(sTitle))
            sLyricsORG = Replace(sLyricsORG, "[ARTIST]", TrimB(sArtist))
            sLyricsORG = Replace(sLyricsORG, "[LYRICS]", TrimB(sLyrics))
            sLyricsORG = Replace(sLyricsORG, "[MUSIC]", TrimB(sMusic))
            sLyricsORG = Replace(sLyricsORG, "[BODY]", TrimA(sBody))
            sLyricsORG = Replace(sLyricsORG, "[SITE]", TrimA(sSiteName))
            sLyricsORG = Replace(sLyricsORG, "[URL]", TrimA(sOrURL))
            '2011-10-09追加
        Else
            '何もない行を削除
            Dim d As New Dictionary(Of String, String)
            ' Dictionary.Add throws on a duplicate key, so each placeholder is added exactly once.
            d.Add("[TITLE]", TrimB(sTitle))
            d.Add("[ARTIST]", TrimB(sArtist))
            d.Add("[LYRICS]", TrimB(sLyrics))
            d.Add("[MUSIC]", TrimB(sMusic))
            d.Add("[BODY]", TrimA(sBody))
            d.Add("[SITE]", TrimA(sSiteName))
            d.Add("[URL]", TrimA(sOrURL))
            d.Add("[TRACK]", sTrack)
            d.Add("[ALBUM]", sAlbum)
            d.Add("[TITLE_TAG]", sTitleTag)
            d.Add("[ARTIST_TAG]", sArtistTag)

            sResult = ""
            ' The template is split on CRLF only, so a template written with bare LF is handled as
            ' one line.
            Dim sA() As String = Split(Opt.sLyricsFormat, vbCrLf)
            Dim s As String
            For Each s In sA
                Dim s1 As String
                ' Empty template lines are copied through as blank lines.
                If s <> "" Then
                    s1 = s
                    Dim sB As String
                    Dim bC As Boolean = False
                    '削除
                    For Each sB In d.Keys
                        ' s1 is the line with every placeholder erased; if it equals s, the line
                        ' had no placeholders and is kept literally.
                        s1 = Replace(s1, sB, "")
                    Next
                    '判定
                    If s1 <> s Then
                        Dim sD As String
                        '変換
                        For Each sD In d.Keys
                            ' After substitution, s equal to s1 means every placeholder on the
                            ' line became empty. For "作詞：[LYRICS]" with no lyricist, both read
                            ' "作詞：" and the line is dropped; with lyricist "X" it becomes "作詞：X"
                            ' and is kept.
                            s = Replace(s, sD, d(sD))
                        Next
                        If s1 <> s Then
                            'すべて、又は部分的な変換が必要
                            sResult = sResult & s & vbCrLf
                        End If
                    Else
                        'すべての変換が必要
                        sResult = sResult & s & vbCrLf
                    End If
                Else
                    'すべての変換が必要
                    sResult = sResult & vbCrLf
                End If
            Next
            'カット
            If sResult > "" Then
                ' Only the CRLF appended after the last line is cut; blank lines produced by the
                ' template stay.
                If Right(sResult, 2) = vbCrLf Then
                    sResult = Left(sResult, sResult.Length - 2)
                End If
            End If

            'メモリ情報
            d.Clear()
            ' Only seven keys here. A line "[ALBUM]" has nothing to erase and is kept literally. A
            ' line "[TITLE] [ALBUM]" with an empty title gives " [ALBUM]" both ways, so it is
            ' dropped.
            d.Add("[TITLE]", TrimB(sTitle))
            d.Add("[ARTIST]", TrimB(sArtist))
            d.Add("[LYRICS]", TrimB(sLyrics))
            d.Add("[MUSIC]", TrimB(sMusic))
            d.Add("[BODY]", TrimA(sBody))
            d.Add("[SITE]", TrimA(sSiteName))
            d.Add("[URL]", TrimA(sOrURL))

            sLyricsORG = ""
            sA = Split(Opt.sLyricsFormat, vbCrLf)
            For Each s In sA
                Dim s1 As String
                If s <> "" Then
                    s1 = s
                    Dim sB As String
                    Dim bC As Boolean = False
                    '削除
                    For Each sB In d.Keys
                        s1 = Replace(s1, sB, "")
                    Next
                    '判定
                    If s1 <> s Then
                        Dim sD As String
                        '変換
                        For Each sD In d.Keys
                            s = Replace(s, sD, d(sD))
                        Next
                        If s1 <> s Then
                            'すべて、又は部分的な変換が必要
                            sLyricsORG = sLyricsORG & s & vbCrLf
                        End If
                    Else
                        'すべての変換が必要
                        sLyricsORG = sLyricsORG & s & vbCrLf
                    End If
                Else
                    'すべての変換が必要
                    sLyricsORG = sLyricsORG & vbCrLf
                End If
            Next
            'カット
            If sLyricsORG > "" Then
                If Right(sLyricsORG, 2) = vbCrLf Then
                    sLyricsORG = Left(sLyricsORG, sLyricsORG.Length - 2)
                End If
            End If
        End If

        ' Only the tag-filled text is returned; the site-only text is read afterwards through
        ' LyricsOrg.
        Return sResult
    End Function

    '2011-10-09追加
    ''' <summary>
    ''' 文字列内の全角スペース、改行をスペースへ変換（空行の削除）
    ''' </summary>
    ''' <param name="S">文字列</param>
    ''' <returns>変換後のテキスト</returns>
    ''' <remarks></remarks>
    Private Function TrimB(ByVal S As String) As String
        'エラー発生
        If S = "" Then
            ' Empty input returns at once, before any trimming.
            Return ""
        End If

        S = TrimA(S)
        ' CRLF pairs are removed without a separator, so "A" CRLF "B" becomes "AB"; a lone CR or
        ' LF inside the text survives.
        S = Replace(S, vbCrLf, "")
        S = Replace(S, "　", " ")
        Return System.Text.RegularExpressions.Regex.Replace(S, " +", " ")

    End Function

    '2011-10-09追加
    ''' <summary>
    ''' 文字列内の半角・全角スペース、改行をキャラクタへ変換
    ''' </summary>
    ''' <param name="S">文字列</param>
    ''' <returns>変換後のテキスト</returns>
    ''' <remarks></remarks>
    Private Function TrimA(ByVal S As String) As String
        Dim bC As Boolean = False
        Dim ss As String
        Dim sC As String
        ' Half-width space, full-width space, CR and LF are each tested as a single character.
        Dim sS1 As String = " 　" & vbCrLf
        'LEFT TRIM
        Do
            ' Each pass tests the four characters once, in order, against the current first
            ' character, and repeats until a pass removes nothing. For CR LF, full-width space,
            ' space, "A": pass 1 drops CR and LF, pass 2 the full-width space, pass 3 the space,
            ' and pass 4 finds nothing.
            For Each sC In sS1
                If S = "" Then
                    ' Exit Do leaves the whole loop once the string is empty, so all-whitespace
                    ' input returns "".
                    Exit Do
                End If

                ss = VB.Left(S, 1)
                If ss = sC Then
                    S = VB.Right(S, S.Length - 1)
                    bC = True
                End If
            Next
            '繰り返し処理
            If bC = False Then Exit Do
            ' The flag is reset so the next pass can show whether it removed anything.
            bC = False
        Loop

        'RIGHT TRIM
        Do
            For Each sC In sS1
                If S = "" Then
                    Exit Do
                End If
                ss = VB.Right(S, 1)
                ' Mirror of the left trim, checking the last character instead.
                If ss = sC Then
                    S = VB.Left(S, S.Length - 1)
                    bC = True
                End If
            Next
            '繰り返し処理
            If bC = False Then Exit Do
            bC = False
        Loop

        TrimA = S
    End Function

    ''' <summary>
    ''' テキストの全角スペースを半角へ変換。複数の半角を半角１つに変換、行末のスペース、改行をトリム
    ''' </summary>
    ''' <param name="S">文字列</param>
    ''' <returns>変換後のテキスト</returns>
    ''' <remarks></remarks>
    Private Function TrimC(ByVal S As String) As String
        Dim ss As String = ""
        Dim st() As String
        Dim bC As Boolean
        Dim sC As String
        Dim sS1 As String = " 　" & vbCrLf
        '全角スペースを半角へ変換
        S = Replace(S, "　", " ")
        '複数の半角スペースを１つに変換
        S = System.Text.RegularExpressions.Regex.Replace(S, " +", " ")
        If S = "" Then
            Return ""
        End If

        '改行が統一されていない。
        If InStr(S, vbLf) = 0 Then
            ' Only CR present: each CR becomes CRLF. Only LF present: each LF becomes CRLF, e.g.
            ' "A" LF "B" gives "A" CRLF "B". Text with both is left as is, so mixed endings stay
            ' mixed.
            S = Replace(S, vbCr, vbCrLf)
        ElseIf InStr(S, vbCr) = 0 Then
            S = Replace(S, vbLf, vbCrLf)
        End If

        '分割
        st = Split(S, vbCrLf)

        '初期化
        TrimC = ""

        '右のTRIMは繰り返し処理
        For Each S In st
            'RIGHT TRIM
            Do
                ' Right trim only, with the same repeated passes as TrimA, so leading indentation
                ' is kept (already collapsed to one space). Stray CR or LF left at a line end by
                ' mixed endings is trimmed here.
                For Each sC In sS1
                    If S = "" Then
                        Exit Do
                    End If
                    ss = VB.Right(S, 1)
                    If ss = sC Then
                        S = VB.Left(S, S.Length - 1)
                        bC = True
                    End If
                Next
                '繰り返し処理
                If bC = False Then Exit Do
                bC = False
            Loop
            ' Lines are joined back with CRLF, so blank lines are preserved.
            TrimC = TrimC & S & vbCrLf
        Next

        '末尾の改行を削除
        If Right(TrimC, 2) = vbCrLf Then
            ' Only one CRLF is removed, so "A" plus two CRLFs comes back as "A" plus two CRLFs;
            ' TrimA strips them later when [BODY] is filled.
            TrimC = Left(TrimC, TrimC.Length - 2)
        End If
    End Function

    Private Function TrimD(ByVal S As String) As String
        ' Returns the input unchanged.
        TrimD = S
    End Function

    Private Function TrimE(ByVal S As String) As String
        Dim cL As String
        ' With any CRLF present, every CR is dropped and lines are rejoined with CRLF. With only
        ' CR, CR becomes LF for splitting and lines are rejoined with CR. Otherwise lines are
        ' split and joined on LF.
        If S.Contains(vbCrLf) = True Then
            S = Replace(S, vbCr, "")
            cL = vbCrLf
        ElseIf S.Contains(vbCr) = True Then
            S = Replace(S, vbCr, vbLf)
            cL = vbCr
        Else
            cL = vbLf
        End If
        Dim sA() As String = Split(S, vbLf)
        Dim s1 As String = ""
        Dim s2 As String
        For Each s2 In sA
            ' RTrim removes trailing spaces from each line.
            s1 = s1 & RTrim(s2) & cL
        Next
        If s1 > "" Then
            ' Removes the separator added after the last piece, one or two characters. "A " CRLF
            ' "B" CRLF gives "A" CRLF "B" CRLF, so one trailing break remains.
            s1 = s1.Substring(0, s1.Length - cL.Length)
        End If

        Return s1
    End Function

    ''' <summary>
    ''' Gives a single line: tags are stripped, entities decoded, line breaks removed without
    ''' replacement, and outer spaces trimmed.
    ''' </summary>
    Private Function TrimG(ByVal S As String) As String
        ' Tags are removed before decoding, so an encoded "&lt;b&gt;" ends up as the literal text
        ' "<b>" instead of being stripped.
        S = System.Text.RegularExpressions.Regex.Replace(S, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' The tag pattern cannot contain another "<", so "a<b>c" gives "ac" and "<<x>" gives "<".
        S = System.Web.HttpUtility.HtmlDecode(S)
        S = Replace(S, vbCr, "")
        ' Breaks are removed, not replaced with spaces, so "A" CRLF "B" gives "AB".
        S = Replace(S, vbLf, "")
        Dim s1 As String = Trim(S)

        Return s1
    End Function
#End Region

End Class
