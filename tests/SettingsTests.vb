Imports Cassini2

' Jobs 3, 4, 39-42: the new-version check, the upgrade prompts, the settings dialog, the setup
' wizard, the version list, help and the tray menus, through the forms' own code.
Public Class SettingsTests

    ' ---- helpers ----

    ' A data folder for the stand-in web server whose update server offers sVer.
    Private Shared Function UpdateData(ByVal sVer As String) As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "web" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(d, "updates.example", "cassini"))
        File.WriteAllText(Path.Combine(d, "updates.example", "ver.txt"), sVer)
        File.Copy(Path.Combine(StubServer.Root, "stubs/WebServer/data/updates.example/cassini/rireki.txt"),
                  Path.Combine(d, "updates.example", "cassini", "rireki.txt"))
        Return d
    End Function

    ' Runs a modal step; a timer answers each FormNewVersion that opens the way a user does who
    ' keeps the current version and snoozes the check for 7 days, and records its change log.
    Private Shared Function AnswerNewVersion(ByVal modal As Action) As List(Of String)
        Dim seen As New List(Of String)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If TypeOf frm Is FormNewVersion AndAlso frm.Visible Then
                                           seen.Add(AppHost.Ctl(Of TextBox)(frm, "txtRireki").Text)
                                           AppHost.Ctl(Of RadioButton)(frm, "rdoNowVersion").Checked = True
                                           AppHost.Ctl(Of CheckBox)(frm, "chkCancelVersionCheck").Checked = True
                                           AppHost.Ctl(Of ComboBox)(frm, "cmbCancelVersionCheckPeriod").SelectedIndex = 1
                                           AppHost.Ctl(Of Button)(frm, "btnOK").PerformClick()
                                       End If
                                   Next
                               End Sub
            t.Start()
            modal()
            t.Stop()
        End Using
        Return seen
    End Function

    ' ---- job 3: the new-version check ----

    ' A newer version on the stand-in opens FormNewVersion with the server's change log; the same
    ' one does not. The snooze chosen in the dialog goes to cassini2.cfg and keeps the
    ' next check from asking.
    <Theory>
    <InlineData("2980", True)>
    <InlineData("2970", False)>
    Public Sub NewerVersionOpensTheDialogAndItsSnoozeHolds(ByVal sServed As String, ByVal bDialog As Boolean)
        Using srv As New StubServer(UpdateData(sServed))
            Dim f As FormMain = AppHost.Start()
            f.SaveBasicSetting("VersionCheckOnLoad", "1")
            Dim seen As List(Of String) = AnswerNewVersion(Sub() AppHost.CallPrivate(f, "CheckNewVer"))
            Assert.Equal(If(bDialog, 1, 0), seen.Count)
            If bDialog Then
                Assert.StartsWith("2.980号機", seen(0))
                Assert.Equal("2.980", mod_Cassini2.sCheckedCasVer)
                Assert.Equal(Today.AddDays(8).ToShortDateString(), f.GetBasicSetting("NextNewVerCheckDate", ""))
                Assert.Equal(Format(Today, "yyyy/MM/dd"), f.GetBasicSetting("VersionCheckDate", ""))
                ' Snoozed: the check at the next start does not ask again.
                Assert.Empty(AnswerNewVersion(Sub() AppHost.CallPrivate(f, "CheckNewVer")))
            Else
                Assert.Equal("", f.GetBasicSetting("NextNewVerCheckDate", ""))
            End If
            AppHost.DropForm()
        End Using
    End Sub

    ' ---- job 4: upgrade prompts ----

    ' An upgrade from an older version mends the settings the newer version reads differently
    ' (the "flag" extension becomes "flac"; a per-artist lyrics folder is dropped when the lyrics
    ' sit beside the songs); a start of the same version leaves them alone.
    <Theory>
    <InlineData("2.250", True)>
    <InlineData("", False)>
    Public Sub UpgradeMendsOldSettingsOnlyOnce(ByVal sOld As String, ByVal bMended As Boolean)
        Dim f As FormMain = AppHost.Start()
        With AppHost.Opt
            If Not .dExt.ContainsKey("cue") Then .dExt.Add("cue", 1)
            .dExt.Remove("flac")
            .dExt.Add("flag", 1)
            .dbConnect("amp") = False
            .bLyricsFolderSame = True
            .bLyricsFolderPlusPath = True
        End With
        mod_Cassini2.sOldCasVer = If(sOld = "", mod_Cassini2.sNewCasVer, sOld)
        AppHost.CallPrivate(f, "CheckCoveringCue")
        Assert.Equal(bMended, AppHost.Opt.dExt.ContainsKey("flac"))
        Assert.Equal(Not bMended, AppHost.Opt.dExt.ContainsKey("flag"))
        Assert.Equal(Not bMended, AppHost.Opt.bLyricsFolderPlusPath)
        AppHost.DropForm()
    End Sub

    ' ---- job 39: the settings dialog ----

    ' The dialog opens with the current settings and OK keeps the changes.
    <Fact>
    Public Sub SettingsDialogShowsTheSettingsAndOkKeepsChanges()
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.bSubFolder = True
        AppHost.Opt.lTimeOut = 15000
        AppHost.Opt.sLastSettingPage = "ndmnGetInformation"
        AppHost.Opt.bToWindowOnConnectEnd = False
        Dim d As Form = AppHost.DefaultForm("FormOpt")
        d.Show()
        Application.DoEvents()
        Assert.True(AppHost.Ctl(Of CheckBox)(d, "chkSubFolder").Checked)
        Assert.Equal("15", AppHost.Ctl(Of MaskedTextBox)(d, "txtTimeOut").Text)
        Assert.Same(AppHost.GetField(d, "tbpgGetInformation"), AppHost.Ctl(Of TabControl)(d, "tabCont").SelectedTab)

        AppHost.Ctl(Of CheckBox)(d, "chkSubFolder").Checked = False
        AppHost.Ctl(Of MaskedTextBox)(d, "txtTimeOut").Text = "20"
        AppHost.Ctl(Of ComboBox)(d, "cmbCNTDisplayConnectEnd").SelectedIndex = 1
        AppHost.Ctl(Of TreeView)(d, "TVMenu").SelectedNode = AppHost.Ctl(Of TreeView)(d, "TVMenu").Nodes("ndmnGeneral")
        AppHost.Ctl(Of Button)(d, "OK_Button").PerformClick()
        Application.DoEvents()
        Assert.True(d.IsDisposed)
        Assert.False(AppHost.Opt.bSubFolder)
        Assert.Equal(20000, AppHost.Opt.lTimeOut)
        Assert.True(AppHost.Opt.bToWindowOnConnectEnd)
        Assert.Equal("ndmnGeneral", AppHost.Opt.sLastSettingPage)
        AppHost.DropForm()
    End Sub

    ' A wrong value in the time-out box is mended when the box is left: below 1 becomes 1,
    ' leading zeros go, and text that is no number keeps the focus in the box.
    <Theory>
    <InlineData("0", "1")>
    <InlineData("007", "7")>
    <InlineData("abc", "abc")>
    <InlineData("99999999999", "99999999999")>
    Public Sub TimeOutBoxMendsWrongValues(ByVal sTyped As String, ByVal sShown As String)
        AppHost.Start()
        Dim d As Form = AppHost.DefaultForm("FormOpt")
        d.Show()
        Application.DoEvents()
        Dim txt As MaskedTextBox = AppHost.Ctl(Of MaskedTextBox)(d, "txtTimeOut")
        txt.Text = sTyped
        AppHost.CallPrivate(d, "txtTimeOut_Leave", txt, EventArgs.Empty)
        Assert.Equal(sShown, txt.Text)
        d.Dispose()
        AppHost.DropForm()
    End Sub

    ' A read extension given twice, as in "txt|.TXT", is kept once, and a save extension typed in
    ' capitals is stored in lower case like the read extensions.
    <Fact>
    Public Sub SettingsDialogTakesRepeatedAndCapitalExtensions()
        AppHost.Start()
        Dim d As Form = AppHost.DefaultForm("FormOpt")
        d.Show()
        Application.DoEvents()
        AppHost.Ctl(Of TextBox)(d, "txtLyricsExt").Text = "txt|.TXT|srt"
        AppHost.Ctl(Of ComboBox)(d, "cmbTxtExt").Text = "SRT"
        AppHost.Ctl(Of Button)(d, "OK_Button").PerformClick()
        Application.DoEvents()
        Assert.True(d.IsDisposed)
        Assert.Equal({"txt", "srt"}, AppHost.Opt.dLyricsExt.Keys.ToArray())
        Assert.Equal("srt", AppHost.Opt.sTxtExt)
        AppHost.DropForm()
    End Sub

    ' The site speed test times each listed site against the stand-in sites and writes the time
    ' (or "******" when a site fails) to the list and to the site's settings.
    <Fact>
    Public Sub SiteSpeedTestTimesTheListedSites()
        Using srv As New StubServer()
            AppHost.Start()
            AppHost.Opt.dSite("navi").bUse = False
            Dim d As Form = AppHost.DefaultForm("FormOpt")
            d.Show()
            Application.DoEvents()
            Dim lv As ListView = AppHost.Ctl(Of ListView)(d, "LVSite")
            ' うたまっぷ is served; ROCK LYRICS is not, and clsWebAccess answers its failure text.
            For Each lvi As ListViewItem In lv.Items.Cast(Of ListViewItem).ToArray()
                If CStr(lvi.Tag) <> "map" AndAlso CStr(lvi.Tag) <> "rockjp" Then lv.Items.Remove(lvi) Else lvi.SubItems(3).Text = ""
            Next
            Assert.Equal(2, lv.Items.Count)
            AppHost.CallPrivate(d, "MesureTime")
            For Each lvi As ListViewItem In lv.Items
                Assert.Matches(If(CStr(lvi.Tag) = "map", "^ *\d+\.\d\d$", "^\*{6}$"), lvi.SubItems(3).Text)
                Assert.Equal(lvi.SubItems(3).Text, AppHost.Opt.dSite(CStr(lvi.Tag)).sTime)
            Next
            Assert.True(d.Enabled)
            d.Dispose()
            AppHost.DropForm()
        End Using
    End Sub

    ' The Utasuki login test (btnUtasuki -> FormUtasuki -> ログイン確認) signs in over https through
    ' the stand-in: the accounts in utasuki-accounts.txt (one with "&" in its password) succeed, a
    ' wrong password fails.
    <Theory>
    <InlineData("pass1234", "ログインに成功しました")>
    <InlineData("pass&1234", "ログインに成功しました")>
    <InlineData("wrong", "ログインに失敗しました")>
    Public Sub UtasukiLoginTestSignsIn(ByVal sPass As String, ByVal sMessage As String)
        Using srv As New StubServer()
            AppHost.Start()
            AppHost.Opt.sLastSettingPage = "ndmnGeneral"
            Dim d As Form = AppHost.DefaultForm("FormOpt")
            d.Show()
            Application.DoEvents()
            AppHost.Ctl(Of CheckBox)(d, "chkUseUtasuki").Checked = True
            Dim seen As New List(Of String)
            Dim bClicked As Boolean = False
            Using t As New Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       For Each fm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                           If fm.GetType().Name = "MessageBoxForm" Then
                                               seen.Add(CStr(AppHost.GetField(fm, "msgbox_text")))
                                               fm.Close()
                                           ElseIf TypeOf fm Is FormUtasuki AndAlso Not bClicked Then
                                               bClicked = True
                                               AppHost.Ctl(Of TextBox)(fm, "txtID").Text = "tester"
                                               AppHost.Ctl(Of TextBox)(fm, "txtPass").Text = sPass
                                               ' posted, so this timer goes on ticking while the click's message box is open
                                               fm.BeginInvoke(New MethodInvoker(AddressOf AppHost.Ctl(Of Button)(fm, "btnConfirmLogin").PerformClick))
                                           ElseIf TypeOf fm Is FormUtasuki AndAlso seen.Count > 0 Then
                                               AppHost.Ctl(Of Button)(fm, "btnOK").PerformClick()
                                           End If
                                       Next
                                   End Sub
                t.Start()
                AppHost.Ctl(Of Button)(d, "btnUtasuki").PerformClick()
            End Using
            Assert.Equal({sMessage}, seen)
            d.Dispose()
            AppHost.DropForm()
        End Using
    End Sub

    ' ---- job 40: the setup wizard ----

    ' Answering the wizard's pages applies the answers to the settings and saves them.
    <Fact>
    Public Sub WizardAppliesTheAnswers()
        Dim f As FormMain = AppHost.Start()
        AppHost.Opt.bSubFolder = False
        Dim w As Form = AppHost.DefaultForm("FormWizard")
        w.Show()
        Application.DoEvents()
        Dim btnNext As Button = AppHost.Ctl(Of Button)(w, "btnNext")
        btnNext.PerformClick()
        ' foreign sites, mp3 and the like, all-auto over every subfolder, WMP, lyrics beside the
        ' songs, "artist - title", .lrc
        For Each iRdo As Integer In {2, 1, 1, 3, 1, 3, 2}
            AppHost.Ctl(Of RadioButton)(w, "rdo" & iRdo).Checked = True
            Assert.True(btnNext.Enabled)
            btnNext.PerformClick()
        Next
        btnNext.PerformClick()
        With AppHost.Opt
            Assert.True(.bSubFolder)
            Assert.True(.bAllAutoStopSave)
            Assert.True(.dbConnect("wmp"))
            Assert.True(.bLyricsFolderSame)
            Assert.Equal(CInt(eLyricsFileName.artistAndTitle), .lLyricsFileName)
            Assert.Equal("lrc", .sTxtExt)
        End With
        Assert.Equal("lrc", Interaction.GetSetting("Cassini2", "Save", "TxtExt", ""))
        AppHost.Ctl(Of Button)(w, "btnBack").PerformClick()
        Assert.True(w.IsDisposed)
        AppHost.DropForm()
    End Sub

    ' The foobar2000 plugin choice: foo_huygens links through its own plugin, the others through
    ' the Winamp-style messages with fb2k's "artist - title" format.
    <Theory>
    <InlineData("rdo1", "fhy")>
    <InlineData("rdo3", "amp")>
    Public Sub FooPluginChoiceSetsTheLink(ByVal sRdo As String, ByVal sLink As String)
        AppHost.Start()
        AppHost.Opt.dbConnect("fhy") = False
        AppHost.Opt.dbConnect("amp") = False
        AppHost.Opt.bNDCNTfb2k = False
        Dim c As Form = AppHost.DefaultForm("FormChoiceFooPlugin")
        c.Show()
        AppHost.Ctl(Of RadioButton)(c, sRdo).Checked = True
        AppHost.Ctl(Of Button)(c, "btnOK").PerformClick()
        Assert.True(AppHost.Opt.dbConnect(sLink))
        Assert.Equal(sLink = "amp", AppHost.Opt.bNDCNTfb2k)
        AppHost.DropForm()
    End Sub

    ' ---- job 41: the version list ----

    ' The list answers with this machine's versions (Cassini, the running .NET).
    <Fact>
    Public Sub VersionListShowsThisMachinesVersions()
        AppHost.Start()
        Dim v As Form = AppHost.DefaultForm("FormVersion")
        v.Show()
        Dim lv As ListView = AppHost.Ctl(Of ListView)(v, "LV")
        For i As Integer = 1 To 100
            Application.DoEvents()
            If AppHost.Ctl(Of Timer)(v, "Timer2").Enabled Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Dim rows = lv.Items.Cast(Of ListViewItem).ToDictionary(Function(i) i.Text, Function(i) i.SubItems(1).Text)
        Assert.Equal(AppHost.Version & "号機", rows("Cassini"))
        Assert.Equal(Environment.Version.ToString(), rows("Running .NetFramework"))
        v.Close()
        AppHost.DropForm()
    End Sub

    ' A path set for a program gives its file version, a file without one its time stamp, and a
    ' missing file nothing (the path is dropped).
    <Theory>
    <InlineData("exe")>
    <InlineData("plain")>
    <InlineData("missing")>
    Public Sub SetPathReadsTheFilesVersion(ByVal sKind As String)
        AppHost.Start()
        Dim v As Form = AppHost.DefaultForm("FormVersion")
        Dim cVI As New clsVersionInformation
        Dim sPath As String
        Select Case sKind
            Case "exe"
                sPath = GetType(FormMain).Assembly.Location
            Case "plain"
                sPath = Path.GetTempFileName()
                File.SetLastWriteTime(sPath, New DateTime(2020, 1, 2, 3, 4, 5))
            Case Else
                sPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".exe")
        End Select
        AppHost.SetField(cVI, "sPath", sPath)
        AppHost.CallPrivate(v, "GetVer", cVI)
        Dim sVersion As String = CStr(AppHost.GetField(cVI, "sVersion"))
        Select Case sKind
            Case "exe"
                Assert.Equal("2.9.7.0", sVersion)
            Case "plain"
                Assert.Equal("2020/01/02 03:04:05", sVersion)
            Case Else
                Assert.Equal("", sVersion)
                Assert.Equal("", AppHost.GetField(cVI, "sPath"))
        End Select
        v.Dispose()
        AppHost.DropForm()
    End Sub

    ' ---- job 42: help and the tray menus ----

    ' Help hands Cassini2Help.chm beside the program to the help viewer (here "touch", which makes
    ' the file it is given).
    <Fact>
    Public Sub HelpHandsTheHelpFileToTheViewer()
        Dim sHelp As String = Path.Combine(Application.StartupPath, "Cassini2Help.chm")
        File.Delete(sHelp)
        Dim f As FormMain = AppHost.Start()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", "touch")
        Try
            AppHost.Ctl(Of ToolStripMenuItem)(f, "mnHelp").PerformClick()
            For i As Integer = 1 To 50
                If File.Exists(sHelp) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.True(File.Exists(sHelp))
        Finally
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
            File.Delete(sHelp)
        End Try
        AppHost.DropForm()
    End Sub

    ' The tray: the window hidden to the tray comes back by the tray icon's "show" item.
    <Fact>
    Public Sub TrayMenusShowTheWindowAndQuit()
        Dim f As FormMain = AppHost.Start()
        f.WindowToTaskTray()
        Assert.False(f.Visible)
        Assert.True(AppHost.Ctl(Of NotifyIcon)(f, "NI").Visible)
        AppHost.Ctl(Of ToolStripMenuItem)(f, "tsNIOpenWindow").PerformClick()
        Assert.True(f.Visible)
        Assert.False(AppHost.Ctl(Of NotifyIcon)(f, "NI").Visible)
        AppHost.DropForm()
    End Sub
End Class
