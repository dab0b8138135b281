' Handles the main list's selection, reads cue sheets and tags embedded in TAK, FLAC and MKV
' files, and builds the album art preview for the selected song. Selecting a row loads its lyric
' rows, stops the player, and points it at the song file without any "/NNN" track suffix. It then
' fills the info fields through GetInfo4 and rebuilds the preview list through
' LoadAlbumArtPreview. The preview's picture list, index and timer are shared state in Opt:
' LoadAlbumArtPreview resets them, AddNowPicture appends to them with 1-based keys, and
' AlbumArtPreviewShowChange decides from them whether the preview panel is shown.
#Region "Imports"

Imports System.Runtime.InteropServices

Imports System.Text.RegularExpressions
Imports System.Threading
Imports Microsoft.VisualBasic.FileIO

#End Region

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Local Variables"

#End Region

#Region "Controls"

#End Region

#Region "Form Main ListView Controls"

    ''' <summary>
    ''' Not bound to a list event here, so it runs only when called. Each early exit only recomputes
    ''' preview visibility: more than one row selected in multi-select mode, an empty list, or no
    ''' selection.
    ''' </summary>
    Private Sub LV_ItemSelectionChanged()

        If bMultiSelectMode And LV.SelectedItems.Count <> 1 Then
            AlbumArtPreviewShowChange()
            Exit Sub
        End If
        If LV.Items.Count = 0 Then
            AlbumArtPreviewShowChange()
            Exit Sub
        End If
        If LV.SelectedItems.Count = 0 Then
            AlbumArtPreviewShowChange()
            Exit Sub
        End If

        Dim Itm2 As ListViewItem = LV.SelectedItems(0)
        Dim Itm As ListViewItem = Nothing

        ' Clearing LVLyrics before adding detaches the previous items, since a ListViewItem can
        ' belong to only one ListView at a time. Tag is read late-bound as a keyed collection
        ' whose values are the lyric ListViewItems to show.
        Call SetText(txtLyrics.Text, 1, "", "")
        LVLyrics.Items.Clear()
        LVLyrics.MultiSelect = False
        mnLVLyricsMultiSelect.Checked = False
        If Itm2.Tag IsNot Nothing Then
            For Each TagKey As String In Itm2.Tag.keys
                Itm = Itm2.Tag(TagKey)
                LVLyrics.Items.Add(Itm)
            Next
        End If


        ' The player is stopped before its URL changes, and the URL drops any "/NNN" suffix so the
        ' player gets the real file path.
        sNowFil = Itm2.Name
        ctlWMP.Ctlcontrols.stop()

        ctlWMP.URL = RemoveCueTrack(sNowFil)

        ' GetInfo4 runs before the preview is built; the %albumartist% fallback in GetImagePath
        ' reads the player's current media.
        Call GetInfo4(Itm2)

        Call LoadAlbumArtPreview(Itm2)

    End Sub

    ''' <summary>
    ''' Forwards to the parameterless overload so the same logic can be called directly.
    ''' </summary>
    Private Sub LV_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LV.SelectedIndexChanged

        Call LV_SelectedIndexChanged()

    End Sub

    Private Sub LV_SelectedIndexChanged()

        ' The empty branches do nothing on purpose when the list is empty or bEditLV is set. With
        ' more than one row selected in multi-select mode, everything is cleared. With no
        ' selection, the same fields are cleared but the tray icon is left alone.
        If LV.Items.Count = 0 Then
        ElseIf bEditLV Then
        ElseIf bMultiSelectMode And LV.SelectedItems.Count <> 1 Then
            ClearEtc()
        ElseIf LV.SelectedItems.Count = 0 Then
            Call SetText("", 1, "", "")
            lblTxtFileName.Text = ""
            lblTxtFileName.Tag = ""
            lblPath.Text = ""
            lblPath.Tag = ""
            txtTitle.Text = ""
            txtArtist.Text = ""
        End If

    End Sub

    Public Sub ClearList()
        LV.Items.Clear()

        ' Resetting the sorter to column 0 with no order means the next header click starts a
        ' fresh sort instead of reversing the old one.
        listViewItemSorter.Column = 0
        listViewItemSorter.Order = SortOrder.None

        ClearEtc()
    End Sub

    Private Sub ClearEtc()
        Call SetText("", 1, "", "")
        lblTxtFileName.Text = ""
        lblTxtFileName.Tag = ""
        lblPath.Text = ""
        lblPath.Tag = ""
        txtTitle.Text = ""
        txtArtist.Text = ""
        ' On Error Resume Next means a failure while swapping the tray icon or its text cannot
        ' abort the clear. The fields above are already blank by then.
        On Error Resume Next
        NI.Icon = My.Resources.ni_normal
        NI.Tag = "normal"
        NI.Text = "Cassini2 - Waiting"
        On Error GoTo 0
    End Sub

#End Region

#Region "Cue Sheet From Musics"

    ''' <summary>
    ''' Returns the embedded cue sheet text, or "" when none is found or reading fails. A 4-byte
    ''' little-endian length sits 20 bytes before the end of the file, and the metadata block of
    ''' that length ends just before it. Example: bytes 10 02 00 00 give 16 + 2*256 = 528.
    ''' </summary>
    Private Function GetInternalCueFromTak(sFileName As String) As String
        GetInternalCueFromTak = ""

        Dim FS As System.IO.FileStream = Nothing
        Try
            FS = New System.IO.FileStream(sFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            Dim bLenB As Byte() = New Byte(3) {}
            Dim lMetaDataLen As Long
            FS.Position = FS.Length - 20
            FS.Read(bLenB, 0, 4)

            lMetaDataLen = bLenB(0) + bLenB(1) * 256 + bLenB(2) * 65536 + bLenB(3) * 16777216

            Dim lPosi As Long = FS.Length - 20 - 4
            lPosi = lPosi - lMetaDataLen

            FS.Position = lPosi

            ReDim bLenB((lMetaDataLen - 1))
            FS.Read(bLenB, 0, lMetaDataLen)

            Dim bCue As Byte() = New Byte(7) {}
            Dim bFound As Boolean = False
            Dim i As Integer, j As Integer
            ' Slides an 8-byte window over the block, looking for "cuesheet" in any case. The cue
            ' length is the 4 little-endian bytes starting 8 before the key. The text starts 9
            ' bytes after the key's first byte, which skips the key and one separator byte.
            For lPosi = 0 To lMetaDataLen - 9
                For j = 0 To 7
                    bCue(j) = bLenB(lPosi + j)
                Next
                If LCase(System.Text.Encoding.UTF8.GetString(bCue)) = "cuesheet" Then
                    lMetaDataLen = bLenB(lPosi - 8) + bLenB(lPosi - 7) * 256 + bLenB(lPosi - 6) * 65536 + bLenB(lPosi - 5) * 16777216

                    i = lPosi + 9
                    bFound = True
                    Exit For

                End If
            Next

            If bFound Then
                Dim b As Byte() = New Byte(lMetaDataLen - 1) {}
                For j = 0 To lMetaDataLen - 1
                    b(j) = bLenB(i + j)
                Next

                Dim j0 As New clsJudge()
                Dim sCue As String = ""
                Dim lOpt As Long = Opt.lCueCode
                ' Opt.lCueCode picks the decoding: 0 passes the bytes to clsJudge.TransByteCode, 1
                ' is Shift_JIS, 2 is UTF-16 and 3 is UTF-8. Any other value leaves the result
                ' empty.
                Select Case lOpt
                    Case 0
                        sCue = j0.TransByteCode(b)
                    Case 1
                        sCue = System.Text.Encoding.GetEncoding("shift_jis").GetString(b)
                    Case 2
                        sCue = System.Text.Encoding.GetEncoding("UTF-16").GetString(b)
                    Case 3
                        sCue = System.Text.Encoding.GetEncoding("UTF-8").GetString(b)
                End Select

                FS.Close()

                GetInternalCueFromTak = sCue
                Exit Function

            End If

            FS.Close()
        Catch ex As Exception

        Finally
            If FS IsNot Nothing Then FS.Close()
        End Try

    End Function

    ''' <summary>
    ''' True only for a .flac file whose Vorbis comment block holds a comment starting with
    ''' "cuesheet=" in any case. Any other extension, a missing "fLaC" signature or a read error
    ''' gives False.
    ''' </summary>
    Private Function IsIncludeCueInFlac(sFileName As String) As Boolean
        IsIncludeCueInFlac = False


        If LCase(System.IO.Path.GetExtension(sFileName)) <> ".flac" Then
            Exit Function
        End If

        Dim FS As System.IO.FileStream = Nothing
        Try
            FS = New System.IO.FileStream(sFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            Dim bSS As Byte()
            ReDim bSS(3)
            Dim bLast As Boolean = False
            Dim bBlcokKind0 As Boolean = False
            FS.Read(bSS, 0, 4)
            If System.Text.Encoding.UTF8.GetString(bSS) <> "fLaC" Then
                FS.Close()
                Exit Try
            End If

            Dim iLen As Integer, iLenTotal As Integer = 0


            ' Each metadata block header has four bytes. A first byte of 128 or more marks the
            ' last block. The next three bytes are a big-endian length. Example: 84 00 01 2C means
            ' last block, type 132 (4 plus the last flag), length 256 + 44 = 300. The block body
            ' is read whole, so the stream stays at the next header.
            Do
                FS.Read(bSS, 0, 4)
                If bSS(0) >= 128 Then
                    bLast = True
                End If
                iLen = bSS(1) * 256 * 256 + bSS(2) * 256 + bSS(3)
                Dim b As Byte() = New Byte(iLen - 1) {}
                FS.Read(b, 0, iLen)

                If bSS(0) = 4 Or bSS(0) = 132 Then  '4:Vorbis_Comment Block 132(Last):Vorbis_Comment Block
                    ' Inside the comment block, all numbers are little-endian. The vendor string
                    ' length plus its 4 bytes are skipped, then the comment count is read, and
                    ' iLenTotal keeps the offset into b.
                    iLen = b(0) + b(1) * 256 + b(2) * 256 * 256 + b(3) * 256 * 256 * 256
                    iLenTotal = iLenTotal + 4
                    iLenTotal = iLenTotal + iLen

                    iLen = b(iLenTotal) + b(iLenTotal + 1) * 256 + b(iLenTotal + 2) * 256 * 256 + b(iLenTotal + 3) * 256 * 256 * 256
                    iLenTotal = iLenTotal + 4
                    Dim iTag As Long
                    For i As Integer = 1 To iLen
                        iTag = b(iLenTotal) + b(iLenTotal + 1) * 256 + b(iLenTotal + 2) * 256 * 256 + b(iLenTotal + 3) * 256 * 256 * 256
                        iLenTotal = iLenTotal + 4
                        ' Comments shorter than 9 bytes cannot hold "cuesheet=", so only their
                        ' length is skipped.
                        If iTag < 9 Then
                            iLenTotal = iLenTotal + iTag
                            Continue For
                        End If

                        Dim bb As Byte() = New Byte(8) {}
                        For j As Integer = 0 To 8
                            bb(j) = b(iLenTotal + j)
                        Next
                        Dim sCue As String = System.Text.Encoding.UTF8.GetString(bb)
                        If LCase(sCue) = "cuesheet=" Then
                            FS.Close()
                            Return True
                        End If

                        iLenTotal = iLenTotal + iTag
                    Next

                End If

                If bLast Or bBlcokKind0 Then
                    Exit Do
                End If

            Loop

            FS.Close()

        Catch ex As Exception

        Finally
            If FS IsNot Nothing Then FS.Close()
        End Try

    End Function

    ''' <summary>
    ''' Walks the FLAC blocks the same way as IsIncludeCueInFlac. On a match it decodes the whole
    ''' "cuesheet=..." comment and returns the text after the key, or "" when nothing matches.
    ''' </summary>
    Private Function GetInternalCueFromFlac(sFileName As String) As String
        GetInternalCueFromFlac = ""

        Dim FS As System.IO.FileStream = Nothing
        Try
            FS = New System.IO.FileStream(sFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            Dim bSS As Byte()
            ReDim bSS(3)
            Dim bLast As Boolean = False
            Dim bBlcokKind0 As Boolean = False
            FS.Read(bSS, 0, 4)
            If System.Text.Encoding.UTF8.GetString(bSS) <> "fLaC" Then
                FS.Close()
                Exit Try
            End If

            Dim iLen As Integer, iLenTotal As Integer = 0

            Do
                FS.Read(bSS, 0, 4)
                If bSS(0) >= 128 Then
                    bLast = True
                End If
                iLen = bSS(1) * 256 * 256 + bSS(2) * 256 + bSS(3)
                Dim b As Byte() = New Byte(iLen - 1) {}
                FS.Read(b, 0, iLen)

                If bSS(0) = 4 Or bSS(0) = 132 Then  '4:Vorbis_Comment Block 132(Last):Vorbis_Comment Block
                    iLen = b(0) + b(1) * 256 + b(2) * 256 * 256 + b(3) * 256 * 256 * 256
                    iLenTotal = iLenTotal + 4
                    iLenTotal = iLenTotal + iLen

                    iLen = b(iLenTotal) + b(iLenTotal + 1) * 256 + b(iLenTotal + 2) * 256 * 256 + b(iLenTotal + 3) * 256 * 256 * 256
                    iLenTotal = iLenTotal + 4
                    Dim iTag As Long
                    Dim bb As Byte() = New Byte(8) {}
                    For i As Integer = 1 To iLen
                        iTag = b(iLenTotal) + b(iLenTotal + 1) * 256 + b(iLenTotal + 2) * 256 * 256 + b(iLenTotal + 3) * 256 * 256 * 256
                        iLenTotal = iLenTotal + 4
                        If iTag < 9 Then
                            iLenTotal = iLenTotal + iTag
                            Continue For
                        End If

                        For j As Integer = 0 To 8
                            bb(j) = b(iLenTotal + j)
                        Next
                        Dim sCue As String = System.Text.Encoding.UTF8.GetString(bb)
                        If LCase(sCue) = "cuesheet=" Then
                            ' bb is regrown to the full comment length, key included. The key is
                            ' removed after decoding by dropping the first 9 characters, so a
                            ' "cuesheet=" in any case is stripped.
                            ReDim bb(iTag - 1)
                            For j As Integer = 0 To iTag - 1
                                bb(j) = b(iLenTotal + j)
                            Next

                            Dim j0 As New clsJudge()
                            Dim lOpt As Long = Opt.lCueCode
                            Select Case lOpt
                                Case 0
                                    GetInternalCueFromFlac = j0.TransByteCode(bb)
                                Case 1
                                    GetInternalCueFromFlac = System.Text.Encoding.GetEncoding("shift_jis").GetString(bb)
                                Case 2
                                    GetInternalCueFromFlac = System.Text.Encoding.GetEncoding("UTF-16").GetString(bb)
                                Case 3
                                    GetInternalCueFromFlac = System.Text.Encoding.GetEncoding("UTF-8").GetString(bb)
                            End Select
                            GetInternalCueFromFlac = Microsoft.VisualBasic.Right(GetInternalCueFromFlac, GetInternalCueFromFlac.Length - 9)
                            ' Setting the flag and leaving the Do ends the block walk as soon as
                            ' the cue sheet is found.
                            bBlcokKind0 = True
                            Exit Do
                        End If

                        iLenTotal = iLenTotal + iTag
                    Next

                End If

                If bLast Or bBlcokKind0 Then
                    Exit Do
                End If
            Loop

            FS.Close()
        Catch ex As Exception

        Finally
            If FS IsNot Nothing Then FS.Close()
        End Try

    End Function

    ''' <summary>
    ''' Runs the external extractor set in Opt.sMkvextract with the arguments cuesheet "file" and
    ''' returns its trimmed standard output. The result is "" when no tool path is set, the file
    ''' does not exist, or starting the tool fails.
    ''' </summary>
    Private Function GetInternalCueFromMkv(sFileName As String) As String
        GetInternalCueFromMkv = ""

        If Opt.sMkvextract = "" OrElse Not IO.File.Exists(Opt.sMkvextract) Then
            Exit Function
        End If

        Dim p As System.Diagnostics.Process, si As System.Diagnostics.ProcessStartInfo

        Try

            'Initialize ProcessStartInfo object
            si = New System.Diagnostics.ProcessStartInfo()

            'Set the filename of the process to start
            si.FileName = Opt.sMkvextract

            'Set whether the process's input is redirected
            si.RedirectStandardInput = False
            'Set whether the process's output is redirected
            si.RedirectStandardOutput = True
            'Set whether to use the shell when executing this process
            si.UseShellExecute = False

            ' The output is read as UTF-8, except that options 1 and 2 read it directly as
            ' Shift_JIS or UTF-16.
            si.StandardOutputEncoding = System.Text.Encoding.UTF8
            ' Options 1 and 2 make the redirected output decode as Shift_JIS or UTF-16. Option 3
            ' and option 0 keep UTF-8.
            If Opt.lCueCode = 1 Then
                si.StandardOutputEncoding = System.Text.Encoding.GetEncoding("shift_jis")
            ElseIf Opt.lCueCode = 2 Then
                si.StandardOutputEncoding = System.Text.Encoding.GetEncoding("UTF-16")
            End If
            'Set whether to create a window for the new process
            si.CreateNoWindow = True
            ' The tool runs from its own folder, so any files it loads relative to the working
            ' directory come from there.
            si.WorkingDirectory = System.IO.Path.GetDirectoryName(Opt.sMkvextract)
            si.Arguments = "cuesheet """ & sFileName & """"


            'Start the process
            p = System.Diagnostics.Process.Start(si)
            ' Option 0 sends the trimmed text through clsJudge.TransStrCode. Options 1 to 3 return
            ' it as the pipe decoded it. The output is read to the end before WaitForExit, so the
            ' child cannot block on a full output pipe.
            Dim clsJ As New clsJudge()
            Dim lOpt As Long = Opt.lCueCode
            Select Case lOpt
                Case 0
                    GetInternalCueFromMkv = clsJ.TransStrCode(Trim(p.StandardOutput.ReadToEnd()))
                Case 1, 2, 3
                    GetInternalCueFromMkv = Trim(p.StandardOutput.ReadToEnd())
            End Select

            p.WaitForExit()

        Catch ex As Exception

        Finally
            If p IsNot Nothing Then p.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Fills CI's title, artist, album and track from the first Vorbis comment block of the FLAC
    ''' file at CI.sFilePath. A file without the "fLaC" signature, or one that throws while reading,
    ''' leaves CI unchanged.
    ''' </summary>
    Private Sub GetTagFromFlac(ByRef CI As clsInfo)
        Dim FS As System.IO.FileStream = Nothing
        Try
            FS = New System.IO.FileStream(CI.sFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            Dim bSS As Byte()
            ReDim bSS(3)
            Dim bLast As Boolean = False
            Dim bBlcokKind0 As Boolean = False
            ' Keys are lowercase and include the "=". The comment prefix is lowercased before
            ' comparing, so "ARTIST=Foo" matches "artist=" and stores "Foo".
            Dim dComment As New Dictionary(Of String, String)
            dComment.Add("artist=", "")
            dComment.Add("title=", "")
            dComment.Add("album=", "")
            dComment.Add("tracknumber=", "")
            FS.Read(bSS, 0, 4)
            If System.Text.Encoding.UTF8.GetString(bSS) <> "fLaC" Then
                FS.Close()
                Exit Try
            End If

            Dim iLen As Integer, iLenTotal As Integer = 0
            Dim iNameLen As Integer
            Dim sName As String, sTmp As String
            Dim i0 As Integer, i As Integer, j As Integer, k As Integer
            Do
                FS.Read(bSS, 0, 4)
                If bSS(0) >= 128 Then
                    bLast = True
                End If
                iLen = bSS(1) * 256 * 256 + bSS(2) * 256 + bSS(3)
                Dim b As Byte() = New Byte(iLen - 1) {}
                FS.Read(b, 0, iLen)
                If bSS(0) = 4 Or bSS(0) = 132 Then  '4:Vorbis_Comment Block 132(Last):Vorbis_Comment Block
                    iLen = b(0) + b(1) * 256 + b(2) * 256 * 256 + b(3) * 256 * 256 * 256
                    iLenTotal = iLenTotal + 4
                    iLenTotal = iLenTotal + iLen

                    iLen = b(iLenTotal) + b(iLenTotal + 1) * 256 + b(iLenTotal + 2) * 256 * 256 + b(iLenTotal + 3) * 256 * 256 * 256
                    iLenTotal = iLenTotal + 4

                    For i = 1 To iLen
                        i0 = b(iLenTotal) + b(iLenTotal + 1) * 256 + b(iLenTotal + 2) * 256 * 256 + b(iLenTotal + 3) * 256 * 256 * 256
                        iLenTotal = iLenTotal + 4

                        ' Each comment is checked against every key that fits in its length. The
                        ' first key that matches takes the comment with the key's length cut off,
                        ' and later comments with the same key overwrite earlier ones.
                        For Each sName In dComment.Keys
                            iNameLen = sName.Length
                            If i0 < iNameLen Then
                                Continue For
                            End If
                            ReDim bSS(iNameLen - 1)
                            For j = 0 To iNameLen - 1
                                bSS(j) = b(iLenTotal + j)
                            Next
                            sTmp = System.Text.Encoding.UTF8.GetString(bSS)
                            If LCase(sTmp) = sName Then
                                ReDim bSS(i0 - 1)
                                For k = 0 To i0 - 1
                                    bSS(k) = b(iLenTotal + k)
                                Next
                                dComment(sName) = System.Text.Encoding.UTF8.GetString(bSS)
                                dComment(sName) = Strings.Right(dComment(sName), dComment(sName).Length - iNameLen)

                                Exit For
                            End If

                        Next

                        iLenTotal = iLenTotal + i0

                    Next

                    ' The walk stops after the first Vorbis comment block even if it is not the
                    ' last block.
                    bBlcokKind0 = True
                End If

                If bLast Or bBlcokKind0 Then
                    Exit Do
                End If
            Loop

            ' Fields with no matching comment are set to "". The track goes through CInt, so "03"
            ' becomes "3", and a non-numeric track leaves CI.sTrack as it was.
            CI.sTitle = dComment("title=")
            CI.sArtist = dComment("artist=")
            CI.sAlbum = dComment("album=")
            If dComment("tracknumber=") > "" AndAlso IsNumeric(dComment("tracknumber=")) Then
                CI.sTrack = CInt(dComment("tracknumber=")).ToString
            End If


            FS.Close()

        Catch ex As Exception

        Finally
            If FS IsNot Nothing Then FS.Close()
        End Try
    End Sub

#End Region

#Region "Album Art Preview"

    ''' <summary>
    ''' The preview panel shows only when the preview option is on, and there are pictures or view
    ''' mode 0 is set. Multi-select mode must also be off, at least one row selected, and
    ''' bPicHideNow false.
    ''' </summary>
    Private Sub AlbumArtPreviewShowChange()

        SC4.Panel2Collapsed = Not (Opt.bAlbumArtPreview _
                                   AndAlso (Opt.dAlbumArtPreviewNowPicturePath.Count > 0 Or Opt.lAlbumArtPreviewViewMode = 0) _
                                   AndAlso Not bMultiSelectMode _
                                   AndAlso LV.SelectedItems.Count > 0 And Not bPicHideNow)

    End Sub

    ''' <summary>
    ''' Clears the current picture list and stops the slideshow timer before anything else, so stale
    ''' pictures never survive a new selection.
    ''' </summary>
    Private Sub LoadAlbumArtPreview(Itm As ListViewItem)
        Dim bPicOK As Boolean = True
        If Opt.dAlbumArtPreviewNowPicturePath.Count > 0 Then
            Opt.dAlbumArtPreviewNowPicturePath.Clear()
        End If
        Opt.lAlbumArtPreviewNowPictureIndex = 0
        PicPreviewPath = "A"
        TimerPicRefresh2.Enabled = False

        ' When there is no item or the preview is off, an open panel is collapsed and the method
        ' returns. If the panel is already collapsed, the method goes on to build the list.
        If Itm Is Nothing OrElse Not Opt.bAlbumArtPreview Then
            If Not SC4.Panel2Collapsed Then
                SC4.Panel2Collapsed = True
                Exit Sub
            End If
        End If

        ' Every configured path template is expanded for this item and its matches are appended,
        ' so the order of templates sets the order of pictures.
        For Each i As Integer In Opt.dAlbumArtPreviewPath.Keys
            Dim sPath As String = Opt.dAlbumArtPreviewPath(i)
            sPath = GetImagePath(sPath, Itm)

            AddNowPicture(sPath)
        Next

        If Opt.dAlbumArtPreviewNowPicturePath.Count > 0 Then
            bPicHideNow = False
            ' Picture keys start at 1, so index 1 is the first picture. A delay of 5 seconds sets
            ' the timer to 5000 ms, and 0 or less leaves the timer off.
            Opt.lAlbumArtPreviewNowPictureIndex = 1

            PicPreviewPath = Opt.dAlbumArtPreviewNowPicturePath(1)

            If Opt.lAlbumArtPreviewNextPicSec > 0 Then
                TimerPicRefresh2.Interval = Opt.lAlbumArtPreviewNextPicSec * 1000
                TimerPicRefresh2.Enabled = True
            End If
        End If

        Call AlbumArtPreviewShowChange()

    End Sub

    Private Sub AddNowPicture(sPath As String)
        ' "%songfile%" is 10 characters, so a path must follow it. For such a path the song's
        ' embedded picture is read through GetAPIC, and the path is added only if picture bytes
        ' came back.
        If sPath.Length > 10 AndAlso sPath.Substring(0, 10).ToLower = "%songfile%" Then
            Dim img As System.Drawing.Image = Nothing
            Dim bytes_images As Byte() = Nothing
            bytes_images = Nothing
            GetAPIC(sPath, bytes_images)
            If bytes_images IsNot Nothing Then
                Opt.dAlbumArtPreviewNowPicturePath.Add(Opt.dAlbumArtPreviewNowPicturePath.Count + 1, sPath)
            End If
            Exit Sub
        End If

        ' The current AlbumArt entry's sExt lists extensions separated by "/". For example
        ' "jpg/png" turns "C:\m\cover" into "cover.jpg" then "cover.png", each used as a search
        ' pattern in "C:\m". An empty piece uses the path as written.
        Dim sa As String() = Split(Opt.AlbumArt(Opt.lAlbumArtIndex).sExt, "/")
        Dim sExt As String
        For Each Sxt As String In sa
            sExt = sPath
            If Sxt > "" Then
                sExt = sExt & "." & Sxt
            End If

            Try
                Dim sFpath As String
                Dim sFIL() As String
                sFpath = System.IO.Path.GetDirectoryName(sExt)
                sExt = System.IO.Path.GetFileName(sExt)

                ' The file name part is a search pattern, so wildcards in it can match several
                ' files. Each match gets key Count + 1, which keeps the keys 1..N. A missing
                ' folder or bad pattern just adds nothing.
                sFIL = System.IO.Directory.GetFiles(sFpath, sExt, System.IO.SearchOption.TopDirectoryOnly)
                For Each s As String In sFIL
                    sExt = s
                    Opt.dAlbumArtPreviewNowPicturePath.Add(Opt.dAlbumArtPreviewNowPicturePath.Count + 1, sExt)
                Next
            Catch ex As Exception

            End Try

        Next


    End Sub

    ''' <summary>
    ''' Expands a picture path template from the row's subitems: 3 is title, 4 is artist, 5 is
    ''' album. If the template contains %songfile% anywhere, the whole result becomes "%songfile%"
    ''' plus the song path, which tells AddNowPicture to read the embedded picture.
    ''' </summary>
    Private Function GetImagePath(sRet As String, Itm As ListViewItem) As String
        Dim strAlbum As String = Itm.SubItems(5).Text
        Dim strTitle As String = Itm.SubItems(3).Text
        If strAlbum = "" AndAlso Opt.bAlbumArtPreviewTitleForNoAlbum Then
            strAlbum = strTitle
        End If
        Dim strArtist As String = Itm.SubItems(4).Text
        Dim sPath As String = RemoveCueTrack(Itm.Name)
        Dim fPath As String = System.IO.Path.GetDirectoryName(sPath)

        If Regex.IsMatch(sRet, "%songfile%", RegexOptions.IgnoreCase) Then
            sRet = "%songfile%" & sPath
        Else
            ' Tag text has invalid file name characters replaced with "_" so it can sit inside a
            ' path. %album% does not match inside %albumartist%, because the closing % must follow
            ' "album" directly.
            sRet = Regex.Replace(sRet, "%album%", ReplaceInvalidFileChar(strAlbum, False, "_"c), RegexOptions.IgnoreCase)
            sRet = Regex.Replace(sRet, "%title%", ReplaceInvalidFileChar(strTitle, False, "_"c), RegexOptions.IgnoreCase)
            sRet = Regex.Replace(sRet, "%artist%", ReplaceInvalidFileChar(strArtist, False, "_"c), RegexOptions.IgnoreCase)
            ' The file name and folder are inserted through a match evaluator, so the text goes in
            ' as-is and is never read as a regex substitution pattern. %eachfolder% expands to the
            ' same folder as %folder%.
            sRet = Regex.Replace(sRet, "%filename%", Function(m As Match) System.IO.Path.GetFileNameWithoutExtension(sPath), RegexOptions.IgnoreCase)
            sRet = Regex.Replace(sRet, "%folder%", Function(m As Match) fPath, RegexOptions.IgnoreCase)
            sRet = Regex.Replace(sRet, "%eachfolder%", Function(m As Match) fPath, RegexOptions.IgnoreCase)
            If Regex.IsMatch(sRet, "%albumartist%", RegexOptions.IgnoreCase) Then
                Dim strAlbumArtist As String = strArtist

                ' The album artist starts as the artist column. If MediaInfo opens the file, it
                ' tries several field names in turn, and the first non-empty value wins. A
                ' MediaInfo exception keeps the artist column value.
                Try
                    Dim mI As New MediaInfo
                    mI.Open(sPath)
                    strAlbumArtist = mI.Get_(StreamKind.General, 0, "ALBUM ARTIST", InfoKind.Text, InfoKind.Name)
                    If strAlbumArtist = "" Then
                        strAlbumArtist = mI.Get_(StreamKind.General, 0, "ALBUMARTIST", InfoKind.Text, InfoKind.Name)
                    End If
                    If strAlbumArtist = "" Then
                        strAlbumArtist = mI.Get_(StreamKind.General, 0, "Accompaniment", InfoKind.Text, InfoKind.Name)
                    End If
                    If strAlbumArtist = "" Then
                        strAlbumArtist = mI.Get_(StreamKind.General, 0, "BAND", InfoKind.Text, InfoKind.Name)
                    End If
                    strAlbumArtist = ReplaceInvalidFileChar(strAlbumArtist, False, "_"c)

                    mI.Close()
                    mI = Nothing
                Catch ex As Exception

                End Try

                ' As a last resort, the value is read from the player's current media, which
                ' LV_ItemSelectionChanged has just pointed at this song.
                If strAlbumArtist = "" Then
                    If CObj(ctlWMP.currentMedia).getAttributeCountByType("WM/AlbumArtist", "") > 0 Then
                        strAlbumArtist = ctlWMP.currentMedia.getItemInfo("WM/AlbumArtist")
                        strAlbumArtist = ReplaceInvalidFileChar(strAlbumArtist, False, "_"c)
                    End If
                End If

                sRet = Regex.Replace(sRet, "%albumartist%", strAlbumArtist, RegexOptions.IgnoreCase)

            End If
        End If


        sRet = sRet.Trim

        Return sRet

    End Function

    ''' <summary>
    ''' Replaces every character that Path.GetInvalidFileNameChars reports with chrReplace. When
    ''' bAllowWildCard is set, "*" and "?" are kept so the result can still be a search pattern.
    ''' Example on Windows: "AC/DC: Live?" with wildcards off gives "AC_DC_ Live_".
    ''' </summary>
    Friend Function ReplaceInvalidFileChar(strOrg As String, bAllowWildCard As Boolean, Optional chrReplace As Char = "_"c) As String
        Dim aryInvalidChars() As Char = IO.Path.GetInvalidFileNameChars

        For Each cVal As Char In aryInvalidChars
            Dim bReplace As Boolean = True
            If bAllowWildCard Then
                If cVal = "*"c Or cVal = "?"c Then
                    bReplace = False
                End If
            End If
            If bReplace Then strOrg = strOrg.Replace(cVal, chrReplace)
        Next
        Return strOrg

    End Function

    ''' <summary>
    ''' Copies the row's columns into a clsInfo and hands it to GetInfo: 3 title, 8 artist keyword,
    ''' 4 artist, 5 album, 6 track. A row with too few subitems stops the copy partway, and GetInfo
    ''' still runs with what was filled.
    ''' </summary>
    Private Sub GetInfo4(Itm As ListViewItem)
        Dim CI As New clsInfo
        CI.sFilePath = Itm.Name
        Try
            CI.sTitle = Itm.SubItems(3).Text
            CI.sArtistKeyword = Itm.SubItems(8).Text
            CI.sArtist = Itm.SubItems(4).Text
            CI.sAlbum = Itm.SubItems(5).Text

            If Itm.SubItems(6).Text > "" AndAlso IsNumeric(Itm.SubItems(6).Text) Then
                CI.sTrack = CInt(Itm.SubItems(6).Text).ToString
            End If
        Catch ex As Exception

        End Try

        Call GetInfo(CI)
    End Sub

    ''' <summary>
    ''' Removes a trailing "/" plus three characters that read as a number, which marks a track
    ''' inside a cue sheet. Example: "D:\a\disc.cue/012" gives "D:\a\disc.cue". Strings of 4
    ''' characters or fewer come back unchanged.
    ''' </summary>
    Private Function RemoveCueTrack(S As String) As String
        If S.Length > 4 Then
            Dim sTrack As String = Strings.Right(S, 4)
            If Strings.Left(sTrack, 1) = "/" Then
                sTrack = Strings.Right(S, 3)
                If IsNumeric(sTrack) Then
                    Return Strings.Left(S, S.Length - 4)
                End If
            End If
        End If
        Return S
    End Function

#End Region

End Class
