' Handles the lyrics side of the main form: it tracks splitter positions and re-lays out the
' panes, widens or narrows the lyrics area, switches the lyrics box between edit and view, and
' runs the time-tag editor and saves its result. SetTextTag rescales time tags using the @offset
' and @timeratio values found in the lyrics. It then strips the tags and fills the form-level
' dTagLines and dAtTag tables. ChangeSite turns selection tokens into the bUse flags of Opt.dSite,
' and several menu handlers depend on it. All of these methods share state through form fields and
' Opt rather than through parameters, so the order in which the fields are set matters.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

Imports Cassini2.clsFileSystem
Imports Cassini2.FileDir
Imports Cassini2.mod_Cassini2

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form
#Region "新レイアウト関連"
    'ペインを移動したとき(ペインの幅の記録と新レイアウト＆拡大表示中の各サイズの再計算
    Private Sub SC1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SC1.SplitterMoved, _
        SC2.SplitterMoved, SC4.SplitterMoved
        '幅が変わった、ということはSCが動いたはずなので、
        'すぐ(別スレッドなしで)再計算ルーチンへ
        If Me.WindowState = FormWindowState.Normal Then
            ' Normal and Maximized each keep their own set of recorded splitter distances (lstSC*
            ' and lstSC*M). Maximized positions are not recorded while bInitMax is True, and a
            ' Minimized window records nothing.
            lstSC1 = SC1.SplitterDistance
            lstSC2 = SC2.SplitterDistance
            lstSC4 = SC4.SplitterDistance
        ElseIf Me.WindowState = FormWindowState.Maximized And bInitMax = False Then
            lstSC1M = SC1.SplitterDistance
            lstSC2M = SC2.SplitterDistance
            lstSC4M = SC4.SplitterDistance
        End If
        ' ResizeRoutine runs in every window state, even when no distance was recorded above.
        ResizeRoutine()
    End Sub

    '新レイアウト＆拡大表示時
    'S:String
    Private Function SetPicBit(ByVal S As String, ByVal iMode As Integer) As Integer
        ' Returns the kind shown by the bit icon. When iMode is 1 it always shows bitNone and
        ' returns 0. Otherwise the 1, 2 or 3 from IsTimeTag selects bitText, bitTagged or
        ' bitKaraoke and is returned unchanged. Any other result leaves the picture as it was and
        ' returns the default 0.
        Dim iRet As Integer
        Dim Tag As New TimeTag

        ' The lyrics view panel is hidden on every call, whatever the mode.
        pnlLyricsViewBase.Visible = False

        If iMode = 1 Then
            'Normalクリック時などではクリアしないとゴミが見える
            PicBitIcon.Image = ilBitIcon.Images("bitNone")
            iRet = 0
        Else
            ' For example, IsTimeTag(S) = 2 shows bitTagged and returns 2, while a result of 0
            ' falls through all three cases and returns 0.
            Select Case Tag.IsTimeTag(S)
                Case 1
                    PicBitIcon.Image = ilBitIcon.Images("bitText")
                    iRet = 1
                Case 2
                    PicBitIcon.Image = ilBitIcon.Images("bitTagged")
                    iRet = 2
                Case 3
                    PicBitIcon.Image = ilBitIcon.Images("bitKaraoke")
                    iRet = 3
            End Select
        End If
        SetPicBit = iRet


    End Function

#End Region
    'サイズ固定で画面を広げる
    Private Sub chkExpand_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExpand.CheckedChanged
        LyricsExpand(chkExpand.Checked)
    End Sub

    ''' <summary>
    ''' When B is True, Panel1 of SC1 is collapsed so the lyrics pane fills the splitter. With
    ''' Opt.bNotExpandWidth set, the window also shrinks and keeps its right edge, so the lyrics
    ''' pane keeps its size. When B is False, the steps are reversed from the lWidth and lSC1
    ''' backups. Those backups are only written by an earlier True call.
    ''' </summary>
    Public Sub LyricsExpand(ByVal B As Boolean)

        If B Then
            chkExpand.Image = My.Resources.side_double
            ' In Normal state, the previous backup lSC1 is copied into the recorded Normal
            ' distance before lSC1 is refreshed below.
            If Opt.bNotExpandWidth Then
                If Me.WindowState = FormWindowState.Normal Then
                    lstSC1 = lSC1
                End If

                ' The window is restored to Normal before its Left and Width are changed. This way
                ' the new bounds apply to a normal window and not to a maximized one.
                If Me.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Normal
                End If
                lWidth = Me.Width
                lSC1 = SC1.SplitterDistance 'バックアップ

                ' NewWidth removes the whole splitter width and adds back only Panel2's width.
                ' Example: Width 1000, SC1.Width 900, Panel2.Width 500 gives NewWidth 600. Left
                ' then moves right by 400, so the right edge stays where it was.
                Dim NewWidth, NewLeft As Integer
                NewWidth = Me.Width - SC1.Width + SC1.Panel2.Width
                NewLeft = Me.Left + Me.Width - NewWidth
                Me.Left = NewLeft
                Me.Width = NewWidth
            End If
            SC1.Panel1Collapsed = True
            ' The splitter is stretched down to the top of SB.
            SC1.Height = SB.Top
        Else
            chkExpand.Image = My.Resources.side_expand

            If Opt.bNotExpandWidth Then
                If Me.WindowState = FormWindowState.Maximized Then
                    Me.WindowState = FormWindowState.Normal
                End If

                Dim NewLeft As Integer
                ' Keeps the right edge fixed while returning to the saved width. Example: Left
                ' 400, Width 600 and lWidth 1000 give a new Left of 0.
                NewLeft = Me.Left + Me.Width - lWidth
                Me.Left = NewLeft
                Me.Width = lWidth
                ' The splitter distance is restored after the width, so it is applied to the
                ' widened splitter.
                SC1.SplitterDistance = lSC1 'バックアップをもどす
            End If

            SC1.Panel1Collapsed = False

        End If

        ' Both branches end with a re-layout.
        ResizeRoutine()

    End Sub

    Private Sub chkEditLyrics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEditLyrics.Click
        ' Passes the box's current checked state with bNoTextChange False, so leaving edit mode
        ' always rewrites the displayed text.
        ChangeLyricsMode(chkEditLyrics.Checked, False)
    End Sub

    '--------------------------------------------------------------------------
    ''' <summary>
    ''' モードを変える
    ''' </summary>
    ''' <param name="bEditMode">True:Editモード/False:Viewモード</param>
    ''' <param name="bNoTextChange">True:EditからViewに変えるときテキストの書き換えをやめる（手動タイムタグモードの時に使用）</param>
    ''' <remarks></remarks>
    Private Sub ChangeLyricsMode(ByVal bEditMode As Boolean, Optional ByVal bNoTextChange As Boolean = False)
        ' bEditLyrics reads False only while the controls are being switched. It is set back to
        ' True at the end.
        bEditLyrics = False

        If bEditMode Then
            'Edit
            txtLyrics.Visible = True
            pnlLyricsViewBase.Visible = False
            ' Edit mode shows SC3's Panel1 with the text box; view mode shows Panel2 with the view
            ' panel. The two branches are mirror images.
            SC3.Panel2Collapsed = True
            SC3.Panel1Collapsed = False
            chkEditLyrics.Checked = True
            chkEditLyrics.Image = My.Resources.Write

        Else
            '手動タイムタグ編集から戻る時は書き換えないためにFalse
            If bNoTextChange = False Then
                ' The edited text goes through SetText2 with mode 2 and the text box's Tag. A
                ' return from manual time-tag editing passes bNoTextChange True and skips this
                ' step.
                SetText2(txtLyrics.Text, 2, txtLyrics.Tag)
            End If

            txtLyrics.Visible = False
            pnlLyricsViewBase.Visible = True
            SC3.Panel1Collapsed = True
            SC3.Panel2Collapsed = False
            chkEditLyrics.Checked = False
            chkEditLyrics.Image = My.Resources.View
        End If

        bEditLyrics = True


    End Sub

#Region "TimeTag関連"
    '他で実行中のときやTagのないときが押されうるかも
    Private Sub tbTimeTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbTimeTag.Click

        ' The guard clauses leave without doing anything when compliance mode is on, the text is
        ' read-only, a search is running, nothing is selected, or the selected item's Name is not
        ' an existing file path.
        If Opt.bCompliance Then
            Exit Sub
        End If

        If txtLyrics.ReadOnly Then
            Exit Sub
        End If

        'もうやめる
        If bSearching Then
            Exit Sub
        End If

        Dim lvi As ListViewItem
        If LV.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        lvi = LV.SelectedItems(0)

        If File.Exists(lvi.Name) = False Then
            Exit Sub
        End If

        ' The song path, current lyrics and a cleared edited flag are stored in form fields before
        ' the dialog opens. After the dialog closes, sEditedLyrics and bEditedTimeTag are read
        ' back to decide what to display and whether to save.
        sAssociatedSong = lvi.Name
        sEditedLyrics = txtLyrics.Text
        bEditedTimeTag = False

        Try
            ' TopMost is switched off while the modal dialog is shown. It is restored from
            ' Opt.bTopMost both after a normal close and when ShowDialog throws; the throw case
            ' returns without applying any text.
            Me.TopMost = False
            FormTimeTagEditor.ShowDialog()

        Catch ex As Exception
            Me.TopMost = Opt.bTopMost
            Exit Sub

        End Try

        Me.TopMost = Opt.bTopMost

        ' Without an edit, the lyrics are only redisplayed. With an edit they are redisplayed and
        ' then saved.
        If bEditedTimeTag = False Then
            SetText(sEditedLyrics, 2, "", "")

        Else
            SetText(sEditedLyrics, 2, "", "")
            'Associate
            If lblTxtFileName.Text > "" Then
                Dim bAlreadySave As Boolean = False
                '歌詞がない場合
                If Opt.bGetUSLT And Opt.bIncludingLyrics Then
                    If LV.SelectedItems.Count > 0 Then
                        Dim li As ListViewItem
                        li = LV.SelectedItems(0)
                        If Not li Is Nothing Then
                            If IncludeLyrics(li.Name, txtLyrics.Text, False, "", "") Then
                                bAlreadySave = True
                            End If
                        End If
                        '埋め込む埋め込まないを選択していれば
                        If Opt.bNoSaveAtMissingIncluding Then
                            bAlreadySave = True
                        ElseIf Opt.bBothSave Then
                            bAlreadySave = False
                        End If
                    End If
                End If

                If bAlreadySave = False Then
                    ' The text file path comes from lblTxtFileName.Tag.
                    SaveText(txtLyrics.Text, lblTxtFileName.Tag, True)
                End If
            Else
                SetText(sEditedLyrics, 2, "", "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' 歌詞のタイムタグをoffset/timeratioで補正し、タイムタグと@タグを外した歌詞を返す
    ''' </summary>
    ''' <param name="sLyrics"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetTextTag(ByVal sLyrics As String) As String
        ' Works in two passes. The first pass collects @tags and rescales every time tag in the
        ' text to round(ms / ratio) + offset, with a floor of 0. The second pass drops @tag lines,
        ' splits off each line's time tag, and records the time and output line index in
        ' dTagLines. The returned text has no tags.
        Const CLS_NAME As String = "Cassini2"
        Const REG_PATH As String = "TagEditor"
        Dim sRet As String
        ' Both form-level tables are cleared on every call, so an empty input leaves them empty
        ' and returns "".
        dTagLines.Clear()     'タイムタグ(ミリ秒)をKey、タグを外した歌詞の行番号をValueとするDictionary
        dAtTag.Clear()        '@タグ：Dictionary.Key=@タグ名、Value=clsAtTag
        Dim ii As Integer
        Dim Tag As TimeTag
        Dim S() As String

        If sLyrics = "" Then
            sRet = ""
            GoTo EndProc
        End If


        Tag = New TimeTag

        S = Split(sLyrics, vbCrLf)
        Dim clsAt As clsAtTag
        clsAt = New clsAtTag
        ' Every @tag line is registered whatever its name. Only offset and timeratio are read back
        ' below.
        For Each stLine As String In S
            '歌詞中@タグがあると@名と@値をDicに入れる
            If Tag.IsAtTagInLine(stLine, clsAt) Then
                '@タグの場合
                Tag.AtTagAdd(clsAt, dAtTag) '入っている@タグは無条件で登録
            End If
        Next

        ' A ratio of 0 means no usable timeratio was found. A missing, non-numeric, zero or
        ' negative value falls back to 1 when Opt.bTimeTagReadNormal is set, and to
        ' dDefaultTimeRatioValue otherwise.
        Dim dRatio As Double = 0
        Dim dDefaultTimeRatioValue As Double = 0.9953125   'TTE で計算し本角度に直したもの
        Dim lOffset As Integer = 0

        'offset=
        If dAtTag.ContainsKey("offset") Then
            If IsNumeric(dAtTag("offset").sValue) Then
                ' The offset is added to millisecond values below, so it is in milliseconds. CInt
                ' rounds a fractional value such as 12.6 to 13.
                lOffset = CInt(dAtTag("offset").sValue)
            End If
        End If

        'timeratio=
        If dAtTag.ContainsKey("timeratio") Then
            If IsNumeric(dAtTag("timeratio").sValue) Then
                dRatio = CDbl(dAtTag("timeratio").sValue)
            End If
        End If

        '未設定か数値(1 120 ...)でないとき省略値を入れる
        If dRatio <= 0 Then
            If Opt.bReg Then
            End If
            If Opt.bTimeTagReadNormal Then
                dRatio = 1
            Else
                dRatio = dDefaultTimeRatioValue
            End If
        End If

        Dim nTime As Integer

        ' The capturing group keeps each matched tag in the split result. Tags therefore sit at
        ' odd indexes, with the text between them at even indexes. Example: "[00:10.00]abc" splits
        ' into "", "[00:10.00]", "abc". UBound is 2, so only index 1 is rewritten. Three forms are
        ' matched: [mm:ss], [mm:ss:xx] and [mm:ss.xx].
        S = System.Text.RegularExpressions.Regex.Split(sLyrics, "(\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d])")
        If UBound(S) > 0 Then
            'タグごとに時間を補正して入れなおす
            For ii = 1 To UBound(S) - 1 Step 2
                nTime = Tag.TimeTag2mSec(S(ii))
                ' Example with timeratio 1.25 and offset -500: 10000 ms becomes 8000 and then
                ' 7500. 300 ms becomes 240 and then -260, which is clamped to 0. Math.Round rounds
                ' halves to even.
                nTime = CInt(Math.Round(nTime / dRatio))
                nTime = nTime + lOffset
                If nTime < 0 Then nTime = 0 'オフセットがマイナスの場合0以下にならないようにする
                S(ii) = Tag.mSec2TimeTag(nTime)
            Next

            sLyrics = ""
            ' All parts are joined back in order, so line breaks and untagged text are kept as
            ' they were.
            For ii = 0 To UBound(S)
                sLyrics = sLyrics & S(ii)
            Next
        End If

        S = Split(sLyrics, vbCrLf)

        sRet = ""
        ii = 0
        ' ii counts only the lines that are output. Skipped @tag lines do not advance it, so
        ' dTagLines values index into the returned text.
        For Each stLine As String In S
            'タグを外したline
            Dim sTimeTag As String = ""
            Dim sLine As String = ""

            clsAt.sName = ""
            clsAt.sValue = ""
            '@タグの行は外す
            If Not Tag.IsAtTagInLine(stLine, clsAt) Then
                'タイムタグがあれば
                Tag.SeparateTimeTag(stLine, sTimeTag, sLine)

                ' A line without a time tag still goes into the output, but it gets no entry in
                ' dTagLines.
                nTime = Tag.TimeTag2mSec(sTimeTag) '""の場合-1(エラー)が返ってくる
                If nTime > -1 Then
                    ' Equal times are pushed forward by 10 ms until the key is free, which keeps
                    ' Add from throwing. Example: three lines at 5000 get keys 5000, 5010 and
                    ' 5020.
                    Do While dTagLines.ContainsKey(nTime)
                        nTime = nTime + 10
                    Loop
                End If
                If nTime > -1 Then
                    dTagLines.Add(nTime, ii)
                End If

                ii = ii + 1

                sRet = sRet & sLine & vbCrLf

            End If

        Next
        '末尾の改行を取る
        If Microsoft.VisualBasic.Right(sRet, 2) = vbCrLf Then
            sRet = Microsoft.VisualBasic.Left(sRet, sRet.Length - 2)
        End If



EndProc:
        Return sRet


    End Function

#End Region

#Region "サイト"
    ''' <summary>
    ''' First clears all six checkmarks, then sets at most one. The comparison runs in the order
    ''' all, jap, abr, then the three saved selections, and the first equal string wins. For
    ''' example, a saved selection identical to the "all" string shows only "all" as checked.
    ''' </summary>
    Private Sub conFavorite2_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles conFavorite2.Opening
        Dim sSelect As String = MakeSiteSelection()
        mnSelectMySelectSites1.Checked = False
        mnSelectMySelectSites2.Checked = False
        mnSelectMySelectSites3.Checked = False
        mnSelectAllJapaneseSites.Checked = False
        mnSelectAllAbroadSites.Checked = False
        mnSelectAllSites.Checked = False

        If sSelect = MakeSiteSelection2("all") Then
            mnSelectAllSites.Checked = True
        ElseIf sSelect = MakeSiteSelection2("jap") Then
            mnSelectAllJapaneseSites.Checked = True

        ElseIf sSelect = MakeSiteSelection2("abr") Then
            mnSelectAllAbroadSites.Checked = True
        ElseIf sSelect = Opt.sMySelect1 Then
            mnSelectMySelectSites1.Checked = True
        ElseIf sSelect = Opt.sMySelect2 Then
            mnSelectMySelectSites2.Checked = True
        ElseIf sSelect = Opt.sMySelect3 Then
            mnSelectMySelectSites3.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' 全サイトSiteEnable
    ''' </summary>
    ''' <remarks>サイト選択変更時に更新する</remarks>
    Private Sub StockSites()
        ' Rebuilds sStockSites as the "|"-joined keys of the sites that are in use and not secret
        ' (secret sites are allowed in secret mode). The trailing "|" is dropped, and the result
        ' is "" when no site qualifies.
        Dim s As String

        sStockSites = ""
        For Each s In Opt.dSite.Keys
            If Opt.dSite(s).bUse = True Then
                If Opt.dSite(s).bSecret = False Or Opt.bSecretMode = True Then
                    sStockSites = sStockSites & s & "|"
                End If
            End If
        Next

        If Microsoft.VisualBasic.Right(sStockSites, 1) = "|" Then
            sStockSites = Microsoft.VisualBasic.Left(sStockSites, sStockSites.Length - 1)
        End If

    End Sub

    ''' <summary>
    ''' サイトの選択を変更
    ''' </summary>
    ''' <param name="S">選択メニュー</param>
    ''' <returns>True:選択されたサイトが１つ以上ある状態で帰る/False:１つもない状態で帰る</returns>
    ''' <remarks></remarks>
    Public Function ChangeSite(ByVal S As String) As Boolean
        ' Returns False with nothing changed for an empty string, or when no token can select a
        ' site. Only after the first pass finds a usable token are all bUse flags cleared and
        ' every token applied. The tokens add up, so "ms1,jap" selects the union of both.
        Dim bResult As Boolean
        Dim bHaveSite As Boolean = False
        Dim site As clsSite

        Dim sName As String = ""

        bResult = False


        If S = "" Then
            bResult = False
        Else

            ' Tokens may be separated by "|" or ",", and each token is lowercased before matching.
            S = Replace(S, "|", ",")

            Dim Sp() As String = Split(S, ",")

            Dim s1 As String

            For Each s1 In Sp
                s1 = LCase(s1)
                Select Case s1
                    Case "jap", "for", "all", "kana"
                        ' The group tokens count as usable without checking any site. A call with
                        ' only "kana", when no site has bKana, therefore still clears every
                        ' selection and returns True.
                        bHaveSite = True
                        Exit For
                    Case "ms1"

                        For Each sName In Opt.dSite.Keys
                            ' The saved selection is matched with InStr as a substring. A key
                            ' contained in a longer listed key also matches; for example, key
                            ' "abc" matches a list holding "abcd".
                            If InStr(Opt.sMySelect1, sName) > 0 And Not Opt.dSite(sName).bNoUse Then
                                ' Each check has the same three filters: the site must not be
                                ' bNoUse, "lyricz" needs Opt.bUseLyriczNow, and secret sites need
                                ' secret mode. The apply pass below repeats the same checks.
                                If sName <> "lyricz" Or Opt.bUseLyriczNow Then
                                    If Opt.dSite(sName).bSecret = False Or Opt.bSecretMode = True Then
                                        bHaveSite = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                    Case "ms2"

                        For Each sName In Opt.dSite.Keys
                            If InStr(Opt.sMySelect2, sName) > 0 And Not Opt.dSite(sName).bNoUse Then
                                If sName <> "lyricz" Or Opt.bUseLyriczNow Then
                                    If Opt.dSite(sName).bSecret = False Or Opt.bSecretMode = True Then
                                        bHaveSite = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                    Case "ms3"

                        For Each sName In Opt.dSite.Keys
                            If InStr(Opt.sMySelect3, sName) > 0 And Not Opt.dSite(sName).bNoUse Then
                                If sName <> "lyricz" Or Opt.bUseLyriczNow Then
                                    If Opt.dSite(sName).bSecret = False Or Opt.bSecretMode = True Then
                                        bHaveSite = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                    Case Else
                        If Opt.dSite.ContainsKey(s1) = True AndAlso Opt.dSite(s1).bNoUse = False Then
                            If s1 <> "lyricz" Or Opt.bUseLyriczNow Then
                                If Opt.dSite(s1).bSecret = False Or Opt.bSecretMode = True Then
                                    bHaveSite = True
                                    Exit For
                                End If
                            End If
                        End If

                End Select
                If bHaveSite Then Exit For
            Next

            If bHaveSite Then

                ' Every site is cleared, including bNoUse sites, so only sites that pass the
                ' filters for some token end up in use.
                For Each sName In Opt.dSite.Keys
                    Opt.dSite(sName).bUse = False
                Next

                For Each s1 In Sp
                    s1 = LCase(s1)
                    Select Case s1
                        Case "ms1"

                            For Each sName In Opt.dSite.Keys
                                site = Opt.dSite(sName)
                                If InStr(Opt.sMySelect1, sName) > 0 And Not Opt.dSite(sName).bNoUse Then
                                    If sName <> "lyricz" Or Opt.bUseLyriczNow Then
                                        If Opt.dSite(sName).bSecret = False Or Opt.bSecretMode = True Then
                                            site.bUse = True
                                        End If
                                    End If
                                End If
                            Next
                        Case "ms2"

                            For Each sName In Opt.dSite.Keys
                                site = Opt.dSite(sName)
                                If InStr(Opt.sMySelect2, sName) > 0 And Not Opt.dSite(sName).bNoUse Then
                                    If sName <> "lyricz" Or Opt.bUseLyriczNow Then
                                        If Opt.dSite(sName).bSecret = False Or Opt.bSecretMode = True Then
                                            site.bUse = True
                                        End If
                                    End If
                                End If
                            Next
                        Case "ms3"

                            For Each sName In Opt.dSite.Keys
                                site = Opt.dSite(sName)
                                If InStr(Opt.sMySelect3, sName) > 0 And Not Opt.dSite(sName).bNoUse Then
                                    If sName <> "lyricz" Or Opt.bUseLyriczNow Then
                                        If Opt.dSite(sName).bSecret = False Or Opt.bSecretMode = True Then
                                            site.bUse = True
                                        End If
                                    End If
                                End If
                            Next
                        Case "all"
                            For Each sName In Opt.dSite.Keys
                                site = Opt.dSite(sName)
                                If Not Opt.dSite(sName).bNoUse Then
                                    If sName <> "lyricz" Or Opt.bUseLyriczNow Then
                                        If Opt.dSite(sName).bSecret = False Or Opt.bSecretMode = True Then
                                            site.bUse = True
                                        End If
                                    End If
                                End If
                            Next
                        Case "jap"
                            For Each sName In Opt.dSite.Keys
                                site = Opt.dSite(sName)
                                If site.bJPOP Then
                                    If Not Opt.dSite(sName).bNoUse Then
                                        If sName <> "lyricz" Or Opt.bUseLyriczNow Then
                                            If Opt.dSite(sName).bSecret = False Or Opt.bSecretMode = True Then
                                                site.bUse = True
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        ' This branch selects by bAbroad and has no lyricz condition, unlike the
                        ' other branches.
                        Case "for"
                            For Each sName In Opt.dSite.Keys
                                site = Opt.dSite(sName)
                                If site.bAbroad Then
                                    If Not Opt.dSite(sName).bNoUse Then
                                        If Opt.dSite(sName).bSecret = False Or Opt.bSecretMode = True Then
                                            site.bUse = True
                                        End If
                                    End If
                                End If
                            Next
                        Case "kana"
                            For Each sName In Opt.dSite.Keys
                                site = Opt.dSite(sName)
                                If site.bKana Then
                                    If Not Opt.dSite(sName).bNoUse Then
                                        If sName <> "lyricz" Or Opt.bUseLyriczNow Then
                                            If Opt.dSite(sName).bSecret = False Or Opt.bSecretMode = True Then
                                                site.bUse = True
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Case Else
                            If Opt.dSite.ContainsKey(s1) Then
                                site = Opt.dSite(s1)
                                If Not Opt.dSite(s1).bNoUse Then
                                    If s1 <> "lyricz" Or Opt.bUseLyriczNow Then
                                        If Opt.dSite(s1).bSecret = False Or Opt.bSecretMode = True Then
                                            site.bUse = True
                                        End If
                                    End If
                                End If
                            End If

                    End Select
                Next

                ' True whenever the apply pass ran, even if a group token matched no site.
                bResult = True

            Else
                bResult = False

            End If
        End If

        ChangeSite = bResult
    End Function

    'サイトの選択
    Private Sub mnSelectMySelectSites1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSelectMySelectSites1.Click
        ' The saved-selection handlers warn when nothing was selectable. The all, Japanese and
        ' abroad handlers ignore the result, because those tokens always pass the first check.
        If ChangeSite("ms1") = False Then
            MsgBox("選択可能なサイトが１つも登録されていませんでした", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub mnSelectMySelectSites2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSelectMySelectSites2.Click
        If ChangeSite("ms2") = False Then
            MsgBox("選択可能なサイトが１つも登録されていませんでした", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub mnSelectMySelectSites3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSelectMySelectSites3.Click
        If ChangeSite("ms3") = False Then
            MsgBox("選択可能なサイトが１つも登録されていませんでした", MsgBoxStyle.Exclamation)
        End If
    End Sub

    '全サイト
    Private Sub mnSelectAllSites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSelectAllSites.Click
        Call ChangeSite("all")
    End Sub

    '全邦楽
    Private Sub mnSelectAllJapaneseSites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSelectAllJapaneseSites.Click
        Call ChangeSite("jap")
    End Sub


    '全洋楽
    Private Sub mnSelectAllAbroadSites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSelectAllAbroadSites.Click
        ' The abroad menu sends "for", which ChangeSite matches against each site's bAbroad flag.
        Call ChangeSite("for")
    End Sub

    'サブメニュー...
    Private Sub mnLVLyricsOption_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnLVLyricsOption.Click

        ' Copies three options into their checkmarks. Each CheckedChanged handler below writes the
        ' state back to Opt, so a change here stores the same value again.
        mnLLOptCutJTotal.Checked = Opt.bCutCode
        mnLLOptDeleteNoInfoLine.Checked = Opt.bDeleteNoInfoLine
        mnLLOptRepeatTreat.Checked = Opt.bRepeatTreat

    End Sub

    Private Sub mnLLOptCutJTotal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnLLOptCutJTotal.CheckedChanged

        Opt.bCutCode = mnLLOptCutJTotal.Checked

    End Sub

    Private Sub mnLLOptDeleteNoInfoLine_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnLLOptDeleteNoInfoLine.CheckedChanged

        Opt.bDeleteNoInfoLine = mnLLOptDeleteNoInfoLine.Checked

    End Sub

    Private Sub mnLLOptRepeatTreat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnLLOptRepeatTreat.CheckedChanged

        Opt.bRepeatTreat = mnLLOptRepeatTreat.Checked

    End Sub

    Private Sub mnLVLyricsCharTypeUTF8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnLVLyricsCharTypeUTF8.Click

        ' Fetches the lyrics with the named character set. It saves them afterwards only when
        ' Opt.bGetSaveOnDoubleClick is set.
        GetLyrics("UTF-8")
        If Opt.bGetSaveOnDoubleClick Then
            SaveLyrics(False, False)
        End If
    End Sub

    Private Sub mnLVLyricsCharTypeEurope_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnLVLyricsCharTypeEurope.Click

        GetLyrics("iso-8859-1")
        If Opt.bGetSaveOnDoubleClick Then
            SaveLyrics(False, False)
        End If
    End Sub
    Private Sub mnLVLyricsMultiSelect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnLVLyricsMultiSelect.CheckedChanged
        ' Before multi-select is switched, every selected item except the first selected one is
        ' deselected. This leaves a single selection in place for single-select mode.
        If LVLyrics.MultiSelect = True AndAlso LVLyrics.SelectedItems.Count > 1 Then
            For Each li As ListViewItem In LVLyrics.Items
                If Not li Is LVLyrics.SelectedItems(0) Then
                    li.Selected = False
                End If
            Next
        End If
        LVLyrics.MultiSelect = mnLVLyricsMultiSelect.Checked
    End Sub

    Private Sub conMenu2_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles conMenu2.Opening

        ' Multi-select mode needs more than one result and a checked menu item. With zero or one
        ' item the checkmark is cleared and the item is disabled.
        Dim bMultiSelectMode = False
        If LVLyrics.Items.Count > 1 Then
            If mnLVLyricsMultiSelect.Checked Then bMultiSelectMode = True
        Else
            '1件だとチェックマークは不必要
            mnLVLyricsMultiSelect.Checked = False
        End If

        mnLVLyricsMultiSelect.Enabled = LVLyrics.Items.Count > 1

        ' In multi-select mode the single-item get commands are hidden and the rank item is shown.
        ' The save caption also gains a word, set by the If below.
        mnGetCassini.Visible = Not bMultiSelectMode
        mnGetCassiniCharType.Visible = Not bMultiSelectMode
        mnGetIE.Visible = Not bMultiSelectMode
        tss2_1.Visible = Not bMultiSelectMode

        mnLVLyricsSelectRank.Visible = bMultiSelectMode
        mnLVLyricsSaveAll.Enabled = LVLyrics.Items.Count > 1

        mnLVLyricsSave.Text = "選択を" + If(bMultiSelectMode, "連番で", "") + "取得＆保存する"

        If bMultiSelectMode = False Then
            mnGetCassiniCharType.Enabled = False
            If LVLyrics.SelectedItems.Count > 0 Then
                Dim li As ListViewItem
                li = LVLyrics.SelectedItems(0)

                ' Column 4 holds the site's display name. It is mapped back to a dictionary key by
                ' comparing sName, and the charset submenu is enabled only for an abroad site.
                Dim SiteKey As String = li.SubItems(4).Text
                Dim s As String = ""
                For Each s In Opt.dSite.Keys
                    If Opt.dSite(s).sName = SiteKey Then
                        SiteKey = s
                        Exit For
                    End If
                Next
                If Opt.dSite(s).bAbroad Then
                    mnGetCassiniCharType.Enabled = True
                End If
            End If
        End If

        ' MultiSelect is reset from the computed mode each time the menu opens. This overrides the
        ' CheckedChanged setting when the list holds one item or none.
        LVLyrics.MultiSelect = bMultiSelectMode

    End Sub
#End Region

End Class
