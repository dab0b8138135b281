' Holds the application's settings as plain public fields, grouped into nested classes by area:
' player paths, startup window and display options, file handling, lyrics search, saving, player
' linkage, information reading, album art and its preview, plus a separate class for the tag
' editor. clsXml owns one instance of each group, created by its field initializers, and its
' constructor then hands itself to FormMain.InitXML, so whatever that call assigns is in place
' once New returns. Several groups pair an Int32 count or index with arrays declared without a
' size, and those arrays stay Nothing until other code allocates them. Under Option Strict On, any
' value held as text must be converted explicitly before it can go into the Int32 and Boolean
' fields.
Option Explicit On
Option Strict On

''' <summary>
''' Callers reach each group through a field, as in settings.Init.Width. Assigning a new object to
''' one of these fields swaps every setting in that group at once, and the old object is no longer
''' seen through this instance.
''' </summary>
Public Class clsXml
    'XML定義（フィールド）
    Public PlayerPath As New clsXPlayerPath
    Public Init As New clsXInit '呼び出し時の状態
    Public File As New clsXFile 'ファイル
    Public Search As New clsXSearch '検索
    Public Save As New clsXSave 'セーブ
    Public Connect As New clsXConnect '連動機能
    Public Info As New clsXInfo '情報読み込み
    Public AlbumArt As New clsXAlbumArt 'アルバムアート用
    Public AlbumArtPreview As New clsXAlbumArtPreview 'アルバムアートプレビュー用

    '定義（クラス）

    Public Class clsXPlayerPath
        Public WindowsMediaPlayer As String = ""
        Public iTunes As String = "" '2016_12_07追加
        Public fb2k As String = ""
        Public XMPlay As String = "" '2017_02_15追加
        Public Winamp As String = "" '2016_05_29追加
        Public QCDQMP As String = ""
        Public Apollo As String = "" '2017_09_06追加
        Public KMPlayer As String = "" '2016_03_25追加
        Public AIMP2 As String = "" '2018_07_29追加
        Public MediaMonkey As String = "" '2017_02_10追加
        Public kbMedia_Player As String = ""
        Public Fittle As String = ""
        Public JetAudio As String = ""
        Public Lilith As String = ""
    End Class

    ''' <summary>
    ''' Fields in this group have no initializers, so on a fresh instance each Int32 is 0, each
    ''' Boolean is False and each String is Nothing until something assigns them.
    ''' </summary>
    Public Class clsXInit '初期ウィンドウ設定
        Public Compliance As Boolean 'バージョン不一致チェック
        Public ver As String '前回起動時のバージョン
        Public Maximize As Boolean '常に最大化で起動
        ''' <summary>
        ''' These four bounds are separate Int32 values with no check tying them together. A fresh
        ''' instance holds Width = 0 and Height = 0, which describes an empty window until real
        ''' values are stored.
        ''' </summary>
        Public Top As Int32
        Public Left As Int32
        Public Height As Int32
        Public Width As Int32
        Public Folder As String '開いている楽曲フォルダ
        Public Spl1 As Int32 '未使用（互換性維持のため残す）
        Public Spl2 As Int32 '未使用（互換性維持のため残す）
        Public Spl4 As Int32 '未使用（互換性維持のため残す）
        Public Spl1Max As Int32 '未使用（互換性維持のため残す）
        Public Spl2Max As Int32 '未使用（互換性維持のため残す）
        Public Spl4Max As Int32 '未使用（互換性維持のため残す）
        Public ClearList As Boolean '起動時に全てクリア
        Public ToolBarText As String 'ツールバーの文字表示
        Public ToolBarMiniIcon As Boolean 'ツールバーのアイコン
        Public TopMost As Boolean '常に手前に表示
        Public UseProxy As Boolean 'プロキシ
        Public ProxyAddress As String 'アドレス
        Public ProxyPort As String 'ポート番号
        Public BrowserExePath As String '使用するブラウザ実行ファイルパス
        Public UseAssociatedBrowser As Boolean '関連付けられたブラウザを使用
        Public LyricsFontFamily As String '歌詞ウィンドウのフォント名（2018_07_19追加）
        Public LyricsFontSize As Int32 '歌詞ウィンドウのフォントサイズ
        Public LyricsFontStyle As Int32 '歌詞ウィンドウのフォントスタイル
        ''' <summary>
        ''' Colours are kept as text rather than as Color values, so code that applies them has to
        ''' parse the string. The font size and style beside them are plain Int32 numbers.
        ''' </summary>
        Public LyricsForeColor As String '歌詞ウィンドウの文字色
        Public LyricsBackColor As String '歌詞ウィンドウの背景色（2017_03_01追加）
        Public LyricsVerticalPosition As Int32 '歌詞ウィンドウのフォントの垂直方向位置（2018_03_08追加）
        Public LyricsWordWrap As String '歌詞ウィンドウの折り返し有無（2018_03_08追加）
        Public LyricsViewFontFamily As String '歌詞照合ウィンドウのフォント名（2018_07_19追加）
        Public LyricsViewFontSize As Int32 '歌詞照合ウィンドウのフォントサイズ
        Public LyricsViewFontStyle As Int32 '歌詞照合ウィンドウのフォントスタイル
        Public LyricsViewForeColor As String '歌詞照合ウィンドウの文字色（2016_03_26変更）
        Public LyricsViewBackColor As String '歌詞照合ウィンドウの背景色（2017_03_02追加）
        Public LyricsViewVerticalPosition As Int32 '歌詞照合ウィンドウのフォントの垂直方向位置（2018_03_09追加）
        ''' <summary>
        ''' AutoShrink and AutoWordWrap are independent Booleans. Nothing here stops both from being
        ''' True at the same time, so the code that reads them decides which one wins.
        ''' </summary>
        Public LyricsViewAutoShrink As Boolean '歌詞照合ウィンドウの文字列をプレーヤーバーに収める（2018_02_28追加）
        Public LyricsViewAutoWordWrap As Boolean '歌詞照合ウィンドウの文字列をプレーヤーバーに沿って折り返し表示（2018_02_28追加）
        Public LyricsTagForeColor As String '歌詞タグの文字色（2018_03_20追加）
        Public LyricsTagBackColor As String '歌詞タグの背景色（2018_03_20追加）
        Public NotExpandWidth As Boolean '検索結果データリストを自動フィット停止（2018_03_20追加）
        Public EraseToolBar As Boolean '検索結果データリストのツールバーを消去（2018_03_20追加）
        Public WinampTimePlayer As Boolean '連動にてWinampタイムインジケータの読み取り（2018_07_12追加）
        ''' <summary>
        ''' Being a signed Int32, the offset can hold negative values. Nothing in this class limits
        ''' its range.
        ''' </summary>
        Public Offset As Int32 '連動によるオフセット
        Public ViewMode As Int32 '表示ウィンドウ
        Public TaskTrayAlways As Boolean 'タスクトレイ常時
        Public TaskTrayAtMinimized As Boolean '最小化時にタスクトレイへ格納
        Public InvisibleAtMinimized As Boolean 'タスクバーに非表示（TaskTrayAtMinimizedもtrue必要）
    End Class

    ''' <summary>
    ''' Only the defaults of the language apply in this group: every flag is False and every path or
    ''' command-line String is Nothing until assigned.
    ''' </summary>
    Public Class clsXFile
        Public bExecuteOnSaved As Boolean
        Public sExecutePathOnSaved As String
        Public sCommandLineOnSaved As String
        Public lTiming1OnSaved As Int32
        Public lTiming2OnSaved As Int32
        Public bGetUSLT As Boolean '歌詞情報読み取りを無効
        Public bReadUSLTAtFirst As Boolean
        Public bIncludingLyrics As Boolean
        Public bIncludeSameTimeStamp As Boolean
        Public bNoSaveAtMissingIncluding As Boolean
        Public bBothSave As Boolean '全選択解除で（曲）を残す
        Public bIncludingByiTunes As Boolean
        Public bIncludingByMM As Boolean
        Public bIncludingComposer As Boolean
        Public bIncludingLyricist As Boolean
        Public bFilter As Boolean
        Public bFilterReg As Boolean
        Public sFilter As String
        Public bExtFilter As Boolean
        ''' <summary>
        ''' dExtCount is not derived from dExtKeys. Code that fills one has to keep the other in
        ''' step, because a count larger than the array's length would index past its end.
        ''' </summary>
        Public dExtCount As Int32
        Public dExtKeys() As String
        Public Mkvextract As String 'mkvextractコマンドパス（2018_03_22追加）
        Public CueCode As Int32
        Public OpenFolder As Boolean
        Public AllSearchOnOpenFiles As Boolean
        Public SubFolder As Boolean
        Public SubFolder1 As Boolean
        Public bDblClkPlay As Boolean
        Public bDblClkSearch As Boolean
        Public bDblClkMediaPlayer As Boolean
        Public sTagEditorPath As String
        Public sOutputPlayList As String
    End Class

    Public Class clsXSearch
        ''' <summary>
        ''' Same pairing as in the file group: NumFutaiKeyword is a separate count, and FutaiKeyword
        ''' stays Nothing until it is allocated.
        ''' </summary>
        Public NumFutaiKeyword As Int32
        Public FutaiKeyword() As String
        Public TimeOut As Int32
        Public UseExcelGetPhonetic As Boolean
        Public AllowBadSpell As Boolean
        Public GetSaveOnDoubleClick As Boolean
        Public RemoveSymbol As Boolean
        Public CutCode As Boolean
        Public AutoCutRestart As Boolean
        Public Keyword As Int32
        Public KeywordDetail1 As Int32
        Public KeywordDetail2 As Int32
        Public KeywordDetail3 As Int32
        Public KeywordDetail4 As Int32 '2016_05_09変更（URLデコードを追加）
        Public RestrictMaxPage As Boolean '最大検索ページ数を有効（2017_02_23追加）
        Public MaxPage As Int32 '最大検索ページ数（2017_02_23追加）
        Public MaxHit As Int32 '検索ヒット件数（2018_03_03追加）
        Public LyricsFormat As String '歌詞フォーマット（2018_02_21追加）
        Public RepeatTreat As Boolean
        Public DeleteNoInfoLine As Boolean
        Public ReplaceString As Boolean
        Public ReplaceStrings As String '置換語句（'で区切り）
        Public ReplaceAlphabet As Int32 '半角・全角変換方法（0・半角 ￢1・全角 ￢2・全角（ひらがな））（2017_02_15追加）
        Public FutaiCharacterTitle As String
        Public FutaiCharacterArtist As String
        Public FBtnSimpleTitle As Boolean
        Public FBtnSimpleArtist As Boolean
        Public FPrevNoCutTitle As Boolean
        Public FPrevNoCutArtist As Boolean
        Public FPrevSimpleTitle As Boolean
        Public FPrevSimpleArtist As Boolean
        Public FAfterNoneTitle As Boolean
        Public FAfterNoneArtist As Boolean
        Public FAfterSimpleTitle As Boolean
        Public FAfterSimpleArtist As Boolean
        Public FAllAfterNoneTitle As Boolean
        Public FAllAfterNoneArtist As Boolean
        Public FAllAfterSimpleTitle As Boolean
        Public FAllAfterSimpleArtist As Boolean
        Public FAllPrevNoCutTitle As Boolean
        Public FAllPrevNoCutArtist As Boolean
        Public FAllPrevSimpleTitle As Boolean
        Public FAllPrevSimpleArtist As Boolean
        Public FAfterAllTitle As Boolean
        Public FAfterAllArtist As Boolean
        Public FAllAfterAllTitle As Boolean
        Public FAllAfterAllArtist As Boolean
        Public TitleTopCutLength As Int32
        Public TitleTopCutTiming As Int32
        Public TitleTopCutNumeric As Boolean
        Public TitleTopCutStartEnd As Boolean
        Public TitleTopCutStartChar As String
        Public TitleTopCutEndChar As String
        Public SkipAtIncludingKeyword As Boolean
        '----------------------------------
        Public SiteNum As Int32
        Public SiteVer As String
        ''' <summary>
        ''' SiteOrder, Site, Score and Time are separate arrays kept beside SiteNum. They must be
        ''' sized together so that one index addresses the same entry in each. For example, with
        ''' SiteNum = 5, ReDim x(SiteNum - 1) gives indices 0 to 4, while ReDim x(SiteNum) gives 0
        ''' to 5, so all four arrays have to use the same convention.
        ''' </summary>
        Public SiteOrder() As String
        Public Site() As Boolean
        Public Score() As Int32
        Public Time() As String 'フィールド数を——変更したら（クラス）フォームモジュール（定義）（固定にして）プロパティ（変更）SearchTime()——変更
        Public UseNavi As Boolean
        Public UseUtasuki As Boolean
        Public UtasukiID As String
        Public UtasukiPass As String
        Public UseLyricz As Boolean
        Public UseLyriczAlbum As Boolean
        Public bAutoStop As Boolean
        Public bAutoSave As Boolean
        Public bAutoMultiSave As Boolean
        ''' <summary>
        ''' The Int32 count and its Boolean switch are independent fields. The count keeps its value
        ''' even while the switch is False.
        ''' </summary>
        Public iAutoMultiSave As Int32
        Public AllAutoStopSave As Boolean
        Public bAutoMultiSaveAll As Boolean
        Public iAutoMultiSaveAll As Int32
        Public ReSearchLyrics As Boolean
        Public OverWriteAnnounce As Int32
        Public MySelect1 As String
        Public MySelect2 As String
        Public MySelect3 As String
        Public MySelect1Name As String
        Public MySelect2Name As String
        Public MySelect3Name As String
        Public bFirstSearchLastSite As Boolean
        Public bTaskTrayinAllAutoMode As Boolean
        Public bTaskTrayinSearchEnd As Boolean
        Public bAutoSortByScore As Boolean
        Public bAutoSortByPoint As Boolean
        Public bDoubleEngine As Boolean
        Public bSelectNewSearchResult As Boolean
        Public bSecretMode As Boolean 'シークレットモード設定（2018_07_06追加）
    End Class

    ''' <summary>
    ''' Settings for where and how lyrics files are written. Folder paths and the file-name format
    ''' are free text, with no validation here.
    ''' </summary>
    Public Class clsXSave
        Public bLyricsFolderSame As Boolean
        Public sLyricsFolder As String
        Public bSameTimeStamp As Boolean
        Public bLyricsFolderPlusPath As Boolean 'パラメータ使用（2016_05_15追加）
        Public sLyricsFolderPlusPath As String
        ''' <summary>
        ''' lLyricsFileName is a bare Int32 mode beside the format string. The codes it accepts are
        ''' decided by the code that builds file names, not by this class.
        ''' </summary>
        Public lLyricsFileName As Int32
        Public sLyricsFileNameFormat As String
        '-----------------------------------------------------
        Public SubFolder As Boolean
        Public SubFolder1 As Boolean
        Public bSaveDialog As Boolean
        Public TxtExt As String
        Public ReadExt As String
        ''' <summary>
        ''' A value outside the four listed codes is not rejected here. The code that chooses the
        ''' encoding decides what happens with such a value.
        ''' </summary>
        Public SaveCharType As Int32	'0－UTF7 1－UTF8（BOMなし） 2－UTF8（BOMあり） 3－UnicodeLittleEndian
    End Class

    ''' <summary>
    ''' The per-player Booleans are independent, so several of them may be True at once. Nothing
    ''' here enforces a single selection.
    ''' </summary>
    Public Class clsXConnect
        Public bNoSearchAtConnectMode As Boolean
        Public wmp As Boolean
        Public amp As Boolean
        Public itn As Boolean
        Public kbm As Boolean
        Public ftl As Boolean
        Public jet As Boolean
        Public llt As Boolean
        Public fhy As Boolean
        Public mm As Boolean
        Public bConnectMethodAllAuto As Boolean
        Public bTaskTray As Boolean
        Public bExpandLyricsWindow As Boolean
        Public bShrinkLyricsWindow As Boolean
        Public bUseTransparent As Boolean
        ''' <summary>
        ''' The transparency key is held as text, so it must be parsed into a colour before a form
        ''' can use it.
        ''' </summary>
        Public TransparencyKey As String
        Public bToWindowOnUndecieded As Boolean
        Public bToWindowOnNotfound As Boolean
        Public bToWindowOnConnectEnd As Boolean
        Public bAutoScroll As Boolean
        Public lAutoScrollPitch As Int32
        ''' <summary>
        ''' Both connection intervals are plain Int32 values with no unit or lower bound enforced
        ''' here. Zero is a legal value as far as this class is concerned.
        ''' </summary>
        Public lConnectTimeNormal As Int32
        Public lConnectTimeTimeTag As Int32
        '''' <summary>SHOUTcast連携（2018_04_05追加）</summary>
        Public bSHOUTcast As Boolean
        '''' <summary>表示するフィールド（2017_03_15追加）</summary>
        Public sSHOUTsites As String
        '''' <summary>アーティスト名を「かな」に変換</summary>
        Public bSHOUTkana As Boolean
        '''' <summary>姓名反転</summary>
        Public bSHOUTInverseFamilyName As Boolean
        '''' <summary>ブラウザでＵＲＬ取得</summary>
        Public bSHOUTget As Boolean
        '''' <summary>スクロールスピード</summary>
        Public lSHOUTscrollspeed As Int32
        ''' <summary>
        ''' These paths are stored apart from the matching fields in PlayerPath, so changing one set
        ''' does not change the other.
        ''' </summary>
        Public FittlePath As String
        Public LilithPath As String
        Public uLilithPath As String
        Public AIMP2Path As String
        Public XMPlayPath As String
        Public H2k6Path As String
    End Class

    '情報取得
    Public Class clsXInfo
        ''' <summary>
        ''' The three read-source switches are independent Booleans, so any combination of them,
        ''' including none, can be stored.
        ''' </summary>
        Public bReadInfoBymp3infp As Boolean
        Public bReadInfoByShell32 As Boolean
        Public bReadInfoByMediaInfo As Boolean 'MediaInfo情報取得（保存用／不使用）（2017_09_03追加）
        ''' <summary>
        ''' ReadInfo is declared without a size and stays Nothing until it is allocated, so code
        ''' that reads it on a fresh instance must check for Nothing first.
        ''' </summary>
        Public ReadInfo() As String
        Public bHanZen As Boolean
        Public bIgnoreApe As Boolean
        Public bNDCNTamp As Boolean
        Public bNDCNTitunes As Boolean
        Public bNDCNTwmp As Boolean
        Public bNDCPLamp As Boolean
        Public bNDCPLitunes As Boolean
        Public bNDCPLwmp As Boolean
        Public bNDPLFkbm As Boolean
        Public bNDPLFm3u As Boolean
        Public bNDPLFxml As Boolean
        Public bNDCNTikara As Boolean
        Public bNDCNTfb2k As Boolean
        Public bNDCNTFittle As Boolean
        Public bNDCNTlilith As Boolean
        Public bNDCNTfhy As Boolean
        Public bNDCNTQCD As Boolean
        Public bNDCNTMM As Boolean
        Public bm3uArtistTitle As Boolean
        Public bfb2kAutoCheck As Boolean
        Public sfb2kClassName As String
    End Class

    Public Class clsXAlbumArt
        ''' <summary>
        ''' SettingIndex and SettingMax are scalars, while the fields from SettingName to
        ''' MediaMonkey are separate arrays with nothing in this class keeping their lengths equal.
        ''' Code that adds or removes a setting set has to resize every one of them alike, or later
        ''' indexing will fail on the shortest array.
        ''' </summary>
        Public SettingIndex As Int32
        Public SettingMax As Int32
        Public SettingName() As String
        Public ImagePath() As String

        Public AmazonCoJp() As Boolean
        Public AmazonCom() As Boolean

        Public AutoStart() As Boolean
        Public ResearchSimpleCut() As Boolean
        Public AutoSave() As Boolean
        Public OnlyCD() As Boolean
        Public Ext() As String
        Public SkipAtExistImageOnAllAutoSearch() As Boolean
        Public NoConfirmAtAutoSave() As Boolean
        Public NoConfirmOverWrite() As Boolean
        Public MaxHit() As Int32
        Public DoubleClickExpand() As Boolean
        Public SameTimeStamp() As Boolean
        Public Google() As Boolean
        Public Tower() As Boolean
        Public HMV() As Boolean
        Public AAOrg() As Boolean
        Public iNextMode() As Int32
        Public SaveFormatChange() As Boolean
        Public SaveFormatQuality() As Int32
        Public SaveFormatSize() As Int32
        Public SaveFormatExpand() As Boolean
        Public SaveFormatShrink() As Boolean


        Public TimeStampToReleaseDate() As Boolean
        Public TSTRDAlbumArt() As Boolean
        Public TSTRDSong() As Boolean
        Public TSTRDLyrics() As Boolean
        Public TSTRDFolder() As Boolean
        Public iTunes() As Boolean
        Public MediaMonkey() As Boolean

        ''' <summary>
        ''' Unlike the arrays above, the window bounds, the splitter values SC1 to SC3, the sort
        ''' column and the following options are single values shared by all setting sets.
        ''' </summary>
        Public Left As Int32
        Public Top As Int32
        Public Width As Int32
        Public Height As Int32
        Public SC1 As Int32
        Public SC2 As Int32
        Public SC3 As Int32
        Public WindowState As Int32
        Public SortColumn As Int32
        Public OuterExePath As String
        Public OuterExeCommandLine As String
        Public OuterExeSync As Boolean
        Public OmnibusReadByWMP As Boolean
        Public FirstArtist As Boolean
        Public FixedArtist As Boolean
        Public PrefixArtist As Boolean
        Public FixedArtistString As String
        Public NoSearchByFixedArtistString As Boolean
        Public TitleForNoAlbum As Boolean
        Public InfoCopy As String
        Public InfoCopyIncludeName As Boolean
        Public InfoCopyIncludeNoInfo As Boolean
        Public InfoSave As Boolean
    End Class

    ''' <summary>
    ''' PreviewPathMax and PreviewPath follow the same pattern as the other count-and-array pairs.
    ''' The count is stored separately, so it has to be kept in step with the array by whatever code
    ''' fills them.
    ''' </summary>
    Public Class clsXAlbumArtPreview
        Public AlbumArtPreview As Boolean
        Public ViewMode As Int32
        Public NextPicSec As Int32
        Public BackGroundColor As String
        Public PreviewPathMax As Int32
        Public PreviewPath() As String
        Public Ext As String
        Public TitleForNoAlbum As Boolean
    End Class

    ''' <summary>
    ''' Visual Basic runs the field initializers before this constructor body, so every nested group
    ''' already exists when InitXML receives Me and can write into Init, Search and the rest
    ''' directly. Each New clsXml therefore also runs InitXML, which requires FormMain to be
    ''' reachable at that moment.
    ''' </summary>
    Public Sub New()
        FormMain.InitXML(Me)
    End Sub
End Class

''' <summary>
''' Unlike clsXml, this class has no constructor and never calls InitXML, so its only defaults are
''' the initializers written inside clsXTagEditor.
''' </summary>
Public Class clsXmlTE
    Public TagEditor As New clsXTagEditor

    Public Class clsXTagEditor
        Public Left As Int32 = 0
        Public Top As Int32 = 0
        Public Width As Int32 = 0
        Public Height As Int32 = 0
        Public ReadNormal As Boolean = True 'メタデータからの読み込み単位「文字」「行」
        Public SaveNormal As Boolean = True 'タイムタグの保存単位「文字」「行」
        ''' <summary>
        ''' The correction is stored as text. Under Option Strict, numeric use needs an explicit
        ''' conversion: CInt("0") gives 0, while text that is not a number makes CInt throw an
        ''' InvalidCastException.
        ''' </summary>
        Public ModifymSec As String = "0" 'タイムタグの修正
        Public NoModifyInNullLine As Boolean = False 'タイムタグなし行を除く
        Public TimeTagFormat As Int32 = 0
    End Class
End Class
