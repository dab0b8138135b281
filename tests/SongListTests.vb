Imports System.Text
Imports Cassini2

' Jobs 6-14: the song list (open folders, files and playlists, read tags, select a song, import a
' player's playlist, the list's menu), through FormMain's own code; then the rules of the playlist
' readers and the cue sheet branches.
Public Class SongListTests

    ' ---- songs and lists made for each test in a new temporary folder ----

    Private Shared Function NewDir() As String
        ' Each call makes its own empty folder under the temp path, named by a GUID in "N" form
        ' (32 hex digits, no dashes), so tests never see each other's songs, lists or output
        ' files.
        Dim d As String = Path.Combine(Path.GetTempPath(), "songs" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ' Silent MPEG-1 Layer III frames with an ID3v2 tag.
    Private Shared Function Mp3(ByVal sPath As String, ByVal sTitle As String, ByVal sArtist As String) As String
        ' The parent folder is made first so that nested paths such as sub/deeper/d.mp3 can be
        ' written straight from Library.
        Directory.CreateDirectory(Path.GetDirectoryName(sPath))
        Using fs As New FileStream(sPath, FileMode.Create)
            ' Writes 100 frames of 417 bytes each (b(416) has indexes 0 to 416), or 41,700 bytes.
            ' Only the four header bytes of each frame are set and the rest stay zero, which gives
            ' TagLib audio to recognise before a tag is added.
            For i As Integer = 1 To 100
                Dim b(416) As Byte
                b(0) = &HFF : b(1) = &HFB : b(2) = &H90 : b(3) = &H64
                fs.Write(b, 0, b.Length)
            Next
        End Using
        ' TagLib reopens the file just written and saves the tag into it. The album "Album of "
        ' plus the title and the track 3 are what the M3U test and Job10 read back, as "Album of
        ' さくら" and "3".
        Using t As TagLib.File = TagLib.File.Create(sPath)
            t.Tag.Title = sTitle
            t.Tag.Performers = New String() {sArtist}
            t.Tag.Album = "Album of " & sTitle
            t.Tag.Track = 3
            t.Save()
        End Using
        Return sPath
    End Function

    ' A FLAC file of a STREAMINFO and a Vorbis comment block (no audio frames).
    Private Shared Function Flac(ByVal sPath As String, ParamArray comments As String()) As String
        ' The "fLaC" marker comes first. Then comes a metadata block header: a first byte of 0
        ' (per the FLAC format, a STREAMINFO block that is not the last), followed by the 24-bit
        ' length 34, which matches the 34 bytes of si (Dim si(33)).
        Using fs As New FileStream(sPath, FileMode.Create)
            fs.Write(Encoding.ASCII.GetBytes("fLaC"), 0, 4)
            Dim si(33) As Byte
            si(0) = &H10 : si(2) = &H10 : si(10) = &HA : si(11) = &HC4 : si(12) = &H42 : si(13) = &HF0 : si(15) = 1 : si(16) = &HAC : si(17) = &H44
            fs.Write(New Byte() {0, 0, 0, 34}, 0, 4)
            fs.Write(si, 0, 34)
            ' The Vorbis comment body is built in memory first, because its length must be written
            ' before it. It holds the vendor length 2 and the vendor "mk", then the comment count,
            ' then each comment as a length followed by its bytes. BitConverter writes these
            ' lengths in the machine's byte order, which is little-endian on the usual hosts, as
            ' Vorbis comments expect.
            Dim ms As New MemoryStream
            ms.Write(BitConverter.GetBytes(2), 0, 4) : ms.Write(Encoding.ASCII.GetBytes("mk"), 0, 2)
            ms.Write(BitConverter.GetBytes(comments.Length), 0, 4)
            For Each c As String In comments
                ' The length is the UTF-8 byte count, not the character count, so Japanese values
                ' or a CUESHEET with line breaks are framed correctly.
                Dim cb() As Byte = Encoding.UTF8.GetBytes(c)
                ms.Write(BitConverter.GetBytes(cb.Length), 0, 4) : ms.Write(cb, 0, cb.Length)
            Next
            Dim vb() As Byte = ms.ToArray()
            ' In the FLAC format, header byte &H84 has its high bit set to mark the last metadata
            ' block, and its low bits give type 4, the Vorbis comment. The length follows as
            ' 24-bit big-endian. For example, "TITLE=Plain" and "ARTIST=Solo" give
            ' 4+2+4+(4+11)+(4+11) = 40 bytes, so the header is 84 00 00 28.
            fs.Write(New Byte() {&H84, CByte((vb.Length >> 16) And 255), CByte((vb.Length >> 8) And 255), CByte(vb.Length And 255)}, 0, 4)
            fs.Write(vb, 0, vb.Length)
        End Using
        Return sPath
    End Function

    ''' <summary>
    ''' Code page 932 is Shift-JIS. The lyrics beside a.mp3, the playlists and the hand-built ID3v1
    ''' title are written in it, and the exported playlist is read back with it in Job14.
    ''' </summary>
    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding(932)

    ' The list's rows as "file name|title|artist".
    Private Shared Function Rows(ByVal f As FormMain) As String()
        ' Column 0 is the file name, sub-item 3 the title and sub-item 4 the artist. The rows keep
        ' the list's own order, so a test that does not sort them also checks the order the list
        ' shows.
        Return AppHost.Ctl(Of ListView)(f, "LV").Items.Cast(Of ListViewItem)().
            Select(Function(i) i.Text & "|" & i.SubItems(3).Text & "|" & i.SubItems(4).Text).ToArray()
    End Function

    Private Shared Function LV(ByVal f As FormMain) As ListView
        Return AppHost.Ctl(Of ListView)(f, "LV")
    End Function

    ' Presses the OK/Open/Save button of the next modal dialog once it shows, on what it proposes
    ' (a message box without one is closed); type runs first (it may type file names into a file
    ' dialog, or read the dialog).
    Private Shared tmAccept As Timer

    ''' <summary>
    ''' Must be armed before the call that opens the dialog, because ShowDialog blocks the test. The
    ''' modal message loop still dispatches WinForms timer ticks on the UI thread, so the tick runs
    ''' while the dialog is up. Stopping an earlier timer leaves only one answer pending.
    ''' </summary>
    Private Shared Sub AcceptNextDialog(Optional ByVal type As Action = Nothing)
        If tmAccept IsNot Nothing Then tmAccept.Stop()
        Dim t As New Timer With {.Interval = 100}
        tmAccept = t
        AddHandler t.Tick, Sub()
                               For Each fm As Form In Application.OpenForms
                                   ' The timer is stopped before anything else, so a message box
                                   ' that the click itself opens is not answered too. Type runs
                                   ' before the press, so typed names are already in the box when
                                   ' OK reads them.
                                   If fm.Modal Then
                                       t.Stop()
                                       If type IsNot Nothing Then type()
                                       ' The accept button is pressed on whatever the dialog
                                       ' proposes. A modal form without one, such as a plain
                                       ' message box, is just closed.
                                       If fm.AcceptButton IsNot Nothing Then CType(fm.AcceptButton, Button).PerformClick() Else fm.Close()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ' Types the files, quoted, into a file dialog's name box.
    Private Shared Sub TypeFiles(ByVal dlg As FileDialog, ParamArray files As String())
        ' Reads the file dialog's private name box by reflection through AppHost.AnyMember. Each
        ' path is quoted and the paths are joined by spaces, for example "/t/b.flac" "/t/a.mp3",
        ' so a multi-select dialog returns them in that order.
        Dim box As ComboBox = CType(GetType(FileDialog).GetField("fileNameComboBox", AppHost.AnyMember).GetValue(dlg), ComboBox)
        box.Text = String.Join(" ", files.Select(Function(s) """" & s & """"))
    End Sub

    ' A small folder: a.mp3 (ID3v2, lyrics file beside it), b.flac (Vorbis comments, embedded
    ' lyrics), notes.txt, sub/c live.mp3, sub/deeper/d.mp3.
    Private Shared Function Library() As String
        ' notes.txt and a.txt are not song extensions, so the folder filters drop them. a.txt, in
        ' Shift-JIS, is the lyrics file beside a.mp3. The LYRICS comment of b.flac is its embedded
        ' lyrics, and its TRACKNUMBER 5 is what the KBM test expects.
        Dim d As String = NewDir()
        Mp3(Path.Combine(d, "a.mp3"), "さくら", "歌手A")
        File.WriteAllText(Path.Combine(d, "a.txt"), "さくら さくら" & vbCrLf & "やよいの空は" & vbCrLf, SJIS)
        Flac(Path.Combine(d, "b.flac"), "TITLE=Blue Sky", "ARTIST=Band B", "ALBUM=Album B", "TRACKNUMBER=5", "LYRICS=Blue sky above")
        File.WriteAllText(Path.Combine(d, "notes.txt"), "not a song")
        Mp3(Path.Combine(d, "sub", "c live.mp3"), "Night Song", "Singer C")
        Mp3(Path.Combine(d, "sub", "deeper", "d.mp3"), "Deep", "Singer D")
        Return d
    End Function

    ' ---- one test per job ----

    <Fact>
    Public Sub Job6_FolderButtonOpensTheFolderThroughItsFilters()
        ' bSubFolder with b1SubFolder means one level down: sub/c live.mp3 is opened, but
        ' sub/deeper/d.mp3 is not. NowFol is set so the folder dialog proposes d, and
        ' AcceptNextDialog takes that proposal.
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.bSubFolder = True
        AppHost.Opt.b1SubFolder = True
        AppHost.SetField(f, "NowFol", d)
        AcceptNextDialog()
        AppHost.CallPrivate(f, "tbFolder_Click", f, EventArgs.Empty)
        ' the extension filter drops notes.txt and a.txt; one level of subfolders only
        Assert.Equal({"a.mp3|さくら|歌手A", "b.flac|Blue Sky|Band B", "c live.mp3|Night Song|Singer C"}, Rows(f).OrderBy(Function(s) s).ToArray())
        ' After opening, the remembered folder is still the chosen one.
        Assert.Equal(d, AppHost.GetField(f, "NowFol"))
    End Sub

    ''' <summary>
    ''' The cases run as follows. Without subfolders, only the top two songs open. With subfolders
    ''' but not b1SubFolder, all four depths open. "*live*" is a wildcard when bFilterReg is off,
    ''' and "^[ab]\." is a regular expression when it is on. "([" is no valid expression, and the
    ''' test expects an empty list rather than a failure.
    ''' </summary>
    <Theory>
    <InlineData(False, False, "", False, "a.mp3,b.flac")>
    <InlineData(True, False, "", False, "a.mp3,b.flac,c live.mp3,d.mp3")>
    <InlineData(True, True, "*live*", False, "c live.mp3")>
    <InlineData(True, True, "^[ab]\.", True, "a.mp3,b.flac")>
    <InlineData(True, True, "([", True, "")>
    Public Sub OpenFolderSubfolderAndNameFilters(ByVal bSub As Boolean, ByVal bFilter As Boolean, ByVal sFilter As String, ByVal bReg As Boolean, ByVal sExpected As String)
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.bSubFolder = bSub
        AppHost.Opt.b1SubFolder = False
        AppHost.Opt.bFilter = bFilter
        AppHost.Opt.sFilter = sFilter
        AppHost.Opt.bFilterReg = bReg
        f.OpenFolder(d)
        Assert.Equal(sExpected, String.Join(",", LV(f).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s)))
    End Sub

    ''' <summary>
    ''' A folder given to Start opens as on the command line. Opening an empty folder then clears
    ''' both the list and the title box. A path that does not exist, given on the command line,
    ''' leaves the list empty.
    ''' </summary>
    <Fact>
    Public Sub AnEmptyFolderClearsTheListAndAMissingOneOnTheCommandLineOpensNothing()
        Dim d As String = Library()
        Dim e As String = Path.Combine(d, "empty")
        Directory.CreateDirectory(e)
        Dim f As FormMain = AppHost.Start(d)
        Assert.True(LV(f).Items.Count > 0)
        AppHost.SetField(f, "NowFol", e)
        AcceptNextDialog()
        AppHost.CallPrivate(f, "tbFolder_Click", f, EventArgs.Empty)
        Assert.Empty(LV(f).Items)
        Assert.Equal("", AppHost.Ctl(Of TextBox)(f, "txtTitle").Text)
        f = AppHost.Start(Path.Combine(d, "missing"))
        Assert.Empty(LV(f).Items)
    End Sub

    ''' <summary>
    ''' Only a.mp3 and b.flac sit at the top level, so 2 rows. The DragEventArgs key state 0 means
    ''' no Ctrl is held. one.m3u names "sub\c live.mp3" relative to its own folder.
    ''' </summary>
    <Fact>
    Public Sub Job6_CommandLineFolderAndDropOpenTheSongs()
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start(d)
        Assert.Equal(2, LV(f).Items.Count)
        ' a drop without Ctrl replaces the list: files go to OpenFiles, a playlist is opened too
        File.WriteAllText(Path.Combine(d, "one.m3u"), "sub\c live.mp3" & vbCrLf, SJIS)
        Dim data As New DataObject(DataFormats.FileDrop, New String() {Path.Combine(d, "a.mp3"), Path.Combine(d, "one.m3u")})
        AppHost.CallPrivate(f, "LV_DragDrop", LV(f), New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal({"a.mp3", "c live.mp3"}, LV(f).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray())
        ' a dropped folder opens the folder and ignores the files dropped with it
        data = New DataObject(DataFormats.FileDrop, New String() {Path.Combine(d, "a.mp3"), Path.Combine(d, "sub")})
        AppHost.CallPrivate(f, "LV_DragDrop", LV(f), New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal({"c live.mp3"}, LV(f).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
    End Sub

    ' A click on the track column sorts the list by number; a song without one comes first.
    <Fact>
    Public Sub TrackColumnSortsASongWithoutANumberFirst()
        ' e.flac has a title but no TRACKNUMBER. Column 6 is the track column, so the expected
        ' order is e.flac (none), then a.mp3 (3), then b.flac (5).
        Dim d As String = Library()
        Flac(Path.Combine(d, "e.flac"), "TITLE=No Number")
        Dim f As FormMain = AppHost.Start(d)
        AppHost.CallPrivate(f, "LV_ColumnClick", LV(f), New ColumnClickEventArgs(6))
        Assert.Equal({"e.flac", "a.mp3", "b.flac"}, LV(f).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
    End Sub

    <Fact>
    Public Sub Job7_FileButtonOpensTheChosenSongs()
        ' The names are typed b.flac first, and the rows keep that order. The title box shows the
        ' first opened song, "Blue Sky".
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start()
        Dim ofd As OpenFileDialog = AppHost.Ctl(Of OpenFileDialog)(f, "OFD")
        AcceptNextDialog(Sub() TypeFiles(ofd, Path.Combine(d, "b.flac"), Path.Combine(d, "a.mp3")))
        AppHost.CallPrivate(f, "tbFile_Click", f, EventArgs.Empty)
        Assert.Equal({"b.flac|Blue Sky|Band B", "a.mp3|さくら|歌手A"}, Rows(f))
        Assert.Equal("Blue Sky", AppHost.Ctl(Of TextBox)(f, "txtTitle").Text)
    End Sub

    <Fact>
    Public Sub Job8_PlaylistButtonOpensAnM3U()
        ' The list sits in d/lists, so "..\b.flac" resolves to d/b.flac. The #EXTM3U header is not
        ' a path, and missing.mp3 is dropped because no such file exists.
        Dim d As String = Library()
        Dim pl As String = Path.Combine(d, "lists")
        Directory.CreateDirectory(pl)
        File.WriteAllText(Path.Combine(pl, "list.m3u"), "#EXTM3U" & vbCrLf & "..\b.flac" & vbCrLf & "..\sub\c live.mp3" & vbCrLf & "missing.mp3" & vbCrLf, SJIS)
        Dim f As FormMain = AppHost.Start()
        Dim ofd As OpenFileDialog = AppHost.Ctl(Of OpenFileDialog)(f, "OFD")
        AcceptNextDialog(Sub() TypeFiles(ofd, Path.Combine(pl, "list.m3u")))
        AppHost.CallPrivate(f, "tbPlaylist_Click", f, EventArgs.Empty)
        Assert.Equal({"b.flac|Blue Sky|Band B", "c live.mp3|Night Song|Singer C"}, Rows(f))
    End Sub

    <Fact>
    Public Sub Job9_WmpAndWinampButtonsImportTheRunningPlayersPlaylists()
        ' WMP_STUB and WINAMP_STANDIN_FILE point the app at key=value state files. The WMP file
        ' gives the playlist now.m3u, whose relative names resolve beside it. Each Winamp entry is
        ' "path|artist - title|number", and the rows follow the entry order, with c live.mp3
        ' first.
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start()
        Dim sWmp As String = Path.Combine(d, "wmp-state")
        File.WriteAllText(Path.Combine(d, "now.m3u"), "a.mp3" & vbCrLf & "b.flac" & vbCrLf)
        File.WriteAllText(sWmp, "song=" & Path.Combine(d, "a.mp3") & vbLf & "playlist=" & Path.Combine(d, "now.m3u") & vbLf & "state=playing" & vbLf)
        Dim sAmp As String = Path.Combine(d, "winamp.txt")
        File.WriteAllText(sAmp, "state=playing" & vbLf & "entry=" & Path.Combine(d, "sub", "c live.mp3") & "|Singer C - Night Song|3" & vbLf & "entry=" & Path.Combine(d, "b.flac") & "|Band B - Blue Sky|1" & vbLf)
        Dim sOldWmp As String = Environment.GetEnvironmentVariable("WMP_STUB")
        Dim sOldAmp As String = Environment.GetEnvironmentVariable("WINAMP_STANDIN_FILE")
        Try
            Environment.SetEnvironmentVariable("WMP_STUB", sWmp)
            AppHost.CallPrivate(f, "tbWMP_Click", f, EventArgs.Empty)
            Assert.Equal({"a.mp3|さくら|歌手A", "b.flac|Blue Sky|Band B"}, Rows(f))
            Environment.SetEnvironmentVariable("WINAMP_STANDIN_FILE", sAmp)
            AppHost.CallPrivate(f, "tbWinamp_Click", f, EventArgs.Empty)
            Assert.Equal({"c live.mp3|Night Song|Singer C", "b.flac|Blue Sky|Band B"}, Rows(f))
        Finally
            ' The old values are put back even when an assert fails, so later tests see the
            ' environment they started with.
            Environment.SetEnvironmentVariable("WMP_STUB", sOldWmp)
            Environment.SetEnvironmentVariable("WINAMP_STANDIN_FILE", sOldAmp)
        End Try
    End Sub

    <Fact>
    Public Sub Job9_ITunesButtonImportsTheRunningPlayersPlaylist()
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start()
        ' DdePlayer.exe is run under mono with "itunes" and the two song paths. Standard input and
        ' output are redirected so the test can wait for its "running" line and later tell it to
        ' quit.
        Dim sExe As String = Path.Combine(Application.StartupPath, "DdePlayer.exe")
        Dim psi As New ProcessStartInfo("mono", """" & sExe & """ itunes """ & Path.Combine(d, "b.flac") & """ """ & Path.Combine(d, "a.mp3") & """")
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            Try
                ' its second line tells it serves (the first comes before)
                Do
                Loop Until p.StandardOutput.ReadLine().Contains("running")
                AppHost.CallPrivate(f, "tbiTunes_Click", f, EventArgs.Empty)
                Assert.Equal({"b.flac|Blue Sky|Band B", "a.mp3|さくら|歌手A"}, Rows(f))
            Finally
                ' "quit" goes to the helper's standard input, and the test waits at most 5000 ms,
                ' so the helper does not outlive the test.
                p.StandardInput.WriteLine("quit")
                p.WaitForExit(5000)
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData("MediaInfo")>
    <InlineData("mp3infp")>
    <InlineData("Shell32")>
    Public Sub Job10_EachTagReaderReadsTheTags(ByVal sReader As String)
        ' Exactly one of the three reader flags is on in each case. CInt then ToString turns a
        ' track of "3" or "03" into "3", whatever the reader gives.
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.bReadInfoMediaInfo = (sReader = "MediaInfo")
        AppHost.Opt.bReadInfomp3infp = (sReader = "mp3infp")
        AppHost.Opt.bReadInfoShell32 = (sReader = "Shell32")
        ' the callers give the song's path in C too (the Shell32 reader takes it from there)
        Dim C As New clsInfo With {.sFilePath = Path.Combine(d, "a.mp3")}
        f.GetInfoTotal(C.sFilePath, C)
        Assert.Equal({"さくら", "歌手A", "Album of さくら", "3"}, {C.sTitle, C.sArtist, C.sAlbum, CInt(C.sTrack).ToString})
        ' a Japanese ID3v2 title in a file without an ID3v1 tag
        C = New clsInfo With {.sFilePath = Path.Combine(NewDir(), "v2.mp3")}
        Mp3(C.sFilePath, "桜の歌", "歌手B")
        Using t As TagLib.File = TagLib.File.Create(C.sFilePath)
            t.RemoveTags(TagLib.TagTypes.Id3v1)
            t.Save()
        End Using
        f.GetInfoTotal(C.sFilePath, C)
        Assert.Equal("桜の歌", C.sTitle)
    End Sub

    ' Job 10: with both readers on, the longer value wins, so each must give the tag's text: an
    ' ID3v1 title in Shift-JIS, an ID3v2 artist with a "/" in it.
    <Fact>
    Public Sub Job10_ReadersTogetherKeepTheTagsText()
        Dim sPath As String = Path.Combine(NewDir(), "v1.mp3")
        Mp3(sPath, "", "AC/DC")
        Using t As TagLib.File = TagLib.File.Create(sPath)
            t.RemoveTags(TagLib.TagTypes.Id3v1)
            t.Save()
        End Using
        ' A 128-byte ID3v1 tag is built by hand: "TAG" at offset 0, then the title field from
        ' offset 3 holding "さくら" as 6 Shift-JIS bytes, with the rest zero. It is appended to a
        ' file whose own title is empty, so the title can only come from it.
        Dim v1(127) As Byte
        Encoding.ASCII.GetBytes("TAG").CopyTo(v1, 0)
        SJIS.GetBytes("さくら").CopyTo(v1, 3)
        Using fs As New FileStream(sPath, FileMode.Append)
            fs.Write(v1, 0, v1.Length)
        End Using
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.bReadInfoMediaInfo = False
        AppHost.Opt.bReadInfomp3infp = True
        AppHost.Opt.bReadInfoShell32 = True
        Dim C As New clsInfo With {.sFilePath = sPath}
        f.GetInfoTotal(C.sFilePath, C)
        Assert.Equal({"さくら", "AC/DC"}, {C.sTitle, C.sArtist})
    End Sub

    <Fact>
    Public Sub Job10_ReloadReadsTheTagsAgain()
        ' The title is changed on disk after the list is loaded. The shared submenu's Tag picks
        ' the action that mnMenu2_All_Click runs: "reload" here, "editor" in Job13.
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start(d)
        Using t As TagLib.File = TagLib.File.Create(Path.Combine(d, "a.mp3"))
            t.Tag.Title = "桜"
            t.Save()
        End Using
        AppHost.Ctl(Of ContextMenuStrip)(f, "conMenu_2").Tag = "reload"
        AppHost.CallPrivate(f, "mnMenu2_All_Click", f, EventArgs.Empty)
        Assert.Contains("a.mp3|桜|歌手A", Rows(f))
    End Sub

    <Fact>
    Public Sub Job10_SharedSubmenuOpensOnEnteringEachOfItsItems()
        ' OnMouseMove is called by reflection at a point 5 pixels inside each item's bounds, as
        ' the menu would see a real pointer. The test expects the shared conMenu_2 to open with a
        ' Tag naming the hovered item.
        Dim f As FormMain = AppHost.Start(Library())
        Dim con As ContextMenuStrip = AppHost.Ctl(Of ContextMenuStrip)(f, "conMenu")
        Dim con2 As ContextMenuStrip = AppHost.Ctl(Of ContextMenuStrip)(f, "conMenu_2")
        con.Show(LV(f), 0, 0)
        For Each s As String In {"mnEditor", "mnReload"}
            ' the mouse moving onto the item, as the menu sees it
            Dim r As Drawing.Rectangle = AppHost.Ctl(Of ToolStripMenuItem)(f, s).Bounds
            AppHost.CallPrivate(con, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, r.X + 5, r.Y + 5, 0))
            Assert.True(con2.Visible)
            Assert.Equal(If(s = "mnEditor", "editor", "reload"), con2.Tag)
        Next
        con.Close()
    End Sub

    <Theory>
    <InlineData(False, "a.mp3", "さくら", "歌手A", "さくら さくら", "text16")>
    <InlineData(True, "b.flac", "Blue Sky", "Band B", "Blue sky above", "uslt16")>
    Public Sub Job11_SelectingASongShowsItsTitleArtistAndLyrics(ByVal bUSLT As Boolean, ByVal sFile As String, ByVal sTitle As String, ByVal sArtist As String, ByVal sLyrics As String, ByVal sIcon As String)
        ' Items are keyed by their full path in Name, so the one song is selected by path.
        ' DoEvents lets the selection handler fill the boxes. bGetUSLT decides between the
        ' embedded lyrics of b.flac (icon "uslt16") and the a.txt file (icon "text16").
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.bGetUSLT = bUSLT
        f.OpenFolder(d)
        For Each i As ListViewItem In LV(f).Items
            i.Selected = (i.Name = Path.Combine(d, sFile))
        Next
        Application.DoEvents()
        Assert.Equal(sTitle, AppHost.Ctl(Of TextBox)(f, "txtTitle").Text)
        Assert.Equal(sArtist, AppHost.Ctl(Of TextBox)(f, "txtArtist").Text)
        ' StartsWith, because a.txt holds two lines and the box may show more than the first.
        Assert.StartsWith(sLyrics, AppHost.Ctl(Of TextBox)(f, "txtLyrics").Text)
        Assert.Equal(sIcon, LV(f).Items(Path.Combine(d, sFile)).ImageKey)
    End Sub

    <Fact>
    Public Sub Job12_MenuPlaysInTheBuiltInPlayer()
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start(Path.Combine(d, "a.mp3"))
        Dim wmp As AxWMPLib.AxWindowsMediaPlayer = AppHost.Ctl(Of AxWMPLib.AxWindowsMediaPlayer)(f, "ctlWMP")
        ' Stopping first means that the playing state afterwards can only come from the menu's
        ' play.
        wmp.Ctlcontrols.stop()
        AppHost.CallPrivate(f, "mnPlay_Click", f, EventArgs.Empty)
        Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, wmp.playState)
        Assert.Equal(Path.Combine(d, "a.mp3"), wmp.URL)
    End Sub

    <Fact>
    Public Sub Job12_FilePropertiesShowsTheSongFile()
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start(Path.Combine(d, "a.mp3"))
        Dim sShown As String = Nothing
        ' The dialog's title and the texts of its controls are read before it is closed. The title
        ' is expected to start with "a.mp3 のプロパティ".
        AcceptNextDialog(Sub()
                             Dim fm As Form = Application.OpenForms.Cast(Of Form)().First(Function(x) x.Modal)
                             sShown = fm.Text & vbLf & String.Join(vbLf, fm.Controls.Cast(Of Control)().Select(Function(c) c.Text))
                         End Sub)
        AppHost.CallPrivate(f, "mnFileProperty_Click", f, EventArgs.Empty)
        Assert.StartsWith("a.mp3 のプロパティ", sShown)
    End Sub

    <Fact>
    Public Sub Job12_FilterByLyricsStatusAndRemoveFromTheList()
        ' With one subfolder level, a.mp3, b.flac and c live.mp3 open. Only a.mp3 counts as having
        ' lyrics, through a.txt.
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.bSubFolder = True
        AppHost.Opt.b1SubFolder = True
        f.OpenFolder(d)
        ' rows with lyrics: a.mp3 (text file); filter keeps only those
        AppHost.CallPrivate(f, "mnExtractAllLyricsOnly_Click", f, EventArgs.Empty)
        Assert.Equal({"a.mp3"}, LV(f).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        ' The folder is opened again because the first filter removed the rows without lyrics.
        f.OpenFolder(d)
        AppHost.CallPrivate(f, "mnExtractNoLyricsOnly_Click", f, EventArgs.Empty)
        Assert.Equal({"b.flac", "c live.mp3"}, LV(f).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray())
        LV(f).Items(Path.Combine(d, "b.flac")).Selected = True
        AppHost.CallPrivate(f, "mnRemoveFileFromLV_Click", f, EventArgs.Empty)
        Assert.Equal({"c live.mp3"}, LV(f).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
    End Sub

    <Fact>
    Public Sub Job12_MultiSelectModeSelectsByLyricsStatus()
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start()
        f.OpenFolder(d)
        ' Checking the mode item switches both the list's MultiSelect and the module flag.
        ' Unchecking it is expected to clear the selection too.
        AppHost.Ctl(Of ToolStripMenuItem)(f, "mnMultiSelectMode").Checked = True
        Assert.True(LV(f).MultiSelect)
        Assert.True(mod_Cassini2.bMultiSelectMode)
        AppHost.CallPrivate(f, "mnMultiSelectNoLyricsOnly_Click", f, EventArgs.Empty)
        Assert.Equal({"b.flac"}, LV(f).SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
        AppHost.CallPrivate(f, "mnMultiSelectAll_Click", f, EventArgs.Empty)
        Assert.Equal(2, LV(f).SelectedItems.Count)
        AppHost.Ctl(Of ToolStripMenuItem)(f, "mnMultiSelectMode").Checked = False
        Assert.False(LV(f).MultiSelect)
        Assert.Empty(LV(f).SelectedItems)
    End Sub

    <Fact>
    Public Sub Job12_ChangeArtistKeywordIsUsedForTheSearch()
        Dim d As String = Library()
        Dim f As FormMain = AppHost.Start(d)
        ' The dialog is shown modeless and starts with the artist (sub-item 4) of the selected
        ' row. Change writes the keyword into sub-item 8 of every row, and GetInfo4 then shows it
        ' in the artist box.
        Dim dlg As New FormChangeArtist
        dlg.Show()
        Assert.Equal(LV(f).SelectedItems(0).SubItems(4).Text, AppHost.Ctl(Of TextBox)(dlg, "txtChangeArtist").Text)
        AppHost.Ctl(Of TextBox)(dlg, "txtChangeArtist").Text = "Keyword X"
        AppHost.CallPrivate(dlg, "btnChange_Click", dlg, EventArgs.Empty)
        Assert.All(LV(f).Items.Cast(Of ListViewItem)(), Sub(i) Assert.Equal("Keyword X", i.SubItems(8).Text))
        AppHost.CallPrivate(f, "GetInfo4", LV(f).SelectedItems(0))
        Assert.Equal("Keyword X", AppHost.Ctl(Of TextBox)(f, "txtArtist").Text)
    End Sub

    <Fact>
    Public Sub Job13_SendsTheSongsToTheTagEditor()
        Dim d As String = Library()
        Dim sOut As String = Path.Combine(d, "args.txt")
        Dim sEditor As String = Path.Combine(d, "tageditor.sh")
        ' The script writes each argument it gets on its own line in args.txt, so the file records
        ' exactly what the editor was handed.
        File.WriteAllText(sEditor, "#!/bin/sh" & vbLf & "for a in ""$@""; do echo ""$a""; done > '" & sOut & "'" & vbLf)
        Process.Start("chmod", "+x """ & sEditor & """").WaitForExit()
        Dim f As FormMain = AppHost.Start(d)
        AppHost.Opt.sTagEditorPath = sEditor
        AppHost.Ctl(Of ContextMenuStrip)(f, "conMenu_2").Tag = "editor"
        AppHost.CallPrivate(f, "mnMenu2_All_Click", f, EventArgs.Empty)
        ' The editor runs on its own, so the test polls up to 50 times at 100 ms, about 5 seconds,
        ' for both paths to appear.
        For i As Integer = 1 To 50
            If File.Exists(sOut) AndAlso File.ReadAllLines(sOut).Length = 2 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal(LV(f).Items.Cast(Of ListViewItem)().Select(Function(i) i.Name).ToArray(), File.ReadAllLines(sOut))
    End Sub

    <Fact>
    Public Sub Job14_ExportWritesAShiftJisPlaylistWithEachFileOnce()
        Dim d As String = Library()
        ' The sheet names a.mp3 and has two tracks. The list shows these tracks separately, but
        ' the export is expected to name album.cue once, beside a.mp3 and b.flac.
        File.WriteAllText(Path.Combine(d, "album.cue"), "FILE ""a.mp3"" MP3" & vbCrLf & "TRACK 01 AUDIO" & vbCrLf & "TITLE ""一""" & vbCrLf & "TRACK 02 AUDIO" & vbCrLf & "TITLE ""二""" & vbCrLf, SJIS)
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.lLyricsFileName = eLyricsFileName.artistAndTitle
        f.OpenFolder(d)
        Dim sOut As String = Path.Combine(d, "出力.m3u")
        AppHost.Opt.sOutputPlayList = sOut
        AcceptNextDialog()
        AppHost.CallPrivate(f, "mnOutputPlayList_Click", f, EventArgs.Empty)
        ' the two tracks of the sheet are one file in the list
        Dim sText As String = File.ReadAllText(sOut, SJIS)
        ' The text is expected to end with CRLF. After TrimEnd, splitting on CRLF gives one full
        ' path per line.
        Assert.EndsWith(vbCrLf, sText)
        Assert.Equal({"a.mp3", "album.cue", "b.flac"}.Select(Function(s) Path.Combine(d, s)), Split(sText.TrimEnd(), vbCrLf).OrderBy(Function(s) s))
    End Sub

    ' ---- the playlist readers' rules ----

    <Theory>
    <InlineData(False, False)>
    <InlineData(True, True)>
    <InlineData(True, False)>
    Public Sub M3UExtinfNamesApplyToTheNextPathOnly(ByVal bNames As Boolean, ByVal bArtistTitle As Boolean)
        Dim d As String = Library()
        AppHost.Start()
        AppHost.Opt.bNDPLFm3u = bNames
        AppHost.Opt.bm3uArtistTitle = bArtistTitle
        Dim sPl As String = Path.Combine(d, "l.m3u")
        ' The lines run as follows. An EXTINF is followed by missing.mp3, which is dropped
        ' together with its names. a.mp3 becomes key 1. "X - Y" is followed by a blank line, which
        ' keeps the names pending, and then by sub\c live.mp3 as key 2. With bm3uArtistTitle, "X -
        ' Y" is read as artist X and title Y.
        File.WriteAllText(sPl, "#EXTM3U" & vbCrLf & "#EXTINF:10,Artist - Song" & vbCrLf & "missing.mp3" & vbCrLf & "a.mp3" & vbCrLf & "#EXTINF:10,X - Y" & vbCrLf & vbCrLf & "sub\c live.mp3" & vbCrLf, SJIS)
        Dim r As Dictionary(Of Integer, clsInfo) = New GetPlayListFile().GetM3U(sPl)
        Assert.Equal({1, 2}, r.Keys.ToArray())
        Assert.Equal(Path.Combine(d, "a.mp3"), r(1).sFilePath)
        Assert.Equal(Path.Combine(d, "sub", "c live.mp3"), r(2).sFilePath)
        ' the names of the missing entry go with it; a blank line keeps pending names; the file
        ' gives only album and track then
        Assert.Equal({"", ""}, {r(1).sTitle, r(1).sArtist})
        If bNames Then
            Assert.Equal("Album of さくら", r(1).sAlbum)
            Assert.Equal({If(bArtistTitle, "Y", "X"), If(bArtistTitle, "X", "Y")}, {r(2).sTitle, r(2).sArtist})
        Else
            Assert.Equal({"", ""}, {r(2).sTitle, r(2).sArtist})
        End If
        ' A playlist that does not exist gives an empty dictionary, not an error.
        Assert.Empty(New GetPlayListFile().GetM3U(Path.Combine(d, "none.m3u")))
    End Sub

    <Fact>
    Public Sub KbmNamesFollowTheirPathAndNamesBeforeAnyPathAreDropped()
        Dim d As String = Library()
        AppHost.Start()
        Dim sPl As String = Path.Combine(d, "l.kbm")
        ' Lines are "number:value": 0 is a path, 2 a title and 3 an artist, as the asserts show.
        ' "2:Early" comes before any path and is dropped. gone.mp3 does not exist, so "2:Lost"
        ' replaces " KBMタイトル " on a.mp3. "x" has no colon and adds nothing.
        File.WriteAllText(sPl, "2:Early" & vbCrLf & "0:" & Path.Combine(d, "a.mp3") & vbCrLf & "2: KBMタイトル " & vbCrLf & "3:KBM歌手" & vbCrLf & "0:" & Path.Combine(d, "gone.mp3") & vbCrLf & "2:Lost" & vbCrLf & "x" & vbCrLf & "0:" & Path.Combine(d, "b.flac") & vbCrLf, SJIS)
        Dim r As Dictionary(Of Integer, clsInfo) = New GetPlayListFile().GetKBM(sPl)
        Assert.Equal(2, r.Count)
        ' "2:Lost" after a missing path goes to the last existing entry
        Assert.Equal({"Lost", "KBM歌手"}, {r(1).sTitle, r(1).sArtist})
        ' the file itself gives only album and track
        Assert.Equal({"", "", "Album B", "5"}, {r(2).sTitle, r(2).sArtist, r(2).sAlbum, r(2).sTrack})
    End Sub

    <Fact>
    Public Sub WplReadsEverySourceUnescapedAndRelative()
        Dim d As String = Library()
        AppHost.Start()
        File.Copy(Path.Combine(d, "a.mp3"), Path.Combine(d, "sub", "R&B's.mp3"))
        Dim sPl As String = Path.Combine(d, "sub", "l.wpl")
        ' src is resolved against the list's folder (sub), so "..\b.flac" gives d/b.flac. &amp;
        ' and &apos; are unescaped into R&B's.mp3, no.mp3 is dropped, and the absolute path is
        ' kept as it is, all in file order.
        File.WriteAllText(sPl, "<smil><body><seq>" & vbCrLf & "<media src=""..\b.flac""/>" & vbCrLf & "<media src=""R&amp;B&apos;s.mp3""/>" & vbCrLf & "<media src=""no.mp3""/>" & vbCrLf & "<media src=""" & Path.Combine(d, "a.mp3") & """/></seq></body></smil>", Encoding.UTF8)
        Dim r As Dictionary(Of Integer, String) = New GetPlayListFile().GetWPL(sPl)
        Assert.Equal({Path.Combine(d, "b.flac"), Path.Combine(d, "sub", "R&B's.mp3"), Path.Combine(d, "a.mp3")}, r.Values.ToArray())
        ' the tag is found in any letter case
        File.WriteAllText(sPl, "<Media Src=""..\b.flac""/>", Encoding.UTF8)
        Assert.Equal({Path.Combine(d, "b.flac")}, New GetPlayListFile().GetWPL(sPl).Values.ToArray())
    End Sub

    <Fact>
    Public Sub ITunesXmlDecodesLocationsAndKeepsTrackNumbersAsNumbers()
        Dim d As String = Library()
        AppHost.Start()
        File.Copy(Path.Combine(d, "a.mp3"), Path.Combine(d, "a+b.mp3"))
        ' on this machine a location after "file://localhost/" is an absolute path
        Dim sLoc As Func(Of String, String) = Function(s) "file://localhost/" & Uri.EscapeUriString(Path.Combine(d, s))
        Dim sPl As String = Path.Combine(d, "Library.xml")
        File.WriteAllText(sPl, "<plist><dict>" & vbLf &
            vbTab & "<key>Track ID</key><integer>1</integer>" & vbLf & vbTab & "<key>Name</key><string>One</string>" & vbLf & vbTab & "<key>Artist</key><string>A &#38; B</string>" & vbLf & vbTab & "<key>Track Number</key><integer>07</integer>" & vbLf & vbTab & "<key>Location</key><string>" & sLoc("sub/c live.mp3") & "</string>" & vbLf &
            vbTab & "<key>Track ID</key><integer>2</integer>" & vbLf & vbTab & "<key>Name</key><string>Two</string>" & vbLf & vbTab & "<key>Location</key><string>" & sLoc("a+b.mp3") & "</string>" & vbLf &
            vbTab & "<key>Track ID</key><integer>3</integer>" & vbLf & vbTab & "<key>Location</key><string>http://localhost/x.mp3</string>" & vbLf &
            "</dict></plist>", Encoding.UTF8)
        ' Track 3's location is http, not a file, so only two entries are expected. "07" is
        ' expected back as "7", and "A &#38; B" as written, undecoded.
        Dim r As Dictionary(Of Integer, clsInfo) = New GetPlayListFile().GetXMLiTunes(sPl)
        Assert.Equal(2, r.Count)
        ' "/" turns into "\", which Mono's MONO_IOMAP=all reads as "/"
        Assert.Equal(Path.Combine(d, "sub", "c live.mp3").Replace("/", "\"), r(1).sFilePath)
        Assert.Equal({"One", "A &#38; B", "7"}, {r(1).sTitle, r(1).sArtist, r(1).sTrack})
        Assert.Equal(Path.Combine(d, "a+b.mp3").Replace("/", "\"), r(2).sFilePath)
        Assert.Equal("Two", r(2).sTitle)
        ' a key the track lacks stays empty, not the track before's
        Assert.Equal({"", ""}, {r(2).sArtist, r(2).sTrack})
    End Sub

    ' ---- cue sheets ----

    Private Shared Function CueSheet(ByVal f As FormMain, ByVal sText As String, Optional ByVal iTrack As Integer = -1) As Dictionary(Of Integer, clsInfo)
        Dim dQ As New Dictionary(Of Integer, clsInfo)
        ' GetCueSheet is invoked with an object array, so any ByRef argument comes back in that
        ' array, and the dictionary is read from args(2). A track of -1, as used in the tests
        ' here, asks for every track.
        Dim args() As Object = {sText, "/m/album.cue", dQ, iTrack}
        AppHost.CallPrivate(f, "GetCueSheet", args)
        Return CType(args(2), Dictionary(Of Integer, clsInfo))
    End Function

    ''' <summary>
    ''' The lines end in vbCr alone and are indented by spaces or a tab. "TRACK xx" carries no
    ''' number, and the tests expect only tracks 1, 2 and 3 from it.
    ''' </summary>
    Private Const Sheet As String = "PERFORMER ""Disc Singer""" & vbCr & "TITLE ""The Album""" & vbCr &
        "  TRACK 01 AUDIO" & vbCr & vbTab & "TITLE ""First""" & vbCr &
        "  TRACK xx AUDIO" & vbCr &
        "  TRACK 02 AUDIO" & vbCr & "    TITLE ""Second""" & vbCr & "    PERFORMER ""Guest""" & vbCr &
        "  TRACK 03 AUDIO" & vbCr & "    TITLE ""Third""" & vbCr

    <Fact>
    Public Sub CueSheetStoresEachTrackWithAlbumAndInheritedPerformer()
        Dim f As FormMain = AppHost.Start()
        Dim dQ As Dictionary(Of Integer, clsInfo) = CueSheet(f, Sheet)
        ' The track is stored as "1", not "01", and each track carries the sheet's path as its
        ' file path.
        Assert.Equal({1, 2, 3}, dQ.Keys.OrderBy(Function(k) k).ToArray())
        Assert.Equal({"First", "Disc Singer", "The Album", "1"}, {dQ(1).sTitle, dQ(1).sArtist, dQ(1).sAlbum, dQ(1).sTrack})
        Assert.Equal({"Second", "Guest"}, {dQ(2).sTitle, dQ(2).sArtist})
        ' a track without its own PERFORMER keeps the last one
        Assert.Equal({"Third", "Guest", "/m/album.cue"}, {dQ(3).sTitle, dQ(3).sArtist, dQ(3).sFilePath})
    End Sub

    <Theory>
    <InlineData(2, "Second")>
    <InlineData(9, Nothing)>
    Public Sub CueSheetKeepsOnlyTheAskedTrack(ByVal iTrack As Integer, ByVal sTitle As String)
        Dim f As FormMain = AppHost.Start()
        ' Asking for track 2 keeps only that track. Track 9 is not in the sheet, so the dictionary
        ' is left empty.
        Dim dQ As Dictionary(Of Integer, clsInfo) = CueSheet(f, Sheet, iTrack)
        If sTitle Is Nothing Then
            Assert.Empty(dQ)
        Else
            Assert.Equal(sTitle, dQ.Values.Single().sTitle)
        End If
    End Sub

    <Fact>
    Public Sub CueSheetWithoutTracksGivesOneEntryKeyedZero()
        Dim f As FormMain = AppHost.Start()
        ' With no TRACK line, the whole sheet becomes the single entry keyed 0, whose TITLE serves
        ' as both its title and its album. The lines here end in vbLf alone.
        Dim dQ As Dictionary(Of Integer, clsInfo) = CueSheet(f, "TITLE ""Only""" & vbLf & "PERFORMER ""P""" & vbLf)
        Assert.Equal({0}, dQ.Keys.ToArray())
        Assert.Equal({"Only", "Only", "P"}, {dQ(0).sTitle, dQ(0).sAlbum, dQ(0).sArtist})
    End Sub

    <Theory>
    <InlineData(0, "shift_jis")>
    <InlineData(0, "utf-8")>
    <InlineData(0, "utf-16")>
    <InlineData(0, "iso-2022-jp")>
    <InlineData(1, "shift_jis")>
    <InlineData(3, "utf-8")>
    Public Sub CueFilesAreReadInTheGuessedOrSetEncodingAndExpandToTracks(ByVal lCode As Integer, ByVal sEnc As String)
        Dim d As String = NewDir()
        ' The same sheet is written in each encoding. lCueCode 0 leaves the encoding to be
        ' guessed; the test pairs 1 with Shift-JIS and 3 with UTF-8. x.wav does not exist, yet
        ' both tracks are listed.
        File.WriteAllText(Path.Combine(d, "album.cue"), "PERFORMER ""キュー歌手""" & vbCrLf & "TITLE ""アルバム""" & vbCrLf & "FILE ""x.wav"" WAVE" & vbCrLf &
            "  TRACK 01 AUDIO" & vbCrLf & "    TITLE ""一曲目""" & vbCrLf & "  TRACK 02 AUDIO" & vbCrLf & "    TITLE ""二曲目""" & vbCrLf, Encoding.GetEncoding(sEnc))
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.lLyricsFileName = eLyricsFileName.artistAndTitle
        AppHost.Opt.lCueCode = lCode
        f.OpenFolder(d)
        Assert.Equal({"album.cue/001|一曲目|キュー歌手", "album.cue/002|二曲目|キュー歌手"}, LV(f).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "|" & i.SubItems(3).Text & "|" & i.SubItems(4).Text).ToArray())
        ' Each track row's Name is the sheet's full path plus "/" and a three-digit track number.
        Assert.Equal(Path.Combine(d, "album.cue") & "/002", LV(f).Items(1).Name)
    End Sub

    <Fact>
    Public Sub FlacWithAnEmbeddedCueSheetExpandsToItsTracks()
        Dim d As String = NewDir()
        ' The CUESHEET comment turns disc.flac into one row per track, named disc.flac/001 and
        ' disc.flac/002, and its TITLE=Whole is not shown. plain.flac has no sheet and stays a
        ' single row.
        Flac(Path.Combine(d, "disc.flac"), "TITLE=Whole", "CUESHEET=PERFORMER ""Band""" & vbCrLf & "TRACK 01 AUDIO" & vbCrLf & "TITLE ""Alpha""" & vbCrLf & "TRACK 02 AUDIO" & vbCrLf & "TITLE ""Beta""" & vbCrLf)
        Flac(Path.Combine(d, "plain.flac"), "TITLE=Plain", "ARTIST=Solo")
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.lLyricsFileName = eLyricsFileName.artistAndTitle
        f.OpenFolder(d)
        Assert.Equal({"disc.flac/001|Alpha|Band", "disc.flac/002|Beta|Band", "plain.flac|Plain|Solo"}, Rows(f).OrderBy(Function(s) s).ToArray())
    End Sub

End Class
