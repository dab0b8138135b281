' Sets up the main window at startup and handles version upgrades. The load handler runs the steps
' in a fixed order: it reads the basic settings, parses the command-line switches into CmdLine,
' checks the server for a newer version, loads the full settings, applies upgrade steps and then
' opens whatever folder, playlist or files were passed on the command line. CheckNewVer records
' the running version in sVer and sNewCasVer, and CheckCoveringCue compares sNewCasVer with
' sOldCasVer, so the version check must run before the upgrade steps. CmdLine and Opt are shared
' state that both the parsing and the later startup branches read.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports Cassini2.mod_Cassini2
Imports Cassini2.FormSend

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "CmdLine 初期起動設定"
    ''' <summary>
    ''' Copies the command-line switches into CmdLine, which is cleared first so that only this
    ''' run's switches count. Matching ignores case and one leading slash, so "/Hide", "hide" and
    ''' "HIDE" all set bHide. Unknown words are ignored.
    ''' </summary>
    Private Sub GetCmdLine()
        Dim S As String
        Call CmdLine.Clear()
        For Each S In My.Application.CommandLineArgs
            ' Only one slash is removed, so "//hide" becomes "/hide" and matches nothing.
            If Microsoft.VisualBasic.Left(S, 1) = "/" Then S = Microsoft.VisualBasic.Right(S, S.Length - 1)
            Select Case LCase(S)
                Case "ikara" : CmdLine.biKara = True
                Case "hide" : CmdLine.bHide = True
                Case "keephide" : CmdLine.bKeepHide = True
                Case "autosearch" : CmdLine.bAutoStart = True
                Case "autoclose" : CmdLine.bAutoClose = True
                Case "connectmode" : CmdLine.bConnectMode = True
                ' viewmode goes to bFirstViewMode, not to CmdLine, so a later CmdLine.Clear does
                ' not reset it.
                Case "viewmode" : bFirstViewMode = True
                Case "lyricswindow" : CmdLine.bLyricsWindow = True
            End Select
            ' The test runs on the lowercased text, but the value is cut from the original S, so
            ' the value keeps its case. For example, "title:My Song" loses its 6-character prefix
            ' and gives "My Song". Either ':' or '=' may follow the key.
            If LCase(S) Like "title:*" Or LCase(S) Like "title=*" Then _
                CmdLine.sTitle = TrimDQ(Microsoft.VisualBasic.Right(S, S.Length - 6))
            If LCase(S) Like "artist:*" Or LCase(S) Like "artist=*" Then _
                CmdLine.sArtist = TrimDQ(Microsoft.VisualBasic.Right(S, S.Length - 7))
            If LCase(S) Like "site:*" Or LCase(S) Like "site=*" Then _
                CmdLine.sSite = TrimDQ(Microsoft.VisualBasic.Right(S, S.Length - 5))
            ' An ini switch also sets Opt.bCmdIni, so the rest of the program can tell that a
            ' settings file was named on the command line.
            If LCase(S) Like "ini:*" Or LCase(S) Like "ini=*" Then
                CmdLine.sIniFile = TrimDQ(Microsoft.VisualBasic.Right(S, S.Length - 4))
                Opt.bCmdIni = True
            End If
        Next S
    End Sub

    ''' <summary>
    ''' Trims spaces, then removes one pair of surrounding double quotes. For example, ' "abc" '
    ''' becomes abc. A lone quote mark of length 1 is left as it is, and a quote at only one end is
    ''' kept.
    ''' </summary>
    Private Function TrimDQ(ByVal S As String) As String
        S = Trim(S)
        If S.Length > 1 AndAlso Microsoft.VisualBasic.Left(S, 1) = Chr(34) And Microsoft.VisualBasic.Right(S, 1) = Chr(34) Then
            S = Microsoft.VisualBasic.Right(S, S.Length - 1)
            S = Microsoft.VisualBasic.Left(S, S.Length - 1)
        End If
        TrimDQ = S
    End Function
#End Region

#Region "CheckNewVer 新バージョンチェック"
    ''' <summary>
    ''' Runs a version check when the user asks for one. It ignores the date and interval settings
    ''' that CheckNewVer applies. The form is disabled and shows a wait cursor while the server is
    ''' queried, and both are restored on every path that returns.
    ''' </summary>
    Private Sub CheckNewVerInsitu()
        Dim sCasVer As String
        Dim vUpdateInfo As String()

        Enabled = False : Cursor = Cursors.WaitCursor

        Dim oNavi As clsNavi
        Dim sNewVer As String
        Dim fvi As FileVersionInfo

        fvi = FileVersionInfo.GetVersionInfo((System.Reflection.Assembly.GetExecutingAssembly.Location))
        vUpdateInfo = Split(fvi.FileVersion, ".")
        sCasVer = vUpdateInfo(0) & vUpdateInfo(1) & vUpdateInfo(2) & vUpdateInfo(3)
        oNavi = New clsNavi
        sNewVer = oNavi.GetVer()

        ' If the server returns "STOP", the program shows a message that the service has ended and
        ' terminates outright.
        If sNewVer = "STOP" Then
            MsgBox("Cassiniはサービスを終了しました。" & vbCr & vbLf & "長らくのご利用ありがとうござい" & _
                    "ました。", MsgBoxStyle.Information)
            Call Application.Exit()
            End
        End If

        If IsNumeric(sNewVer) Then
            ' The check date is saved only when the server answers with a number, so a failed
            ' lookup does not reset the weekly interval.
            Call SaveBasicSetting("VersionCheckDate", _
                    Format(Today, "yyyy/MM/dd"))

            If CInt(sCasVer) < CInt(sNewVer) Then
                ' Builds the version text for the new-version dialog by putting a dot after the
                ' first digit. For example, "2300" gives "2.300".
                sCheckedCasVer = (Microsoft.VisualBasic.Left(sNewVer, 1) & "." & Microsoft.VisualBasic.Right(sNewVer, sNewVer.Length - 1))
                ' The form is re-enabled before the modal dialog so that the dialog is not shown
                ' over a disabled, busy window.
                Enabled = True : Cursor = Cursors.Default
                FormNewVersion.ShowDialog()
            Else
                MsgBox("現在ご使用されているバージョンは最新です。", MsgBoxStyle.Information)
            End If
        Else
            MsgBox("最新バージョンのチェックに失敗しました", 48)
        End If
        Enabled = True : Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs the automatic check at startup and returns the running version for the status bar. It
    ''' returns early without contacting the server if the on-load check is off, if a postponed date
    ''' in NextNewVerCheckDate has not yet been reached, or if weekly mode is on and fewer than 7
    ''' days have passed since the last check.
    ''' </summary>
    Private Function CheckNewVer() As String
        Dim sNewVer As String
        Dim vUpdateInfo As String()
        Dim dt As Date
        Dim fvi As FileVersionInfo
        Dim bVersionCheckOK As Boolean
        Dim strNextVerCheck As String
        Dim objNavi As New clsNavi
        '----------------------
        '   フラグ等
        '----------------------
        Opt.bVersionCheck = GetBasicSetting("VersionCheckOnLoad", "1") = "1"
        Opt.bVersionCheckWeek = GetBasicSetting("VersionCheckWeek", "0") = "1"
        '----------------------
        Opt.dVersionCheckDate = CDate(GetBasicSetting("VersionCheckDate", _
                Format(Today, "yy/MM/dd")))
        fvi = FileVersionInfo.GetVersionInfo((System.Reflection.Assembly.GetExecutingAssembly.Location))
        vUpdateInfo = Split(fvi.FileVersion, ".")
        ' Here the version keeps a dot after the first part, for example "2.296", so that CSng can
        ' compare it with the stored casver value.
        sVer = vUpdateInfo(0) & "." & vUpdateInfo(1) & vUpdateInfo(2) & vUpdateInfo(3)
        sNewCasVer = sVer

        strNextVerCheck = GetBasicSetting("NextNewVerCheckDate", "")
        bVersionCheckOK = False
        If strNextVerCheck = "" Then
            bVersionCheckOK = True
        ElseIf IsDate(strNextVerCheck) Then
            ' Once the postponed date has been reached, the entry is cleared so that later
            ' startups check normally again.
            If Today >= CDate(strNextVerCheck) Then
                Call SaveBasicSetting("NextNewVerCheckDate", "")
                bVersionCheckOK = True
            End If
        End If

        If Opt.bVersionCheck = False Or bVersionCheckOK = False Then
            Return sVer
        End If

        ' Weekly mode example: with a last check date of the 1st, the server is not contacted
        ' again until the 8th.
        If Opt.bVersionCheckWeek Then
            dt = Opt.dVersionCheckDate
            dt = dt.AddDays(7)
            If Today < dt Then
                bVersionCheckOK = False
                Return sVer
            End If
        End If
        sNewVer = objNavi.GetVer()

        If sNewVer = "STOP" Then
            MsgBox("Cassiniはサービスを終了しました。" & vbCr & vbLf & "長らくのご利用ありがとうございました。", MsgBoxStyle.Information)
            Call Application.Exit()
            End
        End If

        ' The dialog is never shown when the program starts hidden or with autosearch. This keeps
        ' unattended runs free of modal prompts, although the STOP case above still applies to
        ' them.
        If IsNumeric(sNewVer) And CmdLine.bHide = False And _
            CmdLine.bAutoStart = False Then
            If CInt(vUpdateInfo(0) & vUpdateInfo(1) & vUpdateInfo(2) & vUpdateInfo(3)) < CInt(sNewVer) Then
                If bVersionCheckOK = True Then
                    sCheckedCasVer = (Microsoft.VisualBasic.Left(sNewVer, 1) & "." & Microsoft.VisualBasic.Right(sNewVer, sNewVer.Length - 1))
                    Call SaveBasicSetting("VersionCheckDate",
                                          Format(Today, "yyyy/MM/dd"))

                    FormNewVersion.ShowDialog()
                End If
            End If
        End If
        ' Stores the running version as casver only when it is higher than the previous one, so
        ' running an older build does not lower the recorded value.
        If CSng(sNewCasVer) > CSng(sOldCasVer) Then
            Call SaveBasicSetting("casver", sNewCasVer)
        End If
        Return sVer
    End Function
#End Region

#Region "  カバーアップ案内"
    ''' <summary>
    ''' Applies one-time settings changes after an upgrade, based on sOldCasVer and sNewCasVer. It
    ''' does nothing when the two are equal. A value of 0 for sOldCasVer is treated as a first run:
    ''' the migration prompts require it to be above 0, and the wizard offer at the end requires it
    ''' to be 0.
    ''' </summary>
    Private Sub CheckCoveringCue()
        If CSng(sOldCasVer) = CSng(sNewCasVer) Then Exit Sub
        With Opt
            ' 2.3以前以降
            If CSng(sNewCasVer) >= 2.299 And CSng(sOldCasVer) < 2.299 And CSng(sOldCasVer) > 0 Then
                If .bLyricsFolderPlusPath And .bLyricsFolderSame Then
                    .bLyricsFolderPlusPath = False
                End If
            End If

            ' 2.296以降 flag->flac
            If CSng(sNewCasVer) >= 2.296 Then
                ' Renames the "flag" extension key to "flac" only when "flac" is not already
                ' present, which avoids a duplicate-key error from Add.
                If .dExt.ContainsKey("flag") And Not .dExt.ContainsKey("flac") Then
                    .dExt.Remove("flag") : .dExt.Add("flac", 1)
                End If
            End If

            ' 2.295以降 CUE対応
            If CSng(sNewCasVer) >= 2.295 And CSng(sOldCasVer) < 2.295 And CSng(sOldCasVer) > 0 Then
                If .dExt.ContainsKey("cue") = False Then
                    If MsgBox("Cassiniは2.295号機よりcueファイルの読み込みに対応しました。" & vbCrLf & vbCrLf & _
                        "拡張子フィルタにcueを追加することを推奨します。" & vbCrLf & vbCrLf & _
                        "追加してもよろしいですか？" & vbCrLf & vbCrLf & _
                        "（後から「設定」－「曲ファイル一覧」にて、追加・削除することもできます）", _
                        MsgBoxStyle.OkCancel + MsgBoxStyle.Question) = MsgBoxResult.Ok Then
                        Opt.dExt.Add("cue", 1)
                    End If
                End If
                If .dbConnect("amp") Then
                    If MsgBox("Cassiniは2.295号機よりfoobar2000との連携モードを強化しました。" & vbCrLf & _
                        vbCrLf & "もし、WinampやMediaMonkeyとの連携ではなく、" & vbCrLf & _
                        "foobar2000との連携にて連携モードをお使いの場合は、" & vbCrLf & _
                        "foobar2000用の設定に一括変更する必要があります。" & vbCrLf & vbCrLf & _
                        "foobar2000用の設定に一括変更しますか？" & vbCrLf & vbCrLf & _
                        "（後から「設定」－「連携」にて、一括変更することもできます）", _
                        MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        Dim strT As String = ""
                        strT = strT & "以下の設定に一括変更します。" & vbCrLf
                        strT = strT & vbCrLf
                        strT = strT & "・拡張子フィルタに flac と tak を追加します" & vbCrLf
                        strT = strT & "　　（他の拡張子については手動で追加してください）" & vbCrLf
                        strT = strT & "・「プレイヤーや…優先して読み込む」－「連携モード中」－「fb2k…」を有効にします" & vbCrLf
                        strT = strT & "・m3u/Winamp/fb2k などからの情報書式を「アーティスト - タイトル」にします" & vbCrLf
                        strT = strT & "・歌詞ファイルのファイル名を「アーティスト - タイトル」にします" & vbCrLf
                        strT = strT & "　　（後で「タイトル」に変更してもかまいません）" & vbCrLf
                        strT = strT & "　　（単一ファイル＝単独音源であれば、「曲ファイル名」にしてもかまいません）" & vbCrLf
                        strT = strT & "・「曲ファイルに歌詞を埋め込む」をオフにします" & vbCrLf
                        strT = strT & "・fb2k + foo_winamp_spam と連携する設定にします" & vbCrLf & vbCrLf
                        strT = strT & "※これらの設定にすることで、WinampやMediaMonkeyと連携すると、" & vbCrLf
                        strT = strT & "　曲情報の取得が文字化けします。" & vbCrLf & vbCrLf
                        strT = strT & "一括変更しますか？"
                        ' Cancelling here returns before any setting in the bulk change is
                        ' applied.
                        If MsgBox(strT, MsgBoxStyle.OkCancel + MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub
                        If .dExt.ContainsKey("flac") = False Then .dExt.Add("flac", 1)
                        If .dExt.ContainsKey("tak") = False Then .dExt.Add("tak", 1)
                        .bNDCNTfb2k = True : .bNDCNTamp = False
                        ' The lyrics file name setting is changed only while it is still 0, so a
                        ' non-zero value the user chose is kept.
                        If .lLyricsFileName = 0 Then .lLyricsFileName = 2
                        .bm3uArtistTitle = True : .bIncludingLyrics = False
                        .dbConnect("amp") = True
                    End If
                End If
            End If

            If CSng(sOldCasVer) = 0 Then
                If MsgBox("Cassiniへようこそ" & vbCrLf & vbCrLf & "最初に簡単設定Wizardで、基本設定を行いますか？" & vbCrLf & vbCrLf & "（後からでも、簡単設定Wizardは、設定画面より開始できます）", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    FormWizard.ShowDialog()
                End If
            End If

        End With
    End Sub
#End Region


#Region "UserAgent ランダム選択"

    ''' <summary>
    ''' Picks one browser user-agent string at random. Keys 4 to 7 repeat earlier entries, which
    ''' weights the choice. Int(Rnd()*8) gives 0 to 7, so the first string is chosen with
    ''' probability 4/8, the second with 2/8, and the other two with 1/8 each.
    ''' </summary>
    Private Function RandomUA() As String
        ' Randomize seeds Rnd from the clock so that each launch can pick a different string.
        Randomize()
        Dim dUA As New Dictionary(Of Integer, String)
        dUA.Add(0, "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322; .NET CLR 2.0.50727)")
        dUA.Add(1, "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.0; .NET CLR 1.1.4322; .NET CLR 2.0.50727)")
        dUA.Add(2, "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322; .NET CLR 2.0.50727) Sleipnir/2.7.0")
        dUA.Add(3, "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322; .NET CLR 2.0.50727; Lunascape 4.6.1)")
        dUA.Add(4, dUA(0))
        dUA.Add(5, dUA(0))
        dUA.Add(6, dUA(0))
        dUA.Add(7, dUA(1))
        Return dUA(Int(Rnd() * dUA.Count))
    End Function

#End Region

#Region "簡易説明、ツールチップ設定、ClientSize処理"
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' bBoot stays True until the settings and window options below have been applied.
        bBoot = True

        '画像プレビューファイル
        PicTmpPath = System.IO.Path.Combine(Application.StartupPath, "_pic.tmp")
        ' Removes any leftover preview image from an earlier run.
        Call DeletePicTmp()

        Opt.sUA = RandomUA()

        LV.ContextMenuStrip = conMenu
        LVLyrics.ContextMenuStrip = conMenu2
        mnLVLyricsOption.DropDown = conMenu2_1
        mnGetCassiniCharType.DropDown = conMenu2_2
        mnLVLyricsSelectRank.DropDown = conMenu2_3
        tbConnectPlayer.DropDown = conPlayers
        picPreview.ContextMenuStrip = conPicPreview
        tbSave.DropDown = conSave

        mnEditor.DropDown = conMenu_2
        mnReload.DropDown = conMenu_2

        Dim tsiPlayer As ToolStripMenuItem
        For Each tsiPlayer In conPlayers.Items
            tsiPlayer.DropDown = conPlayersSubMenu
        Next

        Call GetBasicSet()

        Call GetShellInfoNo()
        ' The command line must be parsed before CheckNewVer, which reads CmdLine.bHide and
        ' CmdLine.bAutoStart to decide whether to show a dialog.
        Call GetCmdLine()
        sCassiniVer = CheckNewVer()
        sbLabelMain.Text = "Cassini " & sCassiniVer & "号機"
        Dim bmp3 As Boolean = Checkmp3infp2()
        Call CheckWMPVer()

        Call SettxtLyricsDefault()
        Call SetLVSort()
        Call SetLVLyricsSort()
        Call OSVer()
        Call GetSet()
        ' When transparency is off, a default Color (Color.Empty) is assigned so that no colour is
        ' keyed out.
        If Opt.bUseTransparent = True Then
            TransparencyKey = System.Drawing.Color.FromArgb(Opt.iTransparencyKey)
        Else
            Dim col As Color
            TransparencyKey = col
        End If
        TopMost = Opt.bTopMost
        bBoot = False
        Call CheckLyricz()
        ' The upgrade steps run after GetSet and CheckNewVer, because they edit the loaded
        ' extension filter and depend on sNewCasVer.
        Call CheckCoveringCue()
        '簡易説明
        tbFavorite.DropDown = conFavorite
        mnDirectLink1.DropDown = conFavorite2_1
        mnDirectLink2.DropDown = conFavorite2_2
        tbHelp.DropDown = conHelps
        '検索ボタン
        cmdSearch.Tag = "ready"
        PicBitIcon.Image = ilBitIcon.Images("bitNone")
        NI.Icon = My.Resources.ni_normal
        NI.Tag = "normal"
        NI.Text = "Cassini2 - Waiting"
        NIMain.ContextMenuStrip = conNIMain
        If Opt.bTaskTrayAlways Then
            NIMain.Visible = True
        End If

        Timer3.Enabled = True
        MeLoc = Me.Location
        If CmdLine.bHide = False Then
            Me.Show()
            If CmdLine.bLyricsWindow Then
                chkExpand.Checked = True
            End If
        Else
            'フォームを非表示
            Call WindowToTaskTray()
            ' A hidden start also moves the form off-screen, twice its own size to the left and
            ' above, so it cannot flash into view.
            Me.Left = -Me.Width * 2
            Me.Top = -Me.Height * 2
            CmdLine.bHideFirst = True
        End If

        picPreview.WaitOnLoad = False

        AlbumArtPreviewShowChange()

        TimerPicRefresh.Enabled = Opt.bAlbumArtPreview

        ' The saved splitter positions are restored only if maximizing actually took effect. A
        ' value of -1 means nothing was saved. An out-of-range distance throws, and that error is
        ' ignored so the default layout stays.
        If bInitMax Then
            WindowState = FormWindowState.Maximized
            If WindowState = FormWindowState.Maximized Then
                If lstSC1M > -1 Then
                    Try
                        SC1.SplitterDistance = lstSC1M
                    Catch ex As Exception
                    End Try
                End If
                If lstSC2M > -1 Then
                    Try
                        SC2.SplitterDistance = lstSC2M
                    Catch ex As Exception
                    End Try
                End If
                If lstSC4M > -1 Then
                    Try
                        SC4.SplitterDistance = lstSC4M
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
        bInitMax = False
        If Opt.bCompliance Then Call NoSaveModeCompliance()
        If CmdLine.sSite > "" Then ChangeSite(CmdLine.sSite)
        ' The startup action depends on the switches in this priority order: connect mode, then
        ' ikara, then the paths and files passed in. Each of the first two clears CmdLine before
        ' it starts.
        If CmdLine.bConnectMode = True Then
            CmdLine.Clear()
            tbConnect.Checked = True
        ElseIf CmdLine.biKara = True Then
            CmdLine.Clear()
            Call ConnectITUNES()
        Else
            bAddList = True
            ' The first argument that names an existing directory is opened, and the handler
            ' returns there, so any file arguments after it are ignored.
            For Each S As String In My.Application.CommandLineArgs
                If Directory.Exists(S) Then
                    Call OpenFolder(S)
                    If LV.Items.Count > 0 Then
                        If CmdLine.bAutoStart Then Call AutoSearch(0)
                    End If
                    Exit Sub

                End If
            Next

            '簡易改造
            Dim dVal As New Dictionary(Of Integer, String)
            For Each S As String In My.Application.CommandLineArgs
                If File.Exists(S) Then
                    Dim sExt As String = Path.GetExtension(S)
                    ' The extension test is case-sensitive. For example, ".M3U" is not treated as
                    ' a playlist and is opened as an ordinary file.
                    If sExt = ".m3u" Or sExt = ".kbm" Or sExt = ".wpl" _
                            Or sExt = ".xml" Then
                        Call OpenPlayListFile(S)
                    Else
                        ' The other files are numbered from 1 in the order given and opened in one
                        ' batch.
                        dVal.Add(dVal.Count + 1, S)
                    End If
                End If
            Next
            If dVal.Count > 0 Then Call OpenFiles(dVal)

            If LV.Items.Count > 0 Then
                ' Title and artist from the command line are used only when exactly one item was
                ' loaded. A value of a single tab character is treated as not given.
                If LV.Items.Count = 1 Then
                    If CmdLine.sTitle <> vbTab Then
                        txtTitle.Text = HanZenKaku(CmdLine.sTitle, False)
                    End If
                    If CmdLine.sArtist <> vbTab Then
                        txtArtist.Text = HanZenKaku(CmdLine.sArtist, False)
                    End If
                End If
                If CmdLine.bAutoStart = True Then
                    AutoSearch(0)
                End If
            Else
                ' With autosearch and autoclose set but nothing loaded, the program has no work to
                ' do and exits at once.
                If CmdLine.bAutoStart And CmdLine.bAutoClose Then
                    Call Application.Exit() : End
                End If
                If Opt.bOpenFolder Then
                    ' The folder dialog opens at startup only in an interactive start, meaning not
                    ' hidden, not autosearch and not connect mode.
                    If CmdLine.bHide = False And CmdLine.bAutoStart = False And CmdLine.bConnectMode = False Then
                        Call OpenFolder("")
                    End If
                End If
                CmdLine.Clear()

                GC.Collect()

                If Opt.bAllSearchOnOpenFiles Then Call AutoSearch(0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hides or disables the controls for saving, copying, time tags and fully automatic mode, and
    ''' renames the save menu item to "取得する" so that it reads as a fetch action.
    ''' </summary>
    Private Sub NoSaveModeCompliance()
        lblTxtFileName.Visible = False
        tbSep1.Visible = False
        ToolStripMenuItem1.Visible = False
        tbTimeTag.Enabled = False
        tbTimeTag.Visible = False
        tbAllAutoMode.Enabled = False
        tbAllAutoMode.Visible = False
        mnAllAutoMode.Enabled = False
        mnAllAutoMode.Visible = False
        mnAllAutoMode2.Enabled = False
        mnAllAutoMode2.Visible = False

        tbSave.Enabled = False
        tbSave.Visible = False
        mnCopyLyrics.Enabled = False
        mnCopyLyrics.Visible = False

        mnLVLyricsSave.Text = "取得する"
    End Sub

#Region "OSVer OSバージョン"
    ''' <summary>
    ''' Ends the program with a message when the OS major version is below 5. The minor version is
    ''' read but not used in the test.
    ''' </summary>
    Private Sub OSVer()
        Dim S_1 As String = System.Environment.OSVersion.Version.Major
        Dim S_2 As String = System.Environment.OSVersion.Version.Minor

        If S_1 < 5 Then
            MsgBox("このOSは対象外です", 64) : End
        End If
    End Sub
#End Region
#End Region

End Class
