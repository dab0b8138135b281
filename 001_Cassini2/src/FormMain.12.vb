' Writes the whole settings set to an XML file. SaveSetXml first resolves the target path and
' passes it to SaveBasicSet. It then copies values from the shared Opt object, from several
' form-level fields (lSC1, lstSC1, lWidth, NowFol, dStrReplace, lSiteMax, sVer) and from live
' control state into a fresh clsXml, grouped into its PlayerPath, Init, File, Search, Save,
' Connect, Info, AlbumArt and AlbumArtPreview sections. Along the way, dictionaries are flattened
' into arrays, colors become "#"-prefixed hex strings and multi-line text becomes single-line
' marked text, before XmlSerializer writes the object out. Only after the file is written does it
' store sNewCasVer under "casver" through SaveBasicSetting.
Option Strict Off
Option Explicit On

Imports Cassini2.clsXml
Imports System.IO
Imports System.Management

Partial Public Class FormMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once the XML file is written and the version setting is saved. No path returns
    ''' False, so a failure along the way, such as an out-of-range array index or a file that cannot
    ''' be created, reaches the caller as an exception. sIniFile may be a bare file name or a full
    ''' path.
    ''' </summary>
    Public Function SaveSetXml(ByVal sIniFile As String) As Boolean
        ' Every value below is set on this one instance through the With block. Any field that a
        ' branch skips keeps whatever default clsXml gives it, and that default is what gets
        ' serialized.
        Dim oClsXml As New clsXml
        With oClsXml

            Dim sXmlPath As String
            Dim fsFile As IO.FileStream
            Dim xmlSer As System.Xml.Serialization.XmlSerializer

            sXmlPath = sIniFile

            'Iniファイルのフルパスを取得する
            If Path.GetDirectoryName(sXmlPath) = "" Then
                ' A bare name such as "Cassini.xml" has an empty directory part, so it becomes
                ' StartupPath\Cassini.xml. A relative path that has a folder, like "conf\a.xml",
                ' is left as it is and resolves against the current directory when the stream is
                ' opened.
                sXmlPath = Path.Combine(Application.StartupPath, sXmlPath)
            End If

            '基本設定を保存する
            SaveBasicSet(sXmlPath)

            ' SaveBasicSet has already run with the resolved path before any clsXml field is
            ' filled. The dictionary keys for QCD/QMP and kbMedia Player differ from the property
            ' names QCDQMP and kbMedia_Player, so renaming a player means changing both sides.
            With .PlayerPath
                .WindowsMediaPlayer = Opt.dPlayerPath("WindowsMediaPlayer")
                .iTunes = Opt.dPlayerPath("iTunes")
                .fb2k = Opt.dPlayerPath("fb2k")
                .XMPlay = Opt.dPlayerPath("XMPlay")
                .Winamp = Opt.dPlayerPath("Winamp")
                .QCDQMP = Opt.dPlayerPath("QCD/QMP")
                .Apollo = Opt.dPlayerPath("Apollo")
                .KMPlayer = Opt.dPlayerPath("KMPlayer")
                .AIMP2 = Opt.dPlayerPath("AIMP2")
                .MediaMonkey = Opt.dPlayerPath("MediaMonkey")
                .kbMedia_Player = Opt.dPlayerPath("kbMedia Player")
                .Fittle = Opt.dPlayerPath("Fittle")
                .JetAudio = Opt.dPlayerPath("JetAudio")
                .Lilith = Opt.dPlayerPath("Lilith")

            End With

            ' Geometry is written only when the form is not minimized. A minimized form leaves
            ' Maximize, Top, Left, Width and Height at the clsXml defaults.
            With .Init
                ' sVer is the version stored in the file itself; the separate casver setting is
                ' written with sNewCasVer at the very end.
                .ver = sVer
                'フォームサイズ 縮小状態でなければ
                If Me.WindowState <> FormWindowState.Minimized Then
                    'フォーム位置
                    If Me.WindowState = FormWindowState.Maximized Then
                        .Maximize = True
                        Dim rcRestore As Rectangle
                        ' RestoreBounds gives the normal-state rectangle, so a maximized window
                        ' saves the size it returns to rather than the screen-filling one.
                        rcRestore = Me.RestoreBounds
                        .Top = rcRestore.Top
                        .Height = rcRestore.Height
                        If Me.chkExpand.Checked Then
                            ' With the expand check on, only a strip lWidth wide is kept, anchored
                            ' at the window's right edge. For example, Left 100, Width 900 and
                            ' lWidth 300 give Left 700 and Width 300.
                            .Left = rcRestore.Left + rcRestore.Width - lWidth
                            .Width = lWidth
                        Else
                            .Left = rcRestore.Left
                            .Width = rcRestore.Width
                        End If

                    Else
                        .Maximize = False
                        .Top = Me.Top
                        .Height = Me.Height
                        If Me.chkExpand.Checked Then
                            ' Same right-edge rule as in the maximized branch, but taken from the
                            ' live bounds.
                            .Left = Me.Left + Me.Width - lWidth
                            .Width = lWidth
                        Else
                            .Left = Me.Left
                            .Width = Me.Width
                        End If
                    End If
                End If
                'フォルダ
                If NowFol IsNot Nothing Then
                    ' When NowFol is Nothing, the Folder field keeps its default.
                    .Folder = NowFol
                End If
                'スプリットコンテナー1
                If Me.chkExpand.Checked Then
                    ' The expanded state stores lSC1 and the normal state stores lstSC1. Spl1Max
                    ' below is likewise written only when not expanded, so a save made while
                    ' expanded leaves it at its default.
                    .Spl1 = lSC1
                Else
                    .Spl1 = lstSC1
                End If
                'スプリットコンテナー2
                .Spl2 = lstSC2
                'スプリットコンテナー4
                .Spl4 = lstSC4

                'スプリットコンテナー1最大化のみ拡張操作と同期する
                If Me.chkExpand.Checked = False Then .Spl1Max = lstSC1M
                'スプリットコンテナー2最大化
                .Spl2Max = lstSC2M
                'スプリットコンテナー4最大化
                .Spl4Max = lstSC4M
                '開始時リストビュークリア
                .ClearList = Me.tbCheckClearList.Checked
                '<オプション>
                .ToolBarText = Opt.bToolBarText
                .ToolBarMiniIcon = Opt.bToolBarMiniIcon
                .TopMost = Opt.bTopMost
                .UseProxy = Opt.bUseProxy
                .ProxyAddress = Opt.sProxyAddress
                .ProxyPort = Opt.sProxyPort
                .BrowserExePath = Opt.sBrowserExePath
                .UseAssociatedBrowser = Opt.bUseAssociatedBrowser
                ' </オプション>

                'メインフォームの歌詞表示トラックバー
                .LyricsFontFamily = Me.txtLyrics.Font.FontFamily.Name
                ' Only the family name, size and style of the font are kept, which is enough to
                ' rebuild the Font object from three plain values.
                .LyricsFontSize = Me.txtLyrics.Font.Size
                .LyricsFontStyle = Me.txtLyrics.Font.Style
                Dim sColor As String
                ' Hex gives unpadded hexadecimal digits and Right keeps at most the last six. For
                ' an eight-digit value such as &HFF112233, the text is "FF112233" and the stored
                ' color is "#112233", so the top byte is dropped.
                sColor = "#" & Strings.Right(Hex(Opt.lLyricsForeColor), 6)
                .LyricsForeColor = sColor
                sColor = "#" & Strings.Right(Hex(Opt.lLyricsBackColor), 6)
                .LyricsBackColor = sColor
                ' TextAlign is stored as its enum value.
                .LyricsVerticalPosition = Me.txtLyrics.TextAlign
                .LyricsWordWrap = Me.txtLyrics.WordWrap

                .LyricsViewFontFamily = Me.lblLyricsTest.Font.FontFamily.Name
                ' The view font size comes from Opt.lLyricsViewMaxSize, not from the label, unlike
                ' the family and style stored on either side of it.
                .LyricsViewFontSize = Opt.lLyricsViewMaxSize
                .LyricsViewFontStyle = Me.lblLyricsTest.Font.Style
                ' Same six-digit hex conversion as the lyrics colors above; the tag colors below
                ' use it too.
                sColor = "#" & Strings.Right(Hex(Opt.lLyricsViewForeColor), 6)
                .LyricsViewForeColor = sColor
                sColor = "#" & Strings.Right(Hex(Opt.lLyricsViewBackColor), 6)
                .LyricsViewBackColor = sColor
                .LyricsViewVerticalPosition = Me.lblLyricsTest.TextAlign
                .LyricsViewAutoShrink = Opt.bLyricsViewAutoShrink
                .LyricsViewAutoWordWrap = Opt.bLyricsViewWordWrap
                sColor = "#" & Strings.Right(Hex(Opt.lLyricsTagForeColor), 6)
                .LyricsTagForeColor = sColor
                sColor = "#" & Strings.Right(Hex(Opt.lLyricsTagBackColor), 6)
                .LyricsTagBackColor = sColor

                '<オプション>
                .NotExpandWidth = Opt.bNotExpandWidth
                .EraseToolBar = Opt.bEraseToolBar
                .WinampTimePlayer = Opt.bWinampTimePlayer
                .Offset = Opt.lOffset
                .ViewMode = Opt.lViewMode
                '</オプション>

                .TaskTrayAlways = Opt.bTaskTrayAlways
                .TaskTrayAtMinimized = Opt.bTaskTrayAtMinimized
                .InvisibleAtMinimized = Opt.bInvisibleAtMinimized
            End With

            ' The File section mirrors Opt field by field; only the extension filter needs
            ' reshaping.
            With .File
                'GetLyrics クリップボードにテキストが格納されていた場合の御実行ソフトフラグ
                .bExecuteOnSaved = Opt.bExecuteOnSaved
                'GetLyrics クリップボードにテキストが格納されていた場合の御実行ソフトパス
                .sExecutePathOnSaved = Opt.sExecutePathOnSaved
                'GetLyrics クリップボードにテキストが格納されていた場合の御実行ソフトコマンドラインオプション
                .sCommandLineOnSaved = Opt.sCommandLineOnSaved
                'GetLyrics クリップボードにテキストが格納されていた場合の御実行ソフト遅延時間1
                .lTiming1OnSaved = Opt.lTiming1OnSaved
                'GetLyrics クリップボードにテキストが格納されていた場合の御実行ソフト遅延時間2
                .lTiming2OnSaved = Opt.lTiming2OnSaved
                'タグの強制読み込み
                .bGetUSLT = Opt.bGetUSLT
                '非同期歌詞を初回読み込みのみに
                .bReadUSLTAtFirst = Opt.bReadUSLTAtFirst
                '同期歌詞を考慮
                .bIncludingLyrics = Opt.bIncludingLyrics
                'タイムスタンプ個別処理
                .bIncludeSameTimeStamp = Opt.bIncludeSameTimeStamp
                '保存先が見つからない場合、ファイルに保存しない
                .bNoSaveAtMissingIncluding = Opt.bNoSaveAtMissingIncluding
                'タグとファイルの両方に保存
                .bBothSave = Opt.bBothSave
                'iTunesプレイリストファイルを考慮
                .bIncludingByiTunes = Opt.bIncludingByiTunes
                'MediaMonkeyプレイリストファイルを考慮
                .bIncludingByMM = Opt.bIncludingByMM
                '作曲者フォルダを考慮
                .bIncludingComposer = Opt.bIncludingComposer
                '作詞者フォルダを考慮
                .bIncludingLyricist = Opt.bIncludingLyricist
                'ファイルフィルタ標準
                .bFilter = Opt.bFilter
                ' 検索
                .bFilterReg = Opt.bFilterReg
                ' 文字列
                .sFilter = Opt.sFilter

                'ファイルフィルタ拡張
                .bExtFilter = Opt.bExtFilter
                ' dExtCount holds the last index, not the count: three extensions store 2 and an
                ' empty dictionary stores -1. In the empty case, dExtKeys is left unallocated.
                .dExtCount = Opt.dExt.Count - 1
                If Opt.dExt.Count > 0 Then
                    ReDim .dExtKeys(Opt.dExt.Count - 1)
                    Dim i2 As Integer
                    i2 = 0
                    ' Only the keys of Opt.dExt are saved, in the dictionary's enumeration order,
                    ' with i2 advancing one slot per key.
                    For Each sFiltKey As Object In Opt.dExt.Keys
                        .dExtKeys(i2) = sFiltKey
                        i2 += 1
                    Next
                End If
                '無劣化抽出プログラムのパス
                .Mkvextract = Opt.sMkvextract

                '拡張コード
                .CueCode = Opt.lCueCode

                '選択された再生ファイルのフォルダを開く
                .OpenFolder = Opt.bOpenFolder
                '選択された再生ファイルのいろいろ検索
                .AllSearchOnOpenFiles = Opt.bAllSearchOnOpenFiles

                'サブフォルダを検索範囲に含める
                .SubFolder = Opt.bSubFolder
                'すぐ下のサブフォルダのみ検索範囲に含める
                .SubFolder1 = Opt.b1SubFolder

                '歌詞リストのダブルクリックで再生するか
                .bDblClkPlay = Opt.bDblClkPlay
                'ダブルクリックで歌詞検索画面へ
                .bDblClkSearch = Opt.bDblClkSearch

                'Shift,Ctrl,Altキー押下でMediaPlayerのボタンをクリック
                .bDblClkMediaPlayer = Opt.bDblCklMediaPlayer
                .sTagEditorPath = Opt.sTagEditorPath

                .sOutputPlayList = Opt.sOutputPlayList
            End With

            With .Search
                '-----Futai-----
                .NumFutaiKeyword = Opt.dFutaiKeyword.Count - 1
                If Opt.dFutaiKeyword.Count > 0 Then
                    ReDim .FutaiKeyword(Opt.dFutaiKeyword.Count - 1)
                    ' Each entry is placed at key - 1, so the keys must be exactly 1 to Count. A
                    ' gap, or a key above Count, indexes past the array and throws, while the
                    ' enumeration order does not matter.
                    For Each ikey As Integer In Opt.dFutaiKeyword.Keys
                        .FutaiKeyword(ikey - 1) = Opt.dFutaiKeyword(ikey)
                    Next
                End If
                'タイムアウト
                .TimeOut = Opt.lTimeOut

                'ユーザー辞書を使用してフリガナ抽出
                .UseExcelGetPhonetic = Opt.bUseExcelGetPhonetic

                '拡張Ｋeywordフォーマット
                .AllowBadSpell = Opt.bAllowBadSpell

                '歌詞検索Doubleブル参照
                .GetSaveOnDoubleClick = Opt.bGetSaveOnDoubleClick

                'コード記号削除
                .RemoveSymbol = Opt.bRemoveSymbol

                'コードカット
                .CutCode = Opt.bCutCode
                'Restart後に実行
                .AutoCutRestart = Opt.bFAfterRestart

                '拡張キーワードのチェックとカッ
                .Keyword = Opt.lKeyword
                .KeywordDetail1 = Opt.lKeywordDetail1
                .KeywordDetail2 = Opt.lKeywordDetail2
                .KeywordDetail3 = Opt.lKeywordDetail3
                .KeywordDetail4 = Opt.lKeywordDetail4

                .RestrictMaxPage = Opt.bRestrictMaxPage
                .MaxPage = Opt.lMaxPage
                .MaxHit = Opt.lMaxHit
                Dim sAddQuot As String
                ' Line breaks become the marker [crlf] and the result is wrapped in double quotes.
                ' For example, "A" & vbCrLf & "B" is stored as "A[crlf]B", quotes included, so the
                ' whole format sits on one line and any leading or trailing spaces are enclosed.
                sAddQuot = """" & Replace(Opt.sLyricsFormat, vbCrLf, "[crlf]") & """"
                .LyricsFormat = sAddQuot

                'Lyricsのリピートルーチン
                .RepeatTreat = Opt.bRepeatTreat
                'LyricsのNoInfo行を削除
                .DeleteNoInfoLine = Opt.bDeleteNoInfoLine
                .ReplaceString = Opt.bReplaceString
                'Lyricsの置換文字列
                Opt.sReplaceStrings = ReplaceStringDic2Opt(dStrReplace)
                ' Opt.sReplaceStrings was just rebuilt from dStrReplace by ReplaceStringDic2Opt.
                ' The text saved here therefore reflects the current replacement dictionary, and
                ' saving also updates Opt in memory.
                .ReplaceStrings = Opt.sReplaceStrings
                'Lyrics 置換　アルファベット大文字小文字無視
                .ReplaceAlphabet = Opt.lReplaceAlphabet

                'Futai文字修飾タイトル
                .FutaiCharacterTitle = Opt.sFutaiCharacterTitle
                'Futai文字修飾アーティスト
                .FutaiCharacterArtist = Opt.sFutaiCharacterArtist
                '----------

                '先頭英数字カットのタイトル
                .FBtnSimpleTitle = Opt.bFBtnSimpleTitle
                '先頭英数字カットのアーティスト
                .FBtnSimpleArtist = Opt.bFBtnSimpleArtist
                '後続()除外ボタンのタイトル
                .FPrevNoCutTitle = Opt.bFPrevNoCutTitle
                '後続()除外ボタンのアーティスト
                .FPrevNoCutArtist = Opt.bFPrevNoCutArtist
                '後続記号カットのタイトル
                .FPrevSimpleTitle = Opt.bFPrevSimpleTitle
                '後続記号カットのアーティスト
                .FPrevSimpleArtist = Opt.bFPrevSimpleArtist
                'フィーチャー周りのカットのタイトル
                .FAfterNoneTitle = Opt.bFAfterNoneTitle
                'フィーチャー周りのカットのアーティスト
                .FAfterNoneArtist = Opt.bFAfterNoneArtist
                'フィーチャー周り以降のカットのタイトル
                .FAfterSimpleTitle = Opt.bFAfterSimpleTitle
                'フィーチャー周り以降のカットのアーティスト
                .FAfterSimpleArtist = Opt.bFAfterSimpleArtist
                '全てフィーチャー注意書きカットタイトル
                .FAllAfterNoneTitle = Opt.bFAllAfterNoneTitle
                '全てフィーチャー注意書きカットアーティスト
                .FAllAfterNoneArtist = Opt.bFAllAfterNoneArtist
                '全てフィーチャー以降カットタイトル
                .FAllAfterSimpleTitle = Opt.bFAllAfterSimpleTitle
                '全てフィーチャー以降カットアーティスト
                .FAllAfterSimpleArtist = Opt.bFAllAfterSimpleArtist
                '前のカッコ削除ボタンの後ろを全てカット　タイトル
                .FAllPrevNoCutTitle = Opt.bFAllPrevNoCutTitle
                '前のカッコ削除ボタンの後ろを全てカット　アーティスト
                .FAllPrevNoCutArtist = Opt.bFAllPrevNoCutArtist
                '記号ボタンの後ろを全てカット　タイトル
                .FAllPrevSimpleTitle = Opt.bFAllPrevSimpleTitle
                '記号ボタンの後ろを全てカット　アーティスト
                .FAllPrevSimpleArtist = Opt.bFAllPrevSimpleArtist
                '全角を半角にに後を全てカット　タイトル
                .FAfterAllTitle = Opt.bFAfterAllTitle
                '全角を半角にに後を全てカット　アーティスト
                .FAfterAllArtist = Opt.bFAfterAllArtist
                '先頭の英数を削除に後を全てカット　タイトル
                .FAllAfterAllTitle = Opt.bFAllAfterAllTitle
                '先頭の英数を削除に後を全てカット　アーティスト
                .FAllAfterAllArtist = Opt.bFAllAfterAllArtist
                ' The title-top-cut length, timing, numeric flag and start/end characters are
                ' copied unchanged.
                .TitleTopCutLength = Opt.lTitleTopCutLength
                .TitleTopCutTiming = Opt.lTitleTopCutTiming
                .TitleTopCutNumeric = Opt.bTitleTopCutNumeric
                .TitleTopCutStartEnd = Opt.bTitleTopCutStartEnd
                .TitleTopCutStartChar = Opt.sTitleTopCutStartChar
                .TitleTopCutEndChar = Opt.sTitleTopCutEndChar

                .SkipAtIncludingKeyword = Opt.bSkipAtIncludingKeyword

                '利用可能なサイト数
                .SiteNum = lSiteMax
                '利用可能なサイトバージョン
                .SiteVer = Opt.sSiteVer


                ' SiteOrder is sized by dSiteOrder, while Site, Score and Time are sized by dSite,
                ' so the two groups may differ in length. An empty dictionary gives a zero-length
                ' array, because ReDim to -1 is allowed.
                ReDim .SiteOrder(Opt.dSiteOrder.Count - 1)
                ReDim .Site(Opt.dSite.Count - 1)
                ReDim .Score(Opt.dSite.Count - 1)
                ReDim .Time(Opt.dSite.Count - 1)
                ' Entries land at key - 1, so the keys of dSiteOrder must run from 1 to Count. The
                ' loop variable is Object, and the subtraction compiles only because Option Strict
                ' is off.
                For Each ikey As Object In Opt.dSiteOrder.Keys
                    .SiteOrder(ikey - 1) = Opt.dSiteOrder(ikey)
                Next
                'サイトキーでソート
                Dim iSiteKey As Integer
                ' iSiteKey is the array slot. Slots are assigned in dSite's enumeration order, not
                ' by key value.
                iSiteKey = 0
                For Each ikey As Object In Opt.dSite.Keys
                    ' A site marked secret is written only in secret mode; otherwise its slot
                    ' keeps False, 0 and Nothing. Or evaluates both operands, which has no side
                    ' effect here.
                    If Opt.dSite(ikey).bSecret = False Or Opt.bSecretMode = True Then
                        .Site(iSiteKey) = Opt.dSite(ikey).bUse
                        .Score(iSiteKey) = Opt.dSite(ikey).lScore
                        .Time(iSiteKey) = Opt.dSite(ikey).sTime
                    End If
                    ' The slot advances for every site, whether filled or skipped, so each site
                    ' keeps the same position across Site, Score and Time.
                    iSiteKey += 1
                Next
                'RTuneを使用する
                .UseNavi = Opt.bUseNavi
                'KasiTimeを使用する
                .UseUtasuki = Opt.bUseUtasuki

                .UtasukiID = Opt.sUtasukiID
                .UtasukiPass = Opt.sUtasukiPass

                '(iTunes経由で)Lyrics Zを使用する
                .UseLyricz = Opt.bUseLyricz
                'Use Lyrics ZのAlbum Check
                .UseLyriczAlbum = Opt.bUseLyriczAlbum

                'AutoStop
                .bAutoStop = Opt.bAutoStop
                'AutoSave
                .bAutoSave = Opt.bAutoSave
                'AutoSave
                .bAutoMultiSave = Opt.bAutoMultiSave
                'AutoSave
                .iAutoMultiSave = Opt.iAutoMultiSave
                'すべてのAutoSave
                .bAutoMultiSaveAll = Opt.bAutoMultiSaveAll
                'すべてのAutoSave
                .iAutoMultiSaveAll = Opt.iAutoMultiSaveAll
                'AllAutoモードで検索成功で停止
                .AllAutoStopSave = Opt.bAllAutoStopSave

                '歌詞の再検索を行うか否か
                .ReSearchLyrics = Opt.bReSearchLyrics
                '歌詞上書き確認
                .OverWriteAnnounce = Opt.lOverWriteAnnounce


                ' Nothing is replaced with an empty string, and the replacement is also written
                ' back into Opt. XmlSerializer leaves out an element whose string is Nothing, so
                ' these checks make the three MySelect elements appear in the file.
                If Opt.sMySelect1 Is Nothing Then
                    Opt.sMySelect1 = ""
                End If
                If Opt.sMySelect2 Is Nothing Then
                    Opt.sMySelect2 = ""
                End If
                If Opt.sMySelect3 Is Nothing Then
                    Opt.sMySelect3 = ""
                End If

                .MySelect1 = Opt.sMySelect1
                .MySelect2 = Opt.sMySelect2
                .MySelect3 = Opt.sMySelect3

                .MySelect1Name = Opt.sMySelect1Name
                .MySelect2Name = Opt.sMySelect2Name
                .MySelect3Name = Opt.sMySelect3Name

                .bFirstSearchLastSite = Opt.bFirstSearchLastSite
                .bTaskTrayinAllAutoMode = Opt.bTaskTrayinAllAutoMode
                .bTaskTrayinSearchEnd = Opt.bTaskTrayinSearchEnd

                .bAutoSortByScore = Opt.bAutoSortbyScore
                .bAutoSortByPoint = Opt.bAutoSortbyPoint

                'Doubleエンジン
                .bDoubleEngine = Opt.bDoubleEngine
                'セレクタボックス
                .bSelectNewSearchResult = Opt.bSelectNewSearchResult
            End With

            ' SubFolder and SubFolder1 are written both here and in the File section from the same
            ' Opt fields, so the two copies in one saved file hold the same values.
            With .Save
                '保存フォルダ
                .bLyricsFolderSame = Opt.bLyricsFolderSame
                .sLyricsFolder = Opt.sLyricsFolder
                'タイムスタンプに日時をあわせる
                .bSameTimeStamp = Opt.bSameTimeStamp
                'フォルダを掘る
                .bLyricsFolderPlusPath = Opt.bLyricsFolderPlusPath
                .sLyricsFolderPlusPath = Opt.sLyricsFolderPlusPath
                'ファイル名
                .lLyricsFileName = Opt.lLyricsFileName
                'ファイル名規定
                .sLyricsFileNameFormat = Opt.sLyricsFileNameFormat
                'サブフォルダを検索範囲に含める
                .SubFolder = Opt.bSubFolder
                'すぐ下のサブフォルダのみ検索範囲に含める
                .SubFolder1 = Opt.b1SubFolder
                '保存時に[ファイルに保存]ダイアログを表示
                .bSaveDialog = Opt.bSaveA
                '保存する拡張子
                .TxtExt = Opt.sTxtExt
                ' The keys of dLyricsExt are joined with "|" and the trailing bar is cut. For
                ' example, keys txt and lrc give "txt|lrc|", then "txt|lrc". With no keys the
                ' string stays empty and Substring is skipped, because "" > "" is False.
                Dim sReadExt As String
                sReadExt = ""
                For Each sExt As String In Opt.dLyricsExt.Keys
                    sReadExt = sReadExt & sExt & "|"
                Next
                If sReadExt > "" Then sReadExt = sReadExt.Substring(0, sReadExt.Length - 1)
                .ReadExt = sReadExt
                '保存時の文字コード
                .SaveCharType = Opt.lSaveCharType

            End With

            ' Each player flag is read by a short key such as "wmp" or "fhy". These keys, not the
            ' property names, must match the keys that dbConnect holds.
            With .Connect
                'No search mode
                .bNoSearchAtConnectMode = Opt.bNoSearchAtConnectMode
                'MediaPlayer WMP
                .wmp = Opt.dbConnect("wmp")
                'MediaPlayer AIMP2
                .amp = Opt.dbConnect("amp")
                'MediaPlayer iTunes
                .itn = Opt.dbConnect("itn")
                'MediaPlayer kbMedia
                .kbm = Opt.dbConnect("kbm")
                'MediaPlayer Fittle
                .ftl = Opt.dbConnect("ftl")
                'MediaPlayer JetAudio
                .jet = Opt.dbConnect("jet")
                'MediaPlayer Lilith
                .llt = Opt.dbConnect("llt")
                'MediaPlayer foobar2000
                .fhy = Opt.dbConnect("fhy")
                'MediaPlayer MediaMonkey
                .mm = Opt.dbConnect("mm")

                'Connectメソッド　全自動モード
                .bConnectMethodAllAuto = Opt.bConnectMethodAllAuto

                'タスクトレイを使用する
                .bTaskTray = Opt.bTaskTray

                'Lyrics窓を常時最背面に
                .bExpandLyricsWindow = Opt.bExpandLyricsWindow

                'NoSearch Mode時に最小化
                .bShrinkLyricsWindow = Opt.bShrinkLyricsWindow

                '半透明モード
                .bUseTransparent = Opt.bUseTransparent
                '透過色
                Dim sColor As String
                ' The transparency color goes through the same hex conversion as the lyrics
                ' colors, so only the low six hex digits are kept.
                sColor = "#" & Strings.Right(Hex(Opt.iTransparencyKey), 6)
                .TransparencyKey = sColor

                '情報表示時詳細タグを強制補完 不一致時のMessage非表示モードに拡張
                .bToWindowOnUndecieded = Opt.bToWindowOnUndecieded
                '情報表示時詳細タグを強制補完 見つからない時拡張
                .bToWindowOnNotfound = Opt.bToWindowOnNotfound
                '全自動時　歌詞表示後一定時間後　タイトルバーへ再生中曲名を表示する
                .bToWindowOnConnectEnd = Opt.bToWindowOnConnectEnd

                'オートスクロール
                .bAutoScroll = Opt.bAutoScroll
                'オートスクロール　移動量
                .lAutoScrollPitch = Opt.lAutoScrollPitch

                'Doubleクリックから停止を行う時間
                .lConnectTimeNormal = Opt.lConnectTimeNormal
                'Doubleクリックから停止を行う時間　タイムタグありの時
                .lConnectTimeTimeTag = Opt.lConnectTimeTimeTag

                'SHOUTcast 使用
                .bSHOUTcast = Opt.bSHOUTcast
                'SHOUTcast 使用サイト
                .sSHOUTsites = Opt.sSHOUTsites
                'SHOUTcast kana,ro表示
                .bSHOUTkana = Opt.bSHOUTkana
                'SHOUTcast 苗字名前反転
                .bSHOUTInverseFamilyName = Opt.bSHOUTInverseFamilyName
                'SHOUTcast getボタン有効
                .bSHOUTget = Opt.bSHOUTget
                'SHOUTcast スクロールスピード
                .lSHOUTscrollspeed = Opt.lSHOUTscrollspeed
                'Fittle専用パス
                .FittlePath = Opt.sFittlePath
                'Lilith、workパス
                .LilithPath = Opt.sLilithPath
                'LilithのPlsListパス
                .uLilithPath = Opt.suLilithPath
                'AIMP2設定ファイルパス
                .AIMP2Path = Opt.sAIMP2Path
                'XMPlay設定ファイルパス
                .XMPlayPath = Opt.sXMPlayPath
                'foobar2000設定ファイルパス
                .H2k6Path = Opt.sH2k6Path
            End With

            With .Info
                '曲情報を取得するDLLであるMp3infpを使って取得する
                .bReadInfoBymp3infp = Opt.bReadInfomp3infp
                '曲情報を取得するDLLであるShell32を使って取得する
                .bReadInfoByShell32 = Opt.bReadInfoShell32
                '曲情報を取得するDLLであるMediaInfoを使って取得する
                .bReadInfoByMediaInfo = Opt.bReadInfoMediaInfo

                '使用していない情報を記録する　0は初期化
                ReDim .ReadInfo(2)
                ' ReadInfo has exactly three slots, filled from dReadInfo keys 1, 2 and 3 into
                ' indexes 0, 1 and 2.
                Dim ireadinfo As Integer
                For ireadinfo = 1 To 3
                    .ReadInfo(ireadinfo - 1) = Opt.dReadInfo(ireadinfo)
                Next
                '半角カナを全角カナに変換する
                .bHanZen = Opt.bHanZen
                'APEタグを無視する
                .bIgnoreApe = Opt.bIgnoreApe
                'iTunesの曲情報を最優先に取り扱う()
                .bNDCNTamp = Opt.bNDCNTamp
                'iTunesの曲情報を最優先に取り扱う()
                .bNDCNTitunes = Opt.bNDCNTitunes
                'iTunesの曲情報を最優先に取り扱う()
                .bNDCNTwmp = Opt.bNDCNTwmp
                'プレイリスト再生時も曲情報を最優先とするか
                .bNDCPLamp = Opt.bNDCPLamp
                'プレイリスト再生時も曲情報を最優先とするか
                .bNDCPLitunes = Opt.bNDCPLitunes
                'プレイリスト再生時も曲情報を最優先とするか
                .bNDCPLwmp = Opt.bNDCPLwmp
                'kbMedia Playerのプレイリストを無視する
                .bNDPLFkbm = Opt.bNDPLFkbm
                'm3uプレイリストを無視する
                .bNDPLFm3u = Opt.bNDPLFm3u
                'xmlプレイリストを無視する
                .bNDPLFxml = Opt.bNDPLFxml
                .bNDCNTikara = Opt.bNDCNTikara
                'foobar2000の内部情報を優先して取得する
                .bNDCNTfb2k = Opt.bNDCNTfb2k
                'Fittleの内部情報を優先して取得する
                .bNDCNTFittle = Opt.bNDCNTFittle
                'Lilith(work)の内部情報を優先して取得する
                .bNDCNTlilith = Opt.bNDCNTlilith
                'foobar2000専用曲情報を優先して取得する
                .bNDCNTfhy = Opt.bNDCNTfhy
                'QCD(QMP)の内部情報を優先して取得する
                .bNDCNTQCD = Opt.bNDCNTQCD
                'MediaMonekyの内部情報を優先して取得する
                .bNDCNTMM = Opt.bNDCNTMM
                'm3uプレイリスト優先
                .bm3uArtistTitle = Opt.bm3uArtistTitle

                'foobar2000自動チェック
                .bfb2kAutoCheck = Opt.bfb2kAutoCheck
                'foobar2000自動チェック
                .sfb2kClassName = Opt.sfb2kClassName
            End With

            ' Each album-art setting group is flattened into one array per option, and index k of
            ' every array belongs to group k + 1.
            With .AlbumArt
                'アルバムアート設定グループインデックス
                .SettingIndex = Opt.lAlbumArtIndex
                'アルバムアート設定グループ最大
                .SettingMax = Opt.lAlbumArtMax
                'アルバムアート設定グループ名
                ReDim .SettingName(Opt.lAlbumArtMax - 1)
                ' All arrays are sized from lAlbumArtMax. With a value of 0, each array is
                ' zero-length and the copy loop below does not run.
                ReDim .ImagePath(Opt.lAlbumArtMax - 1)
                ReDim .AmazonCoJp(Opt.lAlbumArtMax - 1)
                ReDim .AmazonCom(Opt.lAlbumArtMax - 1)
                ReDim .AutoStart(Opt.lAlbumArtMax - 1)
                ReDim .ResearchSimpleCut(Opt.lAlbumArtMax - 1)
                ReDim .AutoSave(Opt.lAlbumArtMax - 1)
                ReDim .OnlyCD(Opt.lAlbumArtMax - 1)
                ReDim .Ext(Opt.lAlbumArtMax - 1)
                ReDim .SkipAtExistImageOnAllAutoSearch(Opt.lAlbumArtMax - 1)
                ReDim .NoConfirmAtAutoSave(Opt.lAlbumArtMax - 1)
                ReDim .NoConfirmOverWrite(Opt.lAlbumArtMax - 1)
                ReDim .MaxHit(Opt.lAlbumArtMax - 1)
                ReDim .DoubleClickExpand(Opt.lAlbumArtMax - 1)
                ReDim .SameTimeStamp(Opt.lAlbumArtMax - 1)
                ReDim .Google(Opt.lAlbumArtMax - 1)
                ReDim .Tower(Opt.lAlbumArtMax - 1)
                ReDim .HMV(Opt.lAlbumArtMax - 1)
                ReDim .AAOrg(Opt.lAlbumArtMax - 1)
                ReDim .iNextMode(Opt.lAlbumArtMax - 1)
                ReDim .SaveFormatChange(Opt.lAlbumArtMax - 1)
                ReDim .SaveFormatQuality(Opt.lAlbumArtMax - 1)
                ReDim .SaveFormatSize(Opt.lAlbumArtMax - 1)
                ReDim .SaveFormatExpand(Opt.lAlbumArtMax - 1)
                ReDim .SaveFormatShrink(Opt.lAlbumArtMax - 1)
                ReDim .TimeStampToReleaseDate(Opt.lAlbumArtMax - 1)
                ReDim .TSTRDAlbumArt(Opt.lAlbumArtMax - 1)
                ReDim .TSTRDSong(Opt.lAlbumArtMax - 1)
                ReDim .TSTRDLyrics(Opt.lAlbumArtMax - 1)
                ReDim .TSTRDFolder(Opt.lAlbumArtMax - 1)
                ReDim .iTunes(Opt.lAlbumArtMax - 1)
                ReDim .MediaMonkey(Opt.lAlbumArtMax - 1)

                Dim iAlbumArt As Integer
                Dim AAS As clsAlbumArtOption
                ' Opt.AlbumArt is read by keys 1 to lAlbumArtMax, and a group has to be present
                ' for every key in that range before its fields can be read through AAS.
                For iAlbumArt = 1 To Opt.lAlbumArtMax
                    AAS = Opt.AlbumArt(iAlbumArt)
                    .SettingName(iAlbumArt - 1) = AAS.sName
                    .ImagePath(iAlbumArt - 1) = AAS.sImagePath
                    .AmazonCoJp(iAlbumArt - 1) = AAS.bAmazonCoJp
                    .AmazonCom(iAlbumArt - 1) = AAS.bAmazonCom
                    .AutoStart(iAlbumArt - 1) = AAS.bAutoStart
                    .ResearchSimpleCut(iAlbumArt - 1) = AAS.bResearchSimpleCut
                    .AutoSave(iAlbumArt - 1) = AAS.bAutoSave
                    .OnlyCD(iAlbumArt - 1) = AAS.bOnlyCD
                    .Ext(iAlbumArt - 1) = AAS.sExt
                    .SkipAtExistImageOnAllAutoSearch(iAlbumArt - 1) = AAS.bSkipAtExistImageOnAllAutoSearch
                    .NoConfirmAtAutoSave(iAlbumArt - 1) = AAS.bNoConfirmAtAutoSave
                    .NoConfirmOverWrite(iAlbumArt - 1) = AAS.bNoConfirmOverWrite
                    .MaxHit(iAlbumArt - 1) = AAS.lMaxHit
                    .DoubleClickExpand(iAlbumArt - 1) = AAS.bDoubleClickExpand
                    .SameTimeStamp(iAlbumArt - 1) = AAS.bSameTimeStamp
                    .Google(iAlbumArt - 1) = AAS.bGoogle
                    .Tower(iAlbumArt - 1) = AAS.bTower
                    .HMV(iAlbumArt - 1) = AAS.bHMV
                    .AAOrg(iAlbumArt - 1) = AAS.bAAOrg
                    .iNextMode(iAlbumArt - 1) = AAS.iNextMode
                    .SaveFormatChange(iAlbumArt - 1) = AAS.bSaveFormatChange
                    .SaveFormatQuality(iAlbumArt - 1) = AAS.iSaveFormatQuality
                    .SaveFormatSize(iAlbumArt - 1) = AAS.iSaveFormatSize
                    .SaveFormatExpand(iAlbumArt - 1) = AAS.bSaveFormatExpand
                    .SaveFormatShrink(iAlbumArt - 1) = AAS.bSaveFormatShrink
                    .TimeStampToReleaseDate(iAlbumArt - 1) = AAS.bTimeStampToReleaseDate
                    .TSTRDAlbumArt(iAlbumArt - 1) = AAS.bTSTRDAlbumArt
                    .TSTRDSong(iAlbumArt - 1) = AAS.bTSTRDSong
                    .TSTRDLyrics(iAlbumArt - 1) = AAS.bTSTRDLyrics
                    .TSTRDFolder(iAlbumArt - 1) = AAS.bTSTRDFolder
                    .iTunes(iAlbumArt - 1) = AAS.biTunes
                    .MediaMonkey(iAlbumArt - 1) = AAS.bMediaMonkey
                Next

                ' The album-art window's position, splitters and state come from Opt, not from a
                ' live form, so they are whatever Opt last recorded.
                .Left = Opt.lAlbumArtLeft
                .Top = Opt.lAlbumArtTop
                .Width = Opt.lAlbumArtWidth
                .Height = Opt.lAlbumArtHeight
                .SC1 = Opt.lAlbumArtSC1
                .SC2 = Opt.lAlbumArtSC2
                .SC3 = Opt.lAlbumArtSC3
                .WindowState = Opt.lAlbumArtWindowState
                'ソート順
                .SortColumn = Opt.lAlbumArtSortColumn

                '外部実行フォルダ
                .OuterExePath = Opt.sAlbumArtOuterExePath
                '外部実行コマンドライン
                .OuterExeCommandLine = Opt.sAlbumArtOuterExeCommandLine
                '外部実行を同期する
                .OuterExeSync = Opt.bAlbumArtOuterExeSync

                'オムニバスフォルダの時曲情報をWMPで読む
                .OmnibusReadByWMP = Opt.bAlbumArtOmnibusReadByWMP
                'アルバムアーティスト抽出時の先頭のもの
                .FirstArtist = Opt.bAlbumArtFirstArtist
                'アルバムアーティスト抽出時の固定名
                .FixedArtist = Opt.bAlbumArtFixedArtist
                'アルバムアーティスト抽出時の冒頭部名
                .PrefixArtist = Opt.bAlbumArtPrefixArtist
                'アルバムアーティスト抽出時の固定名Value
                .FixedArtistString = Opt.sAlbumArtFixedArtistString
                'アルバムアーティスト抽出時の検索名称固定
                .NoSearchByFixedArtistString = Opt.bAlbumArtNoSearchByFixedArtistString
                '検索文字列にアルバム名を含める
                .TitleForNoAlbum = Opt.bAlbumArtTitleForNoAlbum
                .InfoCopy = Opt.sAlbumArtInfoCopy
                .InfoCopyIncludeName = Opt.bAlbumArtInfoCopyIncludeName
                .InfoCopyIncludeNoInfo = Opt.bAlbumArtInfoCopyIncludeNoInfo
                .InfoSave = Opt.bAlbumArtInfoSave
            End With

            With .AlbumArtPreview
                .AlbumArtPreview = Opt.bAlbumArtPreview
                .ViewMode = Opt.lAlbumArtPreviewViewMode
                .NextPicSec = Opt.lAlbumArtPreviewNextPicSec
                Dim sColor As String
                ' The background color gets the same six-digit hex conversion.
                sColor = "#" & Strings.Right(Hex(Opt.lAlbumArtPreviewBackGroundColor), 6)
                .BackGroundColor = sColor
                ' Unlike the other counters in this method, PreviewPathMax holds the count itself,
                ' not the last index: two paths store 2.
                .PreviewPathMax = Opt.dAlbumArtPreviewPath.Count
                ReDim .PreviewPath(Opt.dAlbumArtPreviewPath.Count - 1)
                ' Keys must run from 1 to Count, and each path is placed at key - 1.
                For Each ikey As Integer In Opt.dAlbumArtPreviewPath.Keys
                    .PreviewPath(ikey - 1) = Opt.dAlbumArtPreviewPath(ikey)
                Next
                .Ext = Opt.sAlbumArtPreviewExt
                .TitleForNoAlbum = Opt.bAlbumArtPreviewTitleForNoAlbum
            End With

            ' The serializer is built for clsXml, so its public read/write members, including the
            ' arrays filled above, are written to the file.
            xmlSer = New System.Xml.Serialization.XmlSerializer(GetType(clsXml))
            ' FileMode.Create makes a new file or truncates an existing one, so the previous
            ' settings file is replaced in full.
            fsFile = New IO.FileStream(sXmlPath, FileMode.Create)
            xmlSer.Serialize(fsFile, oClsXml)

            ' Close releases the file handle. It is reached only when Serialize returns normally.
            fsFile.Close()

            ' The version is recorded only after the XML has been written, so an exception earlier
            ' in this method means this call never runs.
            SaveBasicSetting("casver", sNewCasVer)


            SaveSetXml = True
        End With
    End Function


End Class
