' Loads files into LV as rows, refreshes their columns, and handles LV's double-click,
' drag-and-drop and selection events. Both OpenFiles overloads follow the same steps: disable the
' form, optionally clear the list, filter each existing path by extension, name pattern and lyrics
' settings, then add rows. A row is either one per file, keyed by its path, or one per cue track,
' keyed "path/NNN". Every row gets nine cells (text plus eight subitems), and UpdateLVInfos
' rewrites cells 1 to 7 by the same index layout. A drop onto the list sets bAddList so OpenFiles
' adds rather than clears, and sends folders, playlists and plain files to different loaders.
Imports System

Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Management


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one row per accepted entry of Infos, or one per cue track for a .cue file, reusing the
    ''' title, artist, album, track and lyrics already held in each clsInfo. The outer Try/Finally
    ''' resets bEditLV, the cursor and Me.Enabled even when an exception escapes the loop.
    ''' </summary>
    Public Sub OpenFiles(ByVal Infos As Dictionary(Of Integer, clsInfo))
        Dim diKeys As Dictionary(Of Integer, clsInfo).KeyCollection
        Dim sFile, sFileExt, sDeltFil, sLyricsFil As String, iFil As Integer
        Dim bfExt, bfFil, bCueAlart As Boolean, lvwItem As ListViewItem

        sDeltFil = ""

        ' Limits the cue-sheet notice to one message box per call, however many .cue files are
        ' rejected.
        bCueAlart = False

        ' bEditLV stays True for the whole load and is cleared only in the outer Finally.
        bEditLV = True

        Me.Cursor = Cursors.WaitCursor
        ' With the form disabled, the Application.DoEvents call in the loop can repaint without
        ' letting the user act on the form while rows are being added.
        Me.Enabled = False
        Try

        ' Infos must hold key 1: its file's folder becomes NowFol and is shown in lblPath. A
        ' missing key 1 throws here and leaves through the Finally.
        NowFol = Path.GetDirectoryName(Infos.Item(1).sFilePath)
        lblPath.Text = NowFol
        lblPath.Tag = NowFol

        ' A drag-and-drop sets bAddList to True before calling OpenFiles, so the list is cleared
        ' either by LV_DragDrop or here, but not by both.
        If bAddList = False Then
            ClearList()
        End If

        ' Resets the sorter to column 0 with SortOrder.None before any rows are added.
        listViewItemSorter.Column = 0
        listViewItemSorter.Order = SortOrder.None

        ' EndUpdate sits in the inner Finally, so LV is always released from BeginUpdate even if
        ' adding a row throws.
        LV.BeginUpdate()
        Try

        diKeys = Infos.Keys
        For Each iFil In diKeys
            sFile = Infos.Item(iFil).sFilePath

            Dim bExsits As Boolean
            bExsits = False

            ' Paths that do not exist are skipped without a message, and no DoEvents runs for
            ' them.
            If File.Exists(sFile) Then
                bExsits = True
            End If

            If bExsits = True Then
                bfExt = True
                bfFil = True
                ' Only the last four characters are compared, so this fits a three-letter
                ' Opt.sTxtExt. For example, with "txt", "Song.TXT" lowercases to ".txt" and is
                ' skipped entirely, so lyrics text files never become rows.
                If Strings.Right(LCase(sFile), 4) <> "." & Opt.sTxtExt Then

                    ' GetExtension keeps the leading dot, for example ".mp3", which is the form
                    ' every comparison below uses.
                    sFileExt = LCase(Path.GetExtension(sFile))

                    '拡張子フィルターONならば、フィルター一致を調べる
                    If Opt.bExtFilter = True Then
                        ' With the extension filter on, a file passes only if some key of
                        ' Opt.dExt, prefixed with a dot, equals its lowercased extension. A key
                        ' "mp3" becomes ".mp3" and admits "a.MP3".
                        bfExt = False
                        Dim ext As Object
                        For Each ext In Opt.dExt.Keys
                            ext = "." + ext
                            If ext = sFileExt Then
                                bfExt = True
                                Exit For
                            End If
                        Next

                    End If

                    'ファイル名フィルターがONかつフィルターあり
                    If (Opt.bFilter = True) And (Opt.sFilter > "") Then
                        ' The name filter applies only when it is switched on and Opt.sFilter is
                        ' not empty, and it tests the file name without its folder.
                        bfFil = False
                        '正規表現
                        If Opt.bFilterReg = True Then
                            Try
                                ' The regex test ignores case. An invalid pattern throws, and the
                                ' Catch then rejects the file instead of ending the load.
                                If Regex.IsMatch(Path.GetFileName(sFile), Opt.sFilter, RegexOptions.IgnoreCase) Then
                                    bfFil = True
                                End If
                            Catch ex As Exception
                                bfFil = False
                            End Try
                        Else
                            ' Without the regex option, the filter is a Visual Basic Like pattern,
                            ' such as "*.mp3" or "0?_*".
                            If Path.GetFileName(sFile) Like Opt.sFilter Then
                                bfFil = True
                            End If
                        End If
                    End If

                    '歌詞内蔵なら
                    If ((Opt.bIncludingLyrics = True) Or (Opt.lLyricsFileName = 0)) And (sFileExt = ".cue") Then
                        ' A .cue file is rejected whenever lyrics are embedded in song files or
                        ' the lyrics file is named after the song file (Opt.lLyricsFileName = 0).
                        ' This check does not depend on the two filters above, so the notice can
                        ' appear even for a file they already refused.
                        bfExt = False
                        If bCueAlart = False Then
                            bCueAlart = True
                            ' The notice lists the two settings that block cue files and asks for
                            ' them to be changed before loading.
                            MsgBox("以下の設定では、.cueファイルを読み込めません" & vbCrLf _
                                & "1)設定→歌詞ファイル→ファイル名 が「曲ファイル名」になっている" & vbCrLf _
                                & "2)設定→歌詞ファイル→曲ファイルに歌詞を埋め込む がチェックされている" & vbCrLf & vbCrLf _
                                & "設定を変更してから読み込んでください", vbInformation Or vbOKOnly)
                        End If
                        ' In connect mode the rejection also sets bExitConnect, in addition to the
                        ' notice.
                        If Opt.bConnectMode = True Then
                            bExitConnect = True
                        End If
                    End If

                    '条件に合致するならば
                    If (bfExt = True) And (bfFil = True) Then

                        ' A .cue file expands into as many rows as GetCueSheet puts into dLVI,
                        ' each keyed by its dLVI key.
                        If sFileExt = ".cue" Then
                            '.cueファイルなら
                            Dim dLVI As Dictionary(Of Integer, clsInfo)
                            dLVI = New Dictionary(Of Integer, clsInfo)

                            ' A track given in Infos is passed on only if it is non-empty, numeric
                            ' and zero or more. For example, "3" passes 3, while "", "A1" or "-2"
                            ' all pass -1.
                            If (Infos.Item(iFil).sTrack > "") AndAlso IsNumeric(Infos.Item(iFil).sTrack) AndAlso (CInt(Infos.Item(iFil).sTrack) >= 0) Then
                                GetCueSheet(GetCueSheetFile(sFile), sFile, dLVI, CInt(Infos.Item(iFil).sTrack))
                            Else
                                GetCueSheet(GetCueSheetFile(sFile), sFile, dLVI, -1)
                            End If
                            Dim jKeys As Dictionary(Of Integer, clsInfo).KeyCollection = dLVI.Keys
                            For Each jCue As Integer In jKeys
                                Dim info2 As clsInfo
                                info2 = dLVI(jCue)

                                ' A track row already in LV under the same key is left as it is,
                                ' so dropping the same cue twice adds no duplicates.
                                If LV.Items.ContainsKey(info2.sFilePath & "/" & Format(jCue, "000")) = True Then

                                Else
                                    ' The key uses info2.sFilePath, the path GetCueSheet stored
                                    ' for the track, with the track number padded to three digits.
                                    ' Track 7 of "D:\m\disc.flac" becomes "D:\m\disc.flac/007",
                                    ' and its text is "disc.flac/007".
                                    lvwItem = LV.Items.Add(info2.sFilePath & "/" & Format(jCue, "000"), Path.GetFileName(info2.sFilePath) & "/" & Format(jCue, "000"), "file16")
                                    lvwItem.Name = info2.sFilePath & "/" & Format(jCue, "000")

                                    lvwItem.Tag = Nothing

                                    ' GetLyricsFileName returns a clsInfo whose sLyricsFileName is
                                    ' the lyrics path. The row shows "text16" only if that file
                                    ' exists, and keeps "file16" otherwise.
                                    info2 = GetLyricsFileName(info2)
                                    sLyricsFil = info2.sLyricsFileName

                                    If File.Exists(sLyricsFil) = True Then lvwItem.ImageKey = "text16"

                                    ' Size and date come from the track's stored path, not the
                                    ' .cue file. If that path is missing, FileInfo.Length throws,
                                    ' and this branch has no Catch of its own.
                                    Dim fi As New System.IO.FileInfo(info2.sFilePath)

                                    Dim sBytes As String
                                    sBytes = fGetFormatByteSize(fi.Length)
                                    ' Subitems are added in a fixed order that UpdateLVInfos
                                    ' depends on: 1 size, 2 last-write time, 3 title, 4 artist, 5
                                    ' album, 6 track, 7 lyrics path, 8 an empty cell.
                                    lvwItem.SubItems.Add(sBytes)
                                    lvwItem.SubItems.Add(Format(IO.File.GetLastWriteTime(info2.sFilePath), "yyyy/MM/dd HH:mm:ss"))
                                    lvwItem.SubItems.Add(info2.sTitle)
                                    lvwItem.SubItems.Add(info2.sArtist)
                                    lvwItem.SubItems.Add(info2.sAlbum)
                                    lvwItem.SubItems.Add(info2.sTrack)
                                    lvwItem.SubItems.Add(sLyricsFil)
                                    lvwItem.SubItems.Add("")

                                End If
                            Next
                        Else
                            ' Unlike the cue branch, a failure while building a plain-file row is
                            ' caught, and the row is padded instead of ending the load.
                            Try

                                ' A path already in LV keeps its existing row, and nothing is
                                ' refreshed.
                                If LV.Items.ContainsKey(sFile) = True Then
                                Else
                                    lvwItem = LV.Items.Add(sFile, Path.GetFileName(sFile), "file16")
                                    lvwItem.Name = sFile

                                    lvwItem.Tag = Nothing

                                    Dim Info2 As New clsInfo
                                    ' The row's tag columns come from GetLyricsFileName applied to
                                    ' the caller's clsInfo for this key.
                                    Info2 = GetLyricsFileName(Infos.Item(iFil))
                                    sLyricsFil = Info2.sLyricsFileName

                                    ' Lyrics already present in Infos win outright: the row gets
                                    ' "uslt16" and sNowLyrics takes that text, so after the loop
                                    ' sNowLyrics holds the lyrics of the last such file.
                                    If Opt.bGetUSLT = True Then
                                        If Infos.Item(iFil).sLyrics > "" Then
                                            lvwItem.ImageKey = "uslt16"
                                            sNowLyrics = Infos.Item(iFil).sLyrics
                                        Else
                                            ' Otherwise, Opt.bReadUSLTAtFirst sets the order of
                                            ' checks: embedded lyrics first and then the text
                                            ' file, or the text file first and then embedded
                                            ' lyrics. The row keeps "file16" if neither is found.
                                            If Opt.bReadUSLTAtFirst = True Then
                                                If CheckIncludedLyrics(sFile) = True Then
                                                    lvwItem.ImageKey = "uslt16"
                                                Else
                                                    If File.Exists(sLyricsFil) = True Then lvwItem.ImageKey = "text16"
                                                End If
                                            Else
                                                If File.Exists(sLyricsFil) = True Then
                                                    lvwItem.ImageKey = "text16"
                                                Else
                                                    If CheckIncludedLyrics(sFile) = True Then lvwItem.ImageKey = "uslt16"
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' With embedded lyrics turned off, only an existing lyrics
                                        ' text file changes the icon.
                                        If File.Exists(sLyricsFil) = True Then lvwItem.ImageKey = "text16"
                                    End If

                                    Dim fi As New System.IO.FileInfo(sFile)

                                    Dim sBytes As String
                                    sBytes = fGetFormatByteSize(fi.Length)
                                    lvwItem.SubItems.Add(sBytes)
                                    lvwItem.SubItems.Add(Format(IO.File.GetLastWriteTime(sFile), "yyyy/MM/dd HH:mm:ss"))
                                    lvwItem.SubItems.Add(Info2.sTitle)
                                    lvwItem.SubItems.Add(Info2.sArtist)
                                    lvwItem.SubItems.Add(Info2.sAlbum)
                                    lvwItem.SubItems.Add(Info2.sTrack)
                                    lvwItem.SubItems.Add(sLyricsFil)
                                    lvwItem.SubItems.Add("")
                                End If
                            Catch ex As Exception
                                ' If the row was created but building its columns failed, empty
                                ' cells are added until it has nine, so index-based code such as
                                ' UpdateLVInfos can still address cells 1 to 7.
                                Do While lvwItem IsNot Nothing AndAlso lvwItem.SubItems.Count < 9 : lvwItem.SubItems.Add("") : Loop
                            End Try

                        End If
                    End If
                End If
                ' Runs once per existing file, after the file is either added or rejected, so the
                ' form repaints during long loads.
                Application.DoEvents()
            End If
        Next iFil
        Finally
            LV.EndUpdate()
        End Try

        ' After loading, the first row is selected. An empty list instead goes to ClearEtc.
        If LV.Items.Count > 0 Then
            LV.Items(0).Selected = True

            ' When bSetLyrics is set, NI is switched to the ni_loaded icon, the "loaded" tag and
            ' NiText("Loaded").
            If bSetLyrics = True Then
                NI.Icon = My.Resources.ni_loaded
                NI.Tag = "loaded"
                NI.Text = NiText("Loaded")

            End If

            ' An automatic start runs only once: bAutoStart is cleared before searching. It
            ' proceeds when bSetLyrics is off or biKara is on, and chooses between AutoSearch(0)
            ' and cmdSearchClick by Opt.bConnectMethodAllAuto.
            If (bAutoStart = True) And ((bSetLyrics = False) Or (biKara = True)) Then
                bAutoStart = False
                If Opt.bConnectMethodAllAuto = True Then
                    AutoSearch(0)
                Else
                    cmdSearchClick()
                End If
            End If
        Else
            ClearEtc()

        End If

        ' biKara is reset after every load that reaches this point, whether or not a search
        ' started.
        biKara = False

        Finally
            bEditLV = False

            Me.Cursor = Cursors.Default
            Me.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Accepts bare paths, numbered from 1 by LV_DragDrop. Besides .cue files, it also expands
    ''' .tak, .mkv and .mka files and FLAC files with an embedded cue sheet into track rows. Tag
    ''' columns come only from GetLyricsFileName on a clsInfo that holds just the path.
    ''' </summary>
    Public Sub OpenFiles(ByVal Fils As Dictionary(Of Integer, String))
        Dim diKeys As Dictionary(Of Integer, String).KeyCollection
        Dim sFile, sFileExt, sDeltFil, sLyricsFil As String, iFil As Integer
        Dim bfExt, bfFil, bCueAlart As Boolean, lvwItem As ListViewItem

        sDeltFil = ""

        bCueAlart = False

        bEditLV = True

        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        Try

        ' As in the other overload, Fils must contain key 1, and that file's folder becomes
        ' NowFol.
        NowFol = Path.GetDirectoryName(Fils.Item(1))
        lblPath.Text = NowFol
        lblPath.Tag = NowFol

        If bAddList = False Then
            ClearList()
        End If

        listViewItemSorter.Column = 0
        listViewItemSorter.Order = SortOrder.None

        LV.BeginUpdate()
        Try

        diKeys = Fils.Keys
        For Each iFil In diKeys

            sFile = Fils(iFil)

            If File.Exists(sFile) Then
                bfExt = True
                bfFil = True
                ' The same four-character text-extension test as the other overload, followed by
                ' the same extension and name filters.
                If Strings.Right(LCase(sFile), 4) <> "." & Opt.sTxtExt Then

                    sFileExt = LCase(Path.GetExtension(sFile))

                    '拡張子フィルターONならば、フィルター一致を調べる
                    If Opt.bExtFilter = True Then
                        bfExt = False
                        Dim ext As Object
                        For Each ext In Opt.dExt.Keys
                            ext = "." + ext
                            If ext = sFileExt Then
                                bfExt = True
                                Exit For
                            End If
                        Next

                    End If

                    'ファイル名フィルターがONかつフィルターあり
                    If (Opt.bFilter = True) And (Opt.sFilter > "") Then
                        bfFil = False
                        '正規表現
                        If Opt.bFilterReg = True Then
                            Try
                                If Regex.IsMatch(Path.GetFileName(sFile), Opt.sFilter, RegexOptions.IgnoreCase) Then
                                    bfFil = True
                                End If
                            Catch ex As Exception
                                bfFil = False
                            End Try
                        Else
                            If Path.GetFileName(sFile) Like Opt.sFilter Then
                                bfFil = True
                            End If
                        End If
                    End If

                    '歌詞内蔵なら
                    If ((Opt.bIncludingLyrics = True) Or (Opt.lLyricsFileName = 0)) And ((sFileExt = ".cue") Or (sFileExt = ".tak") Or (IsIncludeCueInFlac(sFile)) Or (sFileExt = ".mkv") Or (sFileExt = ".mka")) Then
                        bfExt = False
                        If bCueAlart = False Then
                            bCueAlart = True
                            MsgBox("以下の設定では、cuesheetを読み込めません" & vbCrLf _
                                & "1)設定→歌詞ファイル→ファイル名 が「曲ファイル名」になっている" & vbCrLf _
                                & "2)設定→歌詞ファイル→曲ファイルに歌詞を埋め込む がチェックされている" & vbCrLf & vbCrLf _
                                & "設定を変更してから読み込んでください", vbInformation Or vbOKOnly)
                        End If
                        If Opt.bConnectMode = True Then
                            bExitConnect = True
                        End If
                    End If

                    '条件に合致するならば
                    If (bfExt = True) And (bfFil = True) Then

                        ' Any of these sources becomes per-track rows. Every track is requested
                        ' with -1, since a plain path carries no track.
                        If sFileExt = ".tak" Or IsIncludeCueInFlac(sFile) Or sFileExt = ".cue" Or sFileExt = ".mkv" Or sFileExt = ".mka" Then
                            Dim dLVI As Dictionary(Of Integer, clsInfo)
                            dLVI = New Dictionary(Of Integer, clsInfo)

                            ' The embedded cue text is read by extension. A file sent here by
                            ' IsIncludeCueInFlac whose extension is not ".flac" leaves sCue empty,
                            ' and so it adds no rows.
                            If sFileExt <> ".cue" Then
                                Dim sCue As String
                                sCue = ""

                                If sFileExt = ".tak" Then
                                    sCue = GetInternalCueFromTak(sFile)
                                ElseIf sFileExt = ".flac" Then
                                    sCue = GetInternalCueFromFlac(sFile)
                                ElseIf sFileExt = ".mka" Or sFileExt = ".mkv" Then
                                    sCue = GetInternalCueFromMkv(sFile)
                                End If

                                ' An empty extraction result skips GetCueSheet, so dLVI stays
                                ' empty and the file adds nothing to the list.
                                If sCue > "" Then
                                    GetCueSheet(sCue, sFile, dLVI, -1)
                                End If

                            Else
                                ' For a .cue file, the sheet text comes from GetCueSheetFile on
                                ' the file itself.
                                GetCueSheet(GetCueSheetFile(sFile), sFile, dLVI, -1)

                            End If

                            Dim jKeys As Dictionary(Of Integer, clsInfo).KeyCollection = dLVI.Keys
                            For Each jCue As Integer In jKeys
                                Dim info2 As clsInfo
                                info2 = dLVI(jCue)

                                ' The same key rule, duplicate skip and nine-cell layout as the
                                ' cue branch of the other overload.
                                If LV.Items.ContainsKey(info2.sFilePath & "/" & Format(jCue, "000")) = True Then
                                Else
                                    lvwItem = LV.Items.Add(info2.sFilePath & "/" & Format(jCue, "000"), Path.GetFileName(info2.sFilePath) & "/" & Format(jCue, "000"), "file16")
                                    lvwItem.Name = info2.sFilePath & "/" & Format(jCue, "000")

                                    lvwItem.Tag = Nothing

                                    info2 = GetLyricsFileName(info2)
                                    sLyricsFil = info2.sLyricsFileName

                                    If File.Exists(sLyricsFil) = True Then lvwItem.ImageKey = "text16"

                                    Dim fi As New System.IO.FileInfo(info2.sFilePath)

                                    Dim sBytes As String
                                    sBytes = fGetFormatByteSize(fi.Length)
                                    lvwItem.SubItems.Add(sBytes)
                                    lvwItem.SubItems.Add(Format(IO.File.GetLastWriteTime(info2.sFilePath), "yyyy/MM/dd HH:mm:ss"))
                                    lvwItem.SubItems.Add(info2.sTitle)
                                    lvwItem.SubItems.Add(info2.sArtist)
                                    lvwItem.SubItems.Add(info2.sAlbum)
                                    lvwItem.SubItems.Add(info2.sTrack)
                                    lvwItem.SubItems.Add(sLyricsFil)
                                    lvwItem.SubItems.Add("")
                                End If
                            Next

                        Else

                            Try
                                If LV.Items.ContainsKey(sFile) = True Then

                                Else

                                    lvwItem = LV.Items.Add(sFile, Path.GetFileName(sFile), "file16")
                                    lvwItem.Name = sFile

                                    lvwItem.Tag = Nothing

                                    Dim Info As New clsInfo

                                    ' Only the path is set before GetLyricsFileName, so the title,
                                    ' artist, album and track cells show whatever that call fills
                                    ' in.
                                    Info.sFilePath = sFile
                                    Info = GetLyricsFileName(Info)
                                    sLyricsFil = Info.sLyricsFileName

                                    ' There are no preloaded lyrics here, so only the
                                    ' bReadUSLTAtFirst order decides between "uslt16" and
                                    ' "text16".
                                    If Opt.bGetUSLT = True Then
                                        If Opt.bReadUSLTAtFirst = True Then
                                            If CheckIncludedLyrics(sFile) = True Then
                                                lvwItem.ImageKey = "uslt16"
                                            Else
                                                If File.Exists(sLyricsFil) = True Then
                                                    lvwItem.ImageKey = "text16"
                                                End If
                                            End If
                                        Else
                                            If File.Exists(sLyricsFil) = True Then
                                                lvwItem.ImageKey = "text16"
                                            Else
                                                If CheckIncludedLyrics(sFile) = True Then lvwItem.ImageKey = "uslt16"
                                            End If
                                        End If
                                    Else
                                        If File.Exists(sLyricsFil) = True Then lvwItem.ImageKey = "text16"
                                    End If

                                    Dim fi As New System.IO.FileInfo(sFile)

                                    Dim sBytes As String
                                    sBytes = fGetFormatByteSize(fi.Length)
                                    lvwItem.SubItems.Add(sBytes)
                                    lvwItem.SubItems.Add(Format(IO.File.GetLastWriteTime(sFile), "yyyy/MM/dd HH:mm:ss"))
                                    lvwItem.SubItems.Add(Info.sTitle)
                                    lvwItem.SubItems.Add(Info.sArtist)
                                    lvwItem.SubItems.Add(Info.sAlbum)
                                    lvwItem.SubItems.Add(Info.sTrack)
                                    lvwItem.SubItems.Add(sLyricsFil)
                                    lvwItem.SubItems.Add("")
                                End If
                            Catch ex As Exception
                                ' The same padding to nine cells as the other overload, kept for
                                ' the fixed column indexes.
                                Do While lvwItem IsNot Nothing AndAlso lvwItem.SubItems.Count < 9 : lvwItem.SubItems.Add("") : Loop


                            End Try


                        End If
                    End If
                End If
                Application.DoEvents()
            End If
        Next iFil
        Finally
            LV.EndUpdate()
        End Try

        If LV.Items.Count > 0 Then

            LV.Items(0).Selected = True

            If bSetLyrics = True Then
                NI.Icon = My.Resources.ni_loaded
                NI.Tag = "loaded"
                NI.Text = NiText("Loaded")

            End If

            If (bAutoStart = True) And ((bSetLyrics = False) Or (biKara = True)) Then
                bAutoStart = False
                If Opt.bConnectMethodAllAuto = True Then
                    AutoSearch(0)
                Else
                    cmdSearchClick()
                End If
            End If
        Else
            ClearEtc()

        End If

        biKara = False

        Finally
            bEditLV = False

            Me.Cursor = Cursors.Default
            Me.Enabled = True
        End Try
    End Sub

#Region "UpdateLVInfos"


    ''' <summary>
    ''' Refreshes existing rows whose keys are in dFils. Keys are either plain paths or "path/NNN"
    ''' track keys. Each underlying file is read once, and only requested rows are rewritten. The
    ''' icon is reset on every refreshed row, so it can also return to "file16".
    ''' </summary>
    Private Sub UpdateLVInfos(ByVal dFils As Dictionary(Of String, String))
        Dim sFileSize, sLyricsFil, sExt, sOneFile As String, lvwItem As ListViewItem, sFile As String
        Dim dFile As New Dictionary(Of String, String), dLVI As Dictionary(Of Integer, clsInfo)

        ' Collapses the keys to distinct files through RemoveCueTrack, so the tracks of one
        ' cue-bearing file share a single re-parse below.
        For Each sFile In dFils.Keys
            sOneFile = RemoveCueTrack(sFile)
            If dFile.ContainsKey(sOneFile) = False Then
                dFile.Add(sOneFile, sOneFile)
            End If
        Next

        ' Sorting is suspended through listViewItemSorter.Cancel while cells change, and restored
        ' at the end.
        listViewItemSorter.Cancel = True

        ' Cells 1 to 7 of each requested row are blanked first. A row that the refresh below does
        ' not reach, or that fails, is left blank rather than showing stale data.
        For Each sFile In dFils.Keys
            If LV.Items.ContainsKey(sFile) = True Then
                lvwItem = LV.Items(sFile)

                lvwItem.SubItems.Item(5).Text = ""
                lvwItem.SubItems.Item(4).Text = ""
                lvwItem.SubItems.Item(2).Text = ""
                lvwItem.SubItems.Item(7).Text = ""
                lvwItem.SubItems.Item(1).Text = ""
                lvwItem.SubItems.Item(3).Text = ""
                lvwItem.SubItems.Item(6).Text = ""
            End If
        Next

        For Each sFile In dFile.Keys
            sExt = LCase(Path.GetExtension(sFile))
            ' The same cue-source test as OpenFiles. Every track is re-parsed with -1 and then
            ' matched against the requested keys.
            If (sExt = ".tak") Or IsIncludeCueInFlac(sFile) Or (sExt = ".cue") Or (sExt = ".mkv") Or (sExt = ".mka") Then
                dLVI = New Dictionary(Of Integer, clsInfo)
                If sExt <> ".cue" Then
                    Dim sCue As String
                    sCue = ""

                    If sExt = ".tak" Then
                        sCue = GetInternalCueFromTak(sFile)
                    ElseIf sExt = ".flac" Then
                        sCue = GetInternalCueFromFlac(sFile)
                    ElseIf sExt = ".mka" Or sExt = ".mkv" Then
                        sCue = GetInternalCueFromMkv(sFile)
                    End If

                    If sCue > "" Then
                        GetCueSheet(sCue, sFile, dLVI, -1)
                    End If

                Else
                    GetCueSheet(GetCueSheetFile(sFile), sFile, dLVI, -1)

                End If

                Dim jKeys As Dictionary(Of Integer, clsInfo).KeyCollection = dLVI.Keys
                For Each jCue As Integer In jKeys
                    Dim info2 As clsInfo
                    info2 = dLVI(jCue)

                    ' This rebuilds the key exactly as OpenFiles formed it, for example
                    ' "D:\m\disc.flac/007".
                    sOneFile = info2.sFilePath & "/" & Format(jCue, "000")

                    ' A track that exists in the sheet but was not requested is left untouched,
                    ' even though the whole sheet was parsed.
                    If dFils.ContainsKey(sOneFile) = True Then

                        lvwItem = LV.Items(sOneFile)

                        info2 = GetLyricsFileName(info2)
                        sLyricsFil = info2.sLyricsFileName

                        ' Track rows never get "uslt16": only an existing lyrics file changes the
                        ' icon from "file16".
                        If File.Exists(sLyricsFil) = True Then
                            lvwItem.ImageKey = "text16"
                        Else
                            lvwItem.ImageKey = "file16"
                        End If

                        Dim fi As New System.IO.FileInfo(info2.sFilePath)

                        sFileSize = fGetFormatByteSize(fi.Length)

                        ' Writes the same cell indexes that OpenFiles filled, 1 to 7, leaving cell
                        ' 8 as it was.
                        lvwItem.SubItems.Item(1).Text = sFileSize
                        lvwItem.SubItems.Item(2).Text = Format(IO.File.GetLastWriteTime(info2.sFilePath), "yyyy/MM/dd HH:mm:ss")
                        lvwItem.SubItems.Item(3).Text = info2.sTitle
                        lvwItem.SubItems.Item(4).Text = info2.sArtist
                        lvwItem.SubItems.Item(5).Text = info2.sAlbum
                        lvwItem.SubItems.Item(6).Text = info2.sTrack
                        lvwItem.SubItems.Item(7).Text = sLyricsFil

                    End If
                Next
            Else
                ' Any failure, such as a missing key making lvwItem Nothing or a deleted file
                ' making FileInfo.Length throw, is swallowed. The row then keeps the blanks set
                ' above.
                Try
                    lvwItem = LV.Items(sFile)

                    Dim Info As New clsInfo
                    Info.sFilePath = sFile
                    Info = GetLyricsFileName(Info)
                    sLyricsFil = Info.sLyricsFileName

                    ' Mirrors the icon choice in OpenFiles, but with an explicit "file16" fallback
                    ' so an old icon is replaced.
                    If Opt.bGetUSLT = True Then
                        If Opt.bReadUSLTAtFirst = True Then
                            If CheckIncludedLyrics(sFile) = True Then
                                lvwItem.ImageKey = "uslt16"
                            Else
                                If File.Exists(sLyricsFil) = True Then
                                    lvwItem.ImageKey = "text16"
                                Else
                                    lvwItem.ImageKey = "file16"
                                End If
                            End If
                        Else
                            If File.Exists(sLyricsFil) = True Then
                                lvwItem.ImageKey = "text16"
                            Else
                                If CheckIncludedLyrics(sFile) = True Then
                                    lvwItem.ImageKey = "uslt16"
                                Else
                                    lvwItem.ImageKey = "file16"
                                End If
                            End If
                        End If
                    Else
                        If File.Exists(sLyricsFil) = True Then
                            lvwItem.ImageKey = "text16"
                        Else
                            lvwItem.ImageKey = "file16"
                        End If
                    End If

                    Dim fi As New System.IO.FileInfo(sFile)

                    sFileSize = fGetFormatByteSize(fi.Length)

                    lvwItem.SubItems.Item(1).Text = sFileSize
                    lvwItem.SubItems.Item(2).Text = Format(IO.File.GetLastWriteTime(sFile), "yyyy/MM/dd HH:mm:ss")
                    lvwItem.SubItems.Item(3).Text = Info.sTitle
                    lvwItem.SubItems.Item(4).Text = Info.sArtist
                    lvwItem.SubItems.Item(5).Text = Info.sAlbum
                    lvwItem.SubItems.Item(6).Text = Info.sTrack
                    lvwItem.SubItems.Item(7).Text = sLyricsFil

                Catch ex As Exception

                End Try
            End If
        Next

        ' Reached only if no exception escaped the cue branch, which has no Catch.
        listViewItemSorter.Cancel = False
    End Sub

#End Region

    ''' <summary>
    ''' Double-clicking a row is passed to LVDoubleClick.
    ''' </summary>
    Private Sub LV_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LV.DoubleClick

        LVDoubleClick()

    End Sub

    ''' <summary>
    ''' Does nothing without a selected row. Otherwise the options decide whether to play, to
    ''' search, or both, in that order.
    ''' </summary>
    Private Sub LVDoubleClick()
        If LV.SelectedItems.Count = 0 Then Exit Sub
        Dim lvItem As ListViewItem
        lvItem = LV.SelectedItems.Item(0)
        ' Playback uses ctlWMP when Opt.bDblCklMediaPlayer is set, and PlayAssociatedPlayer
        ' otherwise.
        If Opt.bDblClkPlay = True Then
            If Opt.bDblCklMediaPlayer = True Then
                ctlWMP.Ctlcontrols.play()
            Else
                PlayAssociatedPlayer()
            End If
        End If

        If (Opt.bDblClkSearch = True) Then
            ' A search starts only when cmdSearch.Tag is "ready", and bAutoCut is cleared before
            ' it starts.
            If cmdSearch.Tag = "ready" Then
                bAutoCut = False
                SearchLyrics()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Loads dropped items. Folders take priority: if any dropped path is a folder, only folders
    ''' are opened. Otherwise playlists and other files are split between OpenPlayListFile and
    ''' OpenFiles.
    ''' </summary>
    Private Sub LV_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LV.DragDrop

        Dim sFils() As String
        Dim sFil As String

        ' LV_DragOver leaves the effect at None unless file-drop data is present, so this returns
        ' the dropped paths.
        sFils = e.Data.GetData(DataFormats.FileDrop, False)

        Dim dOpenFils As New Dictionary(Of Integer, String)

        ' Repeats the DragOver condition: nothing is loaded while searching or in connect mode.
        If (bSearching = True) Or (Opt.bConnectMode = True) Then Exit Sub

        ' Bit 8 of KeyState is the Ctrl key. Dropping with Ctrl held adds to the current list, and
        ' dropping without it replaces the list.
        If (e.KeyState And 8) <> 8 Then
            'Ctrlキーが押されていないときは一度リストをクリアする
            ClearList()
        End If
        ' bAddList is set in both cases, so OpenFiles and the other loaders never clear the list a
        ' second time after this point.
        bAddList = True

        Dim sEx As String
        For Each sFil In sFils
            ' One folder is enough to switch modes. For a drop of {a.mp3, Music}, every folder in
            ' the drop is opened and a.mp3 is ignored, then the method returns.
            If Directory.Exists(sFil) = True Then
                For Each sfol As String In sFils
                    If Directory.Exists(sfol) Then
                        OpenFolder(sfol)
                    End If
                Next
                If Opt.bAllSearchOnOpenFiles = True Then
                    AutoSearch(0)
                End If
                Exit Sub
            End If
        Next

        dOpenFils.Clear()

        For Each sFil In sFils
            sEx = LCase(Path.GetExtension(sFil))
            ' These playlist extensions go to OpenPlayListFile, one call per file.
            If (sEx = ".m3u") Or (sEx = ".kbm") Or (sEx = ".wpl") Or (sEx = ".xml") Then
                OpenPlayListFile(sFil)
            Else
                ' Keys count up from 1 in drop order, which meets OpenFiles' need for key 1. A
                ' drop of only playlists leaves this dictionary empty.
                dOpenFils.Add(dOpenFils.Count + 1, sFil)
            End If
        Next

        ' The optional full search starts only after OpenFiles has finished adding rows.
        If dOpenFils.Count > 0 Then

            OpenFiles(dOpenFils)
            If Opt.bAllSearchOnOpenFiles = True Then
                AutoSearch(0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the copy cursor only for file drops made while no search is running and connect mode
    ''' is off.
    ''' </summary>
    Private Sub LV_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles LV.DragOver

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            If ((bSearching = False) And (Opt.bConnectMode = False)) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' Forwards the event to the parameterless LV_ItemSelectionChanged, without passing on the
    ''' event arguments.
    ''' </summary>
    Private Sub LV_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles LV.ItemSelectionChanged

        LV_ItemSelectionChanged()

    End Sub

End Class
