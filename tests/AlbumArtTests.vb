Imports System.Drawing
Imports System.Text
Imports System.Threading
Imports Cassini2

' Jobs 36-38: the album-art search window (FormAlbumArt), its setting presets
' (FormAlbumArtSetting) and the cover preview pane of FormMain, through the forms' own handlers
' and methods, against the stand-in sites albumart.org, images.google.co.jp, tower.jp and
' hmv.co.jp of stubs/WebServer (albums in data/albums.txt); the rules of the result-page readers.
Public Class AlbumArtTests
    Implements IClassFixture(Of StubServerFixture)

    Private ReadOnly web As StubServer

    Public Sub New(ByVal fx As StubServerFixture)
        web = fx.Server
    End Sub

#Region "helpers"

    ' A silent MPEG-1 Layer III song with an ID3v2 tag, optionally with a cover picture.
    Private Shared Sub MakeSong(ByVal sPath As String, ByVal sTitle As String, ByVal sArtist As String, ByVal sAlbum As String, Optional ByVal cover As Bitmap = Nothing)
        Directory.CreateDirectory(Path.GetDirectoryName(sPath))
        Using fs As New FileStream(sPath, FileMode.Create)
            For i As Integer = 1 To 100
                Dim b(416) As Byte
                b(0) = &HFF : b(1) = &HFB : b(2) = &H90 : b(3) = &H64
                fs.Write(b, 0, b.Length)
            Next
        End Using
        Using f As TagLib.File = TagLib.File.Create(sPath)
            f.Tag.Title = sTitle
            f.Tag.Performers = New String() {sArtist}
            f.Tag.Album = sAlbum
            If cover IsNot Nothing Then
                Using ms As New MemoryStream
                    cover.Save(ms, Imaging.ImageFormat.Jpeg)
                    f.Tag.Pictures = New TagLib.IPicture() {New TagLib.Picture(New TagLib.ByteVector(ms.ToArray())) With {.MimeType = "image/jpeg", .Type = TagLib.PictureType.FrontCover}}
                End Using
            End If
            f.Save()
        End Using
        File.SetLastWriteTime(sPath, New DateTime(2020, 1, 2, 3, 4, 5))
    End Sub

    ' A temp folder with three album folders: two albums the sites know (data/albums.txt) and
    ' one they don't.
    Private Shared Function MakeAlbums() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "aa" & Guid.NewGuid().ToString("N"))
        MakeSong(Path.Combine(d, "aozora/01.mp3"), "波の音", "青空ラジオ", "夏の終わりのメロディ")
        MakeSong(Path.Combine(d, "lanterns/01.mp3"), "Harbor Lights", "The Paper Lanterns", "Night Harbor")
        MakeSong(Path.Combine(d, "unknown/01.mp3"), "Quiet Song", "Nobody Band", "Nowhere Album")
        Return d
    End Function

    ' FormMain on the songs; the program's proxy leads to the stand-in; preset 1 searches all four
    ' sites, saves '%folder%\cover' as JPEG within 200 px and saves a perfect match by itself.
    Private Function StartOn(ParamArray args As String()) As FormMain
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim f As FormMain = AppHost.Start(args)
        With AppHost.Opt
            .bUseProxy = True
            .sProxyAddress = "127.0.0.1"
            .sProxyPort = web.Port.ToString()
            .lAlbumArtIndex = 1
        End With
        With AppHost.Opt.AlbumArt(1)
            .bAAOrg = True : .bGoogle = True : .bTower = True : .bHMV = True
            .bAutoStart = False
            .sImagePath = "%folder%\cover"
            .sExt = "jpg/png"
            .bSaveFormatChange = True : .iSaveFormatSize = 200 : .bSaveFormatShrink = True : .iSaveFormatQuality = 80
            .bAutoSave = True : .bNoConfirmAtAutoSave = True
        End With
        Return f
    End Function

    ' The album-art window as tbAlbumArt_Click opens it (its My.Forms instance), shown modelessly.
    Private Shared Function OpenAlbumArt() As FormAlbumArt
        Dim fa As FormAlbumArt = CType(AppHost.DefaultForm("FormAlbumArt"), FormAlbumArt)
        fa.Show()
        Application.DoEvents()
        Return fa
    End Function

    Private Shared Function AlbumOf(ByVal fa As FormAlbumArt, ByVal sAlbum As String) As clsAlbumData
        Return CType(AppHost.GetField(fa, "dAlbums"), Dictionary(Of String, clsAlbumData))(sAlbum)
    End Function

    ' A field of the program's objects (the album data and results keep theirs Friend).
    Private Shared Function Fld(ByVal obj As Object, ByVal sName As String) As Object
        Return AppHost.GetField(obj, sName)
    End Function

    Private Shared Function Results(ByVal cAD As clsAlbumData) As Dictionary(Of String, clsAlbumSearchResult)
        Return CType(Fld(cAD, "dResult"), Dictionary(Of String, clsAlbumSearchResult))
    End Function

    Private Shared Sub Click(ByVal frm As Form, ByVal sHandler As String)
        AppHost.CallPrivate(frm, sHandler, frm, EventArgs.Empty)
    End Sub

    Private Shared Function PicturesOf(ByVal sFile As String) As Integer
        Using tf As TagLib.File = TagLib.File.Create(sFile)
            Return tf.Tag.Pictures.Length
        End Using
    End Function

    ' A stand-in player program (stubs/DdePlayer): itunes or mediamonkey.
    Private Shared Function StartPlayer(ByVal sKind As String) As Process
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(Application.StartupPath, "DdePlayer.exe") & """ " & sKind)
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        Dim p As Process = Process.Start(psi)
        p.StandardOutput.ReadLine()
        Return p
    End Function

    Private Shared Sub QuitPlayer(ByVal p As Process)
        If p Is Nothing Then Return
        p.StandardInput.WriteLine("quit")
        If Not p.WaitForExit(5000) Then p.Kill()
    End Sub

    Private Shared Sub WaitUntil(ByVal cond As Func(Of Boolean))
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until cond() OrElse sw.ElapsedMilliseconds > 10000
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

#End Region

#Region "job 36: search, save, embed, delete, info, outside program, result page"

    ' Job 36 (done when): the full-auto search over all albums finds the two albums the sites know
    ' and saves their covers by the path template, shrunk to 200 px and re-encoded as JPEG (through
    ' a FileStream: Mono's GDI+ would write a file literally named 'folder\cover.jpg'), with the
    ' info .txt and the first song's time stamp; the album no site knows ends as not found.
    <Fact>
    Public Sub FullAutoSavesTwoCoversAndLeavesTheUnknownAlbumNotFound()
        Dim d As String = MakeAlbums()
        StartOn(Path.Combine(d, "aozora/01.mp3"), Path.Combine(d, "lanterns/01.mp3"), Path.Combine(d, "unknown/01.mp3"))
        AppHost.Opt.bAlbumArtInfoSave = True
        AppHost.Opt.sAlbumArtInfoCopy = "Title|Artist|ReleaseDate"
        AppHost.Opt.AlbumArt(1).bSameTimeStamp = True
        Dim fa As FormAlbumArt = OpenAlbumArt()
        Try
            Click(fa, "tbAllSearch_Click")
            For Each sFolder As String In {"aozora", "lanterns"}
                Dim sCover As String = Path.Combine(d, sFolder, "cover.jpg")
                Assert.True(File.Exists(sCover), sCover)
                Using img As Image = Image.FromFile(sCover)
                    Assert.Equal(New Size(200, 200), img.Size)
                    Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
                End Using
                Assert.Equal(New DateTime(2020, 1, 2, 3, 4, 5), File.GetLastWriteTime(sCover))
                Assert.True(File.Exists(Path.Combine(d, sFolder, "cover.txt")))
            Next
            Assert.Contains("Title : Night Harbor", File.ReadAllText(Path.Combine(d, "lanterns", "cover.txt"), Encoding.GetEncoding(932)))
            Assert.Empty(Directory.GetFiles(d))
            Assert.Empty(Directory.GetFiles(Path.Combine(d, "unknown"), "cover*"))
            Assert.Empty(Results(AlbumOf(fa, "Nowhere Album")))
            Assert.Equal("", Fld(AlbumOf(fa, "Nowhere Album"), "sFoundPerfect"))
            Assert.NotEmpty(Results(AlbumOf(fa, "Night Harbor")))
            ' the list's menu keeps the albums with results, then those without (none: it closes)
            Dim dAlbums As Dictionary(Of String, clsAlbumData) = CType(AppHost.GetField(fa, "dAlbums"), Dictionary(Of String, clsAlbumData))
            Click(fa, "mnExtractFoundAlbum_Click")
            Assert.Equal({"Night Harbor", "夏の終わりのメロディ"}, dAlbums.Keys.OrderBy(Function(k) k).ToArray())
            AppHost.Answering("OK", "", Sub() Click(fa, "mnExtractNotFoundAlbum_Click"))
            Assert.Empty(dAlbums)
        Finally
            fa.Close()
        End Try
    End Sub

    ' Job 36: a search and its auto-save write the cover to a file by the template, or embed it
    ' in the song through the iTunes or MediaMonkey stand-in; the preview's delete button
    ' (answered OK) removes it again.
    <Theory>
    <InlineData("file")>
    <InlineData("itunes")>
    <InlineData("mediamonkey")>
    Public Sub SearchSavesOrEmbedsTheCoverAndDeleteRemovesIt(ByVal sWhere As String)
        Dim d As String = MakeAlbums()
        Dim sSong As String = Path.Combine(d, "lanterns/01.mp3")
        Dim p As Process = If(sWhere = "file", Nothing, StartPlayer(sWhere))
        Try
            StartOn(sSong)
            AppHost.Opt.AlbumArt(1).biTunes = (sWhere = "itunes")
            AppHost.Opt.AlbumArt(1).bMediaMonkey = (sWhere = "mediamonkey")
            Dim fa As FormAlbumArt = OpenAlbumArt()
            Try
                Click(fa, "tbSearch_Click")
                Dim sCover As String = Path.Combine(d, "lanterns/cover.jpg")
                If sWhere = "file" Then
                    Assert.True(File.Exists(sCover))
                Else
                    Assert.False(File.Exists(sCover))
                    Assert.Equal(1, PicturesOf(sSong))
                End If
                Dim msgs As List(Of String) = AppHost.Answering("OK", "", Sub() Click(fa, "tbPicPreviewDelete_Click"))
                Assert.Single(msgs)
                If sWhere = "file" Then
                    Assert.False(File.Exists(sCover))
                Else
                    Assert.Equal(0, PicturesOf(sSong))
                End If
            Finally
                fa.Close()
            End Try
        Finally
            QuitPlayer(p)
        End Try
    End Sub

    ' Job 36: a cover dropped as a link whose URL ends in a query is saved by the template with
    ' the extension of the image's file name, not with the query.
    <Fact>
    Public Sub DroppedLinkWithAQuerySavesTheCoverByItsExtension()
        Dim d As String = MakeAlbums()
        StartOn(Path.Combine(d, "lanterns/01.mp3"))
        AppHost.Opt.AlbumArt(1).bSaveFormatChange = False
        Dim fa As FormAlbumArt = OpenAlbumArt()
        Try
            AppHost.CallPrivate(fa, "PicDDUrl", "http://www.albumart.org/images/AA0002_600x600.jpg?size=large")
            Assert.Equal({"cover.jpg"}, Directory.GetFiles(Path.Combine(d, "lanterns"), "cover*").Select(Function(s) Path.GetFileName(s)))
        Finally
            fa.Close()
        End Try
    End Sub

    ' Job 36: with the covers in iTunes (its stand-in), choosing another album shows its cover
    ' at once: the end of the cleared preview's load must not delete the cover just extracted.
    <Fact>
    Public Sub ChoosingAnotherAlbumShowsItsITunesCover()
        Dim d As String = MakeAlbums()
        MakeSong(Path.Combine(d, "lanterns/01.mp3"), "Harbor Lights", "The Paper Lanterns", "Night Harbor", New Bitmap(40, 30))
        Dim p As Process = StartPlayer("itunes")
        Try
            StartOn(Path.Combine(d, "aozora/01.mp3"), Path.Combine(d, "lanterns/01.mp3"))
            AppHost.Opt.AlbumArt(1).biTunes = True
            Dim fa As FormAlbumArt = OpenAlbumArt()
            Try
                Dim lv As ListView = AppHost.Ctl(Of ListView)(fa, "LV")
                Dim pic As PictureBox = AppHost.Ctl(Of PictureBox)(fa, "PicPreview")
                lv.SelectedItems(0).Selected = False
                lv.Items.Cast(Of ListViewItem).First(Function(x) x.Text = "Night Harbor").Selected = True
                WaitUntil(Function() Not CBool(Fld(fa, "bPicSync")) AndAlso CStr(Fld(fa, "PicPreviewPath")) = pic.ImageLocation)
                Assert.Equal(New Size(40, 30), pic.Image.Size)
            Finally
                fa.Close()
            End Try
        Finally
            QuitPlayer(p)
        End Try
    End Sub

    ' Job 36: the outside program button runs the set program (and waits for it) and the result
    ' list's 'open in browser' runs the set browser with the result page.
    <Fact>
    Public Sub OutsideProgramAndResultPageRunTheSetPrograms()
        Dim d As String = MakeAlbums()
        Dim sInstaller As String = Path.Combine(StubServer.Root, "stubs/Installer/bin/Debug/net48/Installer.exe")
        Dim sOuter As String = Path.Combine(d, "outer/AlbumArt.exe")
        Dim sBrowser As String = Path.Combine(d, "browser/browser.exe")
        For Each s As String In {sOuter, sBrowser}
            Directory.CreateDirectory(Path.GetDirectoryName(s))
            File.Copy(sInstaller, s)
        Next
        StartOn(Path.Combine(d, "lanterns/01.mp3"))
        With AppHost.Opt
            .sAlbumArtOuterExePath = sOuter
            .bAlbumArtOuterExeSync = True
            .sBrowserExePath = sBrowser
            .bUseAssociatedBrowser = False
        End With
        Dim fa As FormAlbumArt = OpenAlbumArt()
        Try
            Click(fa, "tbOuterExe_Click")
            Assert.True(File.Exists(Path.Combine(d, "outer/installed.txt")))
            Click(fa, "tbSearch_Click")
            AppHost.Ctl(Of ListView)(fa, "LVWeb").Items(0).Selected = True
            Click(fa, "mnWebBrowser_Click")
            WaitUntil(Function() File.Exists(Path.Combine(d, "browser/installed.txt")))
            Assert.True(File.Exists(Path.Combine(d, "browser/installed.txt")))
        Finally
            fa.Close()
        End Try
    End Sub

#End Region

#Region "job 37: presets"

    ' Job 37: in the settings dialog a preset is renamed (the 'create' of a preset) and changed,
    ' and OK keeps both on that preset (the rename's combo Tag must follow the new name); the
    ' album-art window chooses another preset; the choice and the presets are kept with the
    ' settings over a restart.
    <Fact>
    Public Sub PresetIsRenamedChangedChosenAndKept()
        StartOn()
        Dim fs As New FormAlbumArtSetting
        fs.Show()
        Application.DoEvents()
        Assert.Equal(80, AppHost.Ctl(Of TrackBar)(fs, "trbSaveFormatQuality").Value)
        AppHost.Answering("OK", "Covers", Sub() Click(fs, "btnSettingName_Click"))
        AppHost.Ctl(Of CheckBox)(fs, "chkAutoSave").Checked = False
        AppHost.Ctl(Of TextBox)(fs, "txtSaveFormatSize").Text = "300"
        Click(fs, "btnOK_Click")
        With AppHost.Opt.AlbumArt(1)
            Assert.Equal("Covers", .sName)
            Assert.False(.bAutoSave)
            Assert.Equal(300, .iSaveFormatSize)
            Assert.Equal(80, .iSaveFormatQuality)
        End With

        Dim fa As FormAlbumArt = OpenAlbumArt()
        Dim cmb As ToolStripComboBox = AppHost.Ctl(Of ToolStripComboBox)(fa, "tbcmbSetting")
        Assert.Equal("Covers", cmb.Items(0))
        cmb.SelectedIndex = 2
        Assert.Equal(3, AppHost.Opt.lAlbumArtIndex)
        fa.Close()

        AppHost.CloseForm()
        AppHost.Restart()
        Assert.Equal(3, AppHost.Opt.lAlbumArtIndex)
        Assert.Equal("Covers", AppHost.Opt.AlbumArt(1).sName)
        Assert.Equal(300, AppHost.Opt.AlbumArt(1).iSaveFormatSize)
    End Sub

#End Region

#Region "job 38: cover preview pane"

    ' Job 38: selecting a song fills the preview from the image file by the template and from the
    ' tag's cover (read through MediaInfo); next and back go round them, hide collapses the pane.
    <Fact>
    Public Sub PreviewShowsTheSavedCoverAndTheTagCoverNextBackHide()
        Dim d As String = Path.Combine(Path.GetTempPath(), "aap" & Guid.NewGuid().ToString("N"))
        Dim sSong As String = Path.Combine(d, "01.mp3")
        MakeSong(sSong, "Harbor Lights", "The Paper Lanterns", "Night Harbor", New Bitmap(30, 20))
        Using b As New Bitmap(40, 40)
            b.Save(Path.Combine(d, "cover.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        Dim f As FormMain = StartOn(d)
        AppHost.Opt.bAlbumArtPreview = True
        AppHost.Opt.dAlbumArtPreviewPath.Clear()
        AppHost.Opt.dAlbumArtPreviewPath.Add(1, "%folder%\cover")
        AppHost.Opt.dAlbumArtPreviewPath.Add(2, "%songfile%")
        ' The song is selected again (Start selected it before the preview was set up).
        Dim lv As ListView = AppHost.Ctl(Of ListView)(f, "LV")
        lv.Items(0).Selected = False
        Application.DoEvents()
        lv.Items(0).Selected = True
        Application.DoEvents()
        Dim pic As PictureBox = AppHost.Ctl(Of PictureBox)(f, "picPreview")
        Dim sc4 As SplitContainer = AppHost.Ctl(Of SplitContainer)(f, "SC4")
        Dim show As Func(Of Size) = Function()
                                        AppHost.CallPrivate(f, "PicRefresh")
                                        WaitUntil(Function() Not CBool(Fld(f, "bPicSync")))
                                        Return pic.Image.Size
                                    End Function

        Assert.Equal(2, AppHost.Opt.dAlbumArtPreviewNowPicturePath.Count)
        Assert.False(sc4.Panel2Collapsed)
        Assert.Equal(New Size(40, 40), show())
        AppHost.CallPrivate(f, "mnPicPreviewNext_Click", f, EventArgs.Empty)
        Assert.Equal(New Size(30, 20), show())
        AppHost.CallPrivate(f, "mnPicPreviewBack_Click", f, EventArgs.Empty)
        Assert.Equal(New Size(40, 40), show())
        AppHost.CallPrivate(f, "mnPicPreviewHide_Click", f, EventArgs.Empty)
        Assert.True(sc4.Panel2Collapsed)
        AppHost.DropForm()
    End Sub

#End Region

#Region "the result-page readers"

    ' A stand-in site's result page as the search fetches it.
    Private Function Fetch(ByVal sUrl As String, ByVal enc As Encoding) As String
        Using wc As New Net.WebClient
            wc.Proxy = New Net.WebProxy("127.0.0.1", web.Port)
            wc.Encoding = enc
            Return wc.DownloadString(sUrl)
        End Using
    End Function

    ' The album the window would search, as LoadLV builds it.
    Private Shared Function Album(ByVal sAlbum As String, ByVal sArtist As String) As clsAlbumData
        Dim cAD As New clsAlbumData
        Dim st As New clsStringTreat
        AppHost.SetField(cAD, "sAlbum", sAlbum)
        AppHost.SetField(cAD, "sArtist", sArtist)
        AppHost.SetField(cAD, "sAlbumOrgShort", st.FazzyString(sAlbum))
        AppHost.SetField(cAD, "sArtistOrgShort", st.FazzyString(sArtist))
        Return cAD
    End Function

    ' Each reader on its site's page for Night Harbor (600x600 cover): the result's page, title,
    ' artist, release date in yyyy-MM-dd, the largest image fetched for its size, a perfect
    ' match marked; a page without results adds nothing.
    <Theory>
    <InlineData("AnalizeAAOrg", "http://www.albumart.org/index.php?searchkey=The+Paper+Lanterns+Night+Harbor", "utf-8", "http://www.albumart.org/images/AA0002_600x600.jpg", "", 600)>
    <InlineData("AnalizeGoogle", "http://images.google.co.jp/images?q=Night+Harbor+The+Paper+Lanterns+CD", "utf-8", "http://www.albumart.org/images/AA0002_600x600.jpg", "", 600)>
    <InlineData("AnalizeTower", "http://tower.jp/search/advanced/item/search?artistName=The+Paper+Lanterns&itemName=Night+Harbor", "utf-8", "http://tower.jp/images/item/AA0002_480x480.jpg", "2010-03-10", 480)>
    <InlineData("AnalizeHMV", "http://www.hmv.co.jp/search/list/?artist=The+Paper+Lanterns&title=Night+Harbor", "shift_jis", "http://www.hmv.co.jp/image/jacket/AA0002_360x360.jpg", "2010-03-10", 360)>
    Public Sub ReadersTakeTheResultsOfTheirSitesPage(ByVal sReader As String, ByVal sUrl As String, ByVal sEnc As String, ByVal sImage As String, ByVal sRelease As String, ByVal iSize As Integer)
        StartOn()
        Dim fa As FormAlbumArt = OpenAlbumArt()
        Try
            Dim cAD As clsAlbumData = Album("Night Harbor", "The Paper Lanterns")
            AppHost.SetField(fa, "sDCResult", Fetch(sUrl, Encoding.GetEncoding(sEnc)))
            AppHost.CallPrivate(fa, sReader, cAD)
            Dim C As clsAlbumSearchResult = Results(cAD).Values.First(Function(x) CStr(Fld(x, "MaxImageUrl")) = sImage)
            Assert.Equal("Night Harbor", Fld(C, "Title"))
            Assert.Equal("The Paper Lanterns", Fld(C, "Artist"))
            Assert.Equal(sRelease, If(CStr(Fld(C, "ReleaseDate")), ""))
            Assert.True(CBool(Fld(C, "bImageFound")))
            Assert.Equal(New Size(iSize, iSize), Fld(C, "MaxImageSize"))
            Assert.Equal(999999, Fld(C, "iPoint"))
            Assert.Equal(Fld(C, "DetailPageURL"), Fld(cAD, "sFoundPerfect"))
            Assert.Equal(Results(cAD).Count, AppHost.Ctl(Of ListView)(fa, "LVWeb").Items.Count)

            Dim cNone As clsAlbumData = Album("Nowhere Album", "Nobody Band")
            AppHost.SetField(fa, "sDCResult", Fetch(sUrl.Replace("Night+Harbor", "Nowhere+Album").Replace("The+Paper+Lanterns", "Nobody+Band"), Encoding.GetEncoding(sEnc)))
            AppHost.CallPrivate(fa, sReader, cNone)
            Assert.Empty(Results(cNone))
        Finally
            fa.Close()
        End Try
    End Sub

#End Region

End Class
