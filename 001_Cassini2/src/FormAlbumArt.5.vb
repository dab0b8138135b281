' Saves a downloaded or supplied cover image for the album selected in the list. SaveRoutine
' either takes raw bytes as-is or re-encodes the image at a configured size and format. It writes
' to a path chosen in a dialog or to one path per song, and routes "%itunes%" and "%mdamky%" paths
' through a temporary file handed to a player helper. It can then copy timestamps or a release
' date onto the saved files and write a .txt info file. The remaining handlers drive saving, bulk
' search, an external program and help from the toolbar.
Imports System.IO
Imports System.Drawing.Imaging

Partial Public Class FormAlbumArt
    Inherits System.Windows.Forms.Form

#Region "保存関係"

    ''' <summary>
    ''' bAutoMode only matters when bAutoName is True: it lets the "no confirm at auto save" option
    ''' suppress overwrite prompts. Byt or sURL replace the selected web result as the image source.
    ''' The function returns True if at least one target was written.
    ''' </summary>
    Private Function SaveRoutine(ByVal bAutoMode As Boolean, ByVal bAutoName As Boolean, Optional ByVal ItmW As ListViewItem = Nothing, Optional ByVal Byt() As Byte = Nothing, Optional ByVal sExt As String = "", Optional ByVal sURL As String = "") As Boolean
        Dim ItmL As ListViewItem = Nothing
        Dim bRet As Boolean = False
        ' When the caller passes no web item, the web list's current selection is used instead.
        If ItmW Is Nothing AndAlso LVWeb.SelectedItems.Count > 0 Then
            ItmW = LVWeb.SelectedItems(0)
        End If
        If LV.SelectedItems.Count > 0 Then
            ItmL = LV.SelectedItems(0)
        End If

        If ItmL Is Nothing Then
            Return False
        End If

        ' Some image source is required: a web item, raw bytes or a URL.
        If ItmW Is Nothing And Byt Is Nothing And sURL = "" Then
            Return False
        End If

        ' Album tags carry a six-character "lvitm_" prefix (see GetItm), so a tag of "lvitm_X"
        ' gives the dictionary key "X".
        Dim sKey As String = ItmL.Tag.Substring(6, ItmL.Tag.Length - 6)
        Dim cAD As clsAlbumData = dAlbums.Item(sKey)

        Dim cAAO As clsAlbumArtOption = Opt.AlbumArt(Opt.lAlbumArtIndex)
        Dim sDetailPageURL As String = ""

        Dim cASR As clsAlbumSearchResult = Nothing
        ' Only a web-result save looks up the search result; its detail-page URL is kept because
        ' release-date stamping and info saving later depend on it being non-empty.
        If Byt Is Nothing And sURL = "" Then
            sDetailPageURL = CStr(ItmW.Tag)
            If cAD.dResult.ContainsKey(sDetailPageURL) = False Then Return False
            cASR = cAD.dResult.Item(sDetailPageURL)
            If cASR.bImageFound = False Then Return False

            If cAAO.bSaveFormatChange = False Then
                sExt = GetExtFromUrl(cASR.MaxImageUrl)
            Else
                ' The option holds extensions separated by "/", and only the first is used, so
                ' "jpg/jpeg" gives ".jpg".
                Dim sAry() As String = Split(cAAO.sExt, "/")
                sExt = "." & sAry(0)
            End If
        ElseIf cAAO.bSaveFormatChange Then
            Dim sAry() As String = Split(cAAO.sExt, "/")
            sExt = "." & sAry(0)
        ElseIf sURL > "" Then
            sExt = GetExtFromUrl(sURL)
        End If

        Dim imgRet As Drawing.Image = Nothing
        Dim bImgRet As Boolean = False
        Dim WC As New Net.WebClient
        ' Without format change the raw bytes are what gets written; decoding them here only
        ' proves they form an image, because bImgRet stays False if decoding throws.
        If cAAO.bSaveFormatChange = False Then
            Try
                If Byt Is Nothing And sURL = "" Then
                    Byt = WC.DownloadData(cASR.MaxImageUrl)
                ElseIf sURL > "" Then
                    Byt = WC.DownloadData(sURL)
                End If

                Dim mst As New MemoryStream(Byt)
                imgRet = System.Drawing.Image.FromStream(mst)
                bImgRet = True
                mst.Dispose()

            Catch ex As Exception
                bRet = False
                imgRet = Nothing
            End Try
        Else
            ' With format change the image is decoded, possibly resized, and later re-encoded by
            ' SaveFileFromImage, so Byt is not needed here.
            Dim st As Stream = Nothing

            Try
                If Byt Is Nothing And sURL = "" Then
                    st = WC.OpenRead(cASR.MaxImageUrl)
                    imgRet = System.Drawing.Image.FromStream(st)
                ElseIf sURL > "" Then
                    st = WC.OpenRead(sURL)
                    imgRet = System.Drawing.Image.FromStream(st)
                Else
                    Dim stTmp As New MemoryStream(Byt)
                    imgRet = System.Drawing.Image.FromStream(stTmp)
                End If

                ' Expansion applies only when both sides are smaller than the target size. With a
                ' size of 500, a 300x400 image takes the expand branch, but 600x400 takes the
                ' shrink branch even though its height is below 500.
                If imgRet.Width < cAAO.iSaveFormatSize And imgRet.Height < cAAO.iSaveFormatSize Then
                    If cAAO.bSaveFormatExpand Then
                        imgRet = createNewSize(imgRet, cAAO.iSaveFormatSize)
                    End If
                Else
                    If cAAO.bSaveFormatShrink Then
                        imgRet = createNewSize(imgRet, cAAO.iSaveFormatSize)
                    End If
                End If
                ' An image read from a stream needs that stream while it lives. Copying it into a
                ' new Bitmap lets the network stream be disposed just below.
                If st IsNot Nothing Then
                    Dim imgTmp As Drawing.Image = imgRet
                    imgRet = New Drawing.Bitmap(imgTmp)
                    imgTmp.Dispose()
                End If
                bImgRet = True
            Catch ex As Exception
                bRet = False
                imgRet = Nothing
            End Try
            If st IsNot Nothing Then
                st.Dispose()
            End If
        End If

        If WC IsNot Nothing Then
            WC.Dispose()
        End If

        Dim bITunesType As Boolean = False
        ' The ".jpeg" extension is normalised to ".jpg" for both the dialog filter and the
        ' automatic names.
        If sExt.ToLower = ".jpeg" Then sExt = ".jpg"
        Dim dRelease As DateTime
        If bImgRet AndAlso imgRet IsNot Nothing Then
            If bAutoName = False Then
                ' The dialog is seeded from the image path of the song keyed 1.
                Dim sFil0 As String = cAD.GetImagePath(True, cAD.dSongFile.Item(1), "", -1) & sExt
                ' Player-prefixed paths are not real folders, so the dialog starts with no file
                ' name and no initial directory.
                If sFil0.ToLower.StartsWith("%itunes%") Or sFil0.ToLower.StartsWith("%mdamky") Then
                    sFil0 = ""
                Else
                    Dim sFld0 As String = System.IO.Path.GetDirectoryName(sFil0)
                    SFD.InitialDirectory = sFld0
                End If
                ' The filter shows only the chosen extension, e.g. "*.jpg|*.jpg".
                Dim sFil1 As String = "*" & sExt
                Dim sFil2 As String = sFil1 & "|" & sFil1
                SFD.Filter = sFil2
                SFD.FileName = sFil0
                If SFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                    bRet = SaveFile(SFD.FileName, Byt, imgRet, False)
                    If cAAO.bSameTimeStamp Then
                        SameTimeStamp(SFD.FileName, cAD)
                    End If
                End If
            Else
                ' bTemp means "ask before overwriting". It is turned off after the first
                ' successful save, so at most one prompt is shown per run.
                Dim bTemp As Boolean = True
                If cAAO.bNoConfirmOverWrite Then
                    bTemp = False
                ElseIf bAutoMode = True AndAlso cAAO.bNoConfirmAtAutoSave Then
                    bTemp = False
                End If

                Me.Cursor = Cursors.WaitCursor
                ' Songs in one folder usually resolve to the same image path, and dTemp makes each
                ' path get written only once. Timestamp handling below still runs for every song.
                Dim dTemp As New Dictionary(Of String, String)
                For Each iSng As Integer In cAD.dSongFile.Keys
                    Dim cASF As clsAlbumData.clsSongFile = cAD.dSongFile.Item(iSng)
                    Dim sFil As String = cAD.GetImagePath(True, cASF, "", -1)
                    If Not sFil.ToLower.StartsWith("%itunes%") And Not sFil.ToLower.StartsWith("%mdamky%") Then
                        sFil &= sExt
                        If dTemp.ContainsKey(sFil) = False Then
                            bRet = SaveFile(sFil, Byt, imgRet, bTemp)
                            If bRet Then
                                If bTemp = True Then bTemp = False
                            End If
                            dTemp.Add(sFil, "")
                        End If
                        If cAAO.bSameTimeStamp Then
                            SameTimeStamp(sFil, cAD)
                        ElseIf cAAO.bTimeStampToReleaseDate Then
                            If sDetailPageURL > "" Then
                                dRelease = TSTRD(sFil, cAD, cAAO, cASF, sDetailPageURL)
                            End If
                        End If
                    ElseIf sFil.ToLower.StartsWith("%itunes% ") Then
                        ' Splitting at the first space with a limit of 2 keeps spaces in the path,
                        ' e.g. "%itunes% D:\Music\a b.mp3" gives "D:\Music\a b.mp3".
                        Dim sAry() As String = Split(sFil, " ", 2)
                        sFil = sAry(1)
                        ' The song's original times are read before the artwork is embedded, so
                        ' SameTimeStamp can restore them afterwards.
                        Dim DW As DateTime = System.IO.File.GetLastWriteTime(sFil)
                        Dim DC As DateTime = System.IO.File.GetCreationTime(sFil)
                        ' The helper takes the artwork from a file, so the image is first saved to
                        ' a temporary path. Temporary files are deleted after a success and again
                        ' at the end of the routine.
                        Dim sTmp As String = GetTmpFilePath() & sExt
                        Dim bRet2 As Boolean = SaveFile(sTmp, Byt, imgRet, False)
                        If bRet2 = True Then
                            Dim iT As New GetiTunes
                            ' IsiTunes is the window handle: = True compared it with -1, never a window.
                            If iT.IsiTunes() <> 0 Then
                                If iT.SetArtWork(sFil, sTmp, bTemp) Then
                                    bTemp = False
                                    DeleteAllTmpFile()
                                    bRet = True
                                    If cAAO.bSameTimeStamp Then
                                        SameTimeStamp(sFil, DC, DW)
                                    ElseIf cAAO.bTimeStampToReleaseDate Then
                                        If sDetailPageURL > "" Then
                                            dRelease = TSTRD(sFil, cAD, cAAO, cASF, sDetailPageURL)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ElseIf sFil.ToLower.StartsWith("%mdamky%") Then
                        ' Same flow as the %itunes% branch: strip the prefix, remember the song's
                        ' times, write a temporary image and hand it to the helper.
                        Dim sAry() As String = Split(sFil, " ", 2)
                        sFil = sAry(1)
                        Dim DW As DateTime = System.IO.File.GetLastWriteTime(sFil)
                        Dim DC As DateTime = System.IO.File.GetCreationTime(sFil)
                        Dim sTmp As String = GetTmpFilePath() & sExt
                        Dim bRet2 As Boolean = SaveFile(sTmp, Byt, imgRet, False)
                        If bRet2 = True Then
                            Dim mo As New clsMediaMonkey
                            If mo.IsMediaMonkey() = True Then
                                If mo.SetArtWork(sFil, sTmp, bTemp) Then
                                    bTemp = False
                                    DeleteAllTmpFile()
                                    bRet = True
                                    bITunesType = True
                                    If cAAO.bSameTimeStamp Then
                                        SameTimeStamp(sFil, DC, DW)
                                    ElseIf cAAO.bTimeStampToReleaseDate Then
                                        If sDetailPageURL > "" Then
                                            dRelease = TSTRD(sFil, cAD, cAAO, cASF, sDetailPageURL)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' If confirmation is still on after a target, nothing has been saved yet
                    ' (cancelled prompt or failure), and the remaining songs are skipped.
                    If bTemp = True Then Exit For
                Next
                Me.Cursor = Cursors.Default
                dTemp.Clear()
                dTemp = Nothing
            End If
        End If

        Byt = Nothing
        If imgRet IsNot Nothing Then imgRet.Dispose()
        ' Info files are written only for web results, because they need the search result's data.
        ' Each distinct song image path gets a ".txt" companion.
        If Opt.bAlbumArtInfoSave And sDetailPageURL > "" Then
            Dim dSaveInfo As New Dictionary(Of String, String)
            dSaveInfo.Clear()
            Dim cASR2 As clsAlbumSearchResult = cAD.dResult.Item(sDetailPageURL)
            For Each iSng As Integer In cAD.dSongFile.Keys
                Dim cASF As clsAlbumData.clsSongFile = cAD.dSongFile.Item(iSng)
                Dim sFil As String = cAD.GetImagePath(True, cASF, "", -1)
                sFil &= ".txt"
                If dSaveInfo.ContainsKey(sFil) = False Then
                    If Not sFil.ToLower.StartsWith("%itunes%") And Not sFil.ToLower.StartsWith("%mdamky%") Then
                        If dSaveInfo.ContainsKey(sFil) = False Then
                            SaveInfo(sFil, cASR2)
                        End If
                        If cAAO.bSameTimeStamp Then
                            SameTimeStamp(sFil, cAD)
                        ElseIf cAAO.bTimeStampToReleaseDate Then
                            ' dRelease keeps the value left by the last TSTRD call; it stays at
                            ' its default (Date.MinValue) when no release date was found or
                            ' applied.
                            If dRelease <> Date.MinValue Then
                                CopyTimeStamp(dRelease, sFil)
                            End If
                        End If
                    End If
                    dSaveInfo.Add(sFil, "")
                End If
            Next
        End If

        ' The list icon is refreshed so it reflects the album's new artwork state.
        SetLVIcon(ItmL, cAD)
        DeleteAllTmpFile()
        Return bRet
    End Function

    ''' <summary>
    ''' Applies the album's stored write and creation times. It re-checks the option itself, and
    ''' errors such as a missing file are ignored.
    ''' </summary>
    Private Sub SameTimeStamp(ByVal sFil As String, ByVal cAD As clsAlbumData)
        Try
            If Opt.AlbumArt(Opt.lAlbumArtIndex).bSameTimeStamp Then
                System.IO.File.SetLastWriteTime(sFil, cAD.dTimeStampW)
                System.IO.File.SetCreationTime(sFil, cAD.dTimeStampC)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restores times captured earlier, used when an external helper rewrote the song file.
    ''' </summary>
    Private Sub SameTimeStamp(ByVal sFil As String, ByVal DC As DateTime, ByVal DW As DateTime)
        Try
            If Opt.AlbumArt(Opt.lAlbumArtIndex).bSameTimeStamp Then
                System.IO.File.SetLastWriteTime(sFil, DW)
                System.IO.File.SetCreationTime(sFil, DC)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the parsed release date, or the default DateTime (Date.MinValue) when the option is
    ''' off or no date parses. Each of the album art, song, lyrics and folder flags independently
    ''' decides whether that date is stamped onto the target.
    ''' </summary>
    Private Function TSTRD(ByVal sFil As String, ByRef cAD As clsAlbumData, ByVal cAO As clsAlbumArtOption, ByVal cAS As clsAlbumData.clsSongFile, ByVal sDetailPageURL As String) As DateTime
        'このルーチンに入る前に必ず cAO.bTimeStampToReleaseDate = Trueになっている必要がある
        If cAO.bTimeStampToReleaseDate Then
            Dim DR As DateTime = GetReleaseDate(cAD, sDetailPageURL)
            TSTRD = DR
            If DR <> Date.MinValue Then
                If cAO.bTSTRDAlbumArt Then
                    CopyTimeStamp(DR, sFil)
                End If
                If cAO.bTSTRDSong Then
                    CopyTimeStamp(DR, cAS.sFileName)
                End If
                If cAO.bTSTRDLyrics Then
                    CopyTimeStamp(DR, cAS.sLyricsPath)
                End If
                If cAO.bTSTRDFolder Then
                    CopyTimeStampFolder(DR, cAS.sFolder)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Resolves the album and search result from the two list items and parses the result's release
    ''' date the same way as the overload below.
    ''' </summary>
    Private Function GetReleaseDate(ByVal ItmL As ListViewItem, ByVal ItmW As ListViewItem) As DateTime
        'ItmLを検索済み、ItmWもアイコンを取得している（必ず）状態で使用のこと
        GetReleaseDate = Nothing

        ' Or evaluates both sides, which is harmless here because both are plain Nothing checks.
        If ItmL Is Nothing Or ItmW Is Nothing Then Exit Function

        Try
            Dim sURL As String = CStr(ItmW.Tag)
            Dim sKey As String = ItmL.Tag.Substring(6, ItmL.Tag.Length - 6)
            Dim cAD As clsAlbumData = dAlbums.Item(sKey)
            If cAD.dResult.ContainsKey(sURL) Then
                Dim cASR As clsAlbumSearchResult = cAD.dResult.Item(sURL)
                Dim sRelease As String = cASR.ReleaseDate
                '2007-06-29
                If System.Text.RegularExpressions.Regex.IsMatch(sRelease, "[0-9][0-9][0-9][0-9]-[0-9][0-9]-[0-9][0-9]") Then
                    ' Digits are read from fixed offsets 0, 5 and 8, so "2007-06-29" becomes 29
                    ' June 2007. An impossible date such as month 13 throws inside the Try and
                    ' leaves the default value.
                    GetReleaseDate = New Date(CInt(sRelease.Substring(0, 4)), CInt(sRelease.Substring(5, 2)), CInt(sRelease.Substring(8, 2)))
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Callers compare the result with Date.MinValue, which is what "Nothing" gives for a DateTime
    ''' when no date is found.
    ''' </summary>
    Private Function GetReleaseDate(ByRef cAD As clsAlbumData, ByVal sDetailPageURL As String) As DateTime
        'cADは検索済みのものを使用のこと
        GetReleaseDate = Nothing
        Try
            If cAD.dResult.ContainsKey(sDetailPageURL) Then
                Dim cASR As clsAlbumSearchResult = cAD.dResult.Item(sDetailPageURL)
                Dim sRelease As String = cASR.ReleaseDate
                '2007-06-29
                If System.Text.RegularExpressions.Regex.IsMatch(sRelease, "[0-9][0-9][0-9][0-9]-[0-9][0-9]-[0-9][0-9]") Then
                    GetReleaseDate = New Date(CInt(sRelease.Substring(0, 4)), CInt(sRelease.Substring(5, 2)), CInt(sRelease.Substring(8, 2)))
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Sets both write and creation time to the given date; a missing file is skipped and errors
    ''' are swallowed.
    ''' </summary>
    Private Sub CopyTimeStamp(ByVal dFil1 As DateTime, ByVal sFil2 As String)
        'dFil1のタイムスタンプをsFil2へコピー
        Try
            If System.IO.File.Exists(sFil2) = True Then
                System.IO.File.SetLastWriteTime(sFil2, dFil1)
                System.IO.File.SetCreationTime(sFil2, dFil1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Folder counterpart of CopyTimeStamp, with the same skip-if-missing and ignore-errors
    ''' behaviour.
    ''' </summary>
    Private Sub CopyTimeStampFolder(ByVal dFil1 As DateTime, ByVal sFil2 As String)
        'dFil1のタイムスタンプをsFil2へコピー（フォルダー用）
        Try
            If System.IO.Directory.Exists(sFil2) = True Then
                System.IO.Directory.SetLastWriteTime(sFil2, dFil1)
                System.IO.Directory.SetCreationTime(sFil2, dFil1)
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "保存"

    ''' <summary>
    ''' bConfirm controls the overwrite prompt. The raw bytes are written when format change is off;
    ''' otherwise the decoded image is re-encoded, so Byt may be Nothing in that mode.
    ''' </summary>
    Private Function SaveFile(ByVal sFil As String, ByVal Byt() As Byte, ByRef img As Drawing.Image, ByVal bConfirm As Boolean) As Boolean
        Try
            Dim bRet As Boolean = True
            If System.IO.File.Exists(sFil) Then
                ' The prompt defaults to Cancel, so pressing Enter leaves the existing file
                ' untouched.
                If bConfirm = True AndAlso MsgBox(sFil & " を上書きしますか？", MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                    bRet = False
                    Return False
                End If
                ' The preview is cleared and refreshed only when the target already exists.
                ClearPicPreview()
                PicRefresh()
            End If

            If bRet = True Then
                Dim sFld As String = System.IO.Path.GetDirectoryName(sFil)
                ' Missing parent folders are created, so per-song paths into new folders succeed.
                If IO.Directory.Exists(sFld) = False Then
                    System.IO.Directory.CreateDirectory(sFld)
                End If
                If Opt.AlbumArt(Opt.lAlbumArtIndex).bSaveFormatChange = False Then
                    System.IO.File.WriteAllBytes(sFil, Byt)
                Else
                    If SaveFileFromImage(sFil, img) = False Then
                        MsgBox(sFil & " の保存に失敗しました。", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(sFil & " の保存に失敗しました。", MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The file is written under the encoder's own extension, which may differ from sFil's. For
    ''' example, "a.jpeg" becomes "a.jpg" because the JPEG codec lists "*.JPG" first.
    ''' </summary>
    Private Function SaveFileFromImage(ByVal sFil As String, ByRef img As Drawing.Image) As Boolean

        Dim cAAO As clsAlbumArtOption = Opt.AlbumArt(Opt.lAlbumArtIndex)

        Dim sAry() As String = Split(cAAO.sExt, "/")
        Dim sExt As String = sAry(0)
        Dim sMT As String = ""
        'http://msdn.microsoft.com/ja-jp/library/system.drawing.imaging.imagecodecinfo.aspx
        Select Case sExt
            Case "jpg" : sMT = "image/jpeg"
            Case "bmp" : sMT = "image/bmp"
            Case "gif" : sMT = "image/gif"
            Case "tif" : sMT = "image/tiff"
            Case "png" : sMT = "image/png"
        End Select
        Dim eps As EncoderParameters

        Try
            Dim ici As ImageCodecInfo = GetEncoderInfo(sMT)
            Dim sA As String = ici.FilenameExtension.Split(";"c)(0)
            Dim sNewFil As String = Path.ChangeExtension(sFil, IO.Path.GetExtension(sA).ToLower)

            ' Written through a FileStream: Mono's GDI+ would take the path literally (no MONO_IOMAP).
            Using fs As New FileStream(sNewFil, FileMode.Create)
            ' JPEG takes the configured quality as its one encoder parameter; GIF, PNG and TIFF
            ' request 24-bit colour; anything else is written as BMP.
            If sExt = "jpg" Then
                Dim q As Integer = 1
                eps = New EncoderParameters(q)
                Dim ep As New EncoderParameter(Encoder.Quality, CType(cAAO.iSaveFormatQuality, Long))
                eps.Param(0) = ep
                img.Save(fs, ici, eps)
            ElseIf sExt = "gif" Or sExt = "png" Or sExt = "tif" Then
                Dim q As Integer = 1
                eps = New EncoderParameters(q)
                Dim ep As New EncoderParameter(Encoder.ColorDepth, CType(24, Long))
                eps.Param(0) = ep
                img.Save(fs, ici, eps)
            Else
                img.Save(fs, Drawing.Imaging.ImageFormat.Bmp)
            End If
            End Using
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Linear search by exact, case-sensitive MIME type over the installed encoders; returns
    ''' Nothing when none matches.
    ''' </summary>
    Private Shared Function GetEncoderInfo(ByVal mineType As String) As ImageCodecInfo
        Dim encoders() As ImageCodecInfo
        encoders = ImageCodecInfo.GetImageEncoders()
        For Each c As ImageCodecInfo In encoders
            If c.MimeType = mineType Then Return c
        Next
        Return Nothing
    End Function

#End Region

#End Region

    Private Function GetExtFromUrl(ByVal sUrl As String) As String
        If sUrl = "" Then Return ""
        If sUrl.Contains("/") = False Then Return ""
        If sUrl.EndsWith("/") = True Then Return ""
        Dim i As Integer = sUrl.LastIndexOf("/")
        Dim sTmp As String = sUrl.Substring(i, sUrl.Length - i)
        If sTmp.Contains("?") Then sTmp = sTmp.Substring(0, sTmp.IndexOf("?"))
        If sTmp.Contains(".") = False Then Return ""
        If sTmp.EndsWith(".") = True Then Return ""
        Dim j As Integer = sTmp.LastIndexOf(".")
        Dim sTmp2 As String = sTmp.Substring(j, sTmp.Length - j)
        GetExtFromUrl = sTmp2
    End Function

#Region "Buttuns"

    Private Sub tbSave_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSave.ButtonClick
        ' Pressing the drop-down arrow of this split button opens its menu instead of saving.
        If tbSave.DropDownButtonPressed = True Then
            Exit Sub
        End If
        Dim bRet As Boolean = SaveRoutine(False, True)
        ' The preview is reloaded from the path box only when something was saved.
        If bRet Then LoadPicPreview(txtPath.Text)
    End Sub

    Private Sub tbSaveAutoName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSaveAutoName.Click, mnWebSave.Click
        Dim bRet As Boolean = SaveRoutine(False, True)
        If bRet Then LoadPicPreview(txtPath.Text)
    End Sub

    Private Sub tbSaveA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSaveA.Click, mnWebSaveA.Click
        ' Passing bAutoName False makes SaveRoutine ask for the file name in a save dialog.
        Dim bRet As Boolean = SaveRoutine(False, False)
        If bRet Then LoadPicPreview(txtPath.Text)
    End Sub

    Private Sub tbAllStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbAllStop.Click
        ' Only raises the cancel flag and disables the button; the running automatic search is
        ' what reacts to the flag.
        bAllAutoCancel = True
        tbAllStop.Enabled = False
    End Sub

    Private Sub tbAllSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbAllSearch.Click
        SearchAllAuto()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes it fire once; the form is re-enabled before the bulk
        ' search starts.
        Timer1.Enabled = False
        Me.Enabled = True
        SearchAllAuto()
    End Sub

    Private Sub tbOuterExe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbOuterExe.Click
        If LV.SelectedItems.Count = 0 Then Exit Sub
        Dim ItmL As ListViewItem = LV.SelectedItems(0)
        Dim cAD As clsAlbumData = dAlbums.Item(ItmL.Tag.Substring(6, ItmL.Tag.Length - 6))
        ' The external program gets the album's path with placeholders replaced using the album
        ' and artist text boxes.
        Dim sTag As String = cAD.GetReplacedPathForOuterExe(txtAlbum.Text, txtArtist.Text)

        Dim bRet As Boolean = False

        Try
            If System.IO.File.Exists(Opt.sAlbumArtOuterExePath) = True Then
                ' In synchronous mode the UI waits for the program to exit. Deselecting, pumping
                ' messages and reselecting then makes the list raise its selection change again,
                ' so this album's display is refreshed.
                If Opt.bAlbumArtOuterExeSync Then
                    Dim TempProc As Process = System.Diagnostics.Process.Start(Opt.sAlbumArtOuterExePath, sTag)
                    'プロセスが終了するまで待機する
                    TempProc.WaitForExit()

                    ItmL.Selected = False
                    Windows.Forms.Application.DoEvents()
                    ItmL.Selected = True
                Else
                    System.Diagnostics.Process.Start(Opt.sAlbumArtOuterExePath, sTag)
                End If
                bRet = True
            End If
        Catch ex As Exception
        End Try

        ' A missing program path and a failed start both end here with the same message.
        If bRet = False Then
            MsgBox("外部アプリの起動に失敗しました。", MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub tbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbHelp.Click
        ' Opens the help file at a fixed topic id.
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10139")
    End Sub

#End Region

    'lvitm_Album:Album1:%ITUNES% D:\Music:2
    Private Function GetItm(ByVal sAlbumName As String) As ListViewItem
        ' Matches the whole tag after adding the "lvitm_" prefix that SaveRoutine strips; returns
        ' Nothing if no item matches.
        GetItm = Nothing
        sAlbumName = "lvitm_" & sAlbumName
        For Each itm As ListViewItem In LV.Items
            If itm.Tag = sAlbumName Then
                Return itm
            End If
        Next
    End Function


End Class
