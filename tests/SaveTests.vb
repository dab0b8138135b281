Imports System.Text
Imports Cassini2

' Jobs 25-29: save lyrics to a text file, embed them in the song's tag, run a program after
' saving, delete and copy/paste lyrics, through FormMain's own handlers and methods.
Public Class SaveTests

    ' ---- songs and the window ----

    ' A silent MPEG-1 Layer III song (frames of 417 bytes) with an ID3v2 tag.
    Private Shared Sub MakeSong(ByVal sPath As String, ByVal sTitle As String, ByVal sArtist As String, ByVal iTrack As Integer)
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
            f.Tag.Album = "アルバム"
            f.Tag.Track = CUInt(iTrack)
            f.Save()
        End Using
        File.SetLastWriteTime(sPath, New DateTime(2020, 1, 2, 3, 4, 5))
    End Sub

    ' A temp folder with song1.mp3 (さくら / 歌手A) and song2.mp3 (夜空 / 歌手B).
    Private Shared Function MakeSongs() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "save" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        MakeSong(Path.Combine(d, "song1.mp3"), "さくら", "歌手A", 1)
        MakeSong(Path.Combine(d, "song2.mp3"), "夜空", "歌手B", 2)
        Return d
    End Function

    ' Starts the program on the folder, with compliance mode off unless asked.
    Private Shared Function StartOn(ByVal sDir As String, Optional ByVal bCompliance As Boolean = False) As FormMain
        Dim f As FormMain = AppHost.Start(sDir)
        AppHost.Opt.bCompliance = bCompliance
        Return f
    End Function

    Private Shared Function LV(ByVal f As FormMain) As ListView
        Return AppHost.Ctl(Of ListView)(f, "LV")
    End Function

    Private Shared Function Lyrics(ByVal f As FormMain) As TextBox
        Return AppHost.Ctl(Of TextBox)(f, "txtLyrics")
    End Function

    ' Selects the song as a click in the list does.
    Private Shared Function SelectSong(ByVal f As FormMain, ByVal sFile As String) As ListViewItem
        Dim itm As ListViewItem = LV(f).Items(sFile)
        For Each i As ListViewItem In LV(f).Items
            If i IsNot itm Then i.Selected = False
        Next
        itm.Selected = True
        Application.DoEvents()
        Return itm
    End Function

    ' Lyrics as they arrive in the pane (from a site, a file or the clipboard).
    Private Shared Sub ShowLyrics(ByVal f As FormMain, ByVal s As String, Optional ByVal sComposerLyricist As String = "")
        Dim a() As String = (sComposerLyricist & vbTab).Split(CChar(vbTab))
        AppHost.CallPrivate(f, "SetText", s, 2, a(0), a(1))
    End Sub

    Private Shared Sub Click(ByVal f As FormMain, ByVal sHandler As String)
        AppHost.CallPrivate(f, sHandler, f, EventArgs.Empty)
    End Sub

    Private Shared Function TagOf(ByVal sFile As String) As TagLib.Tag
        Using f As TagLib.File = TagLib.File.Create(sFile)
            Return f.Tag
        End Using
    End Function

    ' A stand-in player program (stubs/DdePlayer) as the user starts it: itunes or mediamonkey.
    Private Shared Function StartPlayer(ByVal sKind As String) As Process
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(Application.StartupPath, "DdePlayer.exe") & """ " & sKind)
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        Dim p As Process = Process.Start(psi)
        p.StandardOutput.ReadLine()     ' "... stand-in running"
        Return p
    End Function

    Private Shared Sub QuitPlayer(ByVal p As Process)
        p.StandardInput.WriteLine("quit")
        If Not p.WaitForExit(5000) Then p.Kill()
    End Sub

    ' ---- job 25: save to a text file ----

    ' Job 25: the save button writes the pane's lyrics beside the song, in the chosen encoding
    ' (Shift-JIS; UTF-16 and UTF-8 with a BOM; the same without), with the song's time stamp.
    <Theory>
    <InlineData(0, 932, False)>
    <InlineData(1, 1200, True)>
    <InlineData(2, 65001, True)>
    <InlineData(3, 1200, False)>
    <InlineData(4, 65001, False)>
    Public Sub SaveButtonWritesTheLyricsInTheChosenEncoding(ByVal iCharType As Integer, ByVal iCodePage As Integer, ByVal bBOM As Boolean)
        Dim d As String = MakeSongs()
        Dim f As FormMain = StartOn(d)
        AppHost.Opt.lSaveCharType = iCharType
        Dim sSong As String = Path.Combine(d, "song1.mp3")
        SelectSong(f, sSong)
        Dim s As String = "さくら さくら" & vbCrLf & "やよいの空は ～"
        ShowLyrics(f, s)
        Click(f, "tbSave_Click")

        Dim enc As Encoding = Encoding.GetEncoding(iCodePage)
        Dim expected As New List(Of Byte)
        If bBOM Then expected.AddRange(enc.GetPreamble())
        expected.AddRange(enc.GetBytes(s))
        Dim sTxt As String = Path.Combine(d, "song1.txt")
        Assert.Equal(expected.ToArray(), File.ReadAllBytes(sTxt))
        Assert.Equal(File.GetLastWriteTime(sSong), File.GetLastWriteTime(sTxt))
        Assert.Equal("text16", LV(f).Items(sSong).ImageKey)
        AppHost.DropForm()
    End Sub

    ' Job 25 (GetLyricsFileName): the lyrics file's folder (beside the song, a fixed folder, the
    ' fixed folder plus a path from the tags), its name (song file, title, artist - title, a
    ' format with characters a file name can't hold replaced by "_") and extension (an existing
    ' file of a read extension wins over the save extension).
    <Theory>
    <InlineData(0, "", "", "", "{song}/song1.txt")>
    <InlineData(1, "", "", "", "{song}/さ_く_ら.txt")>
    <InlineData(2, "", "", "", "{song}/歌手A - さ_く_ら.txt")>
    <InlineData(3, "%track2% %title%.%ext%", "", "", "{song}/01 さ_く_ら.mp3.txt")>
    <InlineData(0, "", "fixed", "", "{lyr}/song1.txt")>
    <InlineData(2, "", "fixed", "%artist%\%album%", "{lyr}/歌手A/アルバム/歌手A - さ_く_ら.txt")>
    <InlineData(0, "", "", "kra", "{song}/song1.kra")>
    Public Sub LyricsFileNameFollowsTheFolderAndNameSettings(ByVal iName As Integer, ByVal sFormat As String, ByVal sFolder As String, ByVal sExtra As String, ByVal sExpected As String)
        Dim d As String = Path.Combine(Path.GetTempPath(), "save" & Guid.NewGuid().ToString("N"))
        Dim sLyr As String = Path.Combine(d, "lyr")
        Directory.CreateDirectory(sLyr)
        Dim sSong As String = Path.Combine(d, "song1.mp3")
        MakeSong(sSong, "さ/く:ら", "歌手A", 1)
        Dim f As FormMain = StartOn(d)
        With AppHost.Opt
            .lLyricsFileName = iName
            .sLyricsFileNameFormat = sFormat
            .sTxtExt = "txt"
            .bLyricsFolderSame = (sFolder = "")
            .sLyricsFolder = sLyr
            .bLyricsFolderPlusPath = sExtra.Contains("%")
            .sLyricsFolderPlusPath = sExtra
            If sExtra = "kra" Then
                .dLyricsExt.Clear() : .dLyricsExt.Add("kra", 0) : .dLyricsExt.Add("txt", 0)
                File.WriteAllText(Path.Combine(d, "song1.kra"), "x")
            End If
        End With

        Dim c As New clsInfo With {.sFilePath = sSong}
        c = CType(AppHost.CallPrivate(f, "GetLyricsFileName", c), clsInfo)
        Assert.Equal(sExpected.Replace("{song}", d).Replace("{lyr}", sLyr), c.sLyricsFileName.Replace("\", "/"))
        AppHost.DropForm()
    End Sub

    ' Job 25: a result fetched by a search is saved by itself (auto-save) into the song's lyrics
    ' file.
    <Fact>
    Public Sub FetchedLyricsAreSavedByThemselves()
        Dim d As String = MakeSongs()
        Dim f As FormMain = StartOn(d)
        SelectSong(f, Path.Combine(d, "song2.mp3"))
        AppHost.CallPrivate(f, "GetLyrics", True, "夜空の歌", False, "")
        Assert.Equal("夜空の歌", File.ReadAllText(Path.Combine(d, "song2.txt"), Encoding.GetEncoding(932)))
        Assert.True(CBool(AppHost.GetField(f, "bAutoSave")))
        AppHost.DropForm()
    End Sub

    ' Job 25: compliance mode (the default, bBasicCompliance) refuses saving with its message and
    ' disables the save and copy items; the settings' Compliance=False lifts it.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ComplianceModeRefusesSaving(ByVal bCompliance As Boolean)
        Dim d As String = MakeSongs()
        Dim sIni As String = Path.Combine(d, "set.ini")
        File.WriteAllText(sIni, If(bCompliance, "[Init]" & vbCrLf, "[Init]" & vbCrLf & "Compliance=False" & vbCrLf))
        Dim f As FormMain = AppHost.Start("ini:" & sIni, d)
        Assert.Equal(bCompliance, AppHost.Opt.bCompliance)

        SelectSong(f, Path.Combine(d, "song1.mp3"))
        ShowLyrics(f, "lyrics")
        Dim seen As List(Of String) = AppHost.Answering("", "", Sub() Click(f, "tbSave_Click"))
        Assert.Equal(Not bCompliance, File.Exists(Path.Combine(d, "song1.txt")))
        Assert.Equal(If(bCompliance, {"法令遵守のため、保存機能はなくなりました。"}, New String() {}), seen.ToArray())

        AppHost.CallPrivate(f, "conSave_Opening", f, New ComponentModel.CancelEventArgs())
        For Each sItem As String In {"mnSaveLyrics", "mnSaveLyricsA", "mnCopyLyricsA"}
            Assert.Equal(Not bCompliance, AppHost.Ctl(Of ToolStripMenuItem)(f, sItem).Enabled)
        Next
        AppHost.DropForm()
    End Sub

    ' Job 25: a target that can't be written (a folder stands where the file goes) gives the
    ' failure message; empty lyrics (nothing shown) save nothing and embed nothing.
    <Fact>
    Public Sub UnwritableTargetAndEmptyLyrics()
        Dim d As String = MakeSongs()
        Dim f As FormMain = StartOn(d)
        Dim sSong As String = Path.Combine(d, "song1.mp3")
        SelectSong(f, sSong)
        Directory.CreateDirectory(Path.Combine(d, "song1.txt"))
        ShowLyrics(f, "lyrics")
        Assert.Equal({"保存に失敗しました"}, AppHost.Answering("", "", Sub() Click(f, "tbSave_Click")).ToArray())

        SelectSong(f, Path.Combine(d, "song2.mp3"))
        Assert.True(Lyrics(f).ReadOnly)
        Click(f, "tbSave_Click")
        Assert.False(File.Exists(Path.Combine(d, "song2.txt")))
        Assert.False(CBool(AppHost.CallPrivate(f, "IncludeLyrics", Path.Combine(d, "song2.mp3"), "", False, "", "")))
        Assert.True(String.IsNullOrEmpty(TagOf(Path.Combine(d, "song2.mp3")).Lyrics))
        AppHost.DropForm()
    End Sub

    ' ---- job 26: embed in the song's tag ----

    ' Job 26: with embedding on, the save button writes lyrics, composer and lyricist into the
    ' song's tag through the hidden player control (WMP2), writes no text file, and selecting the
    ' song again shows the embedded lyrics.
    <Fact>
    Public Sub SaveEmbedsLyricsThroughThePlayerControl()
        Dim d As String = MakeSongs()
        Dim f As FormMain = StartOn(d)
        With AppHost.Opt
            .bGetUSLT = True : .bIncludingLyrics = True
            .bIncludingComposer = True : .bIncludingLyricist = True
        End With
        Dim sSong As String = Path.Combine(d, "song1.mp3")
        SelectSong(f, sSong)
        ShowLyrics(f, "埋め込み" & vbCrLf & "二行目", "作曲者" & vbTab & "作詞者")
        Click(f, "tbSave_Click")

        Dim t As TagLib.Tag = TagOf(sSong)
        Assert.Equal("埋め込み" & vbCrLf & "二行目", t.Lyrics)
        Assert.Equal({"作曲者"}, t.Composers)
        Using tf As TagLib.File = TagLib.File.Create(sSong)
            Dim id3 As TagLib.Id3v2.Tag = CType(tf.GetTag(TagLib.TagTypes.Id3v2), TagLib.Id3v2.Tag)
            Assert.Equal("作詞者", TagLib.Id3v2.TextInformationFrame.Get(id3, "TEXT", False).ToString())
        End Using
        Assert.False(File.Exists(Path.Combine(d, "song1.txt")))
        Assert.Equal("uslt16", LV(f).Items(sSong).ImageKey)

        SelectSong(f, Path.Combine(d, "song2.mp3"))
        SelectSong(f, sSong)
        Assert.Equal("埋め込み" & vbCrLf & "二行目", Lyrics(f).Text)

        ' Job 28: deleting the embedded lyrics through the same control empties them.
        Dim bDeleted As Boolean
        AppHost.Answering("", "", Sub() bDeleted = CBool(AppHost.CallPrivate(f, "DeleteUSLTLyricsFile", LV(f).Items(sSong), False)))
        Assert.True(bDeleted)
        Assert.True(String.IsNullOrEmpty(TagOf(sSong).Lyrics))
        AppHost.DropForm()
    End Sub

    ' Jobs 26 and 28: through MediaMonkey (clsMediaMonkey over SongsDB, the stand-in player
    ' running) and iTunes (GetiTunes over iTunesLib), lyrics go into the tag and are read back, and
    ' deleting the embedded lyrics (the menu item's method, below its confirmation) takes them out.
    <Theory>
    <InlineData("mediamonkey")>
    <InlineData("itunes")>
    Public Sub EmbedAndDeleteThroughMediaMonkeyAndiTunes(ByVal sPlayer As String)
        Dim d As String = MakeSongs()
        Dim p As Process = StartPlayer(sPlayer)
        Try
            Dim f As FormMain = StartOn(d)
            With AppHost.Opt
                .bGetUSLT = True : .bIncludingLyrics = True
                .bIncludingByMM = (sPlayer = "mediamonkey")
            End With
            Dim sSong As String = Path.Combine(d, "song2.mp3")
            If sPlayer = "itunes" Then
                Assert.True(New GetiTunes().SetLyrics2(sSong, "iTunes lyrics"))
                Assert.Equal("iTunes lyrics", New GetiTunes().GetLyrics(sSong))
                AppHost.Opt.bIncludingByiTunes = True
            Else
                Assert.True(CBool(AppHost.CallPrivate(f, "IncludeLyrics", sSong, "MM lyrics", False, "", "")))
                Assert.Equal("MM lyrics", CStr(AppHost.CallPrivate(f, "GetIncludedLyrics", sSong)))
            End If
            Assert.True(TagOf(sSong).Lyrics > "")

            Dim itm As ListViewItem = SelectSong(f, sSong)
            Dim bDeleted As Boolean
            AppHost.Answering("", "", Sub() bDeleted = CBool(AppHost.CallPrivate(f, "DeleteUSLTLyricsFile", itm, False)))
            Assert.True(bDeleted)
            Assert.True(String.IsNullOrEmpty(TagOf(sSong).Lyrics))
            AppHost.DropForm()
        Finally
            QuitPlayer(p)
        End Try
    End Sub

    ' ---- job 27: run a program after saving ----

    ' Job 27: after a save the set program runs with %fullpath% %folder% %filename% %ext% filled in,
    ' unaltered also where a folder name holds "$$".
    <Theory>
    <InlineData("")>
    <InlineData(" $$")>
    Public Sub SavingRunsTheSetProgram(ByVal sFolderEnd As String)
        Dim d As String = MakeSongs()
        If sFolderEnd > "" Then Directory.Move(d, d & sFolderEnd) : d &= sFolderEnd
        Dim sOut As String = Path.Combine(d, "ran.txt")
        Dim f As FormMain = StartOn(d)
        With AppHost.Opt
            .bExecuteOnSaved = True
            .sExecutePathOnSaved = "/bin/sh"
            .sCommandLineOnSaved = "-c ""echo '%FullPath%|%folder%|%filename%|%ext%' > '" & sOut & "'"""
        End With
        SelectSong(f, Path.Combine(d, "song2.mp3"))
        ShowLyrics(f, "lyrics")
        Click(f, "tbSave_Click")
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until File.Exists(sOut) AndAlso File.ReadAllText(sOut).EndsWith(vbLf) OrElse sw.ElapsedMilliseconds > 5000
            Threading.Thread.Sleep(50)
        Loop
        Assert.Equal(Path.Combine(d, "song2.txt") & "|" & d & "|song2|.txt" & vbLf, File.ReadAllText(sOut))
        AppHost.DropForm()
    End Sub

    ' ---- job 28: delete lyrics ----

    ' Job 28: the delete-text-lyrics item removes the song's lyrics file (Mono has no recycle bin:
    ' the file is deleted) and the song shows no lyrics; the other song's file stays.
    <Fact>
    Public Sub DeleteItemRemovesTheLyricsFile()
        Dim d As String = MakeSongs()
        File.WriteAllText(Path.Combine(d, "song1.txt"), "one", Encoding.GetEncoding(932))
        File.WriteAllText(Path.Combine(d, "song2.txt"), "two", Encoding.GetEncoding(932))
        Dim f As FormMain = StartOn(d)
        SelectSong(f, Path.Combine(d, "song1.mp3"))
        Assert.Equal("one", Lyrics(f).Text)
        Click(f, "mnDeleteTextLyrics_Click")
        Assert.False(File.Exists(Path.Combine(d, "song1.txt")))
        Assert.True(File.Exists(Path.Combine(d, "song2.txt")))
        Assert.Equal("", Lyrics(f).Text)
        AppHost.DropForm()
    End Sub

    ' ---- job 29: copy and paste ----

    ' Job 29: copy with time tags (save menu and list menu), copy without them, and paste from the
    ' clipboard, which saves at once.
    <Fact>
    Public Sub CopyWithAndWithoutTimeTagsAndPasteSaves()
        Dim d As String = MakeSongs()
        Dim f As FormMain = StartOn(d)
        SelectSong(f, Path.Combine(d, "song1.mp3"))
        Dim s As String = "[00:01.00]さくら" & vbCrLf & "[00:05.50]やよい"
        ShowLyrics(f, s)
        Click(f, "mnCopyLyricsA_Click")
        Assert.Equal(s, Clipboard.GetText())
        Click(f, "mnCopyLyricsB_Click")
        Assert.Equal("さくら" & vbCrLf & "やよい", Clipboard.GetText())
        Clipboard.Clear()
        Click(f, "mnCopyLyrics_Click")
        Assert.Equal(s, Clipboard.GetText())

        SelectSong(f, Path.Combine(d, "song2.mp3"))
        ' Text copied in another program (xclip): Mono gives its own clipboard text back to
        ' DataFormats.Text as ASCII.
        Dim psi As New ProcessStartInfo("xclip", "-selection clipboard") With {.UseShellExecute = False, .RedirectStandardInput = True}
        Using x As Process = Process.Start(psi)
            Dim b() As Byte = Encoding.UTF8.GetBytes("貼り付け")
            x.StandardInput.BaseStream.Write(b, 0, b.Length)
            x.StandardInput.Close()
            x.WaitForExit()
        End Using
        Click(f, "mnPasteLyrics_Click")
        Assert.Equal("貼り付け", File.ReadAllText(Path.Combine(d, "song2.txt"), Encoding.GetEncoding(932)))
        AppHost.DropForm()
    End Sub

End Class
