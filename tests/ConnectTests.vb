Imports System.Threading
Imports Cassini2

' Jobs 30-33: connect mode follows the song of a running player (FormMain.22 Timer1_Tick ->
' ConnectSearch), seeks it from a lyric line (lbl_DoubleClick), picks and starts players
' (conPlayers) and takes iTunes' current track (/ikara), through the program's own classes and
' handlers. The players are the stand-ins: stubs/DdePlayer (iTunes, MediaMonkey, KbMedia Player)
' started as child processes and ended by their process id, the WMP state file (WMP_STUB) and
' the stand-in Winamp window (WINAMP_STANDIN_FILE).
Public Class ConnectTests
    Implements IClassFixture(Of StubServerFixture)
    Implements IDisposable

    Private Shared ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding(932)
    Private ReadOnly web As StubServer
    Private ReadOnly sDir As String
    Private ReadOnly sWmpFile As String
    Private ReadOnly players As New List(Of Process)
    Private kbm As clsGetKBM
    Private form As FormMain

    Public Sub New(ByVal fx As StubServerFixture)
        web = fx.Server
        sDir = Path.Combine(Path.GetTempPath(), "cas-connect-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        sWmpFile = Path.Combine(sDir, "wmp-state")
        Environment.SetEnvironmentVariable("WMP_STUB", sWmpFile)
    End Sub

    ' Ends the stand-in players this test started, by their process ids.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In players
            If Not p.HasExited Then
                p.Kill()
                p.WaitForExit(3000)
            End If
        Next
        Environment.SetEnvironmentVariable("WMP_STUB", Nothing)
        Environment.SetEnvironmentVariable("WINAMP_STANDIN_FILE", Nothing)
        ' The connect timer of a dropped window would poll on.
        If form IsNot Nothing Then AppHost.Ctl(Of Windows.Forms.Timer)(form, "Timer1").Enabled = False
        AppHost.DropForm()
    End Sub

#Region "helpers"

    ' A silent 60-second MP3 (MPEG-1 Layer III frames) tagged with TagLibSharp, optionally with a
    ' lyrics file beside it (Shift-JIS, as the program saves them).
    Private Function Song(ByVal sName As String, ByVal sTitle As String, ByVal sArtist As String, Optional ByVal sLyrics As String = Nothing) As String
        Dim sFile As String = Path.Combine(sDir, sName & ".mp3")
        Using fs As New FileStream(sFile, FileMode.Create)
            Dim b(416) As Byte
            b(0) = &HFF : b(1) = &HFB : b(2) = &H90 : b(3) = &HC0
            For i As Integer = 1 To 2297
                fs.Write(b, 0, b.Length)
            Next
        End Using
        Using t As TagLib.File = TagLib.File.Create(sFile)
            t.Tag.Title = sTitle
            t.Tag.Performers = New String() {sArtist}
            t.Save()
        End Using
        If sLyrics IsNot Nothing Then File.WriteAllText(Path.Combine(sDir, sName & ".txt"), sLyrics, SJIS)
        Return sFile
    End Function

    ' Starts the stand-in player program (kbm, itunes or mediamonkey) on the songs and waits until
    ' its window and DDE service are there. Its registry is kept apart from the machine's.
    Private Function StartPlayer(ByVal sKind As String, ParamArray songs As String()) As Process
        Dim sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DdePlayer.exe")
        Dim psi As New ProcessStartInfo("mono", """" & sExe & """ " & sKind & " " & String.Join(" ", songs.Select(Function(s) """" & s & """")))
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(sDir, "registry")
        Dim p As Process = Process.Start(psi)
        players.Add(p)
        Dim sLine As String = p.StandardOutput.ReadLine()
        Do Until sLine Is Nothing OrElse sLine.Contains("stand-in running")
            sLine = p.StandardOutput.ReadLine()
        Loop
        Return p
    End Function

    ' Writes the running Windows Media Player's state (the WMPLib stand-in reads it).
    Private Sub Wmp(ByVal sSong As String, Optional ByVal dPosition As Double = 0)
        File.WriteAllText(sWmpFile, "song=" & sSong & vbLf & "state=playing" & vbLf & "position=" & dPosition.ToString(Globalization.CultureInfo.InvariantCulture) & vbLf)
    End Sub

    Private Function WmpPosition() As Double
        Dim sLine As String = File.ReadAllLines(sWmpFile).First(Function(s) s.StartsWith("position="))
        Return Double.Parse(sLine.Substring(9), Globalization.CultureInfo.InvariantCulture)
    End Function

    ' Lets the player named by the connect key play the song.
    Private Sub Play(ByVal sPlayer As String, ByVal sSong As String)
        Select Case sPlayer
            Case "itn" : StartPlayer("itunes", sSong)
            Case "mm" : StartPlayer("mediamonkey", sSong)
            Case "kbm" : StartPlayer("kbm", sSong)
            Case "wmp" : Wmp(sSong)
            Case "amp"
                Dim sFile As String = Path.Combine(sDir, "winamp")
                File.WriteAllText(sFile, "state=playing" & vbLf & "pos=0" & vbLf & "time=0" & vbLf & "entry=" & sSong & "|Nora Vale - Midnight Tram|60" & vbLf)
                Environment.SetEnvironmentVariable("WINAMP_STANDIN_FILE", sFile)
        End Select
    End Sub

    ' Ends the player: the player program quits, WMP's state file and Winamp's window file go.
    Private Sub StopPlayer(ByVal sPlayer As String)
        Select Case sPlayer
            Case "wmp" : File.Delete(sWmpFile)
            Case "amp" : File.Delete(Path.Combine(sDir, "winamp"))
            Case Else
                Dim p As Process = players.Last()
                p.StandardInput.WriteLine("quit")
                Assert.True(p.WaitForExit(5000))
        End Select
    End Sub

    ' The playing file and position (ms) as the program's link class for the player reads them.
    Private Function Playing(ByVal sPlayer As String, ByRef iPos As Integer) As String
        Dim cI As clsInfo = Nothing
        Select Case sPlayer
            Case "itn"
                Dim c As New clsGetiTunes
                cI = c.GetPlayingFileName()
                iPos = c.GetCurrentPosition()
            Case "mm"
                Dim c As New clsGetMediaMonkey
                cI = c.GetPlayingFileName()
                iPos = c.GetCurrentPosition()
            Case "wmp"
                Dim c As New clsGetWMP
                cI = c.GetPlayingFileName()
                iPos = c.GetCurrentPosition()
            Case "kbm"
                cI = kbm.GetPlayingFileName("", 0)
                iPos = cI.lCurrentmSec
            Case "amp"
                Dim c As New clsGetWinamp
                cI = c.GetPlayingFileName()
                iPos = c.GetCurrentPosition(1.0)
        End Select
        Return cI.sFilePath
    End Function

    Private Sub SeekTo(ByVal sPlayer As String, ByVal imSec As Integer)
        Select Case sPlayer
            Case "itn" : Call New clsGetiTunes().SetPosition(imSec)
            Case "mm" : Call New clsGetMediaMonkey().SetPosition(imSec)
            Case "wmp" : Call New clsGetWMP().SetPosition(imSec)
            Case "kbm" : kbm.SetPosition(imSec)
            Case "amp" : Call New clsGetWinamp().SetPosition(imSec, 1.0)
        End Select
    End Sub

    ' FormMain in connect mode to the given players (Opt.dbConnect) with, unless asked, compliance
    ' mode on, so that no search runs; the sites are the stand-in's map, mania and az.
    Private Function StartConnect(ByVal bSearch As Boolean, ParamArray sPlayers As String()) As FormMain
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.bCompliance = Not bSearch
        AppHost.Opt.bUseProxy = True
        AppHost.Opt.sProxyAddress = "127.0.0.1"
        AppHost.Opt.sProxyPort = web.Port.ToString()
        AppHost.Opt.bAutoSave = False
        For Each k As String In AppHost.Opt.dSite.Keys
            AppHost.Opt.dSite(k).bUse = (k = "map" Or k = "mania" Or k = "az")
        Next
        For Each k As String In AppHost.Opt.dbConnect.Keys.ToList()
            AppHost.Opt.dbConnect(k) = sPlayers.Contains(k)
        Next
        AppHost.Ctl(Of ToolStripButton)(f, "tbConnect").Checked = True
        form = f
        Return f
    End Function

    ' One poll of the players, as the connect timer gives it, then the search it started.
    Private Shared Sub Tick(ByVal f As FormMain)
        AppHost.CallPrivate(f, "Timer1_Tick", Nothing, EventArgs.Empty)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While mod_Cassini2.bSearching And sw.ElapsedMilliseconds < 30000
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
        Assert.False(mod_Cassini2.bSearching, "the search did not end")
    End Sub

    Private Shared Function LV(ByVal f As FormMain) As ListView
        Return AppHost.Ctl(Of ListView)(f, "LV")
    End Function

    Private Shared Function Labels(ByVal f As FormMain) As Dictionary(Of Integer, Label)
        Return CType(AppHost.GetField(f, "Lbls"), Dictionary(Of Integer, Label))
    End Function

#End Region

    ' Jobs 30 and 32: each player link of the program reads the playing song and the position,
    ' seeks the player, and finds nothing once the player has ended.
    <Theory>
    <InlineData("itn")>
    <InlineData("mm")>
    <InlineData("wmp")>
    <InlineData("kbm")>
    <InlineData("amp")>
    Public Sub EachPlayerLinkReadsTheSongAndSeeksIt(ByVal sPlayer As String)
        AppHost.Start()
        kbm = New clsGetKBM
        Dim sSong As String = Song("tram", "Midnight Tram", "Nora Vale")
        Play(sPlayer, sSong)
        Dim iPos As Integer
        Assert.Equal(sSong, Playing(sPlayer, iPos))
        Assert.InRange(iPos, 0, 5000)

        SeekTo(sPlayer, 20000)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Playing(sPlayer, iPos)
            If iPos >= 19000 Or sw.ElapsedMilliseconds > 10000 Then Exit Do
            Thread.Sleep(100)
        Loop
        Assert.InRange(iPos, 19000, 24000)

        StopPlayer(sPlayer)
        Assert.Equal("", Playing(sPlayer, iPos))
        kbm.DisConnectKBM()
    End Sub

    ' Job 30: with connect mode on, a new song of the player fills the list, sets the boxes and
    ' searches it; the next song replaces it and is searched in turn.
    <Fact>
    Public Sub ConnectModeFollowsTheSongAndSearchesIt()
        Dim f As FormMain = StartConnect(True, "wmp")
        Dim sTram As String = Song("tram", "Midnight Tram", "Nora Vale")
        Dim sLanterns As String = Song("lanterns", "Paper Lanterns", "The Quiet Orchards")
        Dim hits As ListView = AppHost.Ctl(Of ListView)(f, "LVLyrics")

        Wmp(sTram)
        Tick(f)
        Assert.Equal({sTram}, LV(f).Items.Cast(Of ListViewItem).Select(Function(i) i.Name))
        Assert.Equal("Midnight Tram", AppHost.Ctl(Of TextBox)(f, "txtTitle").Text)
        Assert.Contains("Midnight Tram", hits.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))

        Wmp(sLanterns, 3)
        Tick(f)
        Assert.Equal({sLanterns}, LV(f).Items.Cast(Of ListViewItem).Select(Function(i) i.Name))
        Assert.Equal("Paper Lanterns", AppHost.Ctl(Of TextBox)(f, "txtTitle").Text)
        Assert.Contains("Paper Lanterns", hits.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
        Assert.True(AppHost.Ctl(Of Windows.Forms.Timer)(f, "Timer1").Enabled)
    End Sub

    ' Job 30: a song already followed (the last connected file) or already in the list (put
    ' there by hand) is not opened again on the next poll; another song is.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub TheSameSongIsNotOpenedAgain(ByVal bConnected As Boolean)
        Dim f As FormMain = StartConnect(False, "wmp")
        Dim sTram As String = Song("tram", "Midnight Tram", "Nora Vale")
        Wmp(sTram)
        If bConnected Then
            Tick(f)
        Else
            f.OpenFiles(New Dictionary(Of Integer, String) From {{1, sTram}})
        End If
        Dim itm As ListViewItem = LV(f).Items(0)

        Tick(f)
        Assert.Same(itm, LV(f).Items(0))
        Assert.Equal(If(bConnected, sTram, ""), AppHost.GetField(f, "sNowConnectFile"))

        Dim sLanterns As String = Song("lanterns", "Paper Lanterns", "The Quiet Orchards")
        Wmp(sLanterns)
        Tick(f)
        Assert.Equal(sLanterns, LV(f).Items(0).Name)
        Assert.Equal(sLanterns, AppHost.GetField(f, "sNowConnectFile"))
    End Sub

    ' Job 30: the player's file passes the list's filters also when its path is short.
    <Fact>
    Public Sub AShortPathPassesTheFilters()
        Dim f As FormMain = AppHost.Start()
        Assert.True(CBool(AppHost.CallPrivate(f, "CheckPassFileFilter", "/a.mp3")))
    End Sub

    ' Jobs 30 and 32: time-tagged lyrics follow the play position (the line sung now is
    ' marked), and a double-click on a line seeks the player to the line's time (the offset
    ' added, -500 ms by default).
    <Fact>
    Public Sub TaggedLinesFollowThePositionAndADoubleClickSeeks()
        Dim f As FormMain = StartConnect(False, "wmp")
        Dim sSong As String = Song("yuyake", "夕焼けの坂道", "青井そら",
            "[00:00.00]夕焼けの坂道" & vbCrLf & "[00:04.00]ゆるい坂道を ふたりで下る" & vbCrLf &
            "[00:08.00]影がのびて 街がとけていく" & vbCrLf & "[00:24.00]夕焼けの坂道 また明日ねって" & vbCrLf)
        Wmp(sSong, 9)
        Tick(f)
        Assert.Equal(sSong, LV(f).Items(0).Name)
        Tick(f)
        Dim iLine As Integer = CInt(AppHost.GetField(f, "iNowTagLine"))
        Assert.Equal("影がのびて 街がとけていく", Labels(f)(iLine).Text)
        Assert.Equal("wmp", AppHost.GetField(f, "sConnectPlayer"))

        Dim lbl As Label = Labels(f).Values.First(Function(l) l.Text = "夕焼けの坂道 また明日ねって")
        AppHost.CallPrivate(f, "lbl_DoubleClick", lbl, EventArgs.Empty)
        Assert.InRange(WmpPosition(), 23.5, 24.5)
        Tick(f)
        Assert.Same(lbl, Labels(f)(CInt(AppHost.GetField(f, "iNowTagLine"))))
    End Sub

    ' Job 30: with every player chosen and none running, connect mode polls on without a song or
    ' an error.
    <Fact>
    Public Sub ConnectModeWaitsWhileNoPlayerRuns()
        Dim f As FormMain = StartConnect(False, "wmp", "amp", "itn", "kbm", "ftl", "llt", "fhy", "mm")
        For i As Integer = 1 To 3
            Tick(f)
        Next
        Assert.Equal(0, LV(f).Items.Count)
        Assert.True(AppHost.Ctl(Of ToolStripButton)(f, "tbConnect").Checked)
        Assert.True(AppHost.Ctl(Of Windows.Forms.Timer)(f, "Timer1").Enabled)
        AppHost.Ctl(Of ToolStripButton)(f, "tbConnect").Checked = False
    End Sub

    ' Job 31: choosing a player in conPlayers switches its connect key, and the players that
    ' share the key (the Winamp family) switch with it; "run" starts the program at the player's
    ' path (here the installer stand-in, which writes installed.txt beside itself).
    <Fact>
    Public Sub ConPlayersPicksAPlayerAndStartsIt()
        Dim f As FormMain = AppHost.Start()
        Dim itm As ToolStripMenuItem = AppHost.Ctl(Of ToolStripMenuItem)(f, "tbPlayerWinamp")
        itm.Checked = True
        AppHost.CallPrivate(f, "tbPlayer_Click", itm, EventArgs.Empty)
        Assert.True(AppHost.Opt.dbConnect("amp"))
        For Each s As String In {"tbPlayerFb2k", "tbPlayerQCDQMP", "tbPlayerApollo", "tbPlayerXMPlay", "tbPlayerAIMP", "tbPlayerKMPlayer"}
            Assert.True(AppHost.Ctl(Of ToolStripMenuItem)(f, s).Checked, s)
        Next
        Assert.False(AppHost.Ctl(Of ToolStripMenuItem)(f, "tbPlayerWMP").Checked)

        Dim sExe As String = Path.Combine(sDir, "iTunes.exe")
        File.Copy(Path.Combine(StubServer.Root, "stubs/Installer/bin/Debug/net48/Installer.exe"), sExe)
        AppHost.Opt.dPlayerPath("iTunes") = sExe
        AppHost.CallPrivate(f, "tbPlayers_DropDownOpening", AppHost.Ctl(Of ToolStripMenuItem)(f, "tbPlayeriTunes"), EventArgs.Empty)
        AppHost.CallPrivate(f, "mnRunPlayer_Click", Nothing, EventArgs.Empty)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until File.Exists(Path.Combine(sDir, "installed.txt")) Or sw.ElapsedMilliseconds > 15000
            Thread.Sleep(50)
        Loop
        Assert.True(File.Exists(Path.Combine(sDir, "installed.txt")))
    End Sub

    ' Job 33: /ikara puts iTunes' current track in the list.
    <Fact>
    Public Sub IkaraTakesTheCurrentITunesTrack()
        Dim sSong As String = Song("lanterns", "Paper Lanterns", "The Quiet Orchards")
        StartPlayer("itunes", sSong)
        Dim f As FormMain = AppHost.Start("/ikara")
        Assert.Equal({sSong}, LV(f).Items.Cast(Of ListViewItem).Select(Function(i) i.Name))
        Assert.Equal("Paper Lanterns", AppHost.Ctl(Of TextBox)(f, "txtTitle").Text)
    End Sub

End Class
