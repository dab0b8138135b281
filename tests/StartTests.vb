Imports Cassini2

' Jobs 1, 2, 5: start, command line, settings and shutdown, through FormMain's own code.
Public Class StartTests

    ' Job 1: the program's start (My.Forms default instance, Load) brings up a usable main window.
    <Fact>
    Public Sub StartLoadsTheMainWindow()
        Dim f As FormMain = AppHost.Start()
        Assert.True(f.Visible)
        Assert.StartsWith("Cassini " & AppHost.Version & "号機", AppHost.Ctl(Of ToolStripStatusLabel)(f, "sbLabelMain").Text)
        Assert.True(AppHost.Opt.dSite.Count > 0)
        Assert.Equal("ready", AppHost.Ctl(Of Button)(f, "cmdSearch").Tag)
        AppHost.DropForm()
    End Sub

    Private Shared ReadOnly Replacements As New Dictionary(Of String, String) From {{"ａ　ｂ", "a b"}, {"１００％", "100%"}, {"＆", "&"}}

    ' Jobs 1 and 5 (and the replacement table): settings saved by the program to the
    ' registry, an INI file or an XML file load back into Opt and the window at the next start
    ' (the ini: switch picks the file; a bare file name is taken in the program's folder, for
    ' loading as for saving), and closing the window saves the changes to the same place.
    <Theory>
    <InlineData("", False)>
    <InlineData(".ini", False)>
    <InlineData(".ini", True)>
    <InlineData(".xml", False)>
    <InlineData(".xml", True)>
    Public Sub SettingsRoundTripThroughRegistryIniAndXml(ByVal sExt As String, ByVal bBareName As Boolean)
        ' Started from another folder than the program's (the runner works in the tests' folder).
        Dim sCwd As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = Path.GetTempPath()
        Try
            RoundTrip(sExt, bBareName)
        Finally
            Environment.CurrentDirectory = sCwd
        End Try
    End Sub

    Private Sub RoundTrip(ByVal sExt As String, ByVal bBareName As Boolean)
        Dim f As FormMain = AppHost.Start()
        Dim sFile As String = ""
        Dim args As String() = {}
        If sExt <> "" Then
            sFile = "cas" & Guid.NewGuid().ToString("N") & sExt
            If Not bBareName Then sFile = Path.Combine(Path.GetTempPath(), sFile)
            args = {"ini:" & sFile}
        End If

        f.SetBounds(10, 10, 600, 400)
        AppHost.Opt.bUseProxy = True
        AppHost.Opt.sProxyAddress = "127.0.0.1"
        AppHost.Opt.sProxyPort = "8181"
        AppHost.Opt.sTagEditorPath = "/usr/bin/tagger"
        mod_Cassini2.dStrReplace = New Dictionary(Of String, String)(Replacements)
        ' a read extension stored twice, as "TXT" beside "txt" (a capital save extension added it)
        AppHost.Opt.dLyricsExt = New Dictionary(Of String, Integer) From {{"txt", 0}, {"TXT", 0}}
        If sFile = "" Then f.SaveSet() Else Assert.True(f.SaveSetIni(sFile))

        f = AppHost.Restart(args)
        Assert.Equal(sFile = "", AppHost.Opt.bReg)
        If sFile <> "" Then Assert.Equal(sFile, AppHost.Opt.sNowIniFile)
        Assert.Equal(New Drawing.Size(600, 400), f.Size)
        Assert.True(AppHost.Opt.bUseProxy)
        Assert.Equal("127.0.0.1", AppHost.Opt.sProxyAddress)
        Assert.Equal("8181", AppHost.Opt.sProxyPort)
        Assert.Equal("/usr/bin/tagger", AppHost.Opt.sTagEditorPath)
        Assert.Equal(Replacements, mod_Cassini2.dStrReplace)
        Assert.Equal({"txt"}, AppHost.Opt.dLyricsExt.Keys.ToArray())

        AppHost.Opt.sProxyPort = "8282"
        AppHost.CloseForm()
        ' No switch now: cassini2.cfg remembers where the settings went (Reg, IniFile).
        AppHost.Restart()
        Assert.Equal(sFile = "", AppHost.Opt.bReg)
        Assert.Equal("8282", AppHost.Opt.sProxyPort)
        Assert.Equal(sFile = "", GetSetting("Cassini2", "Init", "ProxyPort", "") = "8282")
        AppHost.DropForm()
        If sFile <> "" Then File.Delete(Path.Combine(Application.StartupPath, sFile))
    End Sub

    ' Settings from before 2.519 get "cda" in the extension filter once, wherever the saved list
    ' holds it (INI and XML as the registry does).
    <Theory>
    <InlineData(".ini")>
    <InlineData(".xml")>
    Public Sub OldSettingsGetCdaOnce(ByVal sExt As String)
        Dim f As FormMain = AppHost.Start()
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "cas" & Guid.NewGuid().ToString("N") & sExt)
        AppHost.Opt.dExt = New Dictionary(Of String, Integer) From {{"mp3", 1}, {"cda", 1}}
        Assert.True(f.SaveSetIni(sFile))
        Dim sOld As String = mod_Cassini2.sOldCasVer
        mod_Cassini2.sOldCasVer = "2.5"
        Try
            If sExt = ".ini" Then Assert.True(f.GetSetIni(sFile)) Else Assert.True(f.GetSetXml(sFile))
        Finally
            mod_Cassini2.sOldCasVer = sOld
        End Try
        Assert.Equal({"mp3", "cda"}, AppHost.Opt.dExt.Keys.ToArray())
        AppHost.DropForm()
        File.Delete(sFile)
    End Sub

    ' Job 5: the tray menu's quit saves the settings and removes the preview's temp file.
    <Fact>
    Public Sub TrayQuitSavesTheSettingsAndCleansTempFiles()
        Dim f As FormMain = AppHost.Start()
        Dim sPicTmp As String = Path.Combine(Application.StartupPath, "_pic.tmp")
        File.WriteAllText(sPicTmp, "x")
        AppHost.Opt.sProxyAddress = "127.0.0.2"
        AppHost.Ctl(Of ToolStripMenuItem)(f, "mnNIMainQuit").PerformClick()
        Application.DoEvents()
        Assert.True(f.IsDisposed)
        Assert.False(File.Exists(sPicTmp))
        Assert.Equal("127.0.0.2", GetSetting("Cassini2", "Init", "ProxyAddress", ""))
    End Sub

    ' Job 2: the switch rules of the first start (FormMain.GetCmdLine) and of a later start
    ' (MyApplication.GetCmdLine): one leading slash is dropped, names ignore case, "title:" and
    ' "title=" both work and one pair of quotes is trimmed; clearlist and noactivate only count
    ' for a later start, and only the first start notes an ini: switch in Opt.bCmdIni.
    <Theory>
    <InlineData("/Hide", "bHide", True, True)>
    <InlineData("//hide", "bHide", False, False)>
    <InlineData("TITLE=""Foo Bar""", "sTitle", "Foo Bar", "Foo Bar")>
    <InlineData("artist: Baz ", "sArtist", "Baz", "Baz")>
    <InlineData("/noactivate", "bNoActivate", False, True)>
    <InlineData("clearlist", "bAddList", True, False)>
    <InlineData("ini:/tmp/a.ini", "bCmdIni", True, False)>
    Public Sub CommandLineRules(ByVal sArg As String, ByVal sField As String, ByVal first As Object, ByVal nextStart As Object)
        Dim f As FormMain = AppHost.Start()
        Dim Read As Func(Of Object) =
            Function()
                If sField = "bAddList" Then Return mod_Cassini2.bAddList
                If sField = "bCmdIni" Then Return AppHost.Opt.bCmdIni
                Return AppHost.GetField(mod_Cassini2.CmdLine, sField)
            End Function

        mod_Cassini2.bAddList = True
        AppHost.SetCommandLine(sArg)
        AppHost.CallPrivate(f, "GetCmdLine")
        Assert.Equal(first, Read())

        AppHost.Opt.bCmdIni = False
        AppHost.CallPrivate(AppHost.MyApplication, "GetCmdLine", New ObjectModel.ReadOnlyCollection(Of String)({sArg}))
        Assert.Equal(nextStart, Read())
        AppHost.DropForm()
    End Sub

    ' Job 2: the first start's switches shape the window in FormMain_Load: lyricswindow widens
    ' the lyrics pane, hide puts the icon in the tray and the window off screen (a form shown by
    ' the start stays visible whatever its Load does).
    <Fact>
    Public Sub FirstStartSwitchesShapeTheWindow()
        Dim f As FormMain = AppHost.Start("lyricswindow")
        Assert.True(AppHost.Ctl(Of CheckBox)(f, "chkExpand").Checked)

        f = AppHost.Start("/hide")
        Assert.True(AppHost.Ctl(Of NotifyIcon)(f, "NI").Visible)
        Assert.True(f.Left < 0 AndAlso f.Top < 0)
        AppHost.DropForm()
    End Sub

    Private Shared Function NextStart(ParamArray args As String()) As ApplicationServices.StartupNextInstanceEventArgs
        Dim e As New ApplicationServices.StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(args), True)
        AppHost.CallPrivate(AppHost.MyApplication, "MyApplication_StartupNextInstance", AppHost.MyApplication, e)
        Application.DoEvents()
        Return e
    End Function

    ' Job 2: a later start hands its switches to the running copy (StartupNextInstance): hide
    ' sends the window to the tray, lyricswindow widens the lyrics pane, noactivate keeps the
    ' window in the back; a busy search drops them.
    <Fact>
    Public Sub NextStartHandsItsSwitchesToTheRunningCopy()
        Dim f As FormMain = AppHost.Start()
        Dim chkExpand As CheckBox = AppHost.Ctl(Of CheckBox)(f, "chkExpand")

        mod_Cassini2.bSearching = True
        NextStart("lyricswindow")
        Assert.False(chkExpand.Checked)
        mod_Cassini2.bSearching = False

        Assert.True(NextStart("lyricswindow").BringToForeground)
        Assert.True(chkExpand.Checked)
        Assert.False(NextStart("noactivate").BringToForeground)

        NextStart("hide")
        Assert.False(f.Visible)
        Assert.True(AppHost.Ctl(Of NotifyIcon)(f, "NI").Visible)
        AppHost.DropForm()
    End Sub

    ' Job 2 as the program joins it: My.Application is single instance, so a second start of the
    ' program hands its switches to the running copy (through the VB runtime's named pipe, a Unix
    ' socket under Mono) and ends at once instead of opening a window of its own.
    <Fact>
    Public Sub SecondStartOfTheProgramIsHandedToTheRunningCopy()
        Dim src As String = Path.Combine(StubServer.Root, "001_Cassini2/src/bin/Debug/net48")
        Dim dir As String = Path.Combine(Path.GetTempPath(), "c2" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        For Each sf As String In Directory.GetFiles(src)
            File.Copy(sf, Path.Combine(dir, Path.GetFileName(sf)))
        Next
        AppHost.WriteCfg()
        File.Copy(AppHost.CfgPath, Path.Combine(dir, "cassini2.cfg"), True)
        Dim sPipe As String = Path.Combine(Path.GetTempPath(), "CoreFxPipe_" & Environment.UserName &
            GetType(FormMain).Assembly.ManifestModule.ModuleVersionId.ToString("N").Substring(0, 10))
        Dim tStart As Date = Date.Now.AddSeconds(-1)
        Dim Run As Func(Of String, Process) =
            Function(sArg)
                Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(dir, "Cassini2.exe") & """ " & sArg)
                psi.UseShellExecute = False
                psi.WorkingDirectory = dir
                Return Process.Start(psi)
            End Function
        Using first As Process = Run("")
            Try
                For i As Integer = 1 To 75
                    If File.Exists(sPipe) AndAlso File.GetLastWriteTime(sPipe) >= tStart Then Exit For
                    Threading.Thread.Sleep(200)
                Next
                Threading.Thread.Sleep(1000)
                Using second As Process = Run("lyricswindow")
                    Dim bEnded As Boolean = second.WaitForExit(20000)
                    If Not bEnded Then second.Kill()
                    Assert.True(bEnded)
                    Assert.Equal(0, second.ExitCode)
                End Using
                Assert.False(first.HasExited)
            Finally
                If Not first.HasExited Then first.Kill()
            End Try
        End Using
        Directory.Delete(dir, True)
    End Sub

    ' Job 2: a later start's ini: switch loads that file into the running copy; a missing file
    ' leaves the registry in use.
    <Fact>
    Public Sub NextStartLoadsTheSettingsFileItNames()
        Dim f As FormMain = AppHost.Start()
        Dim sIni As String = Path.Combine(Path.GetTempPath(), "cas" & Guid.NewGuid().ToString("N") & ".ini")
        File.WriteAllText(sIni, "[Init]" & vbCrLf & "UseProxy=1" & vbCrLf & "ProxyAddress=127.0.0.1" & vbCrLf & "ProxyPort=8383" & vbCrLf)

        NextStart("ini:" & sIni & ".missing")
        Assert.True(AppHost.Opt.bReg)
        Assert.Equal("", AppHost.Opt.sProxyPort)

        NextStart("ini:" & sIni)
        Assert.False(AppHost.Opt.bReg)
        Assert.Equal(sIni, AppHost.Opt.sNowIniFile)
        Assert.Equal("8383", AppHost.Opt.sProxyPort)

        ' Job 5: closing after a search and that load still saves, to the loaded file.
        AppHost.SetField(f, "bAccessed", True)
        f.WindowToTaskTray()
        AppHost.Opt.sProxyPort = "8484"
        AppHost.Ctl(Of ToolStripMenuItem)(f, "mnNIMainQuit").PerformClick()
        Application.DoEvents()
        Assert.True(f.IsDisposed)
        Assert.Contains("ProxyPort=8484", File.ReadAllText(sIni))
        AppHost.DropForm()
        File.Delete(sIni)
    End Sub
End Class
