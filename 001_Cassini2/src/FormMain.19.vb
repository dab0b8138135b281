' Handles part of the main lyrics form: double-clicking a lyric label seeks the connected player,
' the cut routines strip extra text from the title and artist boxes, and SearchLyrics starts a
' site search. The cut functions read and rewrite txtTitle or txtArtist in place and return
' whether the trimmed text changed; the keyword variants can also run in check-only mode.
' TitleTopCut is applied inside the title cuts, in simple or keyword mode depending on
' Opt.lTitleTopCutTiming. SearchLyrics picks cut routines from Opt and the mode flags (bCutSecond,
' bShoutCast, bAllSearchMode, bSpecialSearchMode), fills dWorkSites in search order, configures
' cSearchLyrics and cSearchLyrics2, then starts BGW and, when dual engine applies, BGW2.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the clicked label back to a player position in two lookups: first the Lbls key whose
    ''' Label is the sender, then the dTagLines entry holding that key as its value. The key of that
    ''' entry is the position passed to SetPosition.
    ''' </summary>
    Private Sub lbl_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        ' No tag lines means there is no position to seek to.
        If dTagLines.Count = 0 Then
            Exit Sub
        End If
        Dim lLineNo As Integer
        Dim lbl As Integer = -1
        Dim labels As Label
        ' Compared with Equals on the sender; -1 is the "not found" marker, so a real label key of
        ' -1 would be indistinguishable from no match.
        For Each lget As Integer In Lbls.Keys
            labels = Lbls.Item(lget)
            If sender.Equals(labels) Then
                lbl = lget
                Exit For
            End If
        Next
        If lbl = -1 Then
            Exit Sub
        End If
        If dTagLines.ContainsValue(lbl) = False Then
            Exit Sub
        End If
        ' IndexOfValue returns the first entry holding this label key, so when several tag lines
        ' share a label the earliest one wins; Keys.Item then turns that index into the stored
        ' key.
        lLineNo = dTagLines.IndexOfValue(lbl)
        lLineNo = dTagLines.Keys.Item(lLineNo)
        ' Any sConnectPlayer value not listed here does nothing. Only "amp" also passes
        ' dTimeRatio, and "llt" reuses the existing cgLlt instance instead of creating a new one.
        Select Case sConnectPlayer
            Case "amp"
                Dim GWA As New clsGetWinamp
                GWA.SetPosition(lLineNo, dTimeRatio)
            Case "kbm"
                Dim GK As New clsGetKBM
                GK.SetPosition(lLineNo)
            Case "itn"
                Dim GiT As New clsGetiTunes
                GiT.SetPosition(lLineNo)
            Case "wmp"
                Dim GWM As New clsGetWMP
                GWM.SetPosition(lLineNo)
            Case "jet"
                Dim GJT As New clsGetJet
                GJT.SetPosition(lLineNo)
            Case "llt"
                cgLlt.SetPosition(lLineNo)
            Case "fhy"
                Dim GFH As New clsGetHuygens
                GFH.SetPosition(lLineNo)
            Case "mm"
                Dim MM As New clsGetMediaMonkey
                MM.SetPosition(lLineNo)
        End Select
    End Sub


#Region "CutTitle / Artist"

    ''' <summary>
    ''' Clears the title box; returns True only if it held something besides whitespace.
    ''' </summary>
    Private Function CutTitleAll() As Boolean
        Dim stxt As String = txtTitle.Text.Trim
        txtTitle.Text = ""
        Return (stxt <> "")
    End Function

    ''' <summary>
    ''' Artist counterpart of CutTitleAll.
    ''' </summary>
    Private Function CutArtistAll() As Boolean
        Dim stxt As String = txtArtist.Text.Trim
        txtArtist.Text = ""
        Return stxt <> ""
    End Function

    ''' <summary>
    ''' Cuts the title at each separator character in Opt.sFutaiCharacterTitle, then at "feat." and
    ''' "featuring ", keeping the part before. Example with separators "(": "Song (Live) feat. X"
    ''' becomes "Song". A separator at position 1 is ignored (lBSP &gt; 1), so a title that starts
    ''' with one is not emptied.
    ''' </summary>
    Private Function CutTitleSimple() As Boolean
        Dim TempT As String = Trim(txtTitle.Text)
        Dim sT As String = txtTitle.Text
        Dim lBSP As Integer
        Dim i As Integer
        CutTitleSimple = False
        If TempT = "" Then
            Exit Function
        End If
        For i = 1 To Len(Opt.sFutaiCharacterTitle)

            ' InStr is 1-based and returns 0 when absent; each pass searches the already shortened
            ' sT, so separators are handled in the order they appear in the option string.
            lBSP = InStr(sT, Mid$(Opt.sFutaiCharacterTitle, i, 1))
            If lBSP > 1 Then
                sT = Trim(Strings.Left(sT, lBSP - 1))
            End If
        Next
        ' The search runs on a lowercased copy so "Feat." and "FEAT." match too, while the cut is
        ' applied to the original-case sT.
        Dim sLower As String = LCase(sT)
        lBSP = InStr(sLower, "feat.")
        If lBSP > 1 Then
            sT = Trim(Strings.Left(sT, lBSP - 1))
        End If
        sLower = LCase(sT)
        lBSP = InStr(sLower, "featuring ")
        If lBSP > 1 Then
            sT = Trim(Strings.Left(sT, lBSP - 1))
        End If
        ' Timing 1 applies the top cut in simple mode; timing 2 applies it in CutTitleKeyword
        ' instead.
        If Opt.lTitleTopCutTiming = 1 Then sT = TitleTopCut(sT)

        txtTitle.Text = Trim(sT)
        ' Compared with the trimmed original, so a change in surrounding whitespace alone does not
        ' count as a cut.
        CutTitleSimple = (TempT <> txtTitle.Text)
    End Function

    ''' <summary>
    ''' Three stages: drop a keyword the whole title ends with, strip trailing separator characters,
    ''' then cut before any separator whose following text contains a keyword. Example with keywords
    ''' {"live"} and separators "(": "Song (Live Ver.)" has "(" at 6, the tail "live ver.)" contains
    ''' "live", so the result is "Song". With bOnlyCheck True the box is left unchanged and the
    ''' return value only reports whether a cut would happen.
    ''' </summary>
    Private Function CutTitleKeyword(Optional ByVal bOnlyCheck As Object = False) As Boolean
        Dim TempT As String = Trim(txtTitle.Text)
        Dim sT As String = txtTitle.Text
        Dim sTmp As String
        Dim lBSP As Integer
        Dim i As Integer
        CutTitleKeyword = False
        If TempT = "" Then
            Exit Function
        End If
        'Keyword全長カット確認
        For Each sFutaiKeyword As String In Opt.dFutaiKeyword.Values
            ' Only the title is lowercased, so keywords match only if stored in lowercase; Like
            ' also treats *, ?, # and [ in a keyword as pattern characters. Only the first
            ' matching keyword is removed.
            If LCase(sT) Like ("*" & sFutaiKeyword) Then
                'キーワードか？
                sT = Trim(Strings.Left(sT, Len(sT) - Len(sFutaiKeyword)))
                Exit For
            End If
        Next
        'フレーズ終端文字カット
        For i = 1 To Len(Opt.sFutaiCharacterTitle)
            ' Each separator is tested once, in option order, and removed only if it is last at
            ' that moment. With separators "()", "A)(" loses "(" then ")" and becomes "A", but
            ' "A()" loses only ")" and becomes "A(".
            If Strings.Right(sT, 1) = Mid$(Opt.sFutaiCharacterTitle, i, 1) Then
                sT = Strings.Left(sT, sT.Length - 1)
            End If
        Next
        'フレーズキーワードカット
        For i = 1 To Len(Opt.sFutaiCharacterTitle)
            lBSP = InStr(sT, Mid$(Opt.sFutaiCharacterTitle, i, 1))
            If lBSP > 1 Then
                ' Right(sT, Len(sT) - lBSP) is the text after the separator's first occurrence,
                ' lowercased for the keyword test.
                sTmp = LCase(Strings.Right(sT, Len(sT) - lBSP))
                For Each sFutaiKeyword As String In Opt.dFutaiKeyword.Values
                    If InStr(sTmp, sFutaiKeyword) > 0 Then
                        sT = Trim(Strings.Left(sT, lBSP - 1))
                        Exit For
                    End If
                Next
            End If
        Next
        If Opt.lTitleTopCutTiming = 2 Then sT = TitleTopCut(sT)

        ' Check-only mode is what SearchLyrics uses to decide whether to skip a song without
        ' altering the boxes.
        If bOnlyCheck = False Then
            txtTitle.Text = Trim(sT)
            CutTitleKeyword = (TempT <> txtTitle.Text)
        Else
            CutTitleKeyword = (Trim(sT) <> TempT)
        End If
    End Function

    ''' <summary>
    ''' With a selection, deletes just the selected text; otherwise runs the simple or keyword cut
    ''' according to Opt.bFBtnSimpleTitle. Example: "Hello World" with selection start 5 and length
    ''' 6 keeps Left 5 ("Hello") and no right part, giving "Hello".
    ''' </summary>
    Private Sub cmdCutTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCutTitle.Click
        Dim s As String
        If txtTitle.SelectionLength > 0 Then
            With txtTitle
                s = ""
                If .SelectionStart > 0 Then
                    s = Strings.Left(.Text, .SelectionStart)
                End If
                ' The right-hand part is added only when the selection ends before the end of the
                ' text; otherwise Strings.Right would receive a length of zero.
                If (.SelectionStart + .SelectionLength) < .Text.Length Then
                    s &= Strings.Right(.Text, .Text.Length - (.SelectionStart + .SelectionLength))
                End If
                .Text = s
            End With
            Exit Sub
        End If

        If Opt.bFBtnSimpleTitle = True Then
            '選択タグにより、パターン振り分け
            'True=簡易処理
            CutTitleSimple()
        Else
            'False=本格処理
            CutTitleKeyword()
        End If
    End Sub

    ''' <summary>
    ''' Same selection-delete or automatic cut as the title button, driven by Opt.bFBtnSimpleArtist.
    ''' </summary>
    Private Sub cmdCutArtist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCutArtist.Click
        Dim s As String
        If txtArtist.SelectionLength > 0 Then
            With txtArtist
                s = ""
                If .SelectionStart > 0 Then
                    s = Strings.Left(.Text, .SelectionStart)
                End If
                If (.SelectionStart + .SelectionLength) < .Text.Length Then
                    s &= Strings.Right(.Text, .Text.Length - (.SelectionStart + .SelectionLength))
                End If
                .Text = s
            End With
            Exit Sub
        End If

        If Opt.bFBtnSimpleArtist = True Then
            '選択タグにより、パターン振り分け
            'True=簡易処理
            CutArtistSimple()
        Else
            'False=本格処理
            CutArtistKeyword()
        End If
    End Sub

    ''' <summary>
    ''' Same steps as CutTitleSimple but uses Opt.sFutaiCharacterArtist and never applies
    ''' TitleTopCut.
    ''' </summary>
    Private Function CutArtistSimple() As Boolean
        Dim TempT As String = Trim(txtArtist.Text)
        Dim sT As String = txtArtist.Text
        Dim lBSP As Integer
        Dim i As Integer
        CutArtistSimple = False
        If TempT = "" Then
            Exit Function
        End If
        For i = 1 To Len(Opt.sFutaiCharacterArtist)
            lBSP = InStr(sT, Mid$(Opt.sFutaiCharacterArtist, i, 1))
            If lBSP > 1 Then
                sT = Trim(Strings.Left(sT, lBSP - 1))
            End If
        Next
        '特別カット
        Dim sLower As String = LCase(sT)
        lBSP = InStr(sLower, "feat.")
        If lBSP > 1 Then
            sT = Trim(Strings.Left(sT, lBSP - 1))
        End If
        sLower = LCase(sT)
        lBSP = InStr(sLower, "featuring ")
        If lBSP > 1 Then
            sT = Trim(Strings.Left(sT, lBSP - 1))
        End If
        txtArtist.Text = Trim(sT)
        CutArtistSimple = (TempT <> txtArtist.Text)
    End Function

    ''' <summary>
    ''' Mirrors CutTitleKeyword with the artist separator set and the shared keyword dictionary,
    ''' without TitleTopCut.
    ''' </summary>
    Private Function CutArtistKeyword(Optional ByVal bOnlyCheck As Object = False) As Boolean
        Dim TempT As String = Trim(txtArtist.Text)
        Dim sT As String = txtArtist.Text
        Dim sTmp As String
        Dim lBSP As Integer
        Dim i As Integer
        CutArtistKeyword = False
        If TempT = "" Then
            Exit Function
        End If
        'Keyword全長カット確認
        For Each sFutaiKeyword As String In Opt.dFutaiKeyword.Values
            If LCase(sT) Like ("*" & sFutaiKeyword) Then
                'キーワードか？
                sT = Trim(Strings.Left(sT, Len(sT) - Len(sFutaiKeyword)))
                Exit For
            End If
        Next
        'フレーズ終端文字カット
        For i = 1 To Len(Opt.sFutaiCharacterArtist)
            If Strings.Right(sT, 1) = Mid$(Opt.sFutaiCharacterArtist, i, 1) Then
                sT = Strings.Left(sT, sT.Length - 1)
            End If
        Next
        'フレーズキーワードカット
        For i = 1 To Len(Opt.sFutaiCharacterArtist)
            lBSP = InStr(sT, Mid$(Opt.sFutaiCharacterArtist, i, 1))
            If lBSP > 1 Then
                sTmp = LCase(Strings.Right(sT, Len(sT) - lBSP))
                For Each sFutaiKeyword As String In Opt.dFutaiKeyword.Values
                    If InStr(sTmp, sFutaiKeyword) > 0 Then
                        sT = Trim(Strings.Left(sT, lBSP - 1))
                        Exit For
                    End If
                Next
            End If
        Next
        If bOnlyCheck = False Then
            txtArtist.Text = Trim(sT)
            CutArtistKeyword = (TempT <> txtArtist.Text)
        Else
            CutArtistKeyword = (Trim(sT) <> TempT)
        End If
    End Function

#End Region

#Region "TitleTopCut"

    ''' <summary>
    ''' Removes a leading part of the title in one of two modes. Length mode: "01 Song" with length
    ''' 3 becomes "Song"; a title no longer than the length becomes empty. Start/end mode: with
    ''' start "[" and end "]", "[01] Song" gives InStr 4, Substring(4) is " Song", trimmed to
    ''' "Song".
    ''' </summary>
    Private Function TitleTopCut(ByVal S As String) As String
        Dim V As String = Trim(S)
        If V = "" Then Return V
        ' When the numeric option is on, length mode only acts on titles whose first character
        ' IsNumeric accepts, e.g. track numbers.
        If Opt.bTitleTopCutStartEnd = False Then
            '数値型かのチェック
            If Opt.bTitleTopCutNumeric = True _
            AndAlso IsNumeric(Strings.Left(V, 1)) = False Then
                Return V
            End If
            '頭から指定文字数カット
            If Opt.lTitleTopCutLength > 0 Then
                If V.Length <= Opt.lTitleTopCutLength Then
                    '指定文字数=タイトル文字以下なのでタイトル文字を抹消
                    V = ""
                Else
                    '頭から指定文字数カット
                    V = Trim(Strings.Right(V, V.Length - Opt.lTitleTopCutLength))
                End If
            End If
        Else
            '開始終了文字があれば開始から終了文字までカット
            If Opt.sTitleTopCutEndChar > "" And Opt.sTitleTopCutStartChar > "" Then
                ' Both markers set: cut only if the title starts with the start marker and
                ' contains the end marker. InStr's 1-based position of a single-character end
                ' marker equals the 0-based index just after it, so Substring(t3) keeps what
                ' follows.
                If V.StartsWith(Opt.sTitleTopCutStartChar) = True AndAlso V.Contains(Opt.sTitleTopCutEndChar) = True Then
                    Dim t3 As Integer
                    t3 = InStr(V, Opt.sTitleTopCutEndChar)
                    V = V.Substring(t3, V.Length - t3).Trim
                End If
            ElseIf Opt.sTitleTopCutEndChar > "" Then
                '開始文字を無視して、終了文字があればそこまでカットする
                If V.Contains(Opt.sTitleTopCutEndChar) = True Then
                    ' Only the end marker set: cut through its first occurrence wherever the title
                    ' begins. With only a start marker set, nothing is cut.
                    Dim t3 As Integer
                    t3 = InStr(V, Opt.sTitleTopCutEndChar)
                    V = V.Substring(t3, V.Length - t3).Trim
                End If
            End If
        End If
        Return V
    End Function

#End Region

#Region "Lyrics検索"

    '検索処理
    Private Sub SearchLyrics()
        ' A second pass (bCutSecond) skips all cutting and searches the boxes as they stand.
        If bCutSecond = True Then
            GoTo cutskip
        End If
        If Opt.bSkipAtIncludingKeyword = True Then
            ' Or evaluates both check-only calls; if either would cut a keyword, the song is
            ' marked skipped and the search ends without touching the boxes.
            If CutTitleKeyword(True) Or CutArtistKeyword(True) Then
                bSkipThisSong = True
                SearchEnd()
                Exit Sub
            End If
        End If
        'タイトルカット
        If bShoutCast = True Then
            ' ShoutCast input always gets simple cuts regardless of the mode options.
            CutTitleSimple()
            CutArtistSimple()
            GoTo cutskip
        End If
        If bAllSearchMode = False Then
            If Opt.bFPrevNoCutTitle = False Then
                If Opt.bFPrevSimpleTitle = True Then
                    CutTitleSimple()
                Else
                    CutTitleKeyword()
                End If
            End If
            If Opt.bFPrevNoCutArtist = False Then
                If Opt.bFPrevSimpleArtist = True Then
                    CutArtistSimple()
                Else
                    CutArtistKeyword()
                End If
            End If
        Else
            If Opt.bFAllPrevNoCutTitle = False Then
                If Opt.bFAllPrevSimpleTitle = True Then
                    CutTitleSimple()
                Else
                    CutTitleKeyword()
                End If
            End If
            If Opt.bFAllPrevNoCutArtist = False Then
                If Opt.bFAllPrevSimpleArtist = True Then
                    CutArtistSimple()
                Else
                    CutArtistKeyword()
                End If
            End If
        End If

cutskip:
        Dim sT As String
        Dim sA As String
        sT = Me.txtTitle.Text
        sA = Me.txtArtist.Text
        '入力チェック
        If sT = "" And sA = "" AndAlso bSpecialSearchMode = False Then
            SearchEnd()
            Exit Sub
        End If
        Dim i As Integer
        Dim j As Integer
        Dim sSite As String
        j = 0
        ' dWorkSites is keyed 1, 2, 3... in search order; the workers are handed
        ' dWorkSites.Item(1) and (2) below.
        dWorkSites.Clear()

        If bSpecialSearchMode = False Then
            '通常検索
            Dim f As Boolean = False
            ' The last used site is put first when enabled; with an empty title only sites flagged
            ' bArtist are added, because the search is artist-only.
            If Opt.sLastSite > "" And Opt.bFirstSearchLastSite = True Then

                If Opt.dSite(Opt.sLastSite).bUse Then
                    If sT = "" Then
                        If Opt.dSite(Opt.sLastSite).bArtist Then
                            '前回検索サイト
                            j = j + 1
                            dWorkSites.Add(j, Opt.sLastSite)
                            f = True
                        End If
                    Else
                        '前回検索サイト
                        j = j + 1
                        dWorkSites.Add(j, Opt.sLastSite)
                        f = True
                    End If
                End If
            End If
            ' Sites follow Opt.dSiteOrder; secret sites are skipped unless secret mode is on, and
            ' the last site is skipped if already added. Example: order A, B, C with last site B
            ' gives 1=B, 2=A, 3=C.
            For Each i In Opt.dSiteOrder.Keys
                sSite = Opt.dSiteOrder.Item(i)
                Dim b As Boolean = Opt.dSite(sSite).bUse
                If Opt.dSite(sSite).bSecret = True And Opt.bSecretMode = False Then
                    b = False
                End If
                If b = True And (f = False Or Opt.sLastSite <> sSite) Then
                    If sT = "" Then
                        If Opt.dSite(sSite).bArtist Then
                            j = j + 1
                            dWorkSites.Add(j, sSite)
                        End If
                    Else
                        j = j + 1
                        dWorkSites.Add(j, sSite)
                    End If
                End If
            Next
            Opt.bLastSite = False
        Else
            ' Special mode adds only sites supporting the chosen kind (1 first line, 2 part of
            ' lyrics, 3 lyricist, 4 composer); any other mode adds none, which ends the search at
            ' the empty check below.
            For Each i In Opt.dSiteOrder.Keys
                sSite = Opt.dSiteOrder.Item(i)
                Dim f As Boolean = False
                If Opt.dSite(sSite).bUse = True Then
                    If Opt.dSite(sSite).bSecret = False Or Opt.bSecretMode = True Then
                        Select Case Opt.lSpecialSearchMode
                            Case 1
                                If Opt.dSite(sSite).bFirstofLyrics = True Then
                                    j = j + 1
                                    dWorkSites.Add(j, sSite)
                                End If
                            Case 2
                                If Opt.dSite(sSite).bAPartofLyrics = True Then
                                    j = j + 1
                                    dWorkSites.Add(j, sSite)
                                End If
                            Case 3
                                If Opt.dSite(sSite).bLyricsWriter = True Then
                                    j = j + 1
                                    dWorkSites.Add(j, sSite)
                                End If
                            Case 4
                                If Opt.dSite(sSite).bMusicWriter = True Then
                                    j = j + 1
                                    dWorkSites.Add(j, sSite)
                                End If
                            Case Else
                                Continue For
                        End Select
                    End If
                End If
            Next
        End If

        If dWorkSites.Count = 0 Then
            SearchEnd()
            Exit Sub
        End If

        'iTunes
        If Opt.bIncludingLyrics = True _
        And Opt.bIncludingByiTunes = True _
        And LV.SelectedItems.Count > 0 Then
            ' When lyrics are to be embedded through iTunes or MediaMonkey for the selected list
            ' items, that application is started before searching; if it cannot be started, the
            ' search ends here.
            Dim GWS As New GetiTunes
            If GWS.IsiTunes = IntPtr.Zero Then
                MsgBox("iTunesで歌詞を埋め込むために、iTunesを起動します", vbInformation)
                Me.Cursor = Cursors.WaitCursor
                If GWS.LoadiTunes() = False Then
                    MsgBox("iTunesの起動に失敗しました", vbCritical)
                    Me.Cursor = Cursors.Default
                    SearchEnd()
                    Exit Sub
                End If
                Me.Cursor = Cursors.Default
            End If
        ElseIf Opt.bIncludingLyrics = True _
        And Opt.bIncludingByMM = True _
        And LV.SelectedItems.Count > 0 Then
            Dim MM As New clsMediaMonkey
            If MM.IsMediaMonkey = False Then
                MsgBox("MediaMonkeyで歌詞を埋め込むために、MediaMonkeyを起動します", vbInformation)
                Me.Cursor = Cursors.WaitCursor
                If MM.InitMediaMonkey = False Then
                    MsgBox("MediaMonkeyの起動に失敗しました", vbCritical)
                    Me.Cursor = Cursors.Default
                    SearchEnd()
                    Exit Sub
                End If
                Me.Cursor = Cursors.Default
            End If
        End If
        Me.Cursor = Cursors.Default
        ' cmdSearch stays enabled because it becomes the stop button (Tag "go", stop image); the
        ' list, toolbar, text boxes and cut buttons are locked while searching.
        cmdSearch.Enabled = True
        cmdSpecialSearch.Enabled = False
        bSearching = True
        NI.Icon = My.Resources.ni_search
        NI.Tag = "search"
        NI.Text = NiText("Searching")
        LV.Enabled = False
        TB1.Enabled = False
        txtTitle.Enabled = False
        txtArtist.Enabled = False
        cmdCutTitle.Enabled = False
        cmdCutArtist.Enabled = False

        PB.Value = 0
        ' One progress step per queued site.
        PB.Maximum = dWorkSites.Count
        If bAllSearchMode Then
            LVLyrics.Enabled = False
            txtLyrics.Enabled = False
            tbTimeTag.Enabled = False
            tbSave.Enabled = False
        End If

        ' Both engines always get the same settings so either can take any site from dWorkSites.
        If bSpecialSearchMode Then
            cSearchLyrics.SpecialMode = Opt.lSpecialSearchMode
            cSearchLyrics.SpecialWord = Opt.sSpecialSearchKeyword
            cSearchLyrics2.SpecialMode = Opt.lSpecialSearchMode
            cSearchLyrics2.SpecialWord = Opt.sSpecialSearchKeyword
            cSearchLyrics.SpecialEx = Opt.bSpecialEx
            cSearchLyrics2.SpecialEx = Opt.bSpecialEx
        Else
            cSearchLyrics.SpecialMode = 0
            cSearchLyrics.SpecialWord = ""
            cSearchLyrics2.SpecialMode = 0
            cSearchLyrics2.SpecialWord = ""
            cSearchLyrics.SpecialEx = Opt.bSpecialEx
            cSearchLyrics2.SpecialEx = Opt.bSpecialEx
        End If

        cSearchLyrics.tCnt = ""
        cSearchLyrics2.tCnt = ""
        cSearchLyrics.Title = sT
        cSearchLyrics.Artist = sA
        cSearchLyrics2.Title = sT
        cSearchLyrics2.Artist = sA
        cSearchLyrics.HitStop = Opt.bAutoStop
        cSearchLyrics2.HitStop = Opt.bAutoStop
        cSearchLyrics.Keyword = Opt.lKeyword
        cSearchLyrics2.Keyword = Opt.lKeyword
        cSearchLyrics.TimeOut = Opt.lTimeOut
        cSearchLyrics2.TimeOut = Opt.lTimeOut

        ' Per-search flags are reset before any worker starts.
        bCancel = False
        bEnd = False
        bEnd2 = False
        bHitStop = False
        bAutoSave = False
        bSkipThisSong = False
        bSkipThisSearch = False
        ' On a second pass the results already listed are kept and new hits are added to them.
        If bCutSecond = False Then
            LVLyrics.Items.Clear()
        End If

        listViewItemSorter2.Column = 0
        listViewItemSorter2.Order = SortOrder.Ascending
        listViewItemSorter2.Cancel = True

        cmdSearch.Tag = "go"
        cmdSearch.Image = My.Resources.netStop32
        If bAllSearchMode Then
            '全検
            cmdSkipThisSearch.Enabled = (bCutSecond = False And Opt.bFAllAfterRestart = True And bSpecialSearchMode = False)
        Else
            ' Skip-this-search is offered only on a first, non-special pass with the restart
            ' option on; bFAllAfterRestart is used instead in all-search mode.
            cmdSkipThisSearch.Enabled = (bCutSecond = False And Opt.bFAfterRestart = True And bSpecialSearchMode = False)
        End If
        cmdSkipThisSong.Enabled = (bAllSearchMode = True And bSpecialSearchMode = False)

        '検索アニメ開始
        PicLogo.Image = My.Resources.CassiniAni

        Me.Cursor = Cursors.AppStarting
        ' Lets the form repaint the locked controls and animation before the search begins.
        Application.DoEvents()

        cNavi.CheckNavi2()

        ' And does not short-circuit, so PreSearchLyrics runs on every search, but its True result
        ' ends the search only in all-search mode.
        If bAllSearchMode = True And PreSearchLyrics() = True Then
            '全検索の事前検索
            'メインスレッドに戻る
            SearchEnd()
            Exit Sub
        End If

        ' One engine is used when only one site is queued or dual engine is off; bEnd2 is set True
        ' up front so the second engine counts as already finished. NowSiteNo records the highest
        ' dWorkSites key handed out so far.
        If dWorkSites.Count = 1 Or Opt.bDoubleEngine = False Then
            bEnd2 = True
            cSearchLyrics.SearchSite = dWorkSites.Item(1)
            NowSiteNo = 1
            sbLabel1.Text = Opt.dSite(dWorkSites.Item(1)).sName
            BGW.RunWorkerAsync(cSearchLyrics)

        Else
            cSearchLyrics.SearchSite = dWorkSites.Item(1)
            cSearchLyrics2.SearchSite = dWorkSites.Item(2)
            NowSiteNo = 2
            sbLabel1.Text = Opt.dSite(dWorkSites.Item(1)).sName
            sbLabel2.Text = Opt.dSite(dWorkSites.Item(2)).sName
            PB.Value = 1
            BGW.RunWorkerAsync(cSearchLyrics)
            BGW2.RunWorkerAsync(cSearchLyrics2)
        End If
    End Sub

#End Region

End Class
