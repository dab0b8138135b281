' Groups the main window's song rows into albums and drives this form's album list, its preview
' picture and its list of search results. LoadLV fills dAlbums, keyed by album name, with one
' clsAlbumData per album that gathers its songs, folders, a shared artist prefix and a shared
' parent folder, and then adds one list row per album whose Tag holds "lvitm_" plus that key.
' Selecting a row resolves an image path through GetImagePath and SearchPreviewImageFile, which
' looks on disk or extracts artwork through iTunes or MediaMonkey. Preview loads share
' PicPreviewPath and bPicSync: callers set the wanted path, only one LoadAsync runs at a time, and
' the timer's PicRefresh or LoadCompleted takes up the newest path afterwards.
Imports System.Text.RegularExpressions

Partial Public Class FormAlbumArt
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Rebuilds the album list and dAlbums from scratch, with the form disabled and a wait cursor
    ''' shown until the loop ends.
    ''' </summary>
    Private Sub LoadLV()
        ClearView()
        LV.Items.Clear()
        dAlbums.Clear()
        Enabled = False
        Application.DoEvents()
        Cursor = Cursors.WaitCursor
        For Each Itm As ListViewItem In FormMain.LV.Items
            ' Subitem 5 of a main-list row is read as the album, 4 as the artist, 3 as the title
            ' and 7 as the lyrics path.
            Dim sAlb As String = Itm.SubItems(5).Text
            ' Unless the option is on, songs with no album all share the "" key and become one
            ' album row.
            If sAlb = "" Then
                If Opt.bAlbumArtTitleForNoAlbum Then
                    sAlb = Itm.SubItems(3).Text
                End If
            End If
            ' The first song seen for an album seeds every field, so later songs only have to be
            ' merged in.
            If dAlbums.ContainsKey(sAlb) = False Then
                dAlbums.Add(sAlb, New clsAlbumData)
                Dim cAD As clsAlbumData = dAlbums(sAlb)
                cAD.iNum = 1
                cAD.sArtist = Itm.SubItems(4).Text
                cAD.sAlbum = sAlb
                cAD.sFirstArtist = cAD.sArtist
                cAD.sPrefixArtist = cAD.sArtist
                cAD.sFolderPath = GetFolderPath(Itm.Name)
                cAD.dSongFolder.Add(1, cAD.sFolderPath)
                cAD.dArtists.Add(1, cAD.sArtist)
                cAD.dSongFile.Add(1, New clsAlbumData.clsSongFile)
                With cAD.dSongFile(1)
                    .sArtist = cAD.sArtist
                    ' A row name may end in "/" plus three digits, as in "C:\m\a.cue/002";
                    ' stripping it leaves the real file "C:\m\a.cue".
                    .sFileName = Regex.Replace(Itm.Name, "/[0-9][0-9][0-9]$", "")
                    .sFolder = cAD.sFolderPath
                    .sLyricsPath = Itm.SubItems(7).Text
                    .sTitle = Itm.SubItems(3).Text
                    ' Timestamps come only from the album's first song.
                    cAD.dTimeStampC = IO.File.GetCreationTime(.sFileName)
                    cAD.dTimeStampW = IO.File.GetLastWriteTime(.sFileName)
                End With
            Else

                Dim cAD As clsAlbumData = dAlbums(sAlb)
                With cAD
                    .iNum += 1
                End With

                Dim sAr As String = Itm.SubItems(4).Text

                ' Once the shared prefix has shrunk to empty it stays empty, and no further songs
                ' are checked; each artist is compared with the first song's artist.
                If sAr > "" And
                    cAD.sPrefixArtist > "" Then
                    If sAr <> cAD.sArtist Then
                        cAD.bOmnibus = True
                        ' Keeps the common leading characters, e.g. "Foo feat. A" and "Foo feat.
                        ' B" give "Foo feat." after Trim.
                        cAD.sPrefixArtist = FindSameStringFromStart(sAr, cAD.sPrefixArtist).Trim
                    End If
                End If
                Dim sFol As String = GetFolderPath(Itm.Name)
                ' Folder keys run 1, 2, 3… in the order folders first appear, and repeated folders
                ' are stored once.
                If cAD.dSongFolder.ContainsValue(sFol) = False Then
                    cAD.dSongFolder.Add(cAD.dSongFolder.Count + 1, sFol)
                End If
                ' Narrows the album's folder to the parent that every one of its songs shares,
                ' compared segment by segment.
                cAD.sFolderPath = FindSameStringFromStart(sFol, cAD.sFolderPath, True)

                ' Song keys are sequential, so Count + 1 is the new key and Count on the next line
                ' addresses the same entry.
                cAD.dSongFile.Add(cAD.dSongFile.Count + 1, New clsAlbumData.clsSongFile)
                With cAD.dSongFile(cAD.dSongFile.Count)
                    .sArtist = sAr
                    .sFileName = Regex.Replace(Itm.Name, "/[0-9][0-9][0-9]$", "")
                    .sFolder = sFol
                    .sLyricsPath = Itm.SubItems(7).Text
                    .sTitle = Itm.SubItems(3).Text
                End With
            End If
        Next

        ' オムニバスアルバム名にDynamicUpdateで使うための整形後アルバム名を付与する
        Dim cStrTreat As New clsStringTreat()
        ' Second pass, run only after every song is merged, so bOmnibus and the artist prefix are
        ' final.
        For Each Key As String In dAlbums.Keys
            Dim cAD As clsAlbumData = dAlbums(Key)
            If cAD.bOmnibus Then
                ' The album-artist tag is read from the first song only: MediaInfo is tried first,
                ' then the Windows Media Player control.
                If Opt.bAlbumArtOmnibusReadByWMP Then
                    cAD.sAlbumArtist = GetAlbumArtist(cAD.dSongFile(1).sFileName)
                    If cAD.sAlbumArtist = "" Then
                        cAD.sAlbumArtist = GetWMAlbumArtist(cAD.dSongFile(1).sFileName)
                    End If
                End If
            End If

            cAD.sArtistOrgShort = cStrTreat.FazzyString(cAD.DecideArtist(True))
            cAD.sAlbumOrgShort = cStrTreat.FazzyString(cAD.sAlbum)
        Next

        For Each Key As String In dAlbums.Keys
            Dim cAD As clsAlbumData = dAlbums(Key)
            ' The "lvitm_" prefix is six characters long; everywhere the key is recovered with
            ' Substring(6).
            Dim Itm As ListViewItem = LV.Items.Add(cAD.sAlbum)
            Itm.Tag = "lvitm_" & cAD.sAlbum
            Itm.SubItems.Add(cAD.DecideArtist(False))
            Itm.SubItems.Add(cAD.iNum.ToString)
            SetLVIcon(Itm, cAD)
        Next

        If LV.Items.Count > 0 Then
            LV.Items(0).Selected = True
            Dim Itm1 As ListViewItem = LV.Items(0)
            Dim cAD1 As clsAlbumData = dAlbums(Itm1.Tag.Substring(6, Itm1.Tag.Length - 6))
            ' Only the first album gets a preview here, and only when an image file is actually
            ' found for it.
            Dim PPP As String = SearchPreviewImageFile(cAD1.GetImagePath(False, cAD1.dSongFile(1), "", -1))
            If PPP > "" Then
                PicPreviewPath = PPP
                ' As in ClearPicPreview: while the cleared preview still loads, PicRefresh loads PPP.
                If bPicSync = False Then
                    bPicSync = True
                    PicPreview.LoadAsync(PPP)
                End If
            End If
            ' Columns are resized only when the list has at least one row.
            LV.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
        Enabled = True
        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Loads the file into FormMain's WMP2 player and reads its WM/AlbumArtist attribute through
    ''' late binding; any exception returns "".
    ''' </summary>
    Private Function GetWMAlbumArtist(sFil As String) As String
        Dim sRet As String = ""
        With FormMain.WMP2
            Try
                .URL = sFil
                If CObj(.currentMedia).getAttributeCountByType("WM/AlbumArtist", "") > 0 Then
                    sRet = .currentMedia.getItemInfo("WM/AlbumArtist")
                End If
            Catch ex As Exception
            End Try
        End With
        Return sRet
    End Function


    ''' <summary>
    ''' Tries the tag names ALBUM ARTIST, ALBUMARTIST, Accompaniment and BAND in that order, and the
    ''' first non-empty value wins.
    ''' </summary>
    Private Function GetAlbumArtist(sFil As String) As String
        Dim sRet As String = ""
        Try
            Dim objMediaInfo As New MediaInfo
            objMediaInfo.Open(sFil)
            sRet = objMediaInfo.Get_(StreamKind.General, 0, "ALBUM ARTIST", InfoKind.Text, InfoKind.Name)
            If sRet = "" Then
                sRet = objMediaInfo.Get_(StreamKind.General, 0, "ALBUMARTIST", InfoKind.Text, InfoKind.Name)
            End If
            If sRet = "" Then
                sRet = objMediaInfo.Get_(StreamKind.General, 0, "Accompaniment", InfoKind.Text, InfoKind.Name)
            End If
            If sRet = "" Then
                sRet = objMediaInfo.Get_(StreamKind.General, 0, "BAND", InfoKind.Text, InfoKind.Name)
            End If
            objMediaInfo.Close()
            objMediaInfo = Nothing
        Catch ex As Exception
        End Try
        ' If an exception occurs after Open, Close is skipped and whatever value was read so far
        ' is returned.
        Return sRet
    End Function


    ''' <summary>
    ''' Returns "" for an empty input or when GetDirectoryName throws; e.g. "C:\Music\A\01.mp3/003"
    ''' gives "C:\Music\A".
    ''' </summary>
    Private Function GetFolderPath(ByVal sFilePath As String) As String
        GetFolderPath = ""
        If sFilePath > "" Then
            sFilePath = Regex.Replace(sFilePath, "/[0-9][0-9][0-9]$", "")
            Try
                GetFolderPath = IO.Path.GetDirectoryName(sFilePath)
            Catch ex As Exception
            End Try
        End If
    End Function


    ''' <summary>
    ''' Character-wise common prefix of two strings, e.g. "ABCD" and "ABXY" give "AB"; if either
    ''' string is empty the result is "".
    ''' </summary>
    Private Function FindSameStringFromStart(ByVal S1 As String, ByVal S2 As String) As String
        FindSameStringFromStart = ""
        If S1 > "" And S2 > "" Then
            Dim bS As String = ""
            Dim sS As String = ""
            If S1.Length > S2.Length Then
                sS = S2
                bS = S1
            Else
                sS = S1
                bS = S2
            End If
            ' The loop runs over the shorter string, so indexing the longer one stays in range.
            For i As Integer = 1 To sS.Length
                If sS.Substring(i - 1, 1) = bS.Substring(i - 1, 1) Then
                    FindSameStringFromStart &= sS.Substring(i - 1, 1)
                Else
                    Exit For
                End If
            Next
        End If
    End Function


    ''' <summary>
    ''' With bPath set, the prefix is built from whole backslash-separated segments, so "C:\M\Ab"
    ''' and "C:\M\Ac" give "C:\M", not "C:\M\A".
    ''' </summary>
    Private Function FindSameStringFromStart(ByVal S1 As String, ByVal S2 As String, bPath As Boolean) As String
        If bPath = False Then
            Return FindSameStringFromStart(S1, S2)
        End If
        FindSameStringFromStart = ""

        If S1 > "" And S2 > "" Then
            Dim ss1() As String = Split(S1, "\")
            Dim ss2() As String = Split(S2, "\")

            Dim nullzero As Integer = 1
            ' The loop runs only up to the upper bound of the shorter segment array; the initial
            ' value 1 is always overwritten.
            If UBound(ss1) < UBound(ss2) Then
                nullzero = UBound(ss1)
            Else
                nullzero = UBound(ss2)
            End If

            For i As Integer = 0 To nullzero
                If ss1(i) = ss2(i) Then
                    FindSameStringFromStart &= ss1(i) & "\"
                Else
                    Exit For
                End If
            Next i
            ' A trailing backslash is kept when the result is 3 characters or shorter, so "C:\X"
            ' and "C:\Y" give "C:\", while "C:\M\A\B" and "C:\M\A\C" give "C:\M\A".
            If FindSameStringFromStart = "\" Then
                FindSameStringFromStart = ""
            ElseIf FindSameStringFromStart.EndsWith("\") And FindSameStringFromStart.Length > 3 Then
                FindSameStringFromStart = FindSameStringFromStart.Substring(0, FindSameStringFromStart.Length - 1)
            End If
        End If
    End Function


    Private Sub FormAlbumArt_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ResizeRoutine()
    End Sub


    ''' <summary>
    ''' Stretches both text boxes to their buttons' left edges; it runs on form resize and when the
    ''' splitter moves, and errors are ignored.
    ''' </summary>
    Private Sub ResizeRoutine()
        On Error Resume Next
        txtAlbum.Width = btnCutAlbum.Left
        txtArtist.Width = btnCutArtist.Left
    End Sub


    Private Sub SC2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SC2.SplitterMoved
        ResizeRoutine()
    End Sub


    Private Sub LV_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) _
        Handles LV.ItemSelectionChanged
        ' The event also fires on deselection, so an empty list or an empty selection clears the
        ' detail panes.
        If LV.Items.Count = 0 Then
            ClearView()
        ElseIf LV.SelectedItems.Count = 0 Then
            ClearView()
        Else
            Dim cLVI As ListViewItem = LV.SelectedItems(0)
            SelectView(cLVI)
        End If
    End Sub


    ''' <summary>
    ''' Empties every detail pane, including the preview and the result list, and drops the test
    ''' copy of the album data.
    ''' </summary>
    Private Sub ClearView()
        cADTest = Nothing
        txtAlbum.Text = ""
        txtArtist.Text = ""
        ClearPicPreview()
        ClearLVWeb()
    End Sub


    ''' <summary>
    ''' Fills the detail panes for one album row: the text boxes, the image path and its preview,
    ''' the row icon and the web result list.
    ''' </summary>
    Private Sub SelectView(Itm As ListViewItem)
        Dim sKey As String = Itm.Tag.Substring(6, Itm.Tag.Length - 6)
        Dim cAD As clsAlbumData = dAlbums(sKey)

        cADTest = cAD.ShallowCopy() 'テスト
        txtAlbum.Text = cAD.sAlbum.Trim
        txtArtist.Text = cAD.DecideArtist(True)

        ' txtPath keeps this path; PicDD and PicDDUrl reload the preview from it after a drop is
        ' saved.
        txtPath.Text = cAD.GetImagePath(False, cAD.dSongFile(1), "", -1)
        LoadPicPreview(txtPath.Text)

        SetLVIcon(Itm, cAD)

        ViewLVWeb(cAD)
        If LVWeb.Items.Count > 0 Then
            LVWeb.Items(0).Selected = True
        End If
    End Sub


    ''' <summary>
    ''' The icon shows "found16" when a preview image can be resolved for the album's first song,
    ''' otherwise "file16"; for iTunes or MediaMonkey paths this may start that program.
    ''' </summary>
    Private Sub SetLVIcon(ByRef Itm As ListViewItem, cAD As clsAlbumData)
        Dim S As String = cAD.GetImagePath(False, cAD.dSongFile(1), "", -1)
        S = SearchPreviewImageFile(S)
        If S > "" Then
            Itm.ImageKey = "found16"
        Else
            Itm.ImageKey = "file16"
        End If
    End Sub


    ''' <summary>
    ''' Requests the value "A", which LoadCompleted treats as having no file details to show.
    ''' </summary>
    Private Sub ClearPicPreview()
        PicPreviewPath = "A"
        ' While a load still runs (Mono's PictureBox refuses a second one), PicRefresh loads "A"
        ' after it.
        If bPicSync Then Exit Sub
        bPicSync = True
        PicPreview.LoadAsync(PicPreviewPath)
    End Sub


    Private Function SearchPreviewImageFile(sPath As String) As String
        ' 前方一致
        ' iTunes読み込みは追加で
        If Regex.IsMatch(sPath, "%itunes%.*", RegexOptions.IgnoreCase) = False And
                Regex.IsMatch(sPath, "%mdamky%.*", RegexOptions.IgnoreCase) = False Then
            ' The current setting's extensions are separated by "/"; each is tried in turn, and an
            ' empty entry uses the path unchanged. E.g. "C:\M\cover" with "jpg/png" tries
            ' "C:\M\cover.jpg" and then "C:\M\cover.png".
            Dim cAEs() As String = Split(Opt.AlbumArt(Opt.lAlbumArtIndex).sExt, "/")
            For Each cAE As String In cAEs
                Dim cPAT As String = sPath
                If cAE > "" Then
                    cPAT &= "." & cAE
                End If
                ' For a wildcard pattern such as "folder*.jpg", the literal "folder.jpg" is tried
                ' first, then the first match from a directory listing.
                If cPAT.Contains("*") Or cPAT.Contains("?") Then
                    Dim cS As String = cPAT.Replace("*", "")
                    cS = cS.Replace("?", "")
                    Try
                        If IO.File.Exists(cS) Then
                            Return cS
                        End If
                    Catch ex As Exception
                    End Try
                End If
                Try
                    Dim sDirPath As String = IO.Path.GetDirectoryName(cPAT)
                    Dim sFileName As String = IO.Path.GetFileName(cPAT)
                    ' Only the top directory is searched, and the first file returned wins.
                    Dim F() As String = IO.Directory.GetFiles(sDirPath, sFileName, IO.SearchOption.TopDirectoryOnly)
                    If F.Length > 0 Then
                        Return F(0)
                    End If
                Catch ex As Exception
                End Try
            Next
        ElseIf Regex.IsMatch(sPath, "%itunes%.*", RegexOptions.IgnoreCase) Then
            siTunesSongPath = ""
            Dim cIT As New GetiTunes
            Dim uTmpPath As String = ""
            ' A bare marker with no song path after it has nothing to extract.
            If sPath.ToLower = "%itunes%" Then
                Return ""
            End If
            If cIT.IsiTunes() = 0 Then
                MsgBox("iTunesでアートワークにアクセスするために、iTunesを起動します", MsgBoxStyle.Information)
                If cIT.LoadiTunes() = False Then
                    MsgBox("iTunesの起動に失敗しました", MsgBoxStyle.Critical)
                End If
            End If
            If CInt(cIT.IsiTunes()) <> 0 Then
                ' Everything after the first space is the song file; the artwork is written to a
                ' temp file, and siTunesSongPath records the song it came from.
                Dim [aS]() As String = Split(sPath, " ", 2)
                sPath = [aS](1)
                If IO.File.Exists(sPath) Then
                    uTmpPath = GetTmpFilePath()
                    uTmpPath = cIT.GetArtWork(sPath, uTmpPath)
                    siTunesSongPath = sPath
                    Return uTmpPath
                End If
            End If
        Else
            siTunesSongPath = ""
            Dim cMD As New clsMediaMonkey
            Dim uTmpPath As String = ""
            If sPath.ToLower = "%mdamky%" Then
                Return ""
            End If
            If cMD.IsMediaMonkey() = False Then
                MsgBox("MediaMonkeyでアートワークにアクセスするために、MediaMonkeyを起動します", MsgBoxStyle.Information)
                If cMD.InitMediaMonkey() = False Then
                    MsgBox("MediaMonkeyの起動に失敗しました", MsgBoxStyle.Critical)
                End If
            End If
            If cMD.IsMediaMonkey() Then
                ' Same handling as the iTunes branch, using the MediaMonkey helper.
                Dim [aS]() As String = Split(sPath, " ", 2)
                sPath = [aS](1)
                If IO.File.Exists(sPath) Then
                    uTmpPath = GetTmpFilePath()
                    uTmpPath = cMD.GetArtWork(sPath, uTmpPath)
                    siTunesSongPath = sPath
                    Return uTmpPath
                End If
            End If
        End If
        Return ""
    End Function


    ''' <summary>
    ''' Returns True only when an image was found and handed to the preview; every other outcome
    ''' clears the preview.
    ''' </summary>
    Private Function LoadPicPreview(sPath As String) As Boolean
        Dim P2 As String = SearchPreviewImageFile(sPath)
        If P2 = "" Then
            ClearPicPreview()
        Else
            Try
                LoadPicPreview2(P2)
                Return True
            Catch ex As Exception
                ClearPicPreview()
            End Try
        End If
        Return False
    End Function


    ''' <summary>
    ''' Does not load the image itself: it records the path and disables the preview toolbar, and
    ''' PicRefresh starts the load later. It always returns True.
    ''' </summary>
    Private Function LoadPicPreview2(sPath As String) As Boolean
        tsPicPreview.Enabled = False
        Try
            PicPreviewPath = sPath
            Return True
        Catch ex As Exception
            ClearPicPreview()
        End Try
        Return True
    End Function


    ''' <summary>
    ''' The effect set in DragEnter decides the action: Copy means one image file, Link means a
    ''' dropped URL.
    ''' </summary>
    Private Sub PicPreview_DragDrop(sender As Object, e As DragEventArgs) Handles PicPreview.DragDrop
        If LV.SelectedItems.Count = 0 Then
            Exit Sub
        ElseIf e.Effect = DragDropEffects.Copy Then
            Dim files() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
            If files.Length = 1 Then
                PicDD(files(0))
            End If
        ElseIf e.Effect = DragDropEffects.Link Then
            Dim sURL As String = e.Data.GetData(DataFormats.Text).ToString
            PicDDUrl(sURL)
        End If
    End Sub


    ''' <summary>
    ''' A drop is accepted only while an album is selected, and only for a single .jpg, .png, .gif
    ''' or .bmp file or for a URL.
    ''' </summary>
    Private Sub PicPreview_DragEnter(sender As Object, e As DragEventArgs) Handles PicPreview.DragEnter
        Dim bTo1F As Boolean = False
        Dim bTo1U As Boolean = False
        If LV.SelectedItems.Count > 0 Then
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                Dim files() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
                If files.Length = 1 Then
                    Try
                        Select Case IO.Path.GetExtension(files(0)).ToLower
                            Case ".jpg", ".png", ".gif", ".bmp"
                                bTo1F = True
                        End Select
                    Catch ex As Exception
                    End Try
                End If
            ElseIf e.Data.GetDataPresent("UniformResourceLocator") Then
                bTo1U = True
            End If
        End If
        If bTo1F Then
            e.Effect = DragDropEffects.Copy
        ElseIf bTo1U Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub


    ''' <summary>
    ''' An unreadable file leaves the bytes as Nothing, and then nothing is saved.
    ''' </summary>
    Private Sub PicDD(sFileName As String)
        Dim by() As Byte = Nothing
        Dim ext As String = ""
        Try
            ext = IO.Path.GetExtension(sFileName).ToLower
            by = IO.File.ReadAllBytes(sFileName)
        Catch ex As Exception
        End Try
        If by IsNot Nothing Then
            ' After a successful save the preview is rebuilt from the album's image path, so it
            ' shows the newly saved file.
            If SaveRoutine(False, True, Nothing, by, ext, "") Then
                LoadPicPreview(txtPath.Text)
            End If
        End If
    End Sub


    Private Sub PicDDUrl(sURL As String)
        If SaveRoutine(False, True, Nothing, Nothing, "", sURL) Then
            LoadPicPreview(txtPath.Text)
        End If
    End Sub


    ''' <summary>
    ''' A finished load frees the slot for the next one and refills the status fields for the image
    ''' just shown.
    ''' </summary>
    Public Sub PicPreview_LoadCompleted(sender As Object,
                                        e As ComponentModel.AsyncCompletedEventArgs) _
        Handles PicPreview.LoadCompleted
        ' The location is captured first so it can be compared with PicPreviewPath, which may have
        ' changed while this load ran.
        Dim tmp As String = PicPreview.ImageLocation
        bPicSync = False
        tbPicPreviewFileName.Text = ""
        tbPicPreviewSize.Text = ""
        tbPicPreviewFormat.Text = ""
        tbPicPreviewFileName.ToolTipText = ""
        If PicPreviewPath <> "A" Then
            Try
                tbPicPreviewSize.Text = PicPreview.Image.Size.Width.ToString & "×" & PicPreview.Image.Size.Height.ToString
            Catch ex As Exception
            End Try

            Try
                Dim cExt As String = IO.Path.GetExtension(PicPreviewPath)
                If cExt > "" Then
                    If cExt.StartsWith(".") Then
                        ' The format shown is the extension without its dot, e.g. "jpg".
                        cExt = cExt.Substring(1, cExt.Length - 1)
                    End If
                End If
                tbPicPreviewFormat.Text = cExt
            Catch ex As Exception
            End Try
            Try
                ' Temp files extracted from iTunes have "\_iTunesPic" in their path, and their
                ' name is not shown.
                If PicPreviewPath.Contains("\_iTunesPic") = False Then
                    tbPicPreviewFileName.Text = IO.Path.GetFileName(PicPreviewPath)
                    tbPicPreviewFileName.ToolTipText = PicPreviewPath
                End If
            Catch ex As Exception
            End Try
        End If
        ' Temp files are removed only here, once no newer path (just extracted) waits to load.
        If PicPreviewPath = tmp Then DeleteAllTmpFile()
        ' The toolbar disabled in LoadPicPreview2 comes back only when no search is running.
        tsPicPreview.Enabled = Not bAllAutoSearching And Not bSearching
    End Sub


    Private Sub TimerPicRefresh_Tick(sender As Object, e As EventArgs) Handles TimerPicRefresh.Tick
        PicRefresh()
    End Sub


    ''' <summary>
    ''' Starts a load only when none is running and the wanted path differs from the current one, so
    ''' a burst of requests ends with just the newest path loaded.
    ''' </summary>
    Private Sub PicRefresh()
        If bPicSync = False Then
            If PicPreviewPath <> PicPreview.ImageLocation Then
                bPicSync = True
                PicPreview.LoadAsync(PicPreviewPath)
            End If
        End If
    End Sub


    Private Function GetURLPath(sFil As String) As String
        Dim sRet As String = ""

        If sFil > "" Then
            If sFil.Length > 2 Then
                If sFil.StartsWith("\\") Then
                    sRet &= "file://" & sFil.Substring(2, sFil.Length - 2)
                Else
                    sRet &= "file:///" & sFil
                End If
                sRet = Replace(sRet, "\", "/")
            End If
        End If
        Return sRet
    End Function


    Private Sub tbSetting_Click(sender As Object, e As EventArgs) Handles tbSetting.Click
        ' ここをいじったら、SCSのも同じように
        If FormAlbumArtSetting.ShowDialog = Windows.Forms.DialogResult.OK Then

            Try
                ' The external-program button stays enabled only while its configured file exists.
                tbOuterExe.Enabled = IO.File.Exists(Opt.sAlbumArtOuterExePath)
            Catch ex As Exception
                tbOuterExe.Enabled = False
            End Try

            SetcmbSetting()
            ' Settings can change the artist choice and the image path, so every row's artist
            ' column and icon are recomputed.
            For Each Itm As ListViewItem In LV.Items
                Dim sKey As String = Itm.Tag.Substring(6, Itm.Tag.Length - 6)
                Dim cAD As clsAlbumData = dAlbums(sKey)
                Itm.SubItems(1).Text = cAD.DecideArtist(False)
                SetLVIcon(Itm, cAD)
            Next

            If LV.SelectedItems.Count > 0 Then
                SelectView(LV.SelectedItems(0))
            End If
        End If
    End Sub


    Private Sub tbSearch_Click(sender As Object, e As EventArgs) Handles tbSearch.Click
        ' Only a click on the button itself searches, not a click on its drop-down arrow.
        If tbSearch.DropDownButtonPressed = False Then
            SearchMain(0)
        End If
    End Sub


    Private Sub ClearLVWeb()
        CollapseImage()
        LVWeb.Items.Clear()
        tbSave.Enabled = False
        tbImgExpand.Enabled = False
        ' Image 0 is always the "no image" thumbnail, and ViewLVWeb points results without an
        ' image at it.
        imgList.Images.Clear()
        Dim bI As Image = createThumbnail(My.Resources.noimage, thumbWidth, thumbHeight)
        imgList.Images.Add(bI)

        InitLVInfo()
    End Sub


    ''' <summary>
    ''' Lists the album's stored search results; entries scored 999999 are shown in bold.
    ''' </summary>
    Private Sub ViewLVWeb(cAD As clsAlbumData)
        ClearLVWeb()
        ' Sorting is held off through Cancel while rows are added, and one Sort runs at the end.
        listViewItemSorter.Cancel = True
        For Each Key As String In cAD.dResult.Keys
            Dim cASR As clsAlbumSearchResult = cAD.dResult(Key)
            Dim Itm As ListViewItem = LVWeb.Items.Add(cASR.Title & " / " & cASR.Artist)
            If cASR.iPoint = 999999 Then
                Itm.Font = New System.Drawing.Font(Itm.Font.FontFamily, Itm.Font.Size, System.Drawing.FontStyle.Bold)
            End If
            SetLVWebSubItems(Itm, cASR)
            If cASR.bImageFound Then
                imgList.Images.Add(cASR.thumbImage)
                ' The thumbnail just added is the last image, so its index is Count - 1.
                Itm.ImageIndex = imgList.Images.Count - 1
            Else
                Itm.ImageIndex = 0
            End If
        Next
        listViewItemSorter.Cancel = False
        LVWeb.Sort()
    End Sub

End Class
