Imports System.IO
Imports System.Threading
Imports System.Xml
Imports System.Xml.XPath
Imports System.Media
Imports iTunesLib
Imports Microsoft.Win32

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "XML"
    ''' <summary>
    ''' Overwrites every settings section of CX with its factory value, and nothing already in CX is
    ''' kept. It reads txtLyrics and lblLyricsTest, so both controls must already be created or a
    ''' NullReferenceException is thrown.
    ''' </summary>
    Public Sub InitXML(ByRef CX As clsXml)
        ' Most player paths are absolute paths with a folder, but four (XMPlay, kbMedia_Player,
        ' Fittle and Lilith) are bare file names with no folder, so where those files are found
        ' depends on how a bare name is resolved when it is used.
        With CX.PlayerPath
            .WindowsMediaPlayer = "C:\Program Files\Windows Media Player\wmplayer.exe"
            .iTunes = "C:\Program Files\iTunes\iTunes.exe"
            .fb2k = "C:\Program Files\foobar2000\foobar2000.exe"
            .XMPlay = "xmplay.exe"
            .Winamp = "C:\Program Files\Winamp\winamp.exe"
            .QCDQMP = "C:\Program Files\Quintessential Player\QCDPlayer.exe"
            .Apollo = "C:\Program Files\Apollo\Apollo.exe"
            .KMPlayer = "C:\Program Files\The KMPlayer\KMPlayer.exe"
            .AIMP2 = "C:\Program Files\AIMP2\AIMP2.exe"
            .MediaMonkey = "C:\Program Files\MediaMonkey\MediaMonkey.exe"
            .kbMedia_Player = "Kbmplay.exe"
            .Fittle = "Fittle.exe"
            .JetAudio = "C:\Program Files\JetAudio\JetAudio.exe"
            .Lilith = "Lilith.exe"
        End With

        ' The main window defaults to the screen origin at 620 by 480 with an empty Folder. The
        ' three splitter positions are 380, 180 and 40, each paired with a Max value of -1.
        With CX.Init
            ' Compliance copies bBasicCompliance as it stands when InitXML runs, so calling this
            ' before or after that field changes gives different defaults.
            .Compliance = bBasicCompliance
            .Left = 0
            .Top = 0
            .Width = 620
            .Height = 480
            .Folder = ""
            .Spl1 = 380
            .Spl2 = 180
            .Spl4 = 40
            .Spl1Max = -1
            .Spl2Max = -1
            .Spl4Max = -1
            .ClearList = True
            .ToolBarText = True
            .ToolBarMiniIcon = False
            .TopMost = False
            ' The proxy is off, and ProxyPort is kept as an empty string like ProxyAddress rather
            ' than as a number.
            .UseProxy = False
            .ProxyAddress = ""
            .ProxyPort = ""
            ' BrowserExePath is empty while UseAssociatedBrowser is True, so the default pairs no
            ' custom browser path with the associated-browser flag set.
            .BrowserExePath = ""
            .UseAssociatedBrowser = True

            ' Each font is split into size, family name and FontStyle. The lyrics pane defaults to
            ' size 10 and the lyrics view to size 20 with the same family, and FontStyle.Regular
            ' carries no bold, italic, underline or strikeout flags.
            .LyricsFontSize = 10
            .LyricsFontFamily = "MS UI Gothic"
            .LyricsFontStyle = FontStyle.Regular
            .LyricsViewFontSize = 20
            .LyricsViewFontFamily = "MS UI Gothic"
            .LyricsViewFontStyle = FontStyle.Regular
            .LyricsWordWrap = False
            .LyricsViewAutoShrink = True
            .LyricsViewAutoWordWrap = False

            ' Colours are kept as "#RRGGBB" hex strings, not Color values.
            .LyricsForeColor = "#000000"
            .LyricsBackColor = "#FFFFFF"
            .LyricsViewBackColor = "#000000"
            .LyricsViewForeColor = "#FFFFFF"
            .LyricsTagForeColor = "#FFFFFF"
            .LyricsTagBackColor = "#000080"

            ' These two defaults take whatever alignment the controls hold when this runs, not a
            ' fixed value.
            .LyricsVerticalPosition = txtLyrics.TextAlign
            .LyricsViewVerticalPosition = lblLyricsTest.TextAlign
            .NotExpandWidth = False
            .EraseToolBar = False
            .WinampTimePlayer = False
            .Offset = -500

            ' ViewMode uses the Windows Forms View enumeration and starts in LargeIcon mode.
            .ViewMode = View.LargeIcon
            .Maximize = False
            .TaskTrayAlways = False
            .TaskTrayAtMinimized = False
            .InvisibleAtMinimized = False
        End With

        ' Running an external program after a save is off, with an empty path and command line and
        ' both timing values at 0.
        With CX.File
            .bExecuteOnSaved = False
            .sExecutePathOnSaved = ""
            .sCommandLineOnSaved = ""
            .lTiming1OnSaved = 0
            .lTiming2OnSaved = 0
            .bGetUSLT = False
            .bReadUSLTAtFirst = True
            .bIncludingLyrics = False
            .bIncludeSameTimeStamp = False
            .bNoSaveAtMissingIncluding = False
            .bBothSave = False

            .bIncludingByiTunes = False
            .bIncludingByMM = False
            .bIncludingComposer = False
            .bIncludingLyricist = False

            ' Name filtering is off, with bFilter and bFilterReg False and an empty sFilter, while
            ' bExtFilter is True. dExtCount starts at -1.
            .bFilter = False
            .bFilterReg = False
            .sFilter = ""
            .bExtFilter = True
            .dExtCount = -1
            .Mkvextract = ""

            .CueCode = 0
            .OpenFolder = False
            .AllSearchOnOpenFiles = False
            .SubFolder = False
            .SubFolder1 = True

            ' Of the three double-click flags, search and media-player are on and play is off.
            .bDblClkPlay = False
            .bDblClkSearch = True
            .bDblClkMediaPlayer = True

            .sTagEditorPath = ""
            .sOutputPlayList = ""
        End With


        ' NumFutaiKeyword starts at -1 and TimeOut at 1000000.
        With CX.Search
            .NumFutaiKeyword = -1
            .TimeOut = 1000000
            .UseExcelGetPhonetic = False
            .AllowBadSpell = False
            .GetSaveOnDoubleClick = False
            .CutCode = True
            ' Keyword is 1, and the four KeywordDetail values are 0, 1, 0 and 0.
            .Keyword = 1
            .KeywordDetail1 = 0
            .KeywordDetail2 = 1
            .KeywordDetail3 = 0
            .KeywordDetail4 = 0
            ' RestrictMaxPage is on alongside a MaxPage of 10, and MaxHit is 999.
            .RestrictMaxPage = True
            .MaxPage = 10
            .MaxHit = 999

            ' The doubled quote inside the literal stands for a single " character; it does not
            ' end the string.
            .FutaiCharacterTitle = "([{<-/～""―「『…【〔〈《"
            ' The artist set is a subset of the title set. It keeps the opening brackets and
            ' corner quotes but drops "-", "/", the wave dash, the double quote, the long dash and
            ' the ellipsis.
            .FutaiCharacterArtist = "([{<「『【〔〈《"
            ' The F flags come in Title and Artist pairs, and most pairs share a value. Three
            ' pairs differ: FAllPrevSimple, FAllAfterNone and FAllAfterSimple are False, False,
            ' True for title and True, True, False for artist.
            .FBtnSimpleTitle = True
            .FBtnSimpleArtist = True
            .FPrevNoCutTitle = True
            .FPrevNoCutArtist = True
            .FPrevSimpleTitle = False
            .FPrevSimpleArtist = False
            .FAfterNoneTitle = True
            .FAfterNoneArtist = True
            .FAfterSimpleTitle = False
            .FAfterSimpleArtist = False
            .FAllPrevNoCutTitle = False
            .FAllPrevNoCutArtist = False
            .FAllPrevSimpleTitle = False
            .FAllPrevSimpleArtist = True
            .FAllAfterNoneTitle = False
            .FAllAfterNoneArtist = True
            .FAllAfterSimpleTitle = True
            .FAllAfterSimpleArtist = False
            .FAfterAllTitle = False
            .FAfterAllArtist = False
            .FAllAfterAllTitle = False
            .FAllAfterAllArtist = False
            .SkipAtIncludingKeyword = False

            ' TitleTopCutLength and TitleTopCutTiming start at 0 and TitleTopCutNumeric is on. The
            ' start/end-character mode is off even though its characters default to a
            ' round-bracket pair.
            .TitleTopCutLength = 0
            .TitleTopCutTiming = 0
            .TitleTopCutNumeric = True
            .TitleTopCutStartEnd = False
            .TitleTopCutStartChar = "("
            .TitleTopCutEndChar = ")"

            .AllAutoStopSave = True
            .ReSearchLyrics = False
            ' OverWriteAnnounce here and ReplaceAlphabet below both default to the "none" member
            ' of their enumerations.
            .OverWriteAnnounce = OverWriteAnnounceMode.owaNone

            ' Placeholders here are square-bracketed upper-case tokens, a different syntax from
            ' the percent-delimited %artist% tokens in the Save and AlbumArt defaults.
            Dim Sample As String = "Title:[TITLE]" & vbCrLf & _
                "Artist:[ARTIST]" & vbCrLf & _
                "Lyrics:[LYRICS]" & vbCrLf & _
                "Music:[MUSIC]" & vbCrLf & _
                vbCrLf & _
                "[BODY]" & vbCrLf & _
                vbCrLf & _
                "@Distributer=[SITE]" & vbCrLf & _
                "@LyricsURL=[URL]" & vbCrLf
            ' Every CRLF becomes the literal token [crlf] and the whole text is wrapped in double
            ' quotes, so the stored value is one quoted line. For example, "Title:[TITLE]" &
            ' vbCrLf & "Artist:[ARTIST]" is stored as "Title:[TITLE][crlf]Artist:[ARTIST]" with
            ' the surrounding quote characters. Edits to the template above must keep this form.
            Sample = """" & Replace(Sample, vbCrLf, "[crlf]") & """"
            .LyricsFormat = Sample
            ' RepeatTreat is on while DeleteNoInfoLine and ReplaceString are off, so the
            ' ReplaceStrings table below is filled by default with its flag off.
            .RepeatTreat = True
            .DeleteNoInfoLine = False
            .ReplaceString = False
            ' The table is stored percent-encoded in one string, so any edit must use the same
            ' encoding.
            .ReplaceStrings = "%e3%80%80%09+%0d%ef%bc%81%09!%0d%e2%80%9d%09%22%0d%e2%80%9c%09%22%0d%ef%bc%83%09%23%0d%ef%bc%84%09%24%0d%ef%bc%85%09%25%0d%ef%bc%86%09%26%0d%e2%80%99%09'%0d%ef%bc%88%09(%0d%ef%bc%89%09)%0d%ef%bc%8f%09%2f%0d%ef%bc%8a%09*%0d%ef%bc%8d%09-%0d%ef%bc%8b%09%2b%0d%ef%bc%9d%09%3d%0d%ef%bf%a3%09%7e%0d%ef%bc%be%09%5e%0d%ef%bd%9c%09%7c%0d%ef%bf%a5%09%5c%0d%ef%bc%a0%09%40%0d%ef%bd%80%09%60%0d%ef%bd%9b%09%7b%0d%ef%bc%bb%09%5b%0d%ef%bc%9b%09%3b%0d%ef%bc%9a%09%3a%0d%ef%bd%9d%09%7d%0d%ef%bc%bd%09%5d%0d%ef%bc%9c%09%3c%0d%ef%bc%9e%09%3e%0d%ef%bc%9f%09%3f%0d%ef%bc%bf%09_%0d%ef%bc%8c%09%2c%0d%ef%bc%8e%09.%0d"
            .ReplaceAlphabet = ReplaceAlphabetMode.ramNone

            ' Sites holds the default on/off state for each site number, and S holds the short
            ' name for the same number. Here S only supplies the count and the keys.
            Dim Sites As New Dictionary(Of Integer, Boolean)
            Dim S As New Dictionary(Of Integer, String)
            S.Add(1, "net")
            S.Add(2, "navi")
            S.Add(3, "yahoo")
            S.Add(4, "ten")
            S.Add(5, "map")
            S.Add(6, "eve")
            S.Add(7, "mune")
            S.Add(8, "get")
            S.Add(9, "saku")
            S.Add(10, "jtotal")
            S.Add(11, "goo")
            S.Add(12, "astra")
            S.Add(13, "sing365")
            S.Add(14, "usen")
            S.Add(15, "time")
            S.Add(16, "metro")
            S.Add(17, "lod")
            S.Add(18, "ani")
            S.Add(19, "listen")
            S.Add(20, "mania")
            S.Add(21, "leo")
            S.Add(22, "dark")
            S.Add(23, "oldie")
            S.Add(24, "az")
            S.Add(25, "freak")
            S.Add(26, "lnet")
            S.Add(27, "ldown")
            S.Add(28, "lmode")
            S.Add(29, "sln")
            S.Add(30, "card")
            S.Add(31, "daps")
            S.Add(32, "lyricz")
            S.Add(33, "kashizo")
            S.Add(34, "bakka")
            S.Add(35, "cherry")
            S.Add(36, "tv")
            S.Add(37, "jly")
            S.Add(38, "house")
            S.Add(39, "lets")
            S.Add(40, "slc")
            S.Add(41, "ask")
            S.Add(42, "mp3lyr")
            S.Add(43, "l007")
            S.Add(44, "lyred")
            S.Add(45, "dot")
            S.Add(46, "musico")
            S.Add(47, "wiki")
            S.Add(48, "mobm")
            S.Add(49, "hmiku")
            S.Add(50, "anison")
            S.Add(51, "ism")
            S.Add(52, "gakki")
            S.Add(53, "abc")
            S.Add(54, "gyao")
            S.Add(55, "jpl")
            S.Add(56, "oo")
            S.Add(57, "petit")
            S.Add(58, "utasuki")
            S.Add(59, "rockjp")


            ' These flags match the site table below. UseNavi is True like Sites(2) for "navi".
            ' UseLyricz is False like Sites(32) for "lyricz". UseUtasuki is False with empty
            ' credentials, like Sites(58) for "utasuki".
            .UseNavi = True
            .UseUtasuki = False
            .UtasukiID = ""
            .UtasukiPass = ""
            .UseLyricz = False
            .UseLyriczAlbum = False

            ' Twenty of the 59 sites default to True: keys 1, 2, 4 to 8, 10, 11, 14, 15, 18, 19,
            ' 33, 46, 54 to 57 and 59. Every other key defaults to False.
            Sites.Add(1, True)
            Sites.Add(2, True)
            Sites.Add(3, False)
            Sites.Add(4, True)
            Sites.Add(5, True)
            Sites.Add(6, True)
            Sites.Add(7, True)
            Sites.Add(8, True)
            Sites.Add(9, False)
            Sites.Add(10, True)
            Sites.Add(11, True)
            Sites.Add(12, False)
            Sites.Add(13, False)
            Sites.Add(14, True)
            Sites.Add(15, True)
            Sites.Add(16, False)
            Sites.Add(17, False)
            Sites.Add(18, True)
            Sites.Add(19, True)
            Sites.Add(20, False)
            Sites.Add(21, False)
            Sites.Add(22, False)
            Sites.Add(23, False)
            Sites.Add(24, False)
            Sites.Add(25, False)
            Sites.Add(26, False)
            Sites.Add(27, False)
            Sites.Add(28, False)
            Sites.Add(29, False)
            Sites.Add(30, False)
            Sites.Add(31, False)
            Sites.Add(32, False)
            Sites.Add(33, True)
            Sites.Add(34, False)
            Sites.Add(35, False)
            Sites.Add(36, False)
            Sites.Add(37, False)
            Sites.Add(38, False)
            Sites.Add(39, False)
            Sites.Add(40, False)
            Sites.Add(41, False)
            Sites.Add(42, False)
            Sites.Add(43, False)
            Sites.Add(44, False)
            Sites.Add(45, False)
            Sites.Add(46, True)
            Sites.Add(47, False)
            Sites.Add(48, False)
            Sites.Add(49, False)
            Sites.Add(50, False)
            Sites.Add(51, False)
            Sites.Add(52, False)
            Sites.Add(53, False)
            Sites.Add(54, True)
            Sites.Add(55, True)
            Sites.Add(56, True)
            Sites.Add(57, True)
            Sites.Add(58, False)
            Sites.Add(59, True)

            ' The arrays take S.Count slots, so the 59 sites give indexes 0 to 58 and site 59
            ' lands in slot 58. Adding a site needs both an S.Add and a Sites.Add with the same
            ' key.
            ReDim .Site(S.Count - 1)
            ReDim .Score(S.Count - 1)
            ReDim .Time(S.Count - 1)
            ' Each slot is placed by its key, not by loop position, so Dictionary enumeration
            ' order does not matter. Keys in S must run from 1 to S.Count with no gaps. A key
            ' above S.Count indexes past the arrays and throws IndexOutOfRangeException, and a key
            ' missing from Sites throws KeyNotFoundException.
            For Each i As Integer In S.Keys
                .Site(i - 1) = Sites(i)
                .Score(i - 1) = 0
                .Time(i - 1) = ""
            Next i

            ' SiteVer is empty and SiteNum is 0 once the per-site arrays are filled.
            .SiteVer = ""
            .SiteNum = 0

            ' Automatic stop and save are on. Both multi-save modes are off, with counts of 0.
            .bSecretMode = False
            .bAutoStop = True
            .bAutoSave = True
            .bAutoMultiSave = False
            .iAutoMultiSave = 0
            .bAutoMultiSaveAll = False
            .iAutoMultiSaveAll = 0
            ' Each of the three selections is assigned the result of its own MakeSiteSelection
            ' call.
            .MySelect1 = MakeSiteSelection()
            .MySelect2 = MakeSiteSelection()
            .MySelect3 = MakeSiteSelection()
            ' The default names end in full-width digits one to three, in step with MySelect1 to
            ' MySelect3.
            .MySelect1Name = "マイセレクト１"
            .MySelect2Name = "マイセレクト２"
            .MySelect3Name = "マイセレクト３"
            .bFirstSearchLastSite = True
            .bTaskTrayinAllAutoMode = False
            .bTaskTrayinSearchEnd = False
            ' Of the two sort flags, sorting by point is on and sorting by score is off.
            .bAutoSortByPoint = True
            .bAutoSortByScore = False
            .bDoubleEngine = True
            .bSelectNewSearchResult = True

        End With

        ' bLyricsFolderSame is True with an empty sLyricsFolder. The extra folder path and the
        ' file name format both use percent-delimited placeholders.
        With CX.Save
            .bLyricsFolderSame = True
            .sLyricsFolder = ""
            .bSameTimeStamp = True
            .bLyricsFolderPlusPath = False
            .sLyricsFolderPlusPath = "%artist%"
            .lLyricsFileName = 0
            .sLyricsFileNameFormat = "%artist% - %title%"
            .SubFolder = False
            .SubFolder1 = True
            .bSaveDialog = False
            ' TxtExt and ReadExt are stored without a leading dot.
            .TxtExt = "txt"
            .ReadExt = "txt"
            .SaveCharType = 0
        End With

        ' All nine player flags, from wmp to mm, start False, while bConnectMethodAllAuto is True.
        With CX.Connect
            .bNoSearchAtConnectMode = False
            .wmp = False
            .amp = False
            .itn = False
            .kbm = False
            .ftl = False
            .jet = False
            .llt = False
            .fhy = False
            .mm = False
            .bConnectMethodAllAuto = True
            .bTaskTray = False
            .bExpandLyricsWindow = False
            .bShrinkLyricsWindow = False
            .bUseTransparent = False
            ' TransparencyKey uses the same "#RRGGBB" text form as the lyrics colours, and
            ' bUseTransparent is False by default.
            .TransparencyKey = "#010101"
            .bToWindowOnUndecieded = False
            .bToWindowOnNotfound = False
            .bToWindowOnConnectEnd = False

            .bAutoScroll = True
            .lAutoScrollPitch = 1

            ' lConnectTimeNormal is ten times lConnectTimeTimeTag: 500 against 50.
            .lConnectTimeNormal = 500
            .lConnectTimeTimeTag = 50

            ' These per-player path fields start empty and are separate from the PlayerPath
            ' defaults at the top. For example, XMPlayPath is "" while PlayerPath.XMPlay is
            ' already "xmplay.exe".
            .FittlePath = ""
            .LilithPath = ""
            .uLilithPath = ""
            .AIMP2Path = ""
            .XMPlayPath = ""
            .H2k6Path = ""
        End With

        With CX.Info
            ' All three info readers are enabled, and ReadInfo below names the same three readers
            ' in slots 0 to 2.
            .bReadInfoBymp3infp = True
            .bReadInfoByShell32 = True
            .bReadInfoByMediaInfo = True
            ' An upper bound of 2 gives three slots. A fourth reader name needs the bound raised
            ' first.
            ReDim .ReadInfo(2)
            .ReadInfo(0) = "mp3infp"
            .ReadInfo(1) = "Shell32"
            .ReadInfo(2) = "MediaInfo"
            ' The bND flags mix True and False per player. No value here is derived from another,
            ' so each must be set on its own.
            .bHanZen = True
            .bIgnoreApe = False
            .bNDCNTamp = False
            .bNDCNTitunes = True
            .bNDCNTwmp = True
            .bNDCPLamp = False
            .bNDCPLitunes = True
            .bNDCPLwmp = True
            .bNDPLFkbm = True
            .bNDPLFm3u = False
            .bNDPLFxml = True
            .bNDCNTikara = True
            .bNDCNTfb2k = False
            .bNDCNTFittle = False
            .bNDCNTlilith = False
            .bNDCNTfhy = False
            .bNDCNTQCD = True
            .bNDCNTMM = True

            .bm3uArtistTitle = True
            .bfb2kAutoCheck = True
            ' sfb2kClassName is a braced string that this method only assigns and never parses.
            .sfb2kClassName = "{E7076D1C-A7BF-4f39-B771-BCBE88F2A2A8}"
        End With

        ' These six SHOUTcast defaults are written straight to CX.Connect outside its With block.
        ' sSHOUTsites starts as the single name "kana", and lSHOUTscrollspeed is 2.
        CX.Connect.bSHOUTcast = False
        CX.Connect.sSHOUTsites = "kana"
        CX.Connect.bSHOUTkana = True
        CX.Connect.bSHOUTInverseFamilyName = True
        CX.Connect.bSHOUTget = True
        CX.Connect.lSHOUTscrollspeed = 2

        With CX.AlbumArt
            ' SettingIndex starts at 1 and SettingMax at 5. The arrays below are sized from
            ' SettingMax alone.
            .SettingIndex = 1
            .SettingMax = 5
            ' Each ReDim gives SettingMax slots, because SettingMax - 1 is the upper bound: 5
            ' gives indexes 0 to 4. A new per-setting array must be sized here before the loop
            ' below writes into it.
            ReDim .SettingName(.SettingMax - 1)
            ReDim .ImagePath(.SettingMax - 1)
            ReDim .AmazonCoJp(.SettingMax - 1)
            ReDim .AmazonCom(.SettingMax - 1)
            ReDim .AutoStart(.SettingMax - 1)
            ReDim .ResearchSimpleCut(.SettingMax - 1)
            ReDim .AutoSave(.SettingMax - 1)
            ReDim .OnlyCD(.SettingMax - 1)
            ReDim .Ext(.SettingMax - 1)
            ReDim .SkipAtExistImageOnAllAutoSearch(.SettingMax - 1)
            ReDim .NoConfirmAtAutoSave(.SettingMax - 1)
            ReDim .NoConfirmOverWrite(.SettingMax - 1)
            ReDim .MaxHit(.SettingMax - 1)
            ReDim .DoubleClickExpand(.SettingMax - 1)
            ReDim .SameTimeStamp(.SettingMax - 1)
            ReDim .Google(.SettingMax - 1)
            ReDim .Tower(.SettingMax - 1)
            ReDim .AAOrg(.SettingMax - 1)
            ReDim .HMV(.SettingMax - 1)
            ReDim .iNextMode(.SettingMax - 1)
            ReDim .SaveFormatChange(.SettingMax - 1)
            ReDim .SaveFormatQuality(.SettingMax - 1)
            ReDim .SaveFormatSize(.SettingMax - 1)
            ReDim .SaveFormatExpand(.SettingMax - 1)
            ReDim .SaveFormatShrink(.SettingMax - 1)
            ReDim .TimeStampToReleaseDate(.SettingMax - 1)
            ReDim .TSTRDAlbumArt(.SettingMax - 1)
            ReDim .TSTRDSong(.SettingMax - 1)
            ReDim .TSTRDLyrics(.SettingMax - 1)
            ReDim .TSTRDFolder(.SettingMax - 1)
            ReDim .iTunes(.SettingMax - 1)
            ReDim .MediaMonkey(.SettingMax - 1)


            ' Every one of the SettingMax settings starts with identical values. Only SettingName
            ' differs between slots.
            For i As Integer = 0 To .SettingMax - 1
                ' (i + 1) makes the display names one-based, so slot 0 is named "設定1" and slot 4
                ' "設定5".
                .SettingName(i) = "設定" & (i + 1).ToString
                ' ImagePath uses the percent-placeholder style, so each setting points at a file
                ' named cover under %folder%.
                .ImagePath(i) = "%folder%\cover"
                .AmazonCoJp(i) = True
                .AmazonCom(i) = True
                .AutoStart(i) = False
                .ResearchSimpleCut(i) = True
                .AutoSave(i) = False
                .OnlyCD(i) = True
                ' This is a slash-separated extension list. AlbumArtPreview.Ext below has the same
                ' default string.
                .Ext(i) = "jpg/png/gif/bmp"
                .SkipAtExistImageOnAllAutoSearch(i) = True
                .NoConfirmAtAutoSave(i) = False
                .NoConfirmOverWrite(i) = False
                ' MaxHit is 10 per album-art setting, separate from the 999 set for search.
                .MaxHit(i) = 10
                .DoubleClickExpand(i) = True
                .SameTimeStamp(i) = False
                .Google(i) = False
                .Tower(i) = False
                .HMV(i) = False
                .AAOrg(i) = False
                .SaveFormatChange(i) = False
                ' SaveFormatChange is False, so a quality of 80 and a size of 500 are stored with
                ' the change flag off. Shrink is on and expand is off.
                .SaveFormatQuality(i) = 80
                .SaveFormatSize(i) = 500
                .SaveFormatExpand(i) = False
                .SaveFormatShrink(i) = True
                .TimeStampToReleaseDate(i) = False
                .TSTRDAlbumArt(i) = False
                .TSTRDSong(i) = False
                .TSTRDLyrics(i) = False
                .TSTRDFolder(i) = False
                ' The iTunes and MediaMonkey flags start False in every slot.
                .iTunes(i) = False
                .MediaMonkey(i) = False
                ' iNextMode starts at the amNone member of AlbumArt.AllAuto.NextMode.
                .iNextMode(i) = AlbumArt.AllAuto.NextMode.amNone
            Next i
            ' The album-art window uses -1 for its position, its size and the three SC values,
            ' unlike the main window's 0, 0, 620 and 480. WindowState is the plain number 0.
            .Left = -1
            .Top = -1
            .Width = -1
            .Height = -1
            .SC1 = -1
            .SC2 = -1
            .SC3 = -1
            .WindowState = 0
            ' The default sort column is the Priority member of
            ' FormAlbumArtDownload.ColumnHeaderNo.
            .SortColumn = FormAlbumArtDownload.ColumnHeaderNo.Priority

            .OuterExePath = "AlbumArt.exe"
            ' Doubled quotes in the literal produce quote characters, so each placeholder is
            ' passed as one quoted argument even when its value contains spaces. ".jpg" is
            ' appended directly after %imagefilepath%.
            .OuterExeCommandLine = """%artist%"" ""%album%"" ""%imagefilepath%.jpg"""
            ' OuterExeSync is False by default, next to an OuterExePath that is a bare file name.
            .OuterExeSync = False

            ' PrefixArtist is on and FixedArtist is off, yet FixedArtistString is still given a
            ' value. NoSearchByFixedArtistString is True.
            .OmnibusReadByWMP = True
            .FirstArtist = False
            .FixedArtist = False
            .PrefixArtist = True
            .FixedArtistString = "オムニバス"
            .NoSearchByFixedArtistString = True
            .TitleForNoAlbum = False

            ' Field names are separated by "|".
            .InfoCopy = "Title|Artist|ImageSize|Binding|Format|NumberOfDiscs|ReleaseDate|RunningTime|Price|Label|EAN|ASIN"
            ' Names are included in copied info, empty fields are left out, and InfoSave is off.
            .InfoCopyIncludeName = True
            .InfoCopyIncludeNoInfo = False

            .InfoSave = False
        End With

        ' Preview settings are single values, not arrays sized by SettingMax like those in
        ' CX.AlbumArt.
        With CX.AlbumArtPreview
            .AlbumArtPreview = False
            .ViewMode = PreviewMode.Expand
            ' NextPicSec is 30 and PreviewPathMax is -1.
            .NextPicSec = 30
            ' BackGroundColor uses the same "#RRGGBB" text form, white here.
            .BackGroundColor = "#FFFFFF"
            .PreviewPathMax = -1
            .Ext = "jpg/png/gif/bmp"
            .TitleForNoAlbum = False
        End With
    End Sub
#End Region
End Class
