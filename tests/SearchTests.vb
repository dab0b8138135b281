Imports System.ComponentModel
Imports System.Threading
Imports System.Web
Imports Cassini2

' Jobs 15-24: searching the lyrics sites, fetching, showing and saving the results, through
' FormMain's own handlers and clsSearchLyrics/clsGetLyrics, against the stand-in sites うたまっぷ
' (map), LyricsMania (mania) and A-Z Lyrics (az) of stubs/WebServer (songs in data/lyrics.txt).
Public Class SearchTests
    Implements IClassFixture(Of StubServerFixture)

    Private ReadOnly web As StubServer
    Private Shared ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding(932)
    Private Shared ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)

    Public Sub New(ByVal fx As StubServerFixture)
        web = fx.Server
    End Sub

#Region "helpers"

    ' A fresh FormMain whose own proxy setting leads to the stand-in, searching only map, mania
    ' and az, with no auto-save. The workers' completion runs on this thread, as in the program.
    Private Function Start() As FormMain
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim f As FormMain = AppHost.Start()
        UseStub()
        For Each k As String In AppHost.Opt.dSite.Keys
            AppHost.Opt.dSite(k).bUse = (k = "map" Or k = "mania" Or k = "az")
        Next
        AppHost.Opt.bAutoSave = False
        Return f
    End Function

    Private Sub UseStub()
        AppHost.Opt.bUseProxy = True
        AppHost.Opt.sProxyAddress = "127.0.0.1"
        AppHost.Opt.sProxyPort = web.Port.ToString()
    End Sub

    Private Shared Function Txt(ByVal f As Form, ByVal sName As String) As TextBox
        Return AppHost.Ctl(Of TextBox)(f, sName)
    End Function

    Private Shared Function LVLyrics(ByVal f As FormMain) As ListView
        Return AppHost.Ctl(Of ListView)(f, "LVLyrics")
    End Function

    Private Shared Function LV(ByVal f As FormMain) As ListView
        Return AppHost.Ctl(Of ListView)(f, "LV")
    End Function

    ' The result list as "title|site|rank", in list order.
    Private Shared Function Rows(ByVal f As FormMain) As String()
        Return LVLyrics(f).Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text & "|" & i.SubItems(4).Text & "|" & i.SubItems(5).Text).ToArray()
    End Function

    ' Pumps the window's messages (the workers' completion) until the search has ended.
    Private Shared Sub WaitSearch()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While mod_Cassini2.bSearching And sw.ElapsedMilliseconds < 30000
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
        Assert.False(mod_Cassini2.bSearching, "the search did not end")
    End Sub

    Private Sub Search(ByVal f As FormMain, ByVal sTitle As String, ByVal sArtist As String)
        Txt(f, "txtTitle").Text = sTitle
        Txt(f, "txtArtist").Text = sArtist
        AppHost.Ctl(Of Button)(f, "cmdSearch").PerformClick()
        WaitSearch()
    End Sub

    ' The values of one query key in the stand-in's requests to a host since mark (the log count
    ' taken before), decoded in the site's encoding.
    Private Function Queried(ByVal iMark As Integer, ByVal sHost As String, ByVal sKey As String, ByVal enc As Text.Encoding) As String()
        Thread.Sleep(200)
        Dim lst As New List(Of String)
        For Each sLine As String In web.Log.Skip(iMark)
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(sLine, " GET http://" & sHost & "/[^ ?]*\?([^ ]*) ")
            If m.Success Then
                Dim v As String = HttpUtility.ParseQueryString(m.Groups(1).Value, enc)(sKey)
                If v IsNot Nothing Then lst.Add(v)
            End If
        Next
        Return lst.ToArray()
    End Function

    ' Songs in a new temporary folder: silent MP3 frames tagged with TagLibSharp; each entry is
    ' "file name|title|artist".
    Private Shared Function MakeSongs(ParamArray songs As String()) As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "cas-search-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        For Each s As String In songs
            Dim p() As String = s.Split("|"c)
            Dim sFile As String = Path.Combine(sDir, p(0) & ".mp3")
            Using fs As New FileStream(sFile, FileMode.Create)
                Dim b(416) As Byte
                b(0) = &HFF : b(1) = &HFB : b(2) = &H90 : b(3) = &H64
                For i As Integer = 1 To 100
                    fs.Write(b, 0, b.Length)
                Next
            End Using
            Using t As TagLib.File = TagLib.File.Create(sFile)
                t.Tag.Title = p(1)
                t.Tag.Performers = New String() {p(2)}
                t.Save()
            End Using
        Next
        Return sDir
    End Function

    ' A browser for OpenBrowser: the installer stand-in copied under another name, which writes
    ' installed.txt beside itself with the arguments it got.
    Private Shared Function BrowserStandIn() As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "cas-browser-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Dim sExe As String = Path.Combine(sDir, "browser.exe")
        File.Copy(Path.Combine(StubServer.Root, "stubs/Installer/bin/Debug/net48/Installer.exe"), sExe)
        Return sExe
    End Function

    Private Shared Function BrowserGot(ByVal sExe As String) As String
        Dim sOut As String = Path.Combine(Path.GetDirectoryName(sExe), "installed.txt")
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until File.Exists(sOut) Or sw.ElapsedMilliseconds > 15000
            Thread.Sleep(50)
        Loop
        Thread.Sleep(100)
        Dim s As String = If(File.Exists(sOut), File.ReadAllText(sOut), "")
        File.Delete(sOut)
        Return s
    End Function

    ' clsSearchLyrics.SearchStart for one page of one site, on a BackgroundWorker's terms as
    ' FormMain.20's BGW_DoWork runs it.
    Private Shared Function SearchOnce(ByVal c As clsSearchLyrics) As clsSearchLyrics
        Dim bw As New BackgroundWorker With {.WorkerSupportsCancellation = True}
        c.SearchStart(bw, New DoWorkEventArgs(c))
        Return c
    End Function

    Private Shared Function NewSearch(ByVal sSite As String, ByVal sTitle As String, ByVal sArtist As String) As clsSearchLyrics
        Return New clsSearchLyrics With {.SearchSite = sSite, .Title = sTitle, .Artist = sArtist}
    End Function

#End Region

#Region "jobs"

    ' Job 15: the search button and a double-click on a song both search the enabled sites; the
    ' hits fill the result list with site and rank (** for title and artist both matching;
    ' LyricsMania reads no artist).
    <Theory>
    <InlineData("cmdSearch")>
    <InlineData("LV_DoubleClick")>
    Public Sub SearchListsTheHitsOfTheSites(ByVal sHow As String)
        Dim f As FormMain = Start()
        AppHost.Opt.bAutoStop = False
        f.OpenFolder(MakeSongs("01|Midnight Tram|Nora Vale"))
        LV(f).Items(0).Selected = True
        Application.DoEvents()
        Assert.Equal("Midnight Tram", Txt(f, "txtTitle").Text)
        AppHost.Opt.bDblClkSearch = True
        AppHost.Opt.bDblClkPlay = False
        Select Case sHow
            Case "cmdSearch" : AppHost.Ctl(Of Button)(f, "cmdSearch").PerformClick()
            Case "LV_DoubleClick" : AppHost.CallPrivate(f, sHow, LV(f), EventArgs.Empty)
        End Select
        WaitSearch()
        Assert.Equal({"Midnight Tram|A-Z Lyrics|**", "Midnight Tram|LyricsMania|A", "Midnight Tram|うたまっぷ|**"}, Rows(f).OrderBy(Function(s) s, StringComparer.Ordinal))
        Assert.Equal("", AppHost.Ctl(Of NoCopyTextBox)(f, "txtLyrics").Text)
        AppHost.DropForm()
    End Sub

    ' Job 15: with auto-stop the search stops at the first ** hit, selects it and fetches its
    ' lyrics into the pane.
    <Fact>
    Public Sub AutoStopFetchesTheFirstExactHit()
        Dim f As FormMain = Start()
        AppHost.Opt.bAutoStop = True
        AppHost.Opt.bDoubleEngine = False
        Search(f, "Midnight Tram", "Nora Vale")
        Assert.Equal({"Midnight Tram|うたまっぷ|**"}, Rows(f))
        Assert.True(LVLyrics(f).Items(0).Selected)
        Assert.Contains("Last tram rattles past the bakery light", AppHost.Ctl(Of NoCopyTextBox)(f, "txtLyrics").Text)
        AppHost.DropForm()
    End Sub

    ' Job 15: a search ends by ranking the sites (SortSitePoint); their times rank as numbers, as
    ' an INI file gives them back (trimmed): 9.00 seconds before 10.00.
    <Fact>
    Public Sub SitesRankByTheirTimesAsNumbers()
        Dim f As FormMain = Start()
        For Each c As clsSite In AppHost.Opt.dSite.Values
            c.sTime = "******" : c.lScore = 0
        Next
        AppHost.Opt.dSite("map").sTime = "10.00"
        AppHost.Opt.dSite("mania").sTime = "9.00"
        AppHost.CallPrivate(f, "SortSitePoint")
        Dim order As List(Of String) = AppHost.Opt.dSiteOrder.Values.ToList()
        Assert.True(order.IndexOf("mania") < order.IndexOf("map"))
        AppHost.DropForm()
    End Sub

    ' Job 15: after the search AutoCut trims the title (the simple cut) and searches once more;
    ' the trimmed search is not trimmed again.
    <Fact>
    Public Sub SearchIsRetriedOnceWithTheTrimmedTitle()
        Dim f As FormMain = Start()
        AppHost.Opt.bFAfterNoneTitle = False
        AppHost.Opt.bFAfterSimpleTitle = True
        AppHost.Opt.bFAfterRestart = True
        Dim iMark As Integer = web.Log.Count
        Search(f, "Paper Lanterns (Live) [Remix]", "")
        Assert.Equal("Paper Lanterns", Txt(f, "txtTitle").Text)
        Assert.Equal({"Paper Lanterns (Live) [Remix]", "Paper Lanterns"}, Queried(iMark, "www.utamap.com", "word", SJIS))
        Assert.Contains("Paper Lanterns|うたまっぷ|A", Rows(f))
        AppHost.DropForm()
    End Sub

    ' Job 15: the search button cancels a running search: the site being searched ends it and
    ' the sites after it are not searched.
    <Fact>
    Public Sub SearchButtonCancelsTheRunningSearch()
        Dim f As FormMain = Start()
        AppHost.Opt.bAutoStop = False
        AppHost.Opt.bDoubleEngine = False
        Dim cmd As Button = AppHost.Ctl(Of Button)(f, "cmdSearch")
        Dim iMark As Integer = web.Log.Count
        Txt(f, "txtTitle").Text = "Midnight Tram"
        Txt(f, "txtArtist").Text = "Nora Vale"
        cmd.PerformClick()
        Assert.Equal("go", cmd.Tag)
        cmd.PerformClick()
        WaitSearch()
        Assert.Equal("ready", cmd.Tag)
        Assert.Empty(Queried(iMark, "www.lyricsmania.com", "k", Latin1))
        Assert.DoesNotContain(Rows(f), Function(r) Not r.Contains("うたまっぷ"))
        AppHost.DropForm()
    End Sub

    ' Jobs 15 and 18: an empty title searches by artist on the sites that read one (LyricsMania
    ' does not), both empty search nothing, and a title no site holds ends as not found.
    <Theory>
    <InlineData("", "青井そら", "Blue Harbor|うたまっぷ|B,夕焼けの坂道|うたまっぷ|B", "found")>
    <InlineData("", "", "", "notfound")>
    <InlineData("Nowhere Song", "Nobody Here", "", "notfound")>
    Public Sub EmptyTitleSearchesByArtistAndNoHitEndsNotFound(ByVal sTitle As String, ByVal sArtist As String, ByVal sRows As String, ByVal sNI As String)
        Dim f As FormMain = Start()
        Dim iMark As Integer = web.Log.Count
        Search(f, sTitle, sArtist)
        Assert.Equal(sRows, String.Join(",", Rows(f).OrderBy(Function(s) s, StringComparer.Ordinal)))
        Assert.Equal(sNI, AppHost.Ctl(Of NotifyIcon)(f, "NI").Tag)
        If sTitle = "" Then Assert.Empty(Queried(iMark, "www.lyricsmania.com", "k", Latin1))
        AppHost.DropForm()
    End Sub

    ' Job 16: full-auto mode (tbAllAutoMode, or mnAutoSearch2 from the selected song on) searches
    ' each song without lyrics in turn, stops at its hit and saves the lyrics beside the song; a
    ' song no site holds stays without; compliance mode (the default) refuses the run.
    <Theory>
    <InlineData("mnAutoSearch_Click", False)>
    <InlineData("mnAutoSearch2_Click", False)>
    <InlineData("mnAutoSearch_Click", True)>
    Public Sub FullAutoSearchesEachSongAndSavesItsHit(ByVal sHandler As String, ByVal bCompliance As Boolean)
        Dim f As FormMain = Start()
        Dim sDir As String = MakeSongs("01|Midnight Tram|Nora Vale", "02|Nowhere Song|Nobody Here", "03|Blue Harbor|青井そら")
        f.OpenFolder(sDir)
        AppHost.Opt.bCompliance = bCompliance
        AppHost.Opt.bAllAutoStopSave = True
        Dim iFrom As Integer = 0
        If sHandler = "mnAutoSearch2_Click" Then
            iFrom = LV(f).Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "03.mp3").Index
            LV(f).Items(iFrom).Selected = True
        End If
        Dim expected As String() = LV(f).Items.Cast(Of ListViewItem)().Where(Function(i) i.Index >= iFrom And i.Text <> "02.mp3" And Not bCompliance).Select(Function(i) Path.ChangeExtension(i.Text, ".txt")).OrderBy(Function(s) s).ToArray()
        AppHost.CallPrivate(f, sHandler, Nothing, EventArgs.Empty)
        WaitSearch()
        Dim saved As String() = Directory.GetFiles(sDir, "*.txt").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s).ToArray()
        Assert.Equal(expected, saved)
        If Not bCompliance Then Assert.Contains("青い港に 朝がくる", File.ReadAllText(Path.Combine(sDir, "03.txt"), SJIS))
        Assert.False(CBool(AppHost.GetField(f, "bAllSearchMode")))
        AppHost.DropForm()
    End Sub

    ' Job 16: skip this song ends the song's search at once, without the retry after trimming
    ' and without its later sites, and full-auto goes on with the next song; skip this search
    ' ends only this search, so the retry with the trimmed title still runs.
    <Theory>
    <InlineData("cmdSkipThisSongClick", False)>
    <InlineData("cmdSkipThisSearch_Click", True)>
    Public Sub SkipEndsTheSongOrOnlyTheSearch(ByVal sHandler As String, ByVal bRetried As Boolean)
        Dim f As FormMain = Start()
        f.OpenFolder(MakeSongs("01|Paper Lanterns (Live)|The Quiet Orchards", "02|Midnight Tram (Live)|Nora Vale"))
        Dim titles As New Dictionary(Of String, String) From {{"01.mp3", "Paper Lanterns"}, {"02.mp3", "Midnight Tram"}}
        Dim first As ListViewItem = LV(f).Items(0)
        Dim second As ListViewItem = LV(f).Items(1)
        AppHost.Opt.bCompliance = False
        AppHost.Opt.bAllAutoStopSave = False
        AppHost.Opt.bAutoStop = False
        AppHost.Opt.bDoubleEngine = False
        AppHost.Opt.bFAllAfterNoneTitle = False
        AppHost.Opt.bFAllAfterSimpleTitle = True
        AppHost.Opt.bFAllAfterRestart = True
        Dim iMark As Integer = web.Log.Count
        AppHost.CallPrivate(f, "mnAutoSearch_Click", Nothing, EventArgs.Empty)
        AppHost.CallPrivate(f, sHandler, Nothing, EventArgs.Empty)
        WaitSearch()
        Dim words As String() = Queried(iMark, "www.utamap.com", "word", SJIS)
        Assert.Equal(bRetried, words.Contains(titles(first.Text)))
        Assert.Contains(titles(second.Text), words)
        Assert.Contains(CType(second.Tag, Dictionary(Of String, ListViewItem)).Values, Function(i) i.SubItems(4).Text = "LyricsMania")
        AppHost.DropForm()
    End Sub

    ' Job 15: the cut-before-search choices for title and artist load under their own names from
    ' the registry and from an INI file (the artist's was read into the title's).
    <Theory>
    <InlineData("")>
    <InlineData(".ini")>
    Public Sub CutBeforeSearchSettingsLoadUnderTheirOwnNames(ByVal sExt As String)
        Dim f As FormMain = Start()
        Dim args As String() = {}
        AppHost.Opt.bFPrevSimpleTitle = False
        AppHost.Opt.bFPrevSimpleArtist = True
        If sExt = "" Then
            f.SaveSet()
        Else
            Dim sFile As String = Path.Combine(Path.GetTempPath(), "cas" & Guid.NewGuid().ToString("N") & sExt)
            Assert.True(f.SaveSetIni(sFile))
            args = {"ini:" & sFile}
        End If
        AppHost.Restart(args)
        Assert.False(AppHost.Opt.bFPrevSimpleTitle)
        Assert.True(AppHost.Opt.bFPrevSimpleArtist)
        AppHost.DropForm()
    End Sub

    ' Job 17: special search through FormSpecialSearch by lyricist: the sites that search by
    ' lyricist (うたまっぷ) list that lyricist's songs, whatever the title boxes hold.
    <Fact>
    Public Sub SpecialSearchByLyricistListsTheLyricistsSongs()
        Dim f As FormMain = Start()
        Dim tm As New Windows.Forms.Timer With {.Interval = 50}
        Dim iTicks As Integer = 0
        AddHandler tm.Tick,
            Sub()
                iTicks += 1
                Dim dlg As FormSpecialSearch = Application.OpenForms.OfType(Of FormSpecialSearch)().FirstOrDefault()
                If dlg Is Nothing OrElse Not dlg.Visible Then
                    If iTicks > 200 Then tm.Stop()
                    Return
                End If
                tm.Stop()
                AppHost.Ctl(Of ComboBox)(dlg, "cmbItem").SelectedIndex = 2
                AppHost.Ctl(Of TextBox)(dlg, "txtKeyword").Text = "小瀬ゆう"
                AppHost.Ctl(Of Button)(dlg, "cmdSearch").PerformClick()
            End Sub
        tm.Start()
        Txt(f, "txtTitle").Text = "Midnight Tram"
        AppHost.CallPrivate(f, "cmdSpecialSearch_Click", Nothing, EventArgs.Empty)
        WaitSearch()
        Assert.Equal({"星を数えて|うたまっぷ|C"}, Rows(f))
        Assert.False(mod_Cassini2.bSpecialSearchMode)
        AppHost.DropForm()
    End Sub

    ' Job 18: the trim buttons cut the decoration from the title or artist (the simple cut at a
    ' bracket or "feat.", the keyword cut at a known keyword), or remove just the selected text.
    <Theory>
    <InlineData("txtTitle", "cmdCutTitle_Click", "Midnight Tram (Remix)", True, 0, 0, "Midnight Tram")>
    <InlineData("txtTitle", "cmdCutTitle_Click", "Blue Harbor (Remix)", False, 0, 0, "Blue Harbor (Remix)")>
    <InlineData("txtTitle", "cmdCutTitle_Click", "Blue Harbor (instrumental)", False, 0, 0, "Blue Harbor")>
    <InlineData("txtArtist", "cmdCutArtist_Click", "Nora Vale feat. Mara Quill", True, 0, 0, "Nora Vale")>
    <InlineData("txtArtist", "cmdCutArtist_Click", "ABCDE", True, 1, 2, "ADE")>
    Public Sub TrimButtonsCutTitleAndArtist(ByVal sBox As String, ByVal sHandler As String, ByVal sText As String, ByVal bSimple As Boolean, ByVal iSelStart As Integer, ByVal iSelLength As Integer, ByVal sExpected As String)
        Dim f As FormMain = Start()
        AppHost.Opt.bFBtnSimpleTitle = bSimple
        AppHost.Opt.bFBtnSimpleArtist = bSimple
        Dim t As TextBox = Txt(f, sBox)
        t.Text = sText
        t.Select(iSelStart, iSelLength)
        AppHost.CallPrivate(f, sHandler, Nothing, EventArgs.Empty)
        Assert.Equal(sExpected, t.Text)
        AppHost.DropForm()
    End Sub

    ' Job 19: the site menus choose the sites in use: all Japanese, all foreign, all, a
    ' my-select list, and the site: switch at start.
    <Theory>
    <InlineData("mnSelectAllJapaneseSites_Click", "map")>
    <InlineData("mnSelectAllAbroadSites_Click", "mania,az")>
    <InlineData("mnSelectAllSites_Click", "map,mania,az")>
    <InlineData("mnSelectMySelectSites2_Click", "map,az")>
    <InlineData("site:mania,az", "mania,az")>
    Public Sub SiteMenusChooseTheSites(ByVal sHow As String, ByVal sExpected As String)
        Dim f As FormMain
        If sHow.StartsWith("site:") Then
            f = AppHost.Start(sHow)
        Else
            f = Start()
            AppHost.Opt.sMySelect2 = "az|map"
            AppHost.CallPrivate(f, sHow, Nothing, EventArgs.Empty)
        End If
        Dim used As IEnumerable(Of String) = {"map", "mania", "az"}.Where(Function(k) AppHost.Opt.dSite(k).bUse)
        Assert.Equal(sExpected, String.Join(",", used))
        Assert.Equal(sHow.Contains("Japanese"), Not AppHost.Opt.dSite.Values.Any(Function(s) s.bUse And s.bAbroad))
        AppHost.DropForm()
    End Sub

    ' Job 19: the sites menu marks the my-select list (as the options dialog stores it) that
    ' the sites in use match.
    <Fact>
    Public Sub SiteMenuMarksTheMatchingMySelect()
        Dim f As FormMain = Start()
        AppHost.Opt.dSite("mania").bUse = False
        AppHost.Opt.sMySelect1 = "az|map"
        AppHost.CallPrivate(f, "conFavorite2_Opening", Nothing, New CancelEventArgs())
        Assert.True(AppHost.Ctl(Of ToolStripMenuItem)(f, "mnSelectMySelectSites1").Checked)
        AppHost.DropForm()
    End Sub

    ' Jobs 19 and 20: a left click on a site in the sites menu opens its top page in the browser
    ' the settings name; a right click switches the site on or off instead.
    <Fact>
    Public Sub SiteMenuOpensTheTopPageOrTogglesTheSite()
        Dim f As FormMain = Start()
        Dim sExe As String = BrowserStandIn()
        AppHost.Opt.sBrowserExePath = sExe
        AppHost.Opt.bUseAssociatedBrowser = False
        Dim item As ToolStripItem = AppHost.Ctl(Of ContextMenuStrip)(f, "conFavorite2_1").Items.Cast(Of ToolStripItem)().First(Function(i) CStr(i.Tag).StartsWith("map" & vbTab))
        AppHost.CallPrivate(f, "tbFavoriteMenu_MouseDown", item, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.Contains("arguments: http://www.utamap.com/", BrowserGot(sExe))
        Assert.True(AppHost.Opt.dSite("map").bUse)
        AppHost.CallPrivate(f, "tbFavoriteMenu_MouseDown", item, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        Assert.False(AppHost.Opt.dSite("map").bUse)
        AppHost.DropForm()
    End Sub

    ' Job 21: a stream (the list's only item is an http:// address) is searched on the stream
    ' sites; a romaji title is searched again in kana (family and given name swapped), and the
    ' site choice is put back afterwards.
    <Fact>
    Public Sub StreamTitleIsRetriedInKana()
        Dim f As FormMain = Start()
        LV(f).Items.Add("http://stream.example/live")
        AppHost.Opt.bSHOUTkana = True
        AppHost.Opt.sSHOUTsites = "map"
        AppHost.Opt.bSHOUTInverseFamilyName = True
        AppHost.Opt.bSHOUTget = False
        Dim iMark As Integer = web.Log.Count
        Search(f, "hoshi wo kazoete", "morikawa haru")
        Assert.Equal("ほしをかぞえて", Txt(f, "txtTitle").Text)
        Assert.Equal("はるもりかわ", Txt(f, "txtArtist").Text)
        Assert.Equal({"hoshi wo kazoete", "ほしをかぞえて"}, Queried(iMark, "www.utamap.com", "word", SJIS))
        Assert.Empty(Queried(iMark, "www.lyricsmania.com", "k", Latin1))
        Assert.True(AppHost.Opt.dSite("mania").bUse)
        AppHost.DropForm()
    End Sub

    ' Job 22: double-clicking a result fetches it into the lyrics pane with the header the code
    ' formats; the encoding item fetches a foreign page again in ISO-8859-1, here with empty info
    ' lines dropped; open in browser hands the page to the browser; clear empties the list.
    <Fact>
    Public Sub ResultIsFetchedAndShownWithTheResultOptions()
        Dim f As FormMain = Start()
        AppHost.Opt.bAutoStop = False
        Search(f, "Midnight Tram", "Nora Vale")
        Dim items As ListViewItem() = LVLyrics(f).Items.Cast(Of ListViewItem)().ToArray()
        Dim txtLyrics As NoCopyTextBox = AppHost.Ctl(Of NoCopyTextBox)(f, "txtLyrics")

        items.First(Function(i) i.SubItems(4).Text = "うたまっぷ").Selected = True
        AppHost.CallPrivate(f, "LVLyrics_DoubleClick", Nothing, EventArgs.Empty)
        Assert.StartsWith("Title:Midnight Tram" & vbCrLf & "Artist:Nora Vale" & vbCrLf & "Lyrics:Nora Vale" & vbCrLf & "Music:Felix Grange" & vbCrLf & vbCrLf & "Last tram rattles past the bakery light", txtLyrics.Text)
        Assert.EndsWith("@Distributer=うたまっぷ" & vbCrLf & "@LyricsURL=http://www.utamap.com/showkasi.php?surl=k-0005", txtLyrics.Text.TrimEnd())

        Dim mania As ListViewItem = items.First(Function(i) i.SubItems(4).Text = "LyricsMania")
        mania.Selected = True
        AppHost.Ctl(Of ToolStripMenuItem)(f, "mnLLOptDeleteNoInfoLine").Checked = True
        AppHost.CallPrivate(f, "mnLVLyricsCharTypeEurope_Click", Nothing, EventArgs.Empty)
        Assert.StartsWith("Title:Midnight Tram" & vbCrLf & "Artist:Nora Vale" & vbCrLf & vbCrLf & "Last tram rattles", txtLyrics.Text)

        Dim sExe As String = BrowserStandIn()
        AppHost.Opt.sBrowserExePath = sExe
        AppHost.Opt.bUseAssociatedBrowser = False
        AppHost.CallPrivate(f, "mnGetIE_Click", Nothing, EventArgs.Empty)
        Assert.Contains("arguments: " & mania.SubItems(6).Text, BrowserGot(sExe))

        AppHost.CallPrivate(f, "mnClearLyrics_Click", Nothing, EventArgs.Empty)
        Assert.Empty(Rows(f))
        AppHost.DropForm()
    End Sub

    ' Job 23: several results are fetched and saved beside the song, the first under the song's
    ' name and the next numbered: the ** results picked by rank in multi-select mode (where the
    ' results menu's item says so), or all; compliance mode refuses the saving.
    <Theory>
    <InlineData("mnSelectRankS", False, "01-1.txt,01.txt")>
    <InlineData("mnLVLyricsSaveAll", False, "01-1.txt,01-2.txt,01.txt")>
    <InlineData("mnLVLyricsSaveAll", True, "")>
    Public Sub SeveralResultsAreFetchedAndSaved(ByVal sHow As String, ByVal bCompliance As Boolean, ByVal sFiles As String)
        Dim f As FormMain = Start()
        Dim sDir As String = MakeSongs("01|Midnight Tram|Nora Vale")
        f.OpenFolder(sDir)
        LV(f).Items(0).Selected = True
        Application.DoEvents()
        AppHost.Opt.bAutoStop = False
        AppHost.Opt.bCompliance = bCompliance
        AppHost.SetField(f, "bComplianceMessage", True)
        AppHost.CallPrivate(f, "cmdSearch_Click", Nothing, EventArgs.Empty)
        WaitSearch()
        Assert.Equal(3, Rows(f).Length)
        If sHow = "mnSelectRankS" Then
            AppHost.Ctl(Of ToolStripMenuItem)(f, "mnLVLyricsMultiSelect").Checked = True
            AppHost.CallPrivate(f, "conMenu2_Opening", Nothing, New ComponentModel.CancelEventArgs)
            Assert.Equal("選択を連番で取得＆保存する", AppHost.Ctl(Of ToolStripMenuItem)(f, "mnLVLyricsSave").Text)
            AppHost.Ctl(Of ToolStripMenuItem)(f, sHow).PerformClick()
            Assert.Equal(2, LVLyrics(f).SelectedItems.Count)
            AppHost.CallPrivate(f, "mnLVLyricsSave_Click", Nothing, EventArgs.Empty)
        Else
            AppHost.CallPrivate(f, "mnLVLyricsSaveMulti_Click", Nothing, EventArgs.Empty)
        End If
        Assert.Equal(sFiles, String.Join(",", Directory.GetFiles(sDir, "*.txt").Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s, StringComparer.Ordinal)))
        AppHost.DropForm()
    End Sub

    ' Job 24: when lyricz is in use, CheckLyricz (run at start) reads the lyricz.info index into
    ' cLyricz: "artist - title" keys to the text pages; otherwise it fetches nothing.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub LyriczIndexIsReadWhenInUse(ByVal bUse As Boolean)
        Dim f As FormMain = Start()
        AppHost.Opt.bUseLyriczNow = bUse
        mod_Cassini2.cLyricz.dLyriczURL.Clear()
        AppHost.CallPrivate(f, "CheckLyricz")
        If bUse Then
            Assert.Equal("sample/hoshi.txt", mod_Cassini2.cLyricz.dLyriczURL("見本の歌手 - 星をかぞえて"))
            Assert.Equal("sampleband/morning.txt", mod_Cassini2.cLyricz.dLyriczURL("Sample Band - Morning Window"))
        Else
            Assert.Empty(mod_Cassini2.cLyricz.dLyriczURL)
        End If
        AppHost.DropForm()
    End Sub

#End Region

#Region "SearchStart and clsGetLyrics rules"

    ' The keyword: mode 1 the title, 2 the artist, 3 the longer, 4 the length rule (here a title
    ' of at least 5 characters); an empty title gives the artist; a site that reads no artist
    ' (LyricsMania) always gets the title.
    <Theory>
    <InlineData("map", 1, "Blue Harbor", "青井そら", "Blue Harbor")>
    <InlineData("map", 2, "Blue Harbor", "青井そら", "青井そら")>
    <InlineData("map", 3, "Blue Harbor", "青井そら", "Blue Harbor")>
    <InlineData("map", 4, "Blue Harbor", "青井そら", "Blue Harbor")>
    <InlineData("map", 1, "", "青井そら", "青井そら")>
    <InlineData("mania", 2, "Paper Lanterns", "The Quiet Orchards", "Paper Lanterns")>
    Public Sub KeywordModesChooseTheSearchWord(ByVal sSite As String, ByVal iMode As Integer, ByVal sTitle As String, ByVal sArtist As String, ByVal sWord As String)
        Start()
        AppHost.Opt.lKeywordDetail1 = 0
        AppHost.Opt.lKeywordDetail2 = 4
        AppHost.Opt.lKeywordDetail3 = 0
        AppHost.Opt.lKeywordDetail4 = 0
        Dim iMark As Integer = web.Log.Count
        Dim c As clsSearchLyrics = NewSearch(sSite, sTitle, sArtist)
        c.Keyword = iMode
        SearchOnce(c)
        If sSite = "map" Then
            Assert.Equal({sWord}, Queried(iMark, "www.utamap.com", "word", SJIS))
        Else
            Assert.Equal({sWord}, Queried(iMark, "www.lyricsmania.com", "k", Latin1))
        End If
        Assert.NotEmpty(c.Results)
        AppHost.DropForm()
    End Sub

    ' Paging: a page with a next link sets NextPage, keeps the next address in tCnt and counts
    ' Page up; the next call reads that page, and the last page clears them. With HitStop the
    ' page ends at the first exact (**) hit and no next page is taken.
    <Theory>
    <InlineData(False, "夕焼けの坂道,Blue Harbor", True)>
    <InlineData(True, "夕焼けの坂道", False)>
    Public Sub PagingAndHitStop(ByVal bHitStop As Boolean, ByVal sFirstPage As String, ByVal bNext As Boolean)
        Start()
        Dim c As clsSearchLyrics = NewSearch("map", "夕焼けの坂道", "青井そら")
        c.SpecialMode = 2
        c.SpecialWord = "の"
        c.HitStop = bHitStop
        SearchOnce(c)
        Assert.Equal(sFirstPage, String.Join(",", c.Results.Values.Select(Function(r) r.Title)))
        Assert.Equal("**", c.Results.Values.First().Lunk)
        Assert.True(c.Hit)
        Assert.Equal(bNext, c.NextPage)
        Assert.Equal(If(bNext, 2, 1), c.Page)
        Assert.Equal(bNext, c.tCnt > "")
        If bNext Then
            SearchOnce(c)
            Assert.Equal("星を数えて", String.Join(",", c.Results.Values.Select(Function(r) r.Title)))
            Assert.False(c.NextPage)
            Assert.Equal("", c.tCnt)
            Assert.Equal(1, c.Page)
        End If
        AppHost.DropForm()
    End Sub

    ' Results are the lyric pages of the site that fit the title (and the artist where both are
    ' known); a title no site holds gives none; a site searched by sample page (az) needs both
    ' title and artist and addresses the lyric page directly.
    <Theory>
    <InlineData("map", "Nowhere Song", "", "")>
    <InlineData("map", "Blue Harbor", "森川ハル", "")>
    <InlineData("map", "Blue Harbor", "青井そら", "k-0002|http://www.utamap.com/showkasi.php?surl=k-0002")>
    <InlineData("mania", "Paper Lanterns", "", "http://www.lyricsmania.com/paper_lanterns_lyrics_the_quiet_orchards.html|http://www.lyricsmania.com/paper_lanterns_lyrics_the_quiet_orchards.html")>
    <InlineData("az", "Midnight Tram", "", "")>
    <InlineData("az", "Nowhere Song", "Nobody Here", "")>
    <InlineData("az", "Midnight Tram", "Nora Vale", "http://www.azlyrics.com/lyrics/noravale/midnighttram.html|http://www.azlyrics.com/lyrics/noravale/midnighttram.html")>
    Public Sub ResultsAreTheSitesLyricPagesThatFit(ByVal sSite As String, ByVal sTitle As String, ByVal sArtist As String, ByVal sResult As String)
        Start()
        Dim c As clsSearchLyrics = SearchOnce(NewSearch(sSite, sTitle, sArtist))
        Assert.Equal(sResult, String.Join(",", c.Results.Values.Select(Function(r) r.Code & "|" & r.URL)))
        Assert.False(c.NextPage)
        AppHost.DropForm()
    End Sub

    ' clsGetLyrics reads the lyric pages of each served site key (map: the page and its lyrics
    ' script; mania and az: the page) into the formatted lyrics.
    <Theory>
    <InlineData("map", "k-0005", "http://www.utamap.com/showkasi.php?surl=k-0005", "Artist:Nora Vale|Lyrics:Nora Vale|Music:Felix Grange")>
    <InlineData("mania", "http://www.lyricsmania.com/midnight_tram_lyrics_nora_vale.html", "http://www.lyricsmania.com/midnight_tram_lyrics_nora_vale.html", "Artist:Nora Vale|Lyrics:|Music:")>
    <InlineData("az", "http://www.azlyrics.com/lyrics/noravale/midnighttram.html", "http://www.azlyrics.com/lyrics/noravale/midnighttram.html", "Artist:NORA VALE|Lyrics:|Music:")>
    Public Sub GetLyricsReadsTheServedPages(ByVal sSite As String, ByVal sCode As String, ByVal sURL As String, ByVal sHeader As String)
        Start()
        AppHost.Opt.bDeleteNoInfoLine = False
        Dim g As New clsGetLyrics With {.Site = sSite, .Code = sCode, .URL = sURL, .SiteName = sSite, .GCode = True}
        Dim sLyrics As String = ""
        g.GetLyrics(sLyrics, "", "")
        Assert.StartsWith("Title:Midnight Tram" & vbCrLf & sHeader.Replace("|", vbCrLf) & vbCrLf & vbCrLf & "Last tram rattles", sLyrics)
        Assert.Contains("Hold the rail and hold my hand" & vbCrLf & "Midnight tram to a sleeping land", sLyrics)
        AppHost.DropForm()
    End Sub

    ' TreatRepeat: a repeat mark whose count is no digit it reads (here a full-width ２) is left
    ' as it is, and the lyrics come back.
    <Fact>
    Public Sub RepeatMarkWithAFullWidthCountEnds()
        Dim g As New clsGetLyrics
        Dim t As Tasks.Task(Of Object) = Tasks.Task.Run(Function() AppHost.CallPrivate(g, "TreatRepeat", "※サビ※" & vbCrLf & "(※くり返し×２)"))
        Assert.True(t.Wait(10000), "TreatRepeat did not end")
        Assert.StartsWith("サビ", CStr(t.Result))
    End Sub

#End Region

End Class
