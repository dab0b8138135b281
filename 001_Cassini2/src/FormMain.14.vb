' Loads rows into LV from a chosen folder, from cue sheets (standalone, or embedded in TAK, FLAC,
' MKV or MKA files), from a single URL or CD entry, or from an iTunes playlist, and handles the
' favorite-menu mouse clicks. OpenFolder gathers the folders to scan, passes each file through the
' extension and name filters, and expands cue-bearing files into one row per track through
' GetCueSheetFile and GetCueSheet. Every row gets the same eight subitems after its text. A row's
' icon depends on whether its lyrics file exists or lyrics are embedded. Flags shared across the
' form steer each load: bEditLV is raised while rows change, bAddList decides whether old rows are
' cleared, NowFol remembers the last folder, and bAutoStart with biKara decides whether a lyrics
' search starts at once.
Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles every ampersand so WinForms text shows it literally instead of as a mnemonic prefix,
    ''' e.g. "A&amp;B" becomes "A&amp;&amp;B".
    ''' </summary>
    Private Function AndAnd(ByVal S As String) As String
        AndAnd = S.Replace("&", "&&")
    End Function
    ''' <summary>
    ''' Does nothing; favorite-menu items act in their MouseDown handler instead.
    ''' </summary>
    Private Sub tbFavoriteMenu_Click(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' The item's Tag holds tab-separated fields: field 0 is a key into Opt.dSite and field 1 goes
    ''' to OpenBrowser, so the Tag must contain at least one tab. The left button opens field 1, and
    ''' any other button flips that site's bUse flag. The item named "cfCassini" is never toggled.
    ''' </summary>
    Private Sub tbFavoriteMenu_MouseDown(sender As Object, e As MouseEventArgs)
        Dim TSI As ToolStripItem = CType(sender, ToolStripItem)
        Dim S() As String = Split(CType(TSI.Tag, String), vbTab)
        If e.Button = MouseButtons.Left Then
            Call OpenBrowser(S(1))
        Else
            If TSI.Name <> "cfCassini" Then
                Opt.dSite(S(0)).bUse = Not Opt.dSite(S(0)).bUse
            End If
        End If
    End Sub
    ''' <summary>
    ''' bAddList is copied from the option before OpenFolder runs, because OpenFolder reads it to
    ''' decide whether to clear the list. The automatic search runs only after the folder has been
    ''' loaded.
    ''' </summary>
    Private Sub tbFolder_Click(sender As Object, e As EventArgs) Handles tbFolder.Click
        bAddList = Opt.bAddList
        Call OpenFolder()
        If Opt.bAllSearchOnOpenFiles = True Then
            Call AutoSearch(0)
        End If
    End Sub
    ''' <summary>
    ''' Fills LV from folder S, or from a folder picked in FBD when S is empty. It adds one row per
    ''' accepted file, or one row per cue track for cue-bearing files. The wait cursor, the disabled
    ''' form and bEditLV are restored in the outer Finally even if loading throws.
    ''' </summary>
    Public Sub OpenFolder(Optional ByVal S As String = "")
        Dim i As Integer
        Dim dList As New Dictionary(Of Integer, String)
        Dim bFilterEx As Boolean
        Dim bFilter As Boolean
        Dim bNo As Boolean
        Dim sExt, sFil As String
        Dim sName As String
        Dim LI As System.Windows.Forms.ListViewItem
        Dim sNam, sSize As String
        Dim KW As Object
        Dim e As Exception
        Dim bWarned As Boolean
        bWarned = False
        ' In connect mode the list is left untouched.
        If Opt.bConnectMode = True Then
            Exit Sub
        End If
        dList.Clear()
        ' The first call with no remembered folder starts the dialog in the user's Personal
        ' (Documents) folder.
        If NowFol = "" Then
            NowFol = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End If
        ' Cancelling the dialog exits before any state changes, so the previous list and NowFol
        ' remain.
        If S = "" Then
            FBD.SelectedPath = NowFol
            FBD.Description = "読み込むフォルダを指定してください" & vbCrLf & "（複数フォルダを読み込む場合は、エクスプローラー等からのD&&Dを利用してください)"
            If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
                S = FBD.SelectedPath
            Else
                Exit Sub
            End If
        End If
        bEditLV = True
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        Try

        NowFol = S
        lblPath.Text = NowFol
        lblPath.Tag = NowFol

        ' When appending, rows already present are skipped by the key checks below, so reopening a
        ' folder does not duplicate them.
        If bAddList = False Then
            Call ClearList()
        End If
        ' The sorter is reset so rows appear in insertion order.
        listViewItemSorter.Column = 0
        listViewItemSorter.Order = SortOrder.None
        ' dList keys run 1, 2, 3… with the root first. For a root containing A, which contains B,
        ' b1SubFolder gives root and A, while the full mode gives root, A and A\B. Without
        ' bSubFolder only the root is scanned.
        If Opt.bSubFolder = False Then
            dList.Add(dList.Count + 1, NowFol)
        Else
            If Opt.b1SubFolder = True Then
                dList.Add(dList.Count + 1, NowFol)
                For Each s1 As String In System.IO.Directory.GetDirectories _
                    (NowFol, "*", System.IO.SearchOption.TopDirectoryOnly)
                    dList.Add(dList.Count + 1, s1)
                Next
            Else
                dList.Add(dList.Count + 1, NowFol)
                For Each s1 As String In System.IO.Directory.GetDirectories _
                    (NowFol, "*", System.IO.SearchOption.AllDirectories)
                    dList.Add(dList.Count + 1, s1)
                Next
            End If
        End If
        ' Paired with EndUpdate in the inner Finally so redrawing resumes even after an exception.
        LV.BeginUpdate()
        Try
        Dim sLF As String
        Dim cI As clsInfo
        For Each KW In dList.Keys
            If Opt.bLyricsFolderSame = True Then
                sLF = dList(KW)
            End If
            For Each s1 As String In System.IO.Directory.GetFiles( _
                dList(KW), "*", System.IO.SearchOption.TopDirectoryOnly)
                ' Both flags start true and become false only when their filter is enabled and the
                ' file fails it.
                bFilterEx = True
                bFilter = True
                sFil = s1
                ' Compares the last four characters, so a three-letter sTxtExt such as "txt"
                ' matches ".txt". Such files are skipped entirely and never listed.
                If Strings.Right(LCase(sFil), 4) <> "." & Opt.sTxtExt Then

                    sExt = LCase(Path.GetExtension(sFil))
                    ' Opt.dExt keys are stored without the dot and compared exactly with the
                    ' lowercased extension. A key "mp3" therefore matches "Song.MP3", but a key
                    ' "MP3" would match nothing.
                    If Opt.bExtFilter = True Then
                        bFilterEx = False
                        For Each KW1 As Object In Opt.dExt.Keys
                            KW1 = "." + KW1
                            If KW1 = sExt Then
                                bFilterEx = True
                                Exit For
                            End If
                        Next
                    Else
                    End If
                    ' The name filter applies only when enabled and non-empty. A regex is matched
                    ' case-insensitively against the file name, and an invalid pattern rejects the
                    ' file instead of aborting the scan. Otherwise VB Like is used, e.g. "*.mp3".
                    If Opt.bFilter = True And Opt.sFilter > "" Then
                        bFilter = False
                        If Opt.bFilterReg = True Then
                            Try
                                If System.Text.RegularExpressions.Regex.IsMatch(Path.GetFileName(sFil), Opt.sFilter, _
                                            System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                    bFilter = True
                                End If
                            Catch ex As Exception
                                bFilter = False
                            End Try

                        Else

                            If Path.GetFileName(sFil) Like Opt.sFilter Then
                                bFilter = True
                            End If

                        End If
                    End If

                    '追加
                    If (Opt.bIncludingLyrics = True Or Opt.lLyricsFileName = 0) _
                        And (sExt = ".cue" Or sExt = ".tak" Or _
                        IsIncludeCueInFlac(sFil) = True Or sExt = ".mkv" Or sExt = ".mka") Then
                        ' With these lyrics settings, cue-bearing files are rejected by clearing
                        ' bFilterEx. The explanatory message box appears at most once per call,
                        ' guarded by bWarned.
                        bFilterEx = False
                        If bWarned = False Then
                            bWarned = True
                            MsgBox("以下の設定では、cuesheetを読み込めません" & vbCrLf & _
                            "1)設定→歌詞ファイル→ファイル名 が「曲ファイル名」になっている" & vbCrLf & _
                            "2)設定→歌詞ファイル→曲ファイルに歌詞を埋め込む がチェックされている" & vbCrLf & vbCrLf & _
                            "設定を変更してから読み込んでください", MsgBoxStyle.Information)

                        End If
                        If Opt.bConnectMode = True Then
                            bExitConnect = True
                        End If
                    End If

                    '追加終わり
                    If bFilterEx = True And bFilter = True Then
                        ' Cue-bearing files become one row per track, built from the dQ entries
                        ' filled by GetCueSheet.
                        If sExt = ".tak" Or IsIncludeCueInFlac(sFil) = True Or _
                            sExt = ".cue" Or sExt = ".mkv" Or sExt = ".mka" Then
                            Dim dQ As Dictionary(Of Integer, clsInfo) = New Dictionary(Of Integer, clsInfo)
                            ' Embedded cue text is pulled from the container that matches the
                            ' extension. If nothing comes back, dQ stays empty and the file adds
                            ' no rows.
                            If sExt <> ".cue" Then
                                Dim sInCue As String = ""
                                If sExt = ".tak" = True Then
                                    sInCue = GetInternalCueFromTak(sFil) 'TAKの場合は抽出
                                Else
                                    If sExt = ".flac" = True Then
                                        sInCue = GetInternalCueFromFlac(sFil)
                                    Else
                                        If sExt = ".mka" = True Or sExt = ".mkv" = True Then
                                            sInCue = GetInternalCueFromMkv(sFil)
                                        End If
                                    End If
                                End If
                                If sInCue > "" Then
                                    Call GetCueSheet(sInCue, sFil, dQ)
                                End If
                            Else
                                ' A standalone .cue is decoded by GetCueSheetFile, and its own
                                ' path becomes sFilePath for every track.
                                Call GetCueSheet(GetCueSheetFile(sFil), sFil, dQ)
                            End If
                            For Each KW1 As Integer In dQ.Keys
                                cI = dQ(KW1)
                                ' The key is path + "/" + a three-digit track number, e.g.
                                ' "D:\a.cue/003". This keeps tracks of one file distinct and lets
                                ' appends skip existing tracks.
                                If LV.Items.ContainsKey(cI.sFilePath & "/" _
                                            & Format(KW1, "000")) = False Then
                                    LI = LV.Items.Add(cI.sFilePath & "/" & Format(KW1, "000"), System.IO.Path.GetFileName(cI.sFilePath) & "/" & Format(KW1, "000"), "file16")
                                    LI.Name = cI.sFilePath & "/" & Format(KW1, "000")
                                    LI.Tag = Nothing

                                    '追加START
                                    cI = GetLyricsFileName(cI)
                                    ' GetLyricsFileName must run first, since it is what fills
                                    ' sLyricsFileName. The text icon marks tracks whose lyrics
                                    ' file already exists.
                                    sNam = cI.sLyricsFileName
                                    If File.Exists(sNam) Then
                                        LI.ImageKey = "text16"
                                    End If
                                    ' Size and modified time come from the file holding the cue,
                                    ' which is shared by all of its tracks.
                                    Dim deFi As New System.IO.FileInfo(cI.sFilePath)
                                    sSize = Me.fGetFormatByteSize(deFi.Length)


                                    ' Subitems are size, modified time, title, artist, album,
                                    ' track, lyrics path and an empty column. OpenURL and OpenCD
                                    ' add them in the same order.
                                    LI.SubItems.Add(sSize)
                                    LI.SubItems.Add(Format(File.GetLastWriteTime(cI.sFilePath), "yyyy/MM/dd HH:mm:ss"))
                                    LI.SubItems.Add(cI.sTitle)
                                    LI.SubItems.Add(cI.sArtist)
                                    LI.SubItems.Add(cI.sAlbum)
                                    LI.SubItems.Add(cI.sTrack)
                                    LI.SubItems.Add(sNam)
                                    LI.SubItems.Add("")

                                    '追加END

                                End If

                            Next

                        Else
                            Try

                                ' Plain files are keyed by their full path.
                                If LV.Items.ContainsKey(sFil) = False Then
                                    LI = LV.Items.Add(sFil, System.IO.Path.GetFileName(sFil), "file16")
                                    LI.Name = sFil
                                    LI.Tag = Nothing
                                    cI = New clsInfo()
                                    cI.sFilePath = sFil
                                    cI = GetLyricsFileName(cI)
                                    sNam = cI.sLyricsFileName
                                    ' Icon priority: when embedded lyrics are enabled and read
                                    ' first, an embedded match wins ("uslt16"), else the text file
                                    ' is checked. When the text file comes first, embedded lyrics
                                    ' are only checked if no file exists. With embedded lyrics
                                    ' disabled, only the text file counts.
                                    If Opt.bGetUSLT = True Then
                                        If Opt.bReadUSLTAtFirst = True Then
                                            'USLTからがデフォルト
                                            If CheckIncludedLyrics(sFil) = True Then
                                                LI.ImageKey = "uslt16"
                                            Else
                                                If File.Exists(sNam) Then
                                                    LI.ImageKey = "text16"
                                                End If
                                            End If
                                        Else
                                            'Filenameからがデフォルト
                                            If File.Exists(sNam) Then
                                                LI.ImageKey = "text16"
                                            Else
                                                If CheckIncludedLyrics(sFil) = True Then
                                                    LI.ImageKey = "uslt16"
                                                End If
                                            End If
                                        End If
                                    Else
                                        If File.Exists(sNam) Then
                                            LI.ImageKey = "text16"
                                        End If
                                    End If
                                    '(20150612)追加START

                                    Dim deFi As New System.IO.FileInfo(sFil)
                                    sSize = Me.fGetFormatByteSize(deFi.Length)

                                    LI.SubItems.Add(sSize)
                                    LI.SubItems.Add(Format(File.GetLastWriteTime(sFil), "yyyy/MM/dd HH:mm:ss"))
                                    LI.SubItems.Add(cI.sTitle)
                                    LI.SubItems.Add(cI.sArtist)
                                    LI.SubItems.Add(cI.sAlbum)
                                    LI.SubItems.Add(cI.sTrack)
                                    LI.SubItems.Add(sNam)
                                    LI.SubItems.Add("")

                                    '追加END

                                End If
                            Catch ex As Exception
                                ' If building the row fails partway, it stays in the list and is
                                ' padded with empty subitems up to nine entries (text plus eight),
                                ' like the other rows.
                                Do While LI IsNot Nothing AndAlso LI.SubItems.Count < 9 : LI.SubItems.Add("") : Loop
                            End Try
                        End If
                    End If
                End If
                ' Lets the window repaint during long scans while the form is disabled.
                Application.DoEvents()
            Next
        Next
        Finally
            LV.EndUpdate()
        End Try
        ' Selects the first row, or clears the dependent fields via ClearEtc when nothing was
        ' loaded.
        If LV.Items.Count > 0 Then
            LV.Items(0).Selected = True
        Else
            ClearEtc()
        End If

        Finally
            bEditLV = False

            Me.Cursor = Cursors.Default
            Me.Enabled = True
        End Try

    End Sub
    ''' <summary>
    ''' Sets replace mode and the auto-start flags before OpenFiles, so the playlist replaces the
    ''' list and a search can start. Nothing happens when IsiTunes returns 0 or the playlist is
    ''' empty.
    ''' </summary>
    Public Sub ConnectITUNES()

        bAddList = False
        bAutoStart = True
        biKara = True

        Dim iTunes As New GetiTunes
        If iTunes.IsiTunes() <> 0 Then
            Dim dQ As Dictionary(Of Integer, clsInfo) = New Dictionary(Of Integer, clsInfo)
            dQ = iTunes.GetPlayListFile()
            If dQ.Count > 0 Then
                Call OpenFiles(dQ)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads a whole cue file as text. Opt.lCueCode 0 detects the encoding with clsJudge, while 1,
    ''' 2 and 3 force Shift_JIS, UTF-16 and UTF-8.
    ''' </summary>
    Private Function GetCueSheetFile(ByVal sFil As String) As String
        Dim clsJ As New clsJudge
        Dim sEncode As String = ""
        Dim enc As Encoding
        Select Case Opt.lCueCode
            Case 0
                sEncode = clsJ.JudgeFileCode(sFil)
            Case 1
                sEncode = "shift_jis"
            Case 2
                sEncode = "UTF-16"
            Case 3
                sEncode = "UTF-8"
        End Select
        enc = System.Text.Encoding.GetEncoding(sEncode)
        Dim sCue As String
        sCue = System.IO.File.ReadAllText(sFil, enc)
        GetCueSheetFile = sCue
    End Function
    ''' <summary>
    ''' Parses cue text into dQ, keyed by track number. A track is stored only when the next TRACK
    ''' line arrives, using the TITLE and PERFORMER seen since. The last track is stored after the
    ''' loop. Example: TITLE "X", TRACK 01, TITLE "A", TRACK 02, TITLE "B" gives key 1 (title A,
    ''' album X) and key 2 (title B, album X). PERFORMER is never reset, so a track without one
    ''' inherits the previous value.
    ''' </summary>
    Private Sub GetCueSheet(ByVal sText As String, ByVal sFil As String, ByRef dQ As Dictionary(Of Integer, clsInfo), _
                            Optional ByVal iNowTrackNo As Integer = -1)
        dQ.Clear()
        Dim iTrack, iPreTrack As Integer
        Dim iTrackNo As Integer = 0
        Dim sPeformer As String = "", sTitle As String = "", sTemp As String
        Dim S(), S1 As String
        Dim sAlbumArtist As String = ""
        Dim sAlbum As String = ""
        Dim iNextTrackNo As Integer = 0
        iTrack = 0
        ' CRLF and lone CR are both turned into LF before splitting. Text without CR is split on
        ' LF directly.
        If InStr(sText, vbCr) > 0 Then
            sText = Replace(sText, vbCrLf, vbLf)
            sText = Replace(sText, vbCr, vbLf)
            S = Split(sText, vbLf)
        Else
            S = Split(sText, vbLf)
        End If
        For Each S1 In S
            ' Tabs become spaces and keywords are matched in lowercase, so "TRACK", "Track" and
            ' indented lines all match.
            S1 = Trim(Replace(S1, vbTab, " "))
            If S1 > "" Then
                sTemp = LCase(S1)

                ' The second space-separated token is the track number. A non-numeric token leaves
                ' the line ignored.
                If Strings.Left(sTemp, 6) = "track " Then
                    Dim ss() As String = Split(S1, " ")
                    If UBound(ss) > 0 Then
                        Dim sss As String = ss(1)
                        sss = TrimDQ(sss)
                        If IsNumeric(sss) Then
                            iTrackNo = CInt(sss)
                            ' A repeated track number keeps its first entry, and track 0 is never
                            ' stored here.
                            If dQ.ContainsKey(iTrack) = False And iTrack > 0 Then
                                dQ.Add(iTrack, New clsInfo())
                                dQ(iTrack).sFilePath = sFil
                                dQ(iTrack).sTitle = sTitle
                                dQ(iTrack).sArtist = sPeformer
                                dQ(iTrack).sAlbum = sAlbum
                                dQ(iTrack).sTrack = iTrack.ToString
                            End If
                            iTrack = iTrackNo
                        End If
                    End If
                ElseIf Strings.Left(sTemp, 6) = "title " Then
                    ' The keyword (6 characters for "title ", 10 for "performer ") is cut from the
                    ' original-case line, so values keep their case.
                    S1 = Strings.Right(S1, S1.Length - 6)

                    sTitle = TrimDQ(S1)
                    ' A TITLE before any TRACK line is the album name.
                    If iTrack = 0 Then
                        sAlbum = sTitle
                    End If
                ElseIf Strings.Left(sTemp, 10) = "performer " Then
                    S1 = Strings.Right(S1, S1.Length - 10)
                    sPeformer = TrimDQ(S1)
                End If
            End If
        Next
        ' Stores the final track. Cue text without any TRACK line yields a single entry under key
        ' 0.
        If dQ.ContainsKey(iTrackNo) = False Then
            dQ.Add(iTrackNo, New clsInfo())
            dQ(iTrackNo).sFilePath = sFil
            dQ(iTrackNo).sTitle = sTitle
            dQ(iTrackNo).sAlbum = sAlbum
            dQ(iTrackNo).sArtist = sPeformer
            dQ(iTrackNo).sTrack = iTrackNo.ToString
        End If
        ' With iNowTrackNo given, only that track is kept, stored under iTrackNo (the last track
        ' number seen) with its own sTrack unchanged. If the track is missing, dQ ends empty.
        If iNowTrackNo > -1 Then
            Dim cI As New clsInfo()
            If dQ.ContainsKey(iNowTrackNo) Then
                cI = dQ(iNowTrackNo)
                dQ.Clear()
                dQ.Add(iTrackNo, New clsInfo())
                dQ(iTrackNo).sFilePath = cI.sFilePath
                dQ(iTrackNo).sTitle = cI.sTitle
                dQ(iTrackNo).sAlbum = cI.sAlbum
                dQ(iTrackNo).sArtist = cI.sArtist
                dQ(iTrackNo).sTrack = cI.sTrack

            Else
                dQ.Clear()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Replaces the list with a single row for CI. The size and date columns stay blank, and the
    ''' title and artist boxes are filled from CI.
    ''' </summary>
    Public Sub OpenURL(ByVal CI As clsInfo)

        bEditLV = True
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        lblPath.Text = ""
        lblPath.Tag = ""
        Call ClearList()
        listViewItemSorter.Column = 0
        listViewItemSorter.Order = SortOrder.None
        LV.BeginUpdate()
        Dim LI As ListViewItem

        LI = LV.Items.Add(CI.sFilePath, CI.sFilePath, "file16")
        LI.Name = CI.sFilePath
        LI.Tag = Nothing

        CI = GetLyricsFileName(CI)
        Dim sFileNam As String = CI.sLyricsFileName
        If sFileNam > "" Then
            If System.IO.File.Exists(sFileNam) = True Then
                LI.ImageKey = "text16"
            End If
        End If
        LI.SubItems.Add("")
        LI.SubItems.Add("")
        LI.SubItems.Add(CI.sTitle)
        LI.SubItems.Add(CI.sArtist)
        LI.SubItems.Add(CI.sAlbum)
        LI.SubItems.Add(CI.sTrack)
        LI.SubItems.Add(sFileNam)
        LI.SubItems.Add("")
        LV.EndUpdate()
        If LV.Items.Count > 0 Then
            LV.Items(0).Selected = True
            txtTitle.Text = Trim(CI.sTitle)
            txtArtist.Text = Trim(CI.sArtist)
            If bSetLyrics = True Then
                Me.NI.Icon = My.Resources.ni_loaded
                Me.NI.Tag = "loaded"
                Me.NI.Text = NiText("Loaded")
            End If
            ' bAutoStart is cleared before searching, so the automatic search runs once per
            ' request. biKara forces it even when bSetLyrics is on.
            If bAutoStart = True And (bSetLyrics = False Or biKara = True) Then

                bAutoStart = False
                bShoutCast = True
                bAutoCut = False
                ' The SHOUT site set is applied only when configured, and StockSites is called
                ' before ChangeSite.
                If Opt.sSHOUTsites > "" Then
                    Call StockSites()
                    Call ChangeSite(Opt.sSHOUTsites)
                End If
                Call SearchLyrics()
            End If
        Else
            Call ClearEtc()
        End If
        ' biKara lasts for one load only.
        biKara = False
        bEditLV = False

        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub
    Private Function CheckPassFileFilter(ByVal sFileName As String) As Boolean

        Dim bExtFil As Boolean  'ExtFilter通過
        Dim bFil As Boolean     'Filter通過
        If sFileName.Length > 5 Then
            If Strings.Left(sFileName, 7) = "http://" _
                OrElse Strings.Left(sFileName, 7) = "cdda://" _
                OrElse Strings.Left(sFileName, 8) = "wmpcd://" _
                OrElse Strings.Left(sFileName, 6) = "cda://" _
                Or Strings.Left(sFileName, 6) = "cda:\\" Then
                Return True
            End If
        End If
        ' Any other name without a directory separator is not a local path and is rejected.
        If sFileName.Contains(Path.DirectorySeparatorChar) = False Then
            Return False
        End If

        bExtFil = False  'ExtFilter通過
        bFil = False     'Filter通過
        ' A disabled extension filter counts as passed, and an enabled one needs an exact match
        ' with a lowercased extension.
        If Opt.bExtFilter = True Then
            Dim sExt As String = LCase(Path.GetExtension(sFileName))

            For Each KW1 As String In Opt.dExt.Keys
                KW1 = "." + KW1
                If KW1 = sExt Then
                    bExtFil = True
                    Exit For
                End If
            Next
        Else
            bExtFil = True
        End If
        ' An invalid regex counts as failing, and a disabled or empty filter counts as passing.
        If Opt.bFilter = True And Opt.sFilter > "" Then
            If Opt.bFilterReg = True Then

                Try
                    If System.Text.RegularExpressions.Regex.IsMatch(Path.GetFileName(sFileName), Opt.sFilter, _
                                System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        bFil = True

                    End If
                Catch ex As Exception
                    bFil = False

                End Try
            Else
                If Path.GetFileName(sFileName) Like Opt.sFilter Then
                    bFil = True

                End If
            End If
        Else
            bFil = True

        End If

        ' Both filters must pass.
        Return bExtFil And bFil
    End Function
    ''' <summary>
    ''' Same single-row load as OpenURL, but it also shows the lyrics path in lblTxtFileName and
    ''' lblPath. Its automatic search does not switch sites.
    ''' </summary>
    Public Sub OpenCD(ByVal CI As clsInfo)

        bEditLV = True
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        lblPath.Text = ""
        lblPath.Tag = ""
        Call ClearList()
        listViewItemSorter.Column = 0
        listViewItemSorter.Order = SortOrder.None
        LV.BeginUpdate()
        Dim LI As ListViewItem

        LI = LV.Items.Add(CI.sFilePath, CI.sFilePath, "file16")
        LI.Name = CI.sFilePath
        LI.Tag = Nothing

        CI = GetLyricsFileName(CI)
        Dim sFileNam As String = CI.sLyricsFileName
        If sFileNam > "" Then
            If System.IO.File.Exists(sFileNam) = True Then
                LI.ImageKey = "text16"
            End If
        End If
        LI.SubItems.Add("")
        LI.SubItems.Add("")
        LI.SubItems.Add(CI.sTitle)
        LI.SubItems.Add(CI.sArtist)
        LI.SubItems.Add(CI.sAlbum)
        LI.SubItems.Add(CI.sTrack)
        LI.SubItems.Add(sFileNam)
        LI.SubItems.Add("")
        LV.EndUpdate()
        If LV.Items.Count > 0 Then
            LV.Items(0).Selected = True
            txtTitle.Text = Trim(CI.sTitle)
            txtArtist.Text = Trim(CI.sArtist)
            ' Errors from the path calls are ignored so the loaded row and text boxes stay in
            ' place.
            Try
                lblTxtFileName.Text = Path.GetFileName(sFileNam)
                lblTxtFileName.Tag = sFileNam
                lblPath.Text = Path.GetDirectoryName(sFileNam)
            Catch ex As Exception

            End Try
            If bSetLyrics = True Then
                Me.NI.Icon = My.Resources.ni_loaded
                Me.NI.Tag = "loaded"
                Me.NI.Text = NiText("Loaded")
            End If
            If bAutoStart = True And (bSetLyrics = False Or biKara = True) Then
                bAutoStart = False
                Call SearchLyrics()
            End If
        Else
            Call ClearEtc()
        End If
        biKara = False
        bEditLV = False

        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

End Class
