Imports System.Text
Imports System.Text.RegularExpressions
Imports Cassini2

' Jobs 34 and 35: the lyrics pane and the time-tag editor, through FormMain's and
' FormTimeTagEditor's own code; the rules of modTimeTag's TimeTag class.
Public Class TimeTagTests

    Private Shared ReadOnly SJIS As Encoding = Encoding.GetEncoding(932)

    ' A silent MPEG-1 Layer III stream of the given length: 128 kbit/s frames at 44.1 or 48 kHz.
    Private Shared Sub MakeMp3(ByVal sPath As String, ByVal iSeconds As Integer, ByVal iHz As Integer)
        Dim iSize As Integer = 144 * 128000 \ iHz
        Using fs As New FileStream(sPath, FileMode.Create)
            For i As Integer = 1 To iSeconds * iHz \ 1152
                Dim b(iSize - 1) As Byte
                b(0) = &HFF : b(1) = &HFB : b(2) = If(iHz = 48000, &H94, &H90) : b(3) = &H64
                fs.Write(b, 0, b.Length)
            Next
        End Using
    End Sub

    ' A folder with one song and its lyrics file (Shift-JIS, as the program saves them).
    Private Shared Function MakeSong(ByVal sLyrics As String, Optional ByVal iHz As Integer = 44100) As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "tt" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        MakeMp3(Path.Combine(sDir, "song.mp3"), 30, iHz)
        File.WriteAllText(Path.Combine(sDir, "song.txt"), sLyrics, SJIS)
        Return sDir
    End Function

    ' FormMain started on the song folder, with compliance mode off in the registry settings
    ' (Init\Compliance, as FormMain.9's GetSet reads it), so that lyrics may be saved.
    Private Shared Function StartOn(ByVal sDir As String) As FormMain
        AppHost.DropForm()
        AppHost.ClearRegistry()
        AppHost.WriteCfg()
        SaveSetting("Cassini2", "Init", "Compliance", "False")
        Return AppHost.Restart(sDir)
    End Function

    ' The editor the way tbTimeTag_Click hands it its song and lyrics, shown modelessly.
    Private Shared Function OpenEditor(ByVal sSong As String, ByVal sLyrics As String) As FormTimeTagEditor
        mod_Cassini2.sAssociatedSong = sSong
        mod_Cassini2.sEditedLyrics = sLyrics
        mod_Cassini2.bEditedTimeTag = False
        Dim ed As New FormTimeTagEditor
        ed.Show()
        Application.DoEvents()
        Return ed
    End Function

    Private Shared Sub Key(ByVal ed As FormTimeTagEditor, ByVal k As Keys)
        AppHost.CallPrivate(ed, "FormTimeTagEditor_KeyDown", ed, New KeyEventArgs(k))
    End Sub

    ' A click on a checkbox as the user gives it: the check flips, then Click is raised.
    Private Shared Sub Click(ByVal chk As CheckBox)
        AppHost.CallPrivate(chk, "OnClick", EventArgs.Empty)
    End Sub

    Private Shared Function Lines(ByVal s As String) As String()
        Return Split(s, vbCrLf)
    End Function

    ' Job 35: tbTimeTag opens the editor on the selected song and its lyrics; it plays the song,
    ' stamps three lines (Enter, the stamp button, Space) with 5-second seeks between (N key and
    ' button), and "save and close" hands the tagged lyrics back, which FormMain saves beside the
    ' song. Closing without saving leaves the lyrics and their file as they were.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub TimeTagEditorTagsLinesAndSaveWritesThem(ByVal bSave As Boolean)
        Const LYRICS As String = "一行目の歌詞" & vbCrLf & "二行目の歌詞" & vbCrLf & "三行目の歌詞" & vbCrLf & "四行目の歌詞"
        Dim sDir As String = MakeSong(LYRICS)
        Dim f As FormMain = StartOn(sDir)
        Dim txtLyrics As TextBox = AppHost.Ctl(Of TextBox)(f, "txtLyrics")
        Assert.Equal(LYRICS, txtLyrics.Text)

        Dim ed As FormTimeTagEditor = CType(AppHost.DefaultForm("FormTimeTagEditor"), FormTimeTagEditor)
        Dim err As Exception = Nothing
        Dim bShown As Boolean = False
        ' The user acts once the dialog's message loop runs, so the steps are posted from Shown.
        Dim Steps As MethodInvoker =
            Sub()
                bShown = True
                Try
                    Assert.Equal(Path.Combine(sDir, "song.mp3"), AppHost.Ctl(Of AxWMPLib.AxWindowsMediaPlayer)(ed, "WMP").URL)
                    Assert.Equal(4, AppHost.Ctl(Of ListView)(ed, "LV").Items.Count)
                    Key(ed, Keys.S)
                    Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, AppHost.Ctl(Of AxWMPLib.AxWindowsMediaPlayer)(ed, "WMP").playState)
                    If bSave Then
                        Key(ed, Keys.Enter)
                        Key(ed, Keys.N)
                        AppHost.Ctl(Of ToolStripButton)(ed, "tbTimeAdd").PerformClick()
                        AppHost.Ctl(Of ToolStripButton)(ed, "tbForward5").PerformClick()
                        Key(ed, Keys.Space)
                        AppHost.Ctl(Of ToolStripButton)(ed, "tbSave").PerformClick()
                    Else
                        Key(ed, Keys.N)
                        ed.Close()
                    End If
                Catch ex As Exception
                    err = ex
                    AppHost.SetField(ed, "bClosing", True)
                    ed.Close()
                End Try
            End Sub
        AddHandler ed.Shown, Sub() ed.BeginInvoke(Steps)
        AppHost.Ctl(Of ToolStripButton)(f, "tbTimeTag").PerformClick()
        Application.DoEvents()
        Assert.True(bShown)
        If err IsNot Nothing Then Throw err

        Dim sFile As String = File.ReadAllText(Path.Combine(sDir, "song.txt"), SJIS)
        If bSave Then
            Assert.True(mod_Cassini2.bEditedTimeTag)
            Dim s() As String = Lines(sFile)
            Assert.Matches("^\[00:00:\d\d\]一行目の歌詞$", s(0))
            Assert.Matches("^\[00:05:\d\d\]二行目の歌詞$", s(1))
            Assert.Matches("^\[00:10:\d\d\]三行目の歌詞$", s(2))
            Assert.Equal({"四行目の歌詞", "@TimeRatio=1", "@Offset=0"}, s.Skip(3).ToArray())
            Assert.Equal(sFile, txtLyrics.Text)
        Else
            Assert.False(mod_Cassini2.bEditedTimeTag)
            Assert.Equal(LYRICS, sFile)
            Assert.Equal(LYRICS, txtLyrics.Text)
        End If
        AppHost.DropForm()
        Directory.Delete(sDir, True)
    End Sub

    ' Job 35: lyrics with karaoke tags (three or more on a line) ask first; answered No, only the
    ' editor closes and the main window goes on with the lyrics as they were.
    <Fact>
    Public Sub DecliningKaraokeTagsClosesOnlyTheEditor()
        Const LYRICS As String = "[00:01:00]あ[00:02:00]い[00:03:00]う" & vbCrLf & "[00:04:00]え"
        Dim sDir As String = MakeSong(LYRICS)
        Dim f As FormMain = StartOn(sDir)
        Dim ed As Form = AppHost.DefaultForm("FormTimeTagEditor")
        Dim msgs As List(Of String) = AppHost.Answering("No", "", Sub() AppHost.Ctl(Of ToolStripButton)(f, "tbTimeTag").PerformClick())
        Application.DoEvents()
        Assert.NotSame(ed, AppHost.DefaultForm("FormTimeTagEditor"))
        ed = Nothing
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Application.DoEvents()
        Assert.Single(msgs)
        Assert.False(f.IsDisposed)
        Assert.Equal(LYRICS, AppHost.Ctl(Of TextBox)(f, "txtLyrics").Text)
        AppHost.DropForm()
        Directory.Delete(sDir, True)
    End Sub

    ' Job 34: plain ASCII lyrics with a "+" and a later "-" are shown as written, not read as
    ' UTF-7.
    <Fact>
    Public Sub PlainLyricsWithPlusAndMinusAreShownAsWritten()
        Const LYRICS As String = "You+Me - always" & vbCrLf & "One plus one is two"
        Dim sDir As String = MakeSong(LYRICS)
        Dim f As FormMain = StartOn(sDir)
        Assert.Equal(LYRICS, AppHost.Ctl(Of TextBox)(f, "txtLyrics").Text)
        AppHost.DropForm()
        Directory.Delete(sDir, True)
    End Sub

    ' Job 34: the lyrics pane switches between edit and view (chkEditLyrics), widens over the
    ' song list (chkExpand), and in view mode Ctrl+Down/Up and the wheel over the pane move the
    ' lyrics by a line; the wheel elsewhere and the keys in edit mode leave them.
    <Fact>
    Public Sub LyricsPaneTogglesWidensAndScrolls()
        Dim sb As New StringBuilder
        For i As Integer = 1 To 40
            sb.Append("歌詞の" & i & "行目" & vbCrLf)
        Next
        Dim sDir As String = MakeSong(sb.ToString)
        Dim f As FormMain = StartOn(sDir)
        Dim chkEdit As CheckBox = AppHost.Ctl(Of CheckBox)(f, "chkEditLyrics")
        Dim chkExpand As CheckBox = AppHost.Ctl(Of CheckBox)(f, "chkExpand")
        Dim pnlBase As Panel = AppHost.Ctl(Of Panel)(f, "pnlLyricsViewBase")
        Dim pnlView As Panel = AppHost.Ctl(Of Panel)(f, "pnlLyricsView")
        Dim SC1 As SplitContainer = AppHost.Ctl(Of SplitContainer)(f, "SC1")
        Dim Ctrl As Action(Of Keys) = Sub(k) AppHost.CallPrivate(f, "FormMain_KeyDown", f, New KeyEventArgs(Keys.Control Or k))
        Dim Wheel As Action(Of Drawing.Point, Integer) =
            Sub(p, iDelta)
                Cursor.Position = p
                Dim pf As Drawing.Point = f.PointToClient(p)
                AppHost.CallPrivate(f, "FormMain_MouseWheel", f, New MouseEventArgs(MouseButtons.None, 0, pf.X, pf.Y, iDelta))
            End Sub

        Assert.True(chkEdit.Checked)
        Click(chkEdit)
        Application.DoEvents()
        Assert.False(chkEdit.Checked)
        Assert.True(pnlBase.Visible)
        Assert.Equal(41, pnlView.Controls.Count)
        Dim iLine As Integer = CInt(AppHost.GetField(f, "lLyricsStringHeight"))
        Assert.True(iLine > 0)

        Ctrl(Keys.Down)
        Ctrl(Keys.Down)
        Assert.Equal(-2 * iLine, pnlView.Top)
        Ctrl(Keys.Up)
        Assert.Equal(-iLine, pnlView.Top)
        Dim rcPane As Drawing.Rectangle = pnlBase.RectangleToScreen(pnlBase.ClientRectangle)
        Wheel(New Drawing.Point(rcPane.Left + rcPane.Width \ 2, rcPane.Top + rcPane.Height \ 2), -120)
        Assert.Equal(-2 * iLine, pnlView.Top)
        Wheel(New Drawing.Point(rcPane.Left - 20, rcPane.Top + 10), -120)
        Assert.Equal(-2 * iLine, pnlView.Top)

        Click(chkExpand)
        Application.DoEvents()
        Assert.True(SC1.Panel1Collapsed)
        Click(chkExpand)
        Application.DoEvents()
        Assert.False(SC1.Panel1Collapsed)

        Click(chkEdit)
        Assert.True(chkEdit.Checked)
        Assert.True(AppHost.Ctl(Of TextBox)(f, "txtLyrics").Visible)
        Dim iTop As Integer = pnlView.Top
        Ctrl(Keys.Down)
        Assert.Equal(iTop, pnlView.Top)
        AppHost.DropForm()
        Directory.Delete(sDir, True)
    End Sub

    ' Job 35: saving with "Winamp time" converts the stamps by the ratio read from the song's
    ' sample rate through mp3infp (44.1 kHz gives 0.99531..., 48 kHz gives 1) and records it in
    ' @TimeRatio; the chosen tag format ([mm:ss:cc], [mm:ss.cc], [mm:ss]) is applied on save.
    <Theory>
    <InlineData(44100, 1, 0, "[00:09:95]一", "[01:02:05]二", "@TimeRatio=0.9953124")>
    <InlineData(48000, 1, 1, "[00:10.00]一", "[01:02.34]二", "@TimeRatio=1")>
    <InlineData(44100, 0, 2, "[00:10]一", "[01:02]二", "@TimeRatio=1")>
    Public Sub SaveAppliesTimeRatioAndTagFormat(ByVal iHz As Integer, ByVal iSaveRatio As Integer, ByVal iFormat As Integer, ByVal sLine1 As String, ByVal sLine2 As String, ByVal sRatio As String)
        Dim sDir As String = MakeSong("", iHz)
        AppHost.ClearRegistry()
        AppHost.Opt.bReg = True
        Dim ed As FormTimeTagEditor = OpenEditor(Path.Combine(sDir, "song.mp3"), "[00:10:00]一" & vbCrLf & "[01:02:34]二")
        AppHost.Ctl(Of ComboBox)(ed, "cmbSaveTimeRatio").SelectedIndex = iSaveRatio
        AppHost.Ctl(Of ComboBox)(ed, "cmbTimeTagFormat").SelectedIndex = iFormat
        AppHost.Ctl(Of ToolStripButton)(ed, "tbSave").PerformClick()
        Assert.True(ed.IsDisposed)
        Assert.True(mod_Cassini2.bEditedTimeTag)
        Assert.Equal({sLine1, sLine2, sRatio, "@Offset=0"}, Lines(mod_Cassini2.sEditedLyrics))
        Directory.Delete(sDir, True)
    End Sub

    ' Job 35: reading lyrics into the editor applies @Offset and @TimeRatio to the tags and
    ' writes those @-tags back as neutral values; equal times move on by 10 ms; untagged lines
    ' and other @-lines stay untagged rows; Delete clears a row's tag, C/V/B/N and Z seek.
    <Fact>
    Public Sub EditorReadsOffsetAndRatioAndSeeks()
        Dim sDir As String = MakeSong("")
        AppHost.ClearRegistry()
        AppHost.Opt.bReg = True
        Dim ed As FormTimeTagEditor = OpenEditor(Path.Combine(sDir, "song.mp3"),
            "[00:20:00]a" & vbCrLf & "[00:20:00]b" & vbCrLf & "c" & vbCrLf & "@ar=x" & vbCrLf & "@TimeRatio=2" & vbCrLf & "@Offset=-500")
        Assert.Equal({"[00:09:50]", "[00:09:51]", "", "", "", ""}, AppHost.Ctl(Of ListView)(ed, "LV").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Assert.Equal({"[00:09:50]a", "[00:09:51]b", "c", "@ar=x", "@TimeRatio=1", "@Offset=0"}, Lines(AppHost.Ctl(Of TextBox)(ed, "txtBox").Text))

        AppHost.Ctl(Of ListView)(ed, "LV").Items(1).Selected = True
        Key(ed, Keys.Z)
        Assert.InRange(AppHost.Ctl(Of AxWMPLib.AxWindowsMediaPlayer)(ed, "WMP").Ctlcontrols.currentPosition, 6.5, 6.6)
        Key(ed, Keys.N)
        Key(ed, Keys.V)
        Assert.InRange(AppHost.Ctl(Of AxWMPLib.AxWindowsMediaPlayer)(ed, "WMP").Ctlcontrols.currentPosition, 8.5, 8.6)
        Key(ed, Keys.C)
        Key(ed, Keys.B)
        Assert.InRange(AppHost.Ctl(Of AxWMPLib.AxWindowsMediaPlayer)(ed, "WMP").Ctlcontrols.currentPosition, 6.5, 6.6)
        Key(ed, Keys.Delete)
        Assert.Equal("", AppHost.Ctl(Of ListView)(ed, "LV").Items(1).Text)
        AppHost.Ctl(Of ToolStripButton)(ed, "tbText").PerformClick()
        Assert.Equal("b", Lines(AppHost.Ctl(Of TextBox)(ed, "txtBox").Text)(1))
        AppHost.Ctl(Of ToolStripButton)(ed, "tbSave").PerformClick()
        Assert.True(ed.IsDisposed)
        Directory.Delete(sDir, True)
    End Sub

    ' Job 35: the editor keeps its settings in the INI file in use (section TagEditor) or beside
    ' an XML settings file in "<file>_TagEditor.xml"; the stamp correction they hold is added to
    ' each stamp except on untagged rows when "no correction on blank lines" is on.
    <Theory>
    <InlineData(".ini")>
    <InlineData(".xml")>
    Public Sub EditorSettingsRoundTripThroughIniAndXml(ByVal sExt As String)
        Dim sDir As String = MakeSong("")
        Dim sSong As String = Path.Combine(sDir, "song.mp3")
        AppHost.ClearRegistry()
        AppHost.Opt.bReg = False
        AppHost.Opt.sNowIniFile = Path.Combine(sDir, "settings" & sExt)
        If sExt = ".ini" Then File.WriteAllText(AppHost.Opt.sNowIniFile, "")

        Dim ed As FormTimeTagEditor = OpenEditor(sSong, "")
        AppHost.Ctl(Of TextBox)(ed, "txtModifymSec").Text = "500"
        AppHost.CallPrivate(ed, "txtModifymSec_Validating", AppHost.Ctl(Of TextBox)(ed, "txtModifymSec"), New ComponentModel.CancelEventArgs)
        AppHost.Ctl(Of CheckBox)(ed, "chkNoModifyInNullLine").Checked = True
        AppHost.Ctl(Of ComboBox)(ed, "cmbSaveTimeRatio").SelectedIndex = 0
        AppHost.Ctl(Of ComboBox)(ed, "cmbTimeTagFormat").SelectedIndex = 2
        ed.Close()
        Application.DoEvents()
        Assert.Equal(sExt = ".xml", File.Exists(AppHost.Opt.sNowIniFile & "_TagEditor.xml"))

        ed = OpenEditor(sSong, "a" & vbCrLf & "[00:01:00]b")
        Assert.Equal("500", AppHost.Ctl(Of TextBox)(ed, "txtModifymSec").Text)
        Assert.True(AppHost.Ctl(Of CheckBox)(ed, "chkNoModifyInNullLine").Checked)
        Assert.Equal(2, AppHost.Ctl(Of ComboBox)(ed, "cmbTimeTagFormat").SelectedIndex)
        AppHost.Ctl(Of ToolStripButton)(ed, "tbTimeAdd").PerformClick()
        AppHost.Ctl(Of ToolStripButton)(ed, "tbTimeAdd").PerformClick()
        Assert.Equal({"[00:00:00]", "[00:00:50]"}, AppHost.Ctl(Of ListView)(ed, "LV").Items.Cast(Of ListViewItem).Take(2).Select(Function(i) i.Text).ToArray())
        AppHost.Ctl(Of ToolStripButton)(ed, "tbSave").PerformClick()
        Assert.Equal({"[00:00]a", "[00:00]b", "@TimeRatio=1", "@Offset=0"}, Lines(mod_Cassini2.sEditedLyrics))
        AppHost.Opt.bReg = True
        Directory.Delete(sDir, True)
    End Sub

    ' modTimeTag: time tag to milliseconds in the three forms, and back with rounding carried
    ' into seconds and minutes; -1 for no tag both ways.
    <Theory>
    <InlineData("[01:02]", 62000, "[01:02:00]")>
    <InlineData("[01:02.34]", 62340, "[01:02:34]")>
    <InlineData("no tag", -1, "")>
    Public Sub TimeTagConvertsToAndFromMilliseconds(ByVal sTag As String, ByVal iMs As Integer, ByVal sBack As String)
        Dim T As New TimeTag
        Assert.Equal(iMs, T.TimeTag2mSec(sTag))
        Assert.Equal(sBack, T.mSec2TimeTag(iMs))
        Assert.Equal("[01:00:00]", T.mSec2TimeTag(59995))
    End Sub

    ' modTimeTag: IsTimeTag gives 1 with no tag (and for empty text), 2 for line tags, 3 once a
    ' line holds three or more tags (enhanced LRC).
    <Theory>
    <InlineData("", 1)>
    <InlineData("plain" & vbCrLf & "text", 1)>
    <InlineData("[00:01]a[00:02]b" & vbCrLf & "[00:03:00]c", 2)>
    <InlineData("[00:01]a" & vbCrLf & "[00:02]b[00:03]c[00:04]d", 3)>
    Public Sub IsTimeTagTellsTheKind(ByVal s As String, ByVal iKind As Integer)
        Assert.Equal(iKind, New TimeTag().IsTimeTag(s))
    End Sub

    ' modTimeTag: RemoveTimeTag drops every tag, and with bDelAtLine the @name=value lines too
    ' (a line of "@=x" is no @-tag and stays); SeparateTimeTag keeps the first tag and joins the
    ' text around the later ones.
    <Fact>
    Public Sub RemoveAndSeparateTimeTags()
        Dim T As New TimeTag
        Dim s As String = "[00:01]a[00:02.50]b" & vbCrLf & "[00:03]@ar=x" & vbCrLf & "@=y"
        Assert.Equal("ab" & vbCrLf & "@ar=x" & vbCrLf & "@=y", T.RemoveTimeTag(s))
        Assert.Equal("ab" & vbCrLf & "@=y", T.RemoveTimeTag(s, True))
        Dim sTag As String = Nothing, sLine As String = Nothing
        T.SeparateTimeTag("a[00:01:00]b[00:02]c", sTag, sLine)
        Assert.Equal("[00:01:00]", sTag)
        Assert.Equal("abc", sLine)
        T.SeparateTimeTag("plain", sTag, sLine)
        Assert.Equal("", sTag)
        Assert.Equal("plain", sLine)
    End Sub

    ' modTimeTag: an @-tag line is "@name=value" split at the first "=", trimmed, with a name;
    ' AtTagAdd keys it by the lower-case name, the last one winning.
    <Theory>
    <InlineData("@Offset = -500", True, "Offset", "-500")>
    <InlineData("@=x", False, "", "")>
    <InlineData("@ab", False, "", "")>
    <InlineData("a=b", False, "", "")>
    Public Sub AtTagLines(ByVal sLine As String, ByVal bIs As Boolean, ByVal sName As String, ByVal sValue As String)
        Dim T As New TimeTag
        Dim cAT As New clsAtTag With {.sName = "", .sValue = ""}
        Assert.Equal(bIs, T.IsAtTagInLine(sLine, cAT))
        Assert.Equal(sName, cAT.sName)
        Assert.Equal(sValue, cAT.sValue)
        If bIs Then
            Dim d As New Dictionary(Of String, clsAtTag)
            T.AtTagAdd(New clsAtTag With {.sName = sName, .sValue = "old"}, d)
            T.AtTagAdd(cAT, d)
            Assert.Equal(sValue, d(LCase(sName)).sValue)
            Assert.Equal(1, d.Count)
        End If
    End Sub
End Class
