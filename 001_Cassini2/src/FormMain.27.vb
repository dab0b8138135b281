' Code behind the main form for a lyrics list, a web-browser pane, an album-art preview and a tray
' icon. Selected list rows flow through GetLyrics and then a save routine, one row at a time when
' several are chosen, with bMultiSave and iMultiNum marking a batch in progress. Lyrics can also
' come from pages loaded in WB: a token taken from the page is posted as a binary request, and the
' reply is parsed into a clsLyricsInfo. The preview shows either an image file or a song file's
' embedded cover. A timer polls PicPreviewPath, and bPicSync blocks further loads until the
' asynchronous load completes.
Imports System.Net
Imports System.Text

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Vars"

#End Region

#Region "LVLyrics Handle"

    ''' <summary>
    ''' Selects rows by rank in column 5 using the menu item's Tag ("s", "a", "b" or "c"). The ranks
    ''' are cumulative: "**" is highest, and each lower letter also takes every rank above it, so
    ''' "b" selects "**", "A" and "B" rows. Any other Tag deselects every row.
    ''' </summary>
    Private Sub mnSelectRankS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSelectRankS.Click, mnSelectRankA.Click, mnSelectRankB.Click, mnSelectRankC.Click

        If LVLyrics.Items.Count = 0 Then Exit Sub

        For Each lvi As ListViewItem In LVLyrics.Items()
            Dim b As Boolean = False
            Select Case sender.tag
                Case "s" : b = lvi.SubItems(5).Text = "**"
                Case "a" : b = lvi.SubItems(5).Text = "**" Or lvi.SubItems(5).Text = "A"
                Case "b" : b = lvi.SubItems(5).Text = "**" Or lvi.SubItems(5).Text = "A" Or lvi.SubItems(5).Text = "B"
                Case "c" : b = lvi.SubItems(5).Text = "**" Or lvi.SubItems(5).Text = "A" Or lvi.SubItems(5).Text = "B" Or lvi.SubItems(5).Text = "C"
            End Select
            ' Writes Selected only when the state differs, so rows already in the wanted state are
            ' left alone.
            If lvi.Selected <> b Then lvi.Selected = b
        Next lvi

    End Sub

    Private Sub mnLVLyricsSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnLVLyricsSave.Click
        ' One selected row is fetched and saved directly, two or more go through the batch
        ' routine, and no selection does nothing.
        If LVLyrics.SelectedItems.Count = 1 Then
            GetLyrics(False, "<>", False, "")
            SaveLyrics(False, False)
          ElseIf LVLyrics.SelectedItems.Count > 1 Then
            MultiSave()
        End If

    End Sub
    '# 何曲分か保存
    Private Sub MultiSave()
        ' bMultiSave stays True for the whole batch and iMultiNum counts the rows saved; both are
        ' read by the save code while the loop runs.
        bMultiSave = True
        iMultiNum = 0
        sMultiSaveFileName = Me.lblTxtFileName.Tag

        ' Snapshots the selection into a dictionary used as a set, because SelectedItems changes
        ' as rows are deselected below; the set also makes the final restore a lookup per row.
        Dim oSelected As New Dictionary(Of ListViewItem, Integer)

        For Each item As ListViewItem In LVLyrics.SelectedItems
            oSelected.Add(item, 1)
          Next item

        For Each lvi As ListViewItem In LVLyrics.Items
            lvi.Selected = False
          Next lvi

        ' Each row is selected alone before GetLyrics runs, so the fetch sees exactly one selected
        ' row.
        For Each lvi As ListViewItem In oSelected.Keys
            lvi.Selected = True
            If GetLyrics(False, "<>", False, "") = True Then
                Dim cancel As Boolean = False
                ' The count grows only when SaveLyricsMulti reports success without cancel; a
                ' cancel ends the whole batch, and the rows after it are skipped.
                If SaveLyricsMulti(cancel) = True Then
                    'キャンセルが押された
                    If cancel = True Then Exit For
                    iMultiNum += 1
                  End If
              End If
            lvi.Selected = False
            lvi.EnsureVisible()
          Next lvi

        For Each lvi As ListViewItem In LVLyrics.Items
            lvi.Selected = False
          Next lvi

        ' Puts back the selection the user had before the batch.
        For Each lvi As ListViewItem In LVLyrics.Items
            lvi.Selected = oSelected.ContainsKey(lvi)
          Next lvi

        bMultiSave = False
    End Sub
    Private Sub LVLyrics_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVLyrics.DoubleClick
        GetLyrics(False, "<>", False, "")
        ' A double-click always fetches, but saves only when the option asks for it.
        If Opt.bGetSaveOnDoubleClick Then SaveLyrics(False, False)
    End Sub

    Private Sub mnLVLyricsSaveMulti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnLVLyricsSaveAll.Click
        MultiSave("all")
    End Sub
#Region "LVLyrics Multi Save"
    ''' <summary>
    ''' Accepts a mode of "all"/"4", or a rank as a letter ("s","a","b","c") or a digit ("0"–"3"),
    ''' with the same cumulative ranks as the menu handler. Any other mode leaves the current
    ''' selection as it is. Lists of fewer than two rows are ignored.
    ''' </summary>
    Private Sub MultiSave(ByVal sMode As String)
        If LVLyrics.Items.Count < 2 Then Exit Sub
        LVLyrics.MultiSelect = True
        Dim lvi_rem As ListViewItem = Nothing
        ' Remembers the first selected row so it can be reselected after the batch when
        ' multi-select is not kept.
        If LVLyrics.SelectedItems.Count > 0 Then lvi_rem = LVLyrics.SelectedItems(0)
        '# 対象をすべて選択
        For Each lvi As ListViewItem In LVLyrics.Items
            Select Case sMode
                Case "all", "4" : lvi.Selected = True
                Case "s", "0" : lvi.Selected = (lvi.SubItems(5).Text = "**")
                Case "a", "1" : lvi.Selected = (lvi.SubItems(5).Text = "**" Or lvi.SubItems(5).Text = "A")
                Case "b", "2" : lvi.Selected = (lvi.SubItems(5).Text = "**" Or lvi.SubItems(5).Text = "A" Or lvi.SubItems(5).Text = "B")
                Case "c", "3" : lvi.Selected = (lvi.SubItems(5).Text = "**" Or lvi.SubItems(5).Text = "A" Or lvi.SubItems(5).Text = "B" Or lvi.SubItems(5).Text = "C")
            End Select
        Next

        ' The parameterless overload does the actual saving; with no matching rows nothing is
        ' saved, but the restore below still runs.
        If LVLyrics.SelectedItems.Count > 0 Then
            MultiSave()
        End If


        '# 始めに戻すかどうか
        Dim bStayMultiSelect As Boolean
        ' Multi-select is kept only when its menu option is checked; otherwise the selection goes
        ' back to the single remembered row.
        bStayMultiSelect = LVLyrics.Items.Count > 1 AndAlso mnLVLyricsMultiSelect.Checked

        If bStayMultiSelect = False Then
            For Each lvi As ListViewItem In LVLyrics.Items
                lvi.Selected = False
            Next

            If lvi_rem IsNot Nothing Then
                lvi_rem.Selected = True
                lvi_rem.EnsureVisible()
            End If
        End If
        LVLyrics.MultiSelect = bStayMultiSelect
    End Sub
#End Region

    ''' <summary>
    ''' Builds the request body from a fixed header, then one byte per character of sD (from Asc),
    ''' then the trailing bytes 0, 0, 9. A 4-character sD therefore makes the body 7 bytes longer
    ''' than the header. On any network or parse failure an empty clsLyricsInfo is returned.
    ''' </summary>
    Private Function PostHTMLJoy(ByVal sD As String) As clsLyricsInfo
        Dim cPostJoy As New clsLyricsInfo

        Dim bJoyPost() As Byte = { _
                                  &H0, &H0, &H0, &H0, &H0, &H1, &H0, &H1A, &H78, &H69, &H6E, &H67, &H5F, &H63, &H66, &H63, _
                                  &H2E, &H73, &H6F, &H6E, &H67, &H64, &H61, &H74, &H61, &H2E, &H67, &H65, &H74, &H5F, &H64, _
                                  &H61, &H74, &H61, &H0, &H2, &H2F, &H31, &H0, &H0, &H0, &H33, &HA, &H0, &H0, _
                                  &H0, &H1, &H3, &H0, &H5, &H73, &H44, &H61, &H74, &H61, &H2, &H0, &H20 _
                                  }

        Dim bGetFlg As Boolean = False      'Byteの取得をするかどうか

        Dim sSDValue As String
        For Each sChar As String In sD
            sSDValue = sChar
            ' The array grows by one slot per character; UBound then points at the new last slot.
            ReDim Preserve bJoyPost(UBound(bJoyPost) + 1)
            bJoyPost(UBound(bJoyPost)) = Asc(sSDValue)
        Next
        ReDim Preserve bJoyPost(UBound(bJoyPost) + 1)
        bJoyPost(UBound(bJoyPost)) = 0
        ReDim Preserve bJoyPost(UBound(bJoyPost) + 1)
        bJoyPost(UBound(bJoyPost)) = 0
        ReDim Preserve bJoyPost(UBound(bJoyPost) + 1)
        bJoyPost(UBound(bJoyPost)) = 9

        Dim sPostURL As String = "http://www.lyriget.jp/flashservices/gateway"

        Dim bBuffer As Byte()

        Dim c As New WebClient
        With c.Headers
            ' The body is raw bytes even though the Content-Type says form data; the Referer
            ' carries the same sD token.
            .Add("Content-Type", "application/x-www-form-urlencoded")
            .Add("user-agent", Opt.sUA)
            .Add("Referer", "http://www.lyriget.jp/viewer/viewLyrics.swf?sd=" & sD)
            .Add("Accept-Language", "ja")
            .Add("Accept-Encoding", "identity")
            .Add("Accept", "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/x-shockwave-flash, */*")
        End With

        Try
            bBuffer = c.UploadData(sPostURL, bJoyPost)
            ' On success the client is disposed here and the method returns early, so the Dispose
            ' after the Try runs only on the failure path.
            c.Dispose()
            cPostJoy = GetJoyLyrics(bBuffer)
            Return cPostJoy
          Catch ex As Exception

        End Try

        c.Dispose()
        Return cPostJoy
    End Function

    ''' <summary>
    ''' Parses the reply as a run of key/value pairs starting at a fixed offset. Each key has a
    ''' one-byte length. Each value has one skipped byte, then a two-byte big-endian length: bytes
    ''' 0x01 0x2C give 1*256+44 = 300. Any exception (reading past the end, or a repeated key in
    ''' Add) stops parsing, but the pairs already read are still mapped.
    ''' </summary>
    Private Function GetJoyLyrics(ByVal bInput() As Byte) As clsLyricsInfo
        Dim cJoyLyrics As New clsLyricsInfo
        Dim oReturn As New Dictionary(Of String, String)

        Try
            Dim i As Integer = 229
            Dim iLen As Integer = 0
            Dim bDetail() As Byte
            Dim sKey As String = ""
            Dim sValue As String = ""
            Do
                ' Skips zero padding until the first nonzero byte, which is taken as the first
                ' key's length.
                If bInput(i) > 0 Then Exit Do
                i += 1
            Loop
            Do
                iLen = bInput(i)
                ReDim bDetail(iLen - 1)
                For j As Integer = 0 To iLen - 1
                    bDetail(j) = bInput(j + i + 1)
                Next j
                i = i + (iLen + 1)
                sKey = Encoding.UTF8.GetString(bDetail)
                '次の項目長さ
                iLen = bInput(i)
                i = i + 1
                iLen = bInput(i) * 256
                i = i + 1
                iLen = iLen + bInput(i)
                i = i + 1
                ReDim bDetail(iLen - 1)
                For j As Integer = 0 To iLen - 1
                    bDetail(j) = bInput(j + i)
                Next j
                i += iLen
                sValue = Encoding.UTF8.GetString(bDetail)
                oReturn.Add(sKey, sValue)

                '次の項目続行は0で表される項目の終端は0
                iLen = bInput(i)
                ' A nonzero byte here is the next key's length. After one zero, the following byte
                ' either starts the next key or, if it is also zero, ends the data.
                If iLen = 0 Then
                    i += 1
                    iLen = bInput(i)
                    If iLen = 0 Then Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try

        ' Only these five keys are copied, each through fKanaHan2Zen; other keys are ignored, and
        ' missing ones leave their field at its default.
        For Each sKey As String In oReturn.Keys
            Select Case sKey
                Case "KNM" : cJoyLyrics.sArtist = fKanaHan2Zen(oReturn.Item(sKey))
                Case "MNM" : cJoyLyrics.sTitle = fKanaHan2Zen(oReturn.Item(sKey))
                Case "SINM" : cJoyLyrics.sLyrics = fKanaHan2Zen(oReturn.Item(sKey))
                Case "KAS" : cJoyLyrics.sBody = fKanaHan2Zen(oReturn.Item(sKey))
                Case "SKNM" : cJoyLyrics.sMusic = fKanaHan2Zen(oReturn.Item(sKey))
            End Select
        Next
        Return cJoyLyrics
    End Function
    Private Sub txtLyrics_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtLyrics.DragDrop

    End Sub

    Private Sub txtLyrics_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtLyrics.DragEnter
        ' Only URL drags are accepted, shown with the link cursor; anything else is refused.
        If e.Data.GetDataPresent("UniformResourceLocator") Then
          e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub


#End Region

#Region "Web Browser"

    Private Sub WB_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        ' On the account page, bUtaSuki is set when the login-required notice is absent from the
        ' body. The user is never marked logged out here.
        If WB.Url.ToString = "http://joysound.com/ex/utasuki/mypage/index.htm" Then
            Dim sHTMLS As String = WB.Document.Body.OuterHtml
            If InStr(sHTMLS, "次へ進むにはログインが必要です") = 0 Then
                bUtaSuki = True
            End If
          ElseIf WB.Url.ToString.StartsWith("http://joysound.com") Then
            Dim bGetLyrics As Boolean = False
            ' On a song-lyrics page of the same host, the token is the text between the player's
            ' parameter prefix and the next `">`. It is posted, and the result is passed to
            ' GetLyrics with the auto-save option.
            If System.Text.RegularExpressions.Regex.IsMatch(WB.Url.ToString, "http:\/\/joysound.com\/ex\/search\/karaoke\/_selSongNo_.+_songwords\.htm") Then
                Dim sHTML As String = WB.Document.Body.OuterHtml
                Dim sTmp As String = "<PARAM NAME=""Movie"" VALUE=""http://www.lyriget.jp/viewer/viewLyrics.swf?sd="
                If InStr(sHTML, sTmp) > 0 Then
                    Dim sArr() As String = Split(sHTML, sTmp, 2)
                    sArr = Split(sArr(1), """>", 2)
                    cUtasuki = PostHTMLJoy(sArr(0))
                    cUtasuki.sURL = WB.Url.ToString
                    GetLyrics(Opt.bAutoSave, "", True, "")
                    bGetLyrics = True
                End If
            End If
            If bGetLyrics = False Then

            End If
            ' Every page on this host re-enables the form and resets the cursor, whether or not
            ' lyrics were found.
            Me.Cursor = Cursors.Default
            Me.Enabled = True
          ElseIf WB.Url.ToString.StartsWith("http://petitlyrics.com/lyrics/") Then
            ' Pages of the second lyrics site only raise modbPetitGet for other code to act on.
            modbPetitGet = True
        End If
    End Sub
#End Region

#Region "Preview Picture"
    Public Sub PicPreview_LoadCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles picPreview.LoadCompleted
        ' Clears the busy flag so the next timer tick can load again, and removes the temporary
        ' cover file now that the load has finished.
        bPicSync = False
        DeletePicTmp()
    End Sub

    Private Sub DeletePicTmp()
        If System.IO.File.Exists(PicTmpPath) Then
            Try
                System.IO.File.Delete(PicTmpPath)
              Catch ex As Exception
            End Try
        End If

    End Sub
    Private Sub TimerPicRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPicRefresh.Tick
        PicRefresh()
    End Sub

    Private Sub PicRefresh()
        ' While a load is pending no new load starts, so a slow load is never overlapped.
        If bPicSync Then Exit Sub
        ' "%songfile%" paths point at a song file's embedded cover; the Tag holds the last such
        ' path so the cover is extracted once per change.
        If PicPreviewPath.StartsWith("%songfile%") Then
            '# 切り替わった
            If PicPreviewPath <> picPreview.Tag Then
                Dim bAPIC() As Byte = Nothing
                GetAPIC(PicPreviewPath, bAPIC)
                bPicSync = True
                If bAPIC IsNot Nothing Then
                    System.IO.File.WriteAllBytes(PicTmpPath, bAPIC)
                    picPreview.LoadAsync(PicTmpPath)
                  Else
                    ' With no cover, the path becomes "A", which the context menu treats as having
                    ' no file name to show.
                    PicPreviewPath = "A"
                    picPreview.LoadAsync(PicPreviewPath)
                End If
                picPreview.Tag = PicPreviewPath
            End If
          Else
            '# 切り替わった
            If Not PicPreviewPath = picPreview.ImageLocation Then
                bPicSync = True
                picPreview.LoadAsync(PicPreviewPath)
                picPreview.Tag = PicPreviewPath
            End If
        End If
    End Sub

    Private Sub GetAPIC(ByVal sFileName As String, ByRef Bi() As Byte)
        Dim ImageContent As System.Drawing.Image = Nothing
        Bi = Nothing

        '# 未対応頭文字はReturn
        If sFileName.StartsWith("%songfile%") = False Then Exit Sub

        '# 準備
        sFileName = sFileName.Substring(10, sFileName.Length - 10)

        Dim mi As MediaInfo = Nothing
        Try
            mi = New MediaInfo
            mi.Open(sFileName)

            '# 画像の有無
            Dim sExist As String
            sExist = mi.Get_(StreamKind.General, 0, "Cover", InfoKind.Text, InfoKind.Name)
            ' Cover bytes are read only when MediaInfo reports a cover.
            If sExist.StartsWith("Yes") Then

                If mi.Get_B(StreamKind.General, 0, "Cover_Data", Bi, InfoKind.Text, InfoKind.Name) Then
                    Dim ms As New System.IO.MemoryStream(Bi)
                    ' The image is decoded and then discarded only to check that the bytes are a
                    ' readable image; a decode error lands in the Catch, which clears Bi.
                    ImageContent = System.Drawing.Image.FromStream(ms)
                    ImageContent.Dispose()

                    If ms IsNot Nothing Then ms.Dispose

                  Else
                    Bi = Nothing
                End If

            End If
            mi.Close()
            mi = Nothing

          Catch ex As Exception
            ImageContent = Nothing
            Bi = Nothing
        Finally
            ' On success mi was already closed and set to Nothing, so Close here runs only after
            ' an exception.
            If mi IsNot Nothing Then mi.Close()
        End Try

    End Sub


    Private Sub TimerPicRefresh2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPicRefresh2.Tick
        NextPic()
    End Sub

    Private Sub NextPic()
        ' The index is 1-based and wraps: with 3 pictures, Next from 3 goes to 1 and Back from 1
        ' goes to 3.
        Opt.lAlbumArtPreviewNowPictureIndex += 1
        If Opt.lAlbumArtPreviewNowPictureIndex > Opt.dAlbumArtPreviewNowPicturePath.Count Then
            Opt.lAlbumArtPreviewNowPictureIndex = CInt(1)
        End If

        PicPreviewPath = Opt.dAlbumArtPreviewNowPicturePath.Item(Opt.lAlbumArtPreviewNowPictureIndex)
    End Sub
    Private Sub BackPic()
        Opt.lAlbumArtPreviewNowPictureIndex -= 1
        If Opt.lAlbumArtPreviewNowPictureIndex < 1 Then
            Opt.lAlbumArtPreviewNowPictureIndex = CInt(Opt.dAlbumArtPreviewNowPicturePath.Count)
        End If

        PicPreviewPath = Opt.dAlbumArtPreviewNowPicturePath.Item(Opt.lAlbumArtPreviewNowPictureIndex)
    End Sub
    '# PicturePreview
    Private Sub conPicPreview_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles conPicPreview.Opening
        If Opt.dAlbumArtPreviewNowPicturePath.Count = 0 Then
            mnPicPreviewInfo1.Text = ""
            mnPicPreviewInfo2.Text = "見つかった画像数：0"
            mnPicPreviewNext.Enabled = False
            mnPicPreviewBack.Enabled = False
          Else
            ' The file name is shown only for a real path, not for an empty path or the "A"
            ' placeholder.
            If PicPreviewPath > "" And Not PicPreviewPath = "A" Then
                If PicPreviewPath.StartsWith("%songfile%") Then
                    mnPicPreviewInfo1.Text = System.IO.Path.GetFileName(PicPreviewPath.Substring(10, PicPreviewPath.Length - 10))
                  Else
                    mnPicPreviewInfo1.Text = System.IO.Path.GetFileName(PicPreviewPath)
                End If
              Else
                mnPicPreviewInfo1.Text = ""
            End If


            mnPicPreviewInfo2.Text = "見つかった画像数：" & Opt.dAlbumArtPreviewNowPicturePath.Count.ToString
            ' Stepping only makes sense with more than one picture, so both items are disabled
            ' otherwise.
            mnPicPreviewNext.Enabled = (Opt.dAlbumArtPreviewNowPicturePath.Count > 1)
            mnPicPreviewBack.Enabled = (Opt.dAlbumArtPreviewNowPicturePath.Count > 1)
        End If
    End Sub
    Private Sub mnPicPreviewNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnPicPreviewNext.Click
        NextPic()
    End Sub
    Private Sub mnPicPreviewBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnPicPreviewBack.Click
        BackPic()
    End Sub

    Private Sub mnPicPreviewHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnPicPreviewHide.Click
        ' Stops the slideshow timer before hiding the preview, so it does not keep changing
        ' PicPreviewPath while hidden.
        TimerPicRefresh2.Enabled = False
        bPicHideNow = True
        Me.AlbumArtPreviewShowChange()
    End Sub
    '# PictureBox
    Private Sub picPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPreview.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A left click steps to the next picture only when there is more than one.
            If Opt.dAlbumArtPreviewNowPicturePath.Count > 1 Then
                NextPic()
            End If
        End If
    End Sub


#End Region

#Region "NIMain"

    Private Sub NIMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NIMain.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            DisplayWindow()
        End If
    End Sub
    Private Sub DisplayWindow()
        ' A minimized window comes back maximized if bMaximizing is set, otherwise in normal size.
        If WindowState = FormWindowState.Minimized Then WindowState = CInt(IIf(bMaximizing, FormWindowState.Maximized, FormWindowState.Normal))
        If Not Form.ActiveForm Is Me Then Activate()
    End Sub
    Private Sub conNIMain_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles conNIMain.Opening
        ' The restore item appears only when the window is minimized and has no taskbar button,
        ' which is the only case with no other way back.
        mnNIMainDisplayWindow.Visible = Me.WindowState = FormWindowState.Minimized And Not Me.ShowInTaskbar
    End Sub
    Private Sub mnNIMainDisplayWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnNIMainDisplayWindow.Click
        DisplayWindow()
    End Sub
    Private Sub mnNIMainQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnNIMainQuit.Click
        Me.Close()
    End Sub

#End Region

End Class
