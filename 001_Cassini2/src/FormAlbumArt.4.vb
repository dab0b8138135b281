' Cleans album and artist search words, scores web search results against an album, and fills the
' detail list for the chosen result. It also shows an enlarged image and copies the chosen image
' to the clipboard. Most handlers look up the album through the selected LV item's Tag (all but
' its first six characters are the dAlbums key), then find the result in that album's dResult by
' the selected LVWeb item's Tag. A selection change rebuilds LVInfo with InitLVInfo and then fills
' it with SetLVInfo. ExpandImage and CollapseImage swap the SC4 panels and keep tbImgExpand in
' step, using bBoot so that handlers which test it ignore these changes made by code. Search state
' is shared through bSearching and bCancelSearch, and downloads through bDownloadClient and
' sDCResult.
Partial Public Class FormAlbumArt
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Shortens a title in place and returns True only when the trimmed text changed. Each
    ''' character of Opt.sFutaiCharacterTitle cuts the text at its first case-sensitive match. Then
    ''' "feat." and "featuring " cut it, matched without regard to case. A match at position 1 is
    ''' ignored, so text that starts with one of these marks is never emptied. For example, if the
    ''' option holds "(", then "Song (Live) feat. X" becomes "Song" and the function returns True.
    ''' Empty input returns False.
    ''' </summary>
    Private Function CutTitle(ByRef sInputOutput As String) As Boolean
        sInputOutput = sInputOutput.Trim()
        Dim sOrg As String = sInputOutput
        Dim iPoint As Integer

        CutTitle = False
        If sInputOutput = "" Then Return False

        For i As Integer = 1 To Len(Opt.sFutaiCharacterTitle)
            iPoint = InStr(sOrg, Mid$(Opt.sFutaiCharacterTitle, i, 1), CompareMethod.Binary)
            If iPoint > 1 Then
                sOrg = Trim$(Strings.Left(sOrg, iPoint - 1))
            End If
        Next

        ' The search runs on a lower-cased copy while the cut is taken from sOrg, so "Feat." and
        ' "FEAT." are found and the original casing is kept.
        Dim sLcase As String = LCase$(sOrg)

        iPoint = InStr(sLcase, "feat.", CompareMethod.Binary)

        If iPoint > 1 Then
            sOrg = Trim$(Strings.Left(sOrg, iPoint - 1))
        End If

        sLcase = LCase$(sOrg)

        ' The trailing space means "featuring" at the very end of the text is not cut.
        iPoint = InStr(sLcase, "featuring ", CompareMethod.Binary)
        If iPoint > 1 Then
            sOrg = Trim$(Strings.Left(sOrg, iPoint - 1))
        End If

        sOrg = sOrg.Trim()

        ' This compares against the trimmed input, so when only surrounding spaces were removed
        ' the function returns False, yet the trimmed text is still written back.
        CutTitle = Not (sInputOutput = sOrg)
        sInputOutput = sOrg
    End Function


    ''' <summary>
    ''' Follows the same steps as CutTitle but uses the characters in Opt.sFutaiCharacterArtist. It
    ''' returns True only when the text changed, and False for empty input.
    ''' </summary>
    Private Function CutArtist(ByRef sInputOutput As String) As Boolean
        sInputOutput = sInputOutput.Trim()
        Dim sOrg As String = sInputOutput
        Dim iPoint As Integer

        CutArtist = False
        If sInputOutput = "" Then Return False

        For i As Integer = 1 To Len(Opt.sFutaiCharacterArtist)
            iPoint = InStr(sOrg, Mid$(Opt.sFutaiCharacterArtist, i, 1), CompareMethod.Binary)
            If iPoint > 1 Then
                sOrg = Trim$(Strings.Left(sOrg, iPoint - 1))
            End If
        Next

        Dim sLcase As String = LCase$(sOrg)

        iPoint = InStr(sLcase, "feat.", CompareMethod.Binary)

        If iPoint > 1 Then
            sOrg = Trim$(Strings.Left(sOrg, iPoint - 1))
        End If

        sLcase = LCase$(sOrg)

        iPoint = InStr(sLcase, "featuring ", CompareMethod.Binary)
        If iPoint > 1 Then
            sOrg = Trim$(Strings.Left(sOrg, iPoint - 1))
        End If

        sOrg = sOrg.Trim()

        CutArtist = Not (sInputOutput = sOrg)
        sInputOutput = sOrg
    End Function

    ''' <summary>
    ''' On an error or cancellation sDCResult stays empty. bDownloadClient is cleared last, so any
    ''' code that sees the flag turn False finds the result already stored.
    ''' </summary>
    Private Sub downloadClient_DownloadStringCompleted(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs)
        sDCResult = ""
        If e.Error IsNot Nothing Then
            GoTo ending
        Else
            If e.Cancelled Then
                GoTo ending
            End If
            sDCResult = e.Result
        End If

ending:
        bDownloadClient = False

    End Sub


    ''' <summary>
    ''' Ends a search. It clears the cancel and searching flags and restores the controls to their
    ''' idle state. The picture preview button stays disabled while bAllAutoSearching is set.
    ''' </summary>
    Private Sub SearchEnd()
        bCancelSearch = False
        bSearching = False
        tbSearch.Enabled = True
        tbStop.Enabled = False
        tbcmbSetting.Enabled = True
        tbSetting.Enabled = True
        LV.Enabled = True
        TLPSearchWord.Enabled = True
        tbAllSearch.Enabled = True
        tbAllStop.Enabled = False
        tsPicPreview.Enabled = Not bAllAutoSearching
        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Only requests a stop by raising bCancelSearch; SearchEnd clears it again.
    ''' </summary>
    Private Sub tbStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbStop.Click
        tbStop.Enabled = False
        bCancelSearch = True
    End Sub

    ''' <summary>
    ''' Scores how well a search result matches the album. When both the shortened title and the
    ''' shortened artist match exactly, the score is 999999. Otherwise the base is 1, and each field
    ''' adds 1000 for an exact match, 100 when the album's value contains the result's, and 30 when
    ''' the result's contains the album's. Each field also adds the length of
    ''' FindSameStringFromStart's return divided by the album value's length, times 100. For
    ''' example, a 2-character return for a 4-character album title adds 50. A field equal on both
    ''' sides earns 1000+100+30+100.
    ''' </summary>
    Private Function CalcPoint(ByVal C As clsAlbumSearchResult, ByVal cAD As clsAlbumData) As Integer
        Dim decPoint As Decimal = 1
        Dim cST As New clsStringTreat

        Dim sTitle As String = cST.FazzyString(C.Title)
        Dim sArtist As String = cST.FazzyString(C.Artist)

        If cAD.sAlbumOrgShort = sTitle AndAlso cAD.sArtistOrgShort = sArtist Then
            decPoint = CDec(999999)
        Else
            Dim sSame As String = ""
            '完全一致しているか
            If cAD.sAlbumOrgShort = sTitle Then
                decPoint += CDec(1000)
            End If
            If cAD.sAlbumOrgShort Like "*" & sTitle & "*" Then
                decPoint += CDec(100)
            End If
            If sTitle Like "*" & cAD.sAlbumOrgShort & "*" Then
                decPoint += CDec(30)
            End If
            sSame = FindSameStringFromStart(cAD.sAlbumOrgShort, sTitle)
            ' This guard skips the ratio for an empty album value and so avoids dividing by zero.
            If cAD.sAlbumOrgShort > "" Then
                decPoint += CDec(sSame.Length) / CDec(cAD.sAlbumOrgShort.Length) * CDec(100)
            End If

            If cAD.sArtistOrgShort = sArtist Then
                decPoint += CDec(1000)
            End If
            If cAD.sArtistOrgShort Like "*" & sArtist & "*" Then
                decPoint += CDec(100)
            End If
            If sArtist Like "*" & cAD.sArtistOrgShort & "*" Then
                decPoint += CDec(30)
            End If
            sSame = FindSameStringFromStart(cAD.sArtistOrgShort, sArtist)
            If cAD.sArtistOrgShort > "" Then
                decPoint += CDec(sSame.Length) / CDec(cAD.sArtistOrgShort.Length) * CDec(100)
            End If
        End If
        ' The Decimal sum is rounded to an Integer here, so fractional ratio points are not lost
        ' before this step.
        CalcPoint = CInt(decPoint)
    End Function

    ''' <summary>
    ''' Rebuilds the detail list with one row per field. Each row has a Name key, which SetLVInfo
    ''' uses to look it up. bBoot is raised while rows are added and checked, so handlers that test
    ''' it skip these changes made by code.
    ''' </summary>
    Private Sub InitLVInfo()
        '初期化
        bBoot = True
        LVInfo.Items.Clear()
        Dim Itm As New ListViewItem
        Itm = LVInfo.Items.Add("Site")
        Itm.Name = "lvi_Site"
        Itm = LVInfo.Items.Add("Title")
        Itm.Name = "lvi_Title"
        Itm = LVInfo.Items.Add("Artist")
        Itm.Name = "lvi_Artist"
        Itm = LVInfo.Items.Add("ImageSize")
        Itm.Name = "lvi_ImageSize"
        Itm = LVInfo.Items.Add("Binding")
        Itm.Name = "lvi_Binding"
        Itm = LVInfo.Items.Add("Format")
        Itm.Name = "lvi_Format"
        Itm = LVInfo.Items.Add("NumberOfDiscs")
        Itm.Name = "lvi_NumberOfDiscs"
        Itm = LVInfo.Items.Add("ReleaseDate")
        Itm.Name = "lvi_ReleaseDate"
        Itm = LVInfo.Items.Add("RunningTime")
        Itm.Name = "lvi_RunningTime"
        Itm = LVInfo.Items.Add("Price")
        Itm.Name = "lvi_Price"
        Itm = LVInfo.Items.Add("Label")
        Itm.Name = "lvi_Label"
        Itm = LVInfo.Items.Add("EAN")
        Itm.Name = "lvi_EAN"
        Itm = LVInfo.Items.Add("ASIN")
        Itm.Name = "lvi_ASIN"

        ' Each row's text is used as a case-insensitive regex pattern against
        ' Opt.sAlbumArtInfoCopy. For example, "Title" is checked whenever that option contains
        ' "title" anywhere.
        For Each c As ListViewItem In LVInfo.Items
            If System.Text.RegularExpressions.Regex.IsMatch(Opt.sAlbumArtInfoCopy, c.Text, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                c.Checked = True
            End If
        Next
        bBoot = False
        LVInfo.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    ''' <summary>
    ''' Adds one value to each row created by InitLVInfo, which must have run just before. Because
    ''' the rows then have no values yet, each value lands in the second column. Image size is shown
    ''' as width×height, such as 500×500, and is left blank when no image was found.
    ''' </summary>
    Private Sub SetLVInfo(ByVal C As clsAlbumSearchResult)
        LVInfo.Items("lvi_Site").SubItems.Add(C.Site)
        LVInfo.Items("lvi_Title").SubItems.Add(C.Title)
        LVInfo.Items("lvi_Artist").SubItems.Add(C.Artist)
        If C.bImageFound Then
            LVInfo.Items("lvi_ImageSize").SubItems.Add(C.MaxImageSize.Width.ToString & "×" & C.MaxImageSize.Height.ToString)
        Else
            LVInfo.Items("lvi_ImageSize").SubItems.Add("")
        End If
        LVInfo.Items("lvi_Binding").SubItems.Add(C.Binding)
        LVInfo.Items("lvi_Format").SubItems.Add(C.Format)
        LVInfo.Items("lvi_NumberOfDiscs").SubItems.Add(C.NumberOfDiscs)
        LVInfo.Items("lvi_ReleaseDate").SubItems.Add(C.ReleaseDate)
        LVInfo.Items("lvi_RunningTime").SubItems.Add(C.RunningTime)
        LVInfo.Items("lvi_Price").SubItems.Add(C.FormattedPrice)
        LVInfo.Items("lvi_Label").SubItems.Add(C.Label)
        LVInfo.Items("lvi_EAN").SubItems.Add(C.EAN)
        LVInfo.Items("lvi_ASIN").SubItems.Add(C.ASIN)
        LVInfo.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    ''' <summary>
    ''' Fills one LVWeb row and stores the detail page URL in its Tag.
    ''' </summary>
    Private Sub SetLVWebSubItems(ByRef Itm As ListViewItem, ByVal C As clsAlbumSearchResult)
        Itm.Tag = C.DetailPageURL
        Itm.SubItems.Add(C.Title)
        Itm.SubItems.Add(C.Artist)
        ' The score is inverted for display, so a higher score gives a smaller number. For
        ' example, 999999 shows as 1 and 2131 shows as 997869, which suits the ascending order
        ' mnSort_Click sets for this column.
        Itm.SubItems.Add((1000000 - C.iPoint).ToString)
        Itm.SubItems.Add(C.ReleaseDate)
        Itm.SubItems.Add(C.MaxImageSize.Width * C.MaxImageSize.Height)
    End Sub

    ''' <summary>
    ''' Fits the image inside a w×h bitmap, keeping its aspect ratio and centring it on white. For
    ''' example, a 400×200 image in 100×100 uses min(0.25, 0.5) = 0.25. That gives 100×50, drawn at
    ''' offset (0, 25).
    ''' </summary>
    Private Function createThumbnail(ByVal image As Image, _
        ByVal w As Integer, _
        ByVal h As Integer) As Image
        Dim TMP_H, TMP_W As Integer
        Dim bmp As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim sam_ratio As Decimal
        Dim sam_ratio_h, sam_ratio_w As Decimal
        g.FillRectangle(New SolidBrush(Color.White), 0, 0, w, h)


        sam_ratio_w = CDec(w) / CDec(image.Width)
        sam_ratio_h = CDec(h) / CDec(image.Height)

        sam_ratio = Math.Min(sam_ratio_w, sam_ratio_h)
        TMP_W = CInt(image.Width * sam_ratio)
        TMP_H = CInt(image.Height * sam_ratio)

        g.DrawImage(image, (w - TMP_W) \ 2, (h - TMP_H) \ 2, TMP_W, TMP_H)
        g.Dispose()

        Return bmp
    End Function


    ''' <summary>
    ''' Scales the image so its longer side becomes wh, and the result bitmap is exactly that size.
    ''' For example, 300×150 with wh 600 uses min(2, 4) = 2 and gives 600×300. The same call
    ''' enlarges or shrinks.
    ''' </summary>
    Private Function createNewSize(ByVal image As Image, _
    ByVal wh As Integer) As Image
        Dim TMP_H, TMP_W As Integer
        Dim sam_ratio As Decimal
        Dim sam_ratio_h, sam_ratio_w As Decimal
        Dim g As Graphics

        sam_ratio_w = CDec(wh) / CDec(image.Width)
        sam_ratio_h = CDec(wh) / CDec(image.Height)

        sam_ratio = CDec(Math.Min(sam_ratio_w, sam_ratio_h))
        TMP_W = CInt(image.Width * sam_ratio)
        TMP_H = CInt(image.Height * sam_ratio)
        Dim bmp As New Bitmap(TMP_W, TMP_H)
        g = Graphics.FromImage(bmp)
        g.DrawImage(image, 0, 0, TMP_W, TMP_H)
        g.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' Returns Nothing when the download or decoding fails, because the exception is swallowed. The
    ''' stream and client are released in Finally on both paths.
    ''' </summary>
    Private Shared Function downloadImage(ByVal url As String) As Image

        Dim img As Image = Nothing
        Dim st As IO.Stream
        Dim WC As Net.WebClient = Nothing
        st = Nothing
        Try
            WC = New System.Net.WebClient
            st = WC.OpenRead(url)
            img = Image.FromStream(st)
        Catch ex As Exception
        Finally
            If st IsNot Nothing Then
                st.Close()
            End If
            If WC IsNot Nothing Then
                WC.Dispose()
            End If
        End Try
        downloadImage = img
    End Function

    ''' <summary>
    ''' Depending on the current album-art option, a double-click either enlarges the image or runs
    ''' SaveRoutine. After a successful save, the preview is reloaded from txtPath.Text.
    ''' </summary>
    Private Sub LVWeb_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVWeb.DoubleClick
        If Opt.AlbumArt(Opt.lAlbumArtIndex).bDoubleClickExpand Then
            ExpandImage()
        Else
            If SaveRoutine(False, True, Nothing, Nothing, "", "") Then
                LoadPicPreview(txtPath.Text)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns False, without changing the layout, when the image is already enlarged, either list
    ''' has no selection, the result key is missing, or the result has no image. Otherwise the
    ''' PictureBox loads the image from its URL and the panels are swapped.
    ''' </summary>
    Private Function ExpandImage() As Boolean
        If SC4.Panel1Collapsed Then Return False
        Dim LVWeb_Itm As ListViewItem = Nothing
        Dim LV_Itm As ListViewItem = Nothing
        If LVWeb.SelectedItems.Count > 0 Then
            LVWeb_Itm = LVWeb.SelectedItems(0)
        End If
        If LV.SelectedItems.Count > 0 Then
            LV_Itm = LV.SelectedItems(0)
        End If

        If LVWeb_Itm Is Nothing Or LV_Itm Is Nothing Then
            Return False
        End If

        Dim sKey As String = CStr(LV_Itm.Tag.Substring(6, LV_Itm.Tag.Length - 6))
        Dim cAD As clsAlbumData = dAlbums.Item(sKey)

        Dim sAsin As String = CStr(LVWeb_Itm.Tag)
        If Not cAD.dResult.ContainsKey(sAsin) Then Return False
        Dim C As clsAlbumSearchResult = cAD.dResult(sAsin)


        If Not C.bImageFound Then Return False

        Dim wClient As Net.WebClient = New System.Net.WebClient
        Try
            picExpand.ImageLocation = C.MaxImageUrl
        Catch ex As Exception
            picExpand.ImageLocation = ""
        End Try
        If wClient IsNot Nothing Then wClient.Dispose()
        SC4.Panel2Collapsed = False
        SC4.Panel1Collapsed = True
        ' bBoot keeps tbImgExpand_CheckedChanged from calling ExpandImage again when the button is
        ' checked here.
        bBoot = True
        tbImgExpand.Checked = True
        bBoot = False
        Return True
    End Function

    ''' <summary>
    ''' The location is cleared only while a loaded image is showing, not the error or initial
    ''' placeholder. The panels are then swapped back, and the button is unchecked under bBoot.
    ''' </summary>
    Private Sub CollapseImage()
        If picExpand.Image IsNot Nothing AndAlso Not picExpand.Image.Equals(picExpand.ErrorImage) AndAlso Not picExpand.Image.Equals(picExpand.InitialImage) Then
            picExpand.ImageLocation = ""
        End If
        SC4.Panel1Collapsed = False
        SC4.Panel2Collapsed = True
        bBoot = True
        tbImgExpand.Checked = False
        bBoot = False
    End Sub

#Region " 選択リストの情報 "


    ''' <summary>
    ''' Clears the detail list first, so a missing selection leaves it empty. Save and enlarge are
    ''' enabled only when the selected result has an image.
    ''' </summary>
    Private Sub LVWeb_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles LVWeb.ItemSelectionChanged
        Dim LVWeb_Itm As ListViewItem = Nothing
        Dim LV_Itm As ListViewItem = Nothing
        InitLVInfo()
        If LVWeb.SelectedItems.Count > 0 Then
            LVWeb_Itm = LVWeb.SelectedItems(0)
        End If
        If LV.SelectedItems.Count > 0 Then
            LV_Itm = LV.SelectedItems(0)
        End If

        If LVWeb_Itm Is Nothing Or LV_Itm Is Nothing Then
            tbSave.Enabled = False
            tbImgExpand.Enabled = False
            Exit Sub
        End If
        Dim sKey As String = CStr(LV_Itm.Tag.Substring(6, LV_Itm.Tag.Length - 6))
        Dim cAD As clsAlbumData = dAlbums.Item(sKey)
        Dim sAsin As String = CStr(LVWeb_Itm.Tag)
        If cAD.dResult.ContainsKey(sAsin) Then
            Dim C As clsAlbumSearchResult = cAD.dResult(sAsin)
            SetLVInfo(C)

            tbSave.Enabled = C.bImageFound
            tbImgExpand.Enabled = C.bImageFound
        Else
            tbSave.Enabled = False
            tbImgExpand.Enabled = False
        End If
    End Sub
#End Region

    Private Sub picExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picExpand.Click
        CollapseImage()
    End Sub

    ''' <summary>
    ''' If ExpandImage returned early, Panel2 is still collapsed, so the button is unchecked again
    ''' under bBoot. This keeps its state in step with the layout.
    ''' </summary>
    Private Sub tbImgExpand_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbImgExpand.CheckedChanged
        If bBoot Then Exit Sub
        If tbImgExpand.Checked Then
            ExpandImage()
            If SC4.Panel2Collapsed Then
                bBoot = True
                tbImgExpand.Checked = False
                bBoot = False
            End If

        Else
            CollapseImage()
        End If
    End Sub

    ''' <summary>
    ''' Ticks the menu entry that matches the saved sort column, 1 to 5, before showing the menu at
    ''' the cursor. Any other value leaves every entry unticked.
    ''' </summary>
    Private Sub tbSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSort.Click

        For Each M As ToolStripMenuItem In conSort.Items
            M.Checked = False
        Next

        Select Case Opt.lAlbumArtSortColumn
            Case 1
                mnSortAlbum.Checked = True
            Case 2
                mnSortArtist.Checked = True
            Case 3
                mnSortPoint.Checked = True
            Case 4
                mnSortReleaseDate.Checked = True
            Case 5
                mnSortSize.Checked = True
        End Select

        conSort.Show(Cursor.Position)

    End Sub

    ''' <summary>
    ''' The sorter is cancelled while Column and Order change and enabled again just before Sort.
    ''' The menu is chosen by the sender's name through late binding. Album, artist and score sort
    ''' ascending; release date and size sort descending. The choice is saved in
    ''' Opt.lAlbumArtSortColumn, which tbSort_Click reads.
    ''' </summary>
    Private Sub mnSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnSortPoint.Click, mnSortAlbum.Click, mnSortArtist.Click, mnSortReleaseDate.Click, mnSortSize.Click
        listViewItemSorter.Cancel = True

        Select Case sender.name
            Case "mnSortAlbum"
                listViewItemSorter.Column = 1
                listViewItemSorter.Order = System.Windows.Forms.SortOrder.Ascending
                Opt.lAlbumArtSortColumn = 1
            Case "mnSortArtist"
                listViewItemSorter.Column = 2
                listViewItemSorter.Order = System.Windows.Forms.SortOrder.Ascending
                Opt.lAlbumArtSortColumn = 2
            Case "mnSortPoint"
                listViewItemSorter.Column = 3
                listViewItemSorter.Order = System.Windows.Forms.SortOrder.Ascending
                Opt.lAlbumArtSortColumn = 3
            Case "mnSortReleaseDate"
                listViewItemSorter.Column = 4
                listViewItemSorter.Order = System.Windows.Forms.SortOrder.Descending
                Opt.lAlbumArtSortColumn = 4
            Case "mnSortSize"
                listViewItemSorter.Column = 5
                listViewItemSorter.Order = System.Windows.Forms.SortOrder.Descending
                Opt.lAlbumArtSortColumn = 5
        End Select
        listViewItemSorter.Cancel = False
        LVWeb.Sort()
    End Sub

    ''' <summary>
    ''' Deletes the selected text, or runs CutTitle on the whole text when nothing is selected. For
    ''' example, with "Album (Deluxe)" and a selection starting at 6 of length 8, only Left gives
    ''' "Album ", because 6+8 is not below 14. Passing the Text property ByRef writes the shortened
    ''' value back to the box.
    ''' </summary>
    Private Sub btnCutAlbum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutAlbum.Click
        If txtAlbum.SelectionLength > 0 Then
            With txtAlbum
                Dim sNew As String = ""
                If .SelectionStart > 0 Then
                    sNew = Strings.Left(.Text, .SelectionStart)
                End If
                If .SelectionStart + .SelectionLength < .Text.Length Then
                    sNew &= Strings.Right(.Text, .Text.Length - .SelectionStart - .SelectionLength)
                End If
                .Text = sNew
            End With
        Else
            CutTitle(txtAlbum.Text)
        End If
    End Sub
    ''' <summary>
    ''' Removes the selected text in the same way for the artist box, or applies CutArtist to the
    ''' whole text when nothing is selected.
    ''' </summary>
    Private Sub btnCutArtist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCutArtist.Click
        If txtArtist.SelectionLength > 0 Then
            With txtArtist
                Dim sNew As String = ""
                If .SelectionStart > 0 Then
                    sNew = Strings.Left(.Text, .SelectionStart)
                End If
                If .SelectionStart + .SelectionLength < .Text.Length Then
                    sNew &= Strings.Right(.Text, .Text.Length - .SelectionStart - .SelectionLength)
                End If
                .Text = sNew
            End With
        Else
            CutArtist(txtArtist.Text)
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected result's largest image to the clipboard. It returns True when either
    ''' list has no selection, and False when the result is missing, has no image or could not be
    ''' downloaded. When format change is off, the raw bytes are decoded as they are. When it is on,
    ''' the image is resized by the saved size settings first.
    ''' </summary>
    Private Function CopyRoutine() As Boolean
        Dim LV_Itm As ListViewItem = Nothing
        Dim LVWeb_Itm As ListViewItem = Nothing
        If LVWeb_Itm Is Nothing AndAlso LVWeb.SelectedItems.Count > 0 Then
            LVWeb_Itm = LVWeb.SelectedItems(0)
        End If
        If LV.SelectedItems.Count > 0 Then
            LV_Itm = LV.SelectedItems(0)
        End If

        If LV_Itm Is Nothing Or LVWeb_Itm Is Nothing Then
            Return True
        End If

        Dim sKey As String = CStr(LV_Itm.Tag.Substring(6, LV_Itm.Tag.Length - 6))
        Dim cAD As clsAlbumData = dAlbums.Item(sKey)
        Dim cAAO As clsAlbumArtOption = Opt.AlbumArt(Opt.lAlbumArtIndex)

        Dim sAsin As String = ""
        Dim C As clsAlbumSearchResult = Nothing
        Dim bChangeStatusLV As Boolean

        sAsin = CStr(LVWeb_Itm.Tag)
        If Not cAD.dResult.ContainsKey(sAsin) Then Return False
        C = cAD.dResult(sAsin)
        If Not C.bImageFound Then Return False

        Dim bm As Bitmap
        Dim imgBac As Image = Nothing
        Dim Stream As IO.Stream
        Dim bACD As Byte()
        Dim bChange As Boolean
        Dim DL As Net.WebClient = Nothing

        bACD = Nothing
        bChange = False
        bChangeStatusLV = True
        DL = New System.Net.WebClient


        If Not cAAO.bSaveFormatChange Then
            'フォーマットを変換しないなら
            Try
                bACD = DL.DownloadData(C.MaxImageUrl)
                Dim ms As New IO.MemoryStream(bACD)
                imgBac = Image.FromStream(ms)
                bChange = True
                ms.Dispose()
            Catch ex As Exception
                bChangeStatusLV = False
                imgBac = Nothing
            End Try
        Else
            'フォーマットを変換するなら

            Stream = Nothing
            Try
                Stream = DL.OpenRead(C.MaxImageUrl)
                imgBac = Image.FromStream(Stream)

                ' Enlarging applies only when both sides are below the size. For example, with
                ' size 500, a 300×200 image becomes 500×333. In every other case shrinking
                ' applies, so an 800×600 image becomes 500×375.
                If imgBac.Width < cAAO.iSaveFormatSize And imgBac.Height < cAAO.iSaveFormatSize Then
                    If cAAO.bSaveFormatExpand Then
                        Dim imgOrg As Image = imgBac
                        imgBac = createNewSize(imgOrg, cAAO.iSaveFormatSize)
                        imgOrg.Dispose()
                    End If
                ElseIf cAAO.bSaveFormatShrink Then
                    Dim imgOrg As Image = imgBac
                    imgBac = createNewSize(imgOrg, cAAO.iSaveFormatSize)
                    imgOrg.Dispose()
                End If
                Dim imgTmp As Image = imgBac
                ' Copying into a new Bitmap detaches the image from the download stream, so the
                ' stream can be disposed below.
                imgBac = New Bitmap(imgTmp)
                imgTmp.Dispose()
                bChange = True
            Catch ex As Exception
                bChangeStatusLV = False
                imgBac = Nothing
            End Try
            If Stream IsNot Nothing Then
                Stream.Dispose()
            End If
        End If

        If DL IsNot Nothing Then
            DL.Dispose()
        End If


        If Not imgBac Is Nothing And bChange Then
            bm = New Bitmap(imgBac)
            imgBac.Dispose()
            ' A failed clipboard call jumps to the next pass, so the copy is tried up to 11 times,
            ' and Exit For stops after the first success. The result is False only when every
            ' pass fails.
            For i As Integer = 0 To 10
                'クリップボードにコピーする
                Try
                    Clipboard.SetDataObject(bm, True)
                Catch ex As Exception
                    If i = 10 Then bChangeStatusLV = False
                    GoTo ending
                End Try
                Exit For
ending:
            Next
            ' Because SetDataObject was called with copy set to True, the data is placed on the
            ' system clipboard and the local bitmap can be released.
            bm.Dispose()
            Return bChangeStatusLV
        End If
        Return False

    End Function

End Class
