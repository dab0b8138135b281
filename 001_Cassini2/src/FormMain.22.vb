' Runs the form's connect mode, in which Timer1 polls each media player whose key is enabled in
' Opt.dbConnect, in the order jet, wmp, fhy, amp, mm, itn, kbm, ftl, llt. In any branch, a player
' whose reported file differs from both sNowConnectFile and the first list item triggers
' ConnectSearch, and the tick ends there. Otherwise the lyrics view scrolls, by play position when
' dTagLines holds time-tagged lines, or by play-position rate when it does not. The wheel fields
' iWheeledTop, iWheeledTime and bWheeled are shared between the tick and scrolling. The remaining
' code moves the window to and from the tray, bolds favourite-site menu items, builds tray text
' cut by Shift_JIS byte length, and handles mouse-wheel scrolling.
Imports System.IO
Imports Cassini2.mod_Cassini2

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    '接続時に再生中のファイルパス

    '癖

#Region "接続"

    'For Navigation waiting.
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' While a search runs, the tick does nothing, so a new ConnectSearch cannot start on top
        ' of one already in progress.
        If bSearching = True Then Exit Sub
        Dim bScroll As Boolean = False

        ' Scrolling needs lyrics with more than one line (containing CRLF) and editing turned off.
        ' With auto scroll on, the interval comes from the time-tag or normal connect option; in
        ' every other case the timer falls back to 500 ms. bScroll gates every scroll call below.
        If InStr(txtLyrics.Text, vbCrLf) > 0 And Not chkEditLyrics.Checked Then
            If Opt.bAutoScroll Then

                If (dTagLines.Count > 0) Then
                    Timer1.Interval = Opt.lConnectTimeTimeTag
                Else
                    Timer1.Interval = Opt.lConnectTimeNormal
                End If

                bScroll = True
            Else
                Timer1.Interval = 500
                bScroll = False
            End If
        Else
            Timer1.Interval = 500
        End If

        ' This is cleared on each tick and set again only by a branch that scrolled by time tag,
        ' so after the tick it names the player that drove tag scrolling, or stays empty.
        sConnectPlayer = ""

        Dim sNowLvFile As String = ""
        Dim sNowLvAlbum As String = ""
        Dim sNowLvTitle As String = ""
        Dim sNowLvArtist As String = ""
        Dim sNowLvCuetrack As String = ""

        ' The first list item gives the currently loaded song: the cue-track suffix is stripped
        ' from its path, and sub items 3, 4 and 6 hold title, artist and cue track. With an empty
        ' list all four stay empty, so any non-empty player path counts as a new file.
        If LV.Items.Count > 0 Then
            sNowLvFile = RemoveCueTrack(LV.Items(0).Name)
            sNowLvTitle = LV.Items(0).SubItems(3).Text
            sNowLvArtist = LV.Items(0).SubItems(4).Text
            sNowLvCuetrack = LV.Items(0).SubItems(6).Text
        End If

        ' For the jet player, CD audio also re-connects when the title or artist differs from the
        ' list item, even if the path matches.
        If Opt.dbConnect("jet") Then
            Dim cgJet As New clsGetJet
            Dim cI As clsInfo = cgJet.GetPlayingFileName()

            If cI.sFilePath > "" AndAlso CheckPassFileFilter(cI.sFilePath) Then
                If (sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath) OrElse
                    (cI.bCDDA AndAlso (sNowLvTitle <> cI.sTitle Or sNowLvArtist <> cI.sArtist)) Then
                    ' The wheel offsets are cleared before loading another song, so a manual
                    ' scroll from the old song is not applied to the new one.
                    iWheeledTop = 0
                    iWheeledTime = 0
                    ConnectSearch(cI)

                    ' Recording the path stops the same file from re-triggering a search.
                    ' Returning here means later players are not polled on this tick; scrolling
                    ' resumes on the next one.
                    sNowConnectFile = cI.sFilePath
                    Exit Sub
                End If

                ' In tag mode the player position goes to MoveLyricsTopTag. In rate mode, if the
                ' wheel was used since the last tick, the current position is first stored in
                ' iWheeledTime, then the position rate goes to MoveLyricsTop.
                If bScroll Then
                    If (dTagLines.Count > 0) Then
                        Dim iPosition As Integer = cgJet.GetCurrentPosition

                        MoveLyricsTopTag(iPosition)
                        sConnectPlayer = "jet"

                    Else
                        If bWheeled Then
                            iWheeledTime = cgJet.GetCurrentPosition
                            bWheeled = False
                        End If
                        Dim sinRate As Single = cgJet.GetCurrentPositionRate

                        MoveLyricsTop(sinRate)
                    End If
                End If

                ' The flag is cleared even when no scroll happened, so a wheel event only affects
                ' the tick that follows it.
                bWheeled = False
            End If
        End If

        ' For wmp, streams and CD audio re-connect on a title or artist change only when both
        ' values are non-empty. Neither of those cases scrolls here, because scrolling sits in the
        ' file-only branch.
        If Opt.dbConnect("wmp") Then
            Dim cgWMP As New clsGetWMP
            Dim cI As clsInfo = cgWMP.GetPlayingFileName()

            If cI.sFilePath > "" AndAlso CheckPassFileFilter(cI.sFilePath) Then
                If cI.bShoutCast Or cI.bCDDA Then
                    Dim b As Boolean = False

                    If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                        b = True
                    ElseIf (sNowLvTitle <> cI.sTitle) Or (sNowLvArtist <> cI.sArtist) Then
                        If cI.sTitle > "" And cI.sArtist > "" Then
                            b = True
                        End If
                    End If

                    If b Then
                        iWheeledTop = 0
                        iWheeledTime = 0
                        ConnectSearch(cI)
                        sNowConnectFile = cI.sFilePath
                        Exit Sub
                    End If
                Else
                    If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                        iWheeledTop = 0
                        iWheeledTime = 0
                        ConnectSearch(cI)

                        sNowConnectFile = cI.sFilePath
                        Exit Sub
                    End If

                    If bScroll Then
                        If (dTagLines.Count > 0) Then
                            Dim iPosition As Integer = cgWMP.GetCurrentPosition

                            MoveLyricsTopTag(iPosition)
                            sConnectPlayer = "wmp"

                        Else
                            If bWheeled Then
                                iWheeledTime = cgWMP.GetCurrentPosition
                                bWheeled = False
                            End If
                            Dim sinRate As Single = cgWMP.GetCurrentPositionRate

                            MoveLyricsTop(sinRate)
                        End If
                    End If
                End If

                bWheeled = False
            End If
        End If

        ' The fhy branch follows wmp, but a title or artist change on a stream or CD re-connects
        ' even when a value is empty. Loading a new file also resets iNowTagLine to -1, so tag
        ' scrolling starts from no current line.
        If Opt.dbConnect("fhy") Then

            'すぐ下のFor Navigation waiting.に使う。
            Dim bReConnect As Boolean = False

            Dim cgFHY As New clsGetHuygens
            Dim cI As clsInfo = cgFHY.GetPlayingFileName()

            If cI.sFilePath > "" AndAlso CheckPassFileFilter(cI.sFilePath) Then
                If cI.bShoutCast Or cI.bCDDA Then
                    Dim b As Boolean = False

                    If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                        b = True
                    ElseIf (sNowLvTitle <> cI.sTitle) Or (sNowLvArtist <> cI.sArtist) Then
                        b = True
                    End If

                    If b Then
                        iWheeledTop = 0
                        iWheeledTime = 0
                        ConnectSearch(cI)
                        sNowConnectFile = cI.sFilePath
                        Exit Sub
                    End If
                Else
                    If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                        iWheeledTop = 0
                        iWheeledTime = 0
                        iNowTagLine = -1
                        ConnectSearch(cI)
                        sNowConnectFile = cI.sFilePath
                        bReConnect = True
                        Exit Sub
                    End If

                    'For Navigation waiting.
                    If Opt.bNDCNTfhy AndAlso cI.sFilePath > "" AndAlso LV.Items.Count = 1 AndAlso (cI.sArtist > "" Or cI.sTitle > "") Then
                        If (LV.Items(0).SubItems(4).Text <> cI.sArtist Or LV.Items(0).SubItems(3).Text <> cI.sTitle) Then
                            iWheeledTop = 0
                            iWheeledTime = 0
                            iNowTagLine = -1
                            ConnectSearch(cI)
                            sNowConnectFile = cI.sFilePath
                            bReConnect = True
                            Exit Sub
                        End If
                    End If
                End If

                ' Streams ignore bScroll: the interval is forced to 500 ms and MoveLyricsTop1 runs
                ' whenever auto scroll is on. CD audio on this player falls through to the normal
                ' position scroll.
                If cI.bShoutCast Then
                    Timer1.Interval = 500
                    If Opt.bAutoScroll Then MoveLyricsTop1()
                Else

                    If bScroll = True And bReConnect = False Then
                        If (dTagLines.Count > 0) Then
                            Dim iPosition As Integer = cgFHY.GetCurrentPosition

                            MoveLyricsTopTag(iPosition)
                            sConnectPlayer = "fhy"

                        Else
                            If bWheeled Then
                                iWheeledTime = cgFHY.GetCurrentPosition
                                bWheeled = False
                            End If
                            Dim sinRate As Single = cgFHY.GetCurrentPositionRate

                            MoveLyricsTop(sinRate)
                        End If
                    End If
                End If
                bWheeled = False
            End If
        End If

        If Opt.dbConnect("amp") Then

            'For Navigation waiting.
            Dim bReConnect As Boolean = False

            Dim cgAMP As New clsGetWinamp

            '2008/10/29
            If cgAMP.IsMediaMonkey = True And Opt.dbConnect("mm") Then GoTo Exit1

            Dim cI As clsInfo = cgAMP.GetPlayingFileName()

            If cI.sFilePath > "" AndAlso CheckPassFileFilter(cI.sFilePath) Then
                If cI.bShoutCast Or cI.bCDDA Then
                    Dim b As Boolean = False

                    If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                        b = True
                    ElseIf (sNowLvTitle <> cI.sTitle) Or (sNowLvArtist <> cI.sArtist) Then
                        b = True
                    End If

                    If b Then
                        iWheeledTop = 0
                        iWheeledTime = 0
                        ConnectSearch(cI)
                        sNowConnectFile = cI.sFilePath
                        Exit Sub
                    End If

                Else
                    If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                        iWheeledTop = 0
                        iWheeledTime = 0
                        iNowTagLine = -1
                        ' dTimeRatio is fetched for the new file before the search and passed to
                        ' every later position and rate call on cgAMP. It must therefore be
                        ' refreshed on every file change, including the cue-track case below.
                        dTimeRatio = cgAMP.GetSongTimeRatio(cI.sFilePath)
                        ConnectSearch(cI)
                        sNowConnectFile = cI.sFilePath
                        bReConnect = True
                        Exit Sub
                    End If

                    'For Navigation waiting.
                    If Opt.bNDCNTcuetrack AndAlso cI.sFilePath > "" AndAlso LV.Items.Count = 1 AndAlso CInt(cI.sTrack) <> CInt(sNowLvCuetrack) Then
                        iWheeledTop = 0
                        iWheeledTime = 0
                        iNowTagLine = -1
                        dTimeRatio = cgAMP.GetSongTimeRatio(cI.sFilePath)
                        ConnectSearch(cI)
                        sNowConnectFile = cI.sFilePath
                        bReConnect = True
                        Exit Sub
                    End If
                End If

                If cI.bShoutCast Then
                    Timer1.Interval = 500
                    If Opt.bAutoScroll Then MoveLyricsTop1()
                Else
                    If bScroll = True And bReConnect = False Then
                        If (dTagLines.Count > 0) = True Then
                            Dim iPosition As Integer = cgAMP.GetCurrentPosition(dTimeRatio)

                            MoveLyricsTopTag(iPosition)
                            sConnectPlayer = "amp"

                        Else
                            If bWheeled Then
                                iWheeledTime = cgAMP.GetCurrentPosition(dTimeRatio)
                                bWheeled = False
                            End If
                            Dim sinRate As Single = cgAMP.GetCurrentPositionRate(dTimeRatio)

                            MoveLyricsTop(sinRate)
                        End If
                    End If
                End If

                bWheeled = False
            End If
        End If
Exit1:
        ' The mm branch treats only streams by title and artist; CD audio is handled like a file,
        ' by path alone.
        If Opt.dbConnect("mm") Then
            Dim cgMM As New clsGetMediaMonkey

            Dim cI As clsInfo = cgMM.GetPlayingFileName()

            If cI.sFilePath > "" AndAlso CheckPassFileFilter(cI.sFilePath) Then
                If cI.bShoutCast Then

                    Dim b As Boolean = False

                    If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                        b = True
                    ElseIf (sNowLvTitle <> cI.sTitle) Or (sNowLvArtist <> cI.sArtist) Then
                        b = True
                    End If

                    If b Then
                        iWheeledTop = 0
                        iWheeledTime = 0
                        ConnectSearch(cI)
                        sNowConnectFile = cI.sFilePath
                        Exit Sub
                    End If
                ElseIf sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                    iWheeledTop = 0
                    iWheeledTime = 0
                    ConnectSearch(cI)

                    sNowConnectFile = cI.sFilePath
                    Exit Sub
                End If

                If cI.bShoutCast Then
                    Timer1.Interval = 500
                    If Opt.bAutoScroll Then MoveLyricsTop1()
                Else
                    If bScroll Then
                        If (dTagLines.Count > 0) Then
                            Dim iPosition As Integer = cgMM.GetCurrentPosition

                            MoveLyricsTopTag(iPosition)
                            sConnectPlayer = "mm"

                        Else
                            If bWheeled Then
                                iWheeledTime = cgMM.GetCurrentPosition
                                bWheeled = False
                            End If
                            Dim sinRate As Single = cgMM.GetCurrentPositionRate

                            MoveLyricsTop(sinRate)
                        End If
                    End If
                End If

                bWheeled = False
            End If
        End If

        ' The itn branch also treats only streams by title and artist.
        If Opt.dbConnect("itn") Then
            Dim cgITN As New clsGetiTunes

            Dim cI As clsInfo = cgITN.GetPlayingFileName()

            If cI.sFilePath > "" AndAlso CheckPassFileFilter(cI.sFilePath) Then
                If cI.bShoutCast Then

                    Dim b As Boolean = False

                    If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                        b = True
                    ElseIf (sNowLvTitle <> cI.sTitle) Or (sNowLvArtist <> cI.sArtist) Then
                        b = True
                    End If

                    If b Then
                        iWheeledTop = 0
                        iWheeledTime = 0
                        ConnectSearch(cI)
                        sNowConnectFile = cI.sFilePath
                        Exit Sub
                    End If

                Else
                    If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                        ' For a new file, biTunes is set and cgITN.ClearSec is called before the
                        ' search runs.
                        biTunes = True
                        iWheeledTop = 0
                        iWheeledTime = 0
                        cgITN.ClearSec()
                        ConnectSearch(cI)

                        sNowConnectFile = cI.sFilePath
                        Exit Sub
                    End If

                    If bScroll Then
                        If (dTagLines.Count > 0) Then
                            Dim iPosition As Integer = cgITN.GetCurrentPosition

                            MoveLyricsTopTag(iPosition)
                            sConnectPlayer = "itn"

                        Else
                            If bWheeled Then
                                iWheeledTime = cgITN.GetCurrentPosition
                                bWheeled = False
                            End If
                            Dim sinRate As Single = cgITN.GetCurrentPositionRate

                            MoveLyricsTop(sinRate)
                        End If
                    End If
                End If

                bWheeled = False
            End If
        End If

        ' kbm reuses the shared cgKBM instance rather than a new one, and passes in the list path
        ' and the stored lTotalmSec. The result carries current time and rate directly, so no
        ' further player calls are made.
        If Opt.dbConnect("kbm") Then
            Dim cgKbm2 As clsGetKBM = cgKBM
            Dim cI As clsInfo = cgKbm2.GetPlayingFileName(sNowLvFile, lTotalmSec)

            If cI.sFilePath > "" AndAlso CheckPassFileFilter(cI.sFilePath) Then
                If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                    ' lTotalmSec is kept only when a new file is loaded and is handed back on each
                    ' later poll.
                    lTotalmSec = cI.lTotalmSec

                    iWheeledTop = 0
                    iWheeledTime = 0
                    ConnectSearch(cI)

                    sNowConnectFile = cI.sFilePath
                    Exit Sub
                End If

                If bScroll Then
                    If (dTagLines.Count > 0) Then
                        Dim iPosition As Integer = cI.lCurrentmSec

                        ' A position or rate of zero or less is not passed on, so the view is left
                        ' where it is.
                        If iPosition > 0 Then
                            MoveLyricsTopTag(iPosition)
                        End If

                        sConnectPlayer = "kbm"

                    Else
                        If bWheeled Then
                            iWheeledTime = cI.lCurrentmSec
                            bWheeled = False
                        End If
                        Dim sinRate As Single = cI.sinPlayRate

                        If sinRate > 0 Then
                            MoveLyricsTop(sinRate)
                        End If
                    End If
                End If

                bWheeled = False
            End If
        End If

        ' The ftl branch is plain path comparison with no stream or CD handling.
        If Opt.dbConnect("ftl") Then
            Dim cgFittle As New clsGetFittle

            Dim cI As clsInfo = cgFittle.GetPlayingFileName()

            If cI.sFilePath > "" AndAlso CheckPassFileFilter(cI.sFilePath) Then
                If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                    iWheeledTop = 0
                    iWheeledTime = 0
                    ConnectSearch(cI)

                    sNowConnectFile = cI.sFilePath
                    Exit Sub
                End If

                If bScroll Then
                    If (dTagLines.Count > 0) Then
                        Dim iPosition As Integer = cgFittle.GetCurrentPosition

                        MoveLyricsTopTag(iPosition)
                        sConnectPlayer = "ftl"

                    Else
                        If bWheeled Then
                            iWheeledTime = cgFittle.GetCurrentPosition
                            bWheeled = False
                        End If
                        Dim sinRate As Single = cgFittle.GetCurrentPositionRate

                        MoveLyricsTop(sinRate)
                    End If
                End If

                bWheeled = False
            End If
        End If

        ' llt matches kbm, using the shared cgLlt instance and lTotalmSec, but it passes position
        ' and rate on without the greater-than-zero check.
        If Opt.dbConnect("llt") Then
            Dim cgLlt2 As clsGetLilith = cgLlt
            Dim cI As clsInfo = cgLlt2.GetPlayingFileName(sNowLvFile, lTotalmSec)

            If cI.sFilePath > "" AndAlso CheckPassFileFilter(cI.sFilePath) Then
                If sNowConnectFile <> cI.sFilePath And sNowLvFile <> cI.sFilePath Then
                    lTotalmSec = cI.lTotalmSec

                    iWheeledTop = 0
                    iWheeledTime = 0
                    ConnectSearch(cI)
                    sNowConnectFile = cI.sFilePath
                    Exit Sub
                End If

                If bScroll Then
                    If (dTagLines.Count > 0) Then
                        Dim iPosition As Integer = cI.lCurrentmSec

                        MoveLyricsTopTag(iPosition)
                        sConnectPlayer = "llt"

                    Else
                        If bWheeled Then
                            iWheeledTime = cI.lCurrentmSec
                            bWheeled = False
                        End If
                        Dim sinRate As Single = cI.sinPlayRate

                        MoveLyricsTop(sinRate)
                    End If
                End If

                bWheeled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Timer1 is disabled first, so no tick can re-enter while files open. The window is then sent
    ''' to the tray, expanded or shrunk according to the first option set. The single clsInfo is
    ''' wrapped as entry 1 of a dictionary for OpenFiles, while streams go to OpenURL and CD audio
    ''' to OpenCD.
    ''' </summary>
    Private Function ConnectSearch(ByVal C As clsInfo) As Boolean
        Dim bSearch As Boolean
        Dim open_list As New Dictionary(Of Integer, clsInfo)

        Timer1.Enabled = False

        If Opt.bTaskTray Then
            WindowToTaskTray()
        ElseIf Opt.bExpandLyricsWindow Then
            If Not Me.Visible Then TaskTrayToWindow()
            chkExpand.Checked = True
        ElseIf Opt.bShrinkLyricsWindow Then
            If Not Me.Visible Then TaskTrayToWindow()
            chkExpand.Checked = False
        End If

        open_list.Clear()
        open_list.Add(1, C)
        bAddList = False
        ' bAutoStart is false when Opt.bNoSearchAtConnectMode is set.
        bAutoStart = Not Opt.bNoSearchAtConnectMode

        ' The open routines may set bExitConnect. When they do, connect mode is stopped and the
        ' timer stays off; a pause (bPauseConnect) also keeps it off.
        bExitConnect = False

        If C.bShoutCast = True Then
            OpenURL(C)
        ElseIf C.bCDDA = True Then
            OpenCD(C)
        Else
            OpenFiles(open_list)
        End If

        If bExitConnect Then StopConnectMode()

        Timer1.Enabled = Not bPauseConnect And Not bExitConnect
        ' The result is True when the list holds at least one item after opening; the tick handler
        ' ignores this value.
        bSearch = LV.Items.Count > 0
        Return bSearch
    End Function

    Private Sub NI_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NI.MouseDoubleClick
        TaskTrayToWindow()
    End Sub

    Private Sub tsNIOpenWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsNIOpenWindow.Click
        TaskTrayToWindow()
    End Sub

    'タスクトレイ→前面
    Sub TaskTrayToWindow()
        ' If the window lies wholly off screen to the left or top, it is moved back to MeLoc. For
        ' example, with Left -900 and Width 800 the right edge is -100, which is below 0.
        Me.Visible = True
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If
        If Me.Left + Me.Width < 0 Or Me.Top + Me.Height < 0 Then
            Me.Location = MeLoc
        End If
        NI.Visible = False

        Me.Activate()
    End Sub

    '前面→タスクトレイ
    Sub WindowToTaskTray()
        ' The tray icon is shown before the form is hidden, so the program stays reachable.
        NI.Visible = True
        Me.Visible = False
    End Sub
    Private Sub FormMain_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        'ウィンドウを最小化したら。
        If Opt.bTaskTray = True AndAlso Opt.bConnectMode = True AndAlso Me.WindowState = FormWindowState.Minimized Then
            WindowToTaskTray()
        End If
    End Sub

#End Region

    Private Sub tsNIStopSearching_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsNIStopSearching.Click
        ' This acts only while a search runs. cmdSearchClick is not called again when bCancel is
        ' already set.
        If bSearching = False Then Exit Sub

        If bCancel = False Then cmdSearchClick()

        'タスクトレイをやっていて、全自動ならウィンドウを開く。
        If Opt.bTaskTrayinAllAutoMode AndAlso Not Me.Visible Then
            TaskTrayToWindow()
        End If
    End Sub

    Private Sub tsNIStopConnectMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsNIStopConnectMode.Click
        ' Connect mode can be stopped from the tray only when no search is running. The window is
        ' reopened first if hidden, and tbConnect is unchecked if StopConnectMode left it checked.
        If tbConnect.Checked Then
            If bSearching = False Then 'サーチ中じゃなかったら。
                If Not Me.Visible Then TaskTrayToWindow()
                StopConnectMode()
                If tbConnect.Checked Then tbConnect.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' For each of the two favourite submenus, an item is bolded when the site named before the
    ''' first tab in its Tag has bUse and not bNoUse. For example, a Tag of "siteA", a tab, then a
    ''' URL looks up "siteA". Entries named "cassini" are left untouched. The parent mnDirectLink
    ''' item turns bold when any of its children did.
    ''' </summary>
    Private Sub conFavorite_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles conFavorite.Opening
        '2009/3/8

        Dim b As Boolean = False
        For Each o As Object In conFavorite2_1.Items
            If TypeOf o Is ToolStripMenuItem Then
                Dim t As ToolStripMenuItem = CType(o, ToolStripMenuItem)

                If t.Tag > "" Then
                    If t.Tag.ToString.Contains(ControlChars.Tab) Then
                        Dim s() As String = t.Tag.ToString.Split(ControlChars.Tab)

                        If s(0) <> "cassini" Then
                            If Opt.dSite(s(0)).bNoUse Then

                            Else
                                If Opt.dSite(s(0)).bUse Then
                                    t.Font = New System.Drawing.Font(t.Font.FontFamily, t.Font.Size, FontStyle.Bold)
                                    b = True
                                Else
                                    t.Font = New System.Drawing.Font(t.Font.FontFamily, t.Font.Size, FontStyle.Regular)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        If b Then
            mnDirectLink1.Font = New System.Drawing.Font(mnDirectLink1.Font.FontFamily, mnDirectLink1.Font.Size, FontStyle.Bold)
        Else
            mnDirectLink1.Font = New System.Drawing.Font(mnDirectLink1.Font.FontFamily, mnDirectLink1.Font.Size, FontStyle.Regular)
        End If

        ' b is reset so the second submenu's parent depends only on its own items.
        b = False
        For Each o As Object In conFavorite2_2.Items
            If TypeOf o Is ToolStripMenuItem Then
                Dim t As ToolStripMenuItem = CType(o, ToolStripMenuItem)

                If t.Tag > "" Then
                    If t.Tag.ToString.Contains(ControlChars.Tab) Then
                        Dim s() As String = t.Tag.ToString.Split(ControlChars.Tab)

                        If s(0) <> "cassini" Then
                            If Opt.dSite(s(0)).bNoUse Then

                            Else
                                If Opt.dSite(s(0)).bUse Then
                                    t.Font = New System.Drawing.Font(t.Font.FontFamily, t.Font.Size, FontStyle.Bold)
                                    b = True
                                Else
                                    t.Font = New System.Drawing.Font(t.Font.FontFamily, t.Font.Size, FontStyle.Regular)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        If b Then
            mnDirectLink2.Font = New System.Drawing.Font(mnDirectLink2.Font.FontFamily, mnDirectLink2.Font.Size, FontStyle.Bold)
        Else
            mnDirectLink2.Font = New System.Drawing.Font(mnDirectLink2.Font.FontFamily, mnDirectLink2.Font.Size, FontStyle.Regular)
        End If
    End Sub

    Private Sub NI_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NI.MouseDown
        ' On right-click, Stop Searching is enabled only during a search that is not already
        ' cancelling, and Stop Connect Mode only when no search runs.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            'タスクトレイ:サーチ、歌詞を探す。
            tsNIStopSearching.Enabled = bSearching And Not bCancel
            tsNIStopConnectMode.Enabled = Not bSearching
        End If
    End Sub

    Private Function NiText(ByVal sMode As String) As String
        If LV.SelectedItems.Count > 0 Then
            Dim sPath As String = System.IO.Path.GetFileName(RemoveCueTrack(LV.SelectedItems(0).Name))
            sMode = "'s Lyrics - " & sMode
            Dim bSjis() As Byte = System.Text.Encoding.GetEncoding(932).GetBytes(sPath)

            If bSjis.Length + sMode.Length > 63 Then
                sPath = fMidB(sPath, 0, 62 - sMode.Length)
                sPath &= "…" & sMode
            Else
                sPath &= sMode
            End If

            Return sPath
        Else
            Return sMode
        End If
    End Function

    ''' <summary>
    ''' This returns a substring chosen by Shift_JIS byte offsets. A negative start, a length of
    ''' zero or less, or a start past the end returns "". A length running past the end is clamped;
    ''' for example, 10 bytes with start 0 and length 41 returns all 10. Trailing null characters
    ''' are trimmed.
    ''' </summary>
    Private Function fMidB(ByVal myString As String, ByVal sByt As Integer, ByVal nByt As Integer) As String
        Dim sjisSTR As System.Text.Encoding = _
            System.Text.Encoding.GetEncoding("Shift_JIS")

        Dim bytSTR() As Byte = sjisSTR.GetBytes(myString)
        Dim bLen As Integer = sjisSTR.GetByteCount(myString)

        If sByt < 0 Or nByt <= 0 Or sByt > bLen Then Return ""

        Dim stmp As String = sjisSTR.GetString(bytSTR, 0, sByt)
        ' When the decoded prefix ends in a null character, the start moves one byte forward.
        ' NiText always passes 0, which skips this step.
        If sByt > 0 And stmp.EndsWith(vbNullChar) Then
            sByt += 1
        End If
        If sByt + nByt > bLen Then
            nByt = bLen - sByt
        End If

        Return sjisSTR.GetString(bytSTR, sByt, nByt).TrimEnd(ControlChars.NullChar)
    End Function

    Private Sub conNI_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles conNI.Paint
        ' On each paint, this is set from tbConnect.Checked, apart from the bSearching-based value
        ' that NI_MouseDown assigns.
        tsNIStopConnectMode.Enabled = tbConnect.Checked
    End Sub

    Private Sub FormMain_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' The wheel is ignored in tag mode, where player position drives the view. Otherwise it
        ' acts only when the cursor, in screen coordinates, is over pnlLyricsViewBase; a negative
        ' delta calls MoveLyricsViewLine(True), and any other delta calls
        ' MoveLyricsViewLine(False).
        If dTagLines.Count > 0 Then Exit Sub

        'lyricsview1.Containsがtrueだったら、マウス位置はlyricsview1の上。
        If pnlLyricsViewBase.RectangleToScreen(pnlLyricsViewBase.ClientRectangle).Contains(MousePosition) Then
            If e.Delta < 0 Then
                MoveLyricsViewLine(True)
            Else
                MoveLyricsViewLine(False)
            End If
        End If
    End Sub
End Class
