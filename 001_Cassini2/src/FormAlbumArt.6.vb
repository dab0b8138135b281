' Handles menu and toolbar actions of the album art search window: filtering the album list,
' copying or saving the checked result fields, and storing the copy options. The four filter
' handlers share one pattern. Each clears the selection, collects the IDs of albums to drop by
' testing each album's first song file or its result count, and then removes every collected ID
' from both LV and dAlbums so the two stay in step, closing the window once no album remains. The
' info handlers read field names and values from LVInfo and format them with GetInfoChecked under
' the two include options in Opt. They then either put the text on the clipboard or pass it
' through SaveInfo to a text file. mnInfoSave writes one file per distinct image path of the
' selected album's songs and may then adjust that file's timestamp.
Imports System.ComponentModel
Imports System.IO
Imports System.Text

Partial Public Class FormAlbumArt
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Drops every album that already has artwork, judged by the source in the current album art
	''' option: the GetiTunes check, the clsMediaMonkey check, or otherwise whether a preview image
	''' file exists for the first song. If the chosen library check reports it is not available, no
	''' album is dropped.
	''' </summary>
	Private Sub mnRemoveImageAlbum_Click(sender As Object, e As EventArgs) Handles mnRemoveImageAlbum.Click
		If LV.Items.Count = 0 Then Exit Sub

		If LV.SelectedItems.Count > 0 Then
			For Each item As ListViewItem In LV.Items
				item.Selected = False
			Next
		End If

		' Used as a set of album IDs. Removal waits until the scan ends because LV.Items cannot be
		' changed while a For Each is enumerating it.
		Dim dID As New Dictionary(Of String, String)
		For Each OneItem As ListViewItem In LV.Items
			' The tag holds the dAlbums key after a six-character prefix; cutting the prefix off
			' lets the same key find the album and, through GetItm, its list row.
			Dim sID As String = OneItem.Tag.Substring(6, OneItem.Tag.Length - 6)
			Dim AA As clsAlbumData = dAlbums.Item(sID)

			If Opt.AlbumArt(Opt.lAlbumArtIndex).biTunes Then
				Dim ITU As New GetiTunes
				If ITU.IsiTunes Then
					If ITU.IsArtWork(AA.dSongFile(1).sFileName) Then dID.Add(sID, "")
				End If
			ElseIf Opt.AlbumArt(Opt.lAlbumArtIndex).bMediaMonkey Then
				Dim MMK As New clsMediaMonkey
				If MMK.IsMediaMonkey Then
					If MMK.IsArtWork(AA.dSongFile(1).sFileName) Then dID.Add(sID, "")
				End If
			Else
				Dim sImageFile As String = SearchPreviewImageFile(AA.GetImagePath(False, AA.dSongFile(1)))
				If File.Exists(sImageFile) Then dID.Add(sID, "")
			End If
		Next

		For Each ID As String In dID.Keys
			LV.Items.Remove(GetItm(ID))
			dAlbums.Remove(ID)
		Next
		' Once the list is empty there is nothing left to search, so the window closes after the
		' notice.
		If LV.Items.Count = 0 Then
			MsgBox("対象アルバムが１つもなくなったので、ジャケット検索ウィンドウを終了します。", MsgBoxStyle.Information)
			Close()
		End If
	End Sub

	''' <summary>
	''' Mirror of the removal above with each test negated: albums without artwork are dropped, and
	''' those that have it are kept.
	''' </summary>
	Private Sub mnExtractImageAlbum_Click(sender As Object, e As EventArgs) Handles mnExtractImageAlbum.Click
		If LV.Items.Count = 0 Then Exit Sub

		If LV.SelectedItems.Count > 0 Then
			For Each item As ListViewItem In LV.Items
				item.Selected = False
			Next
		End If

		Dim dID As New Dictionary(Of String, String)
		For Each OneItem As ListViewItem In LV.Items
			Dim sID As String = OneItem.Tag.Substring(6, OneItem.Tag.Length - 6)
			Dim AA As clsAlbumData = dAlbums.Item(sID)

			If Opt.AlbumArt(Opt.lAlbumArtIndex).biTunes Then
				Dim ITU As New GetiTunes
				If ITU.IsiTunes Then
					If ITU.IsArtWork(AA.dSongFile(1).sFileName) = False Then dID.Add(sID, "")
				End If
			ElseIf Opt.AlbumArt(Opt.lAlbumArtIndex).bMediaMonkey Then
				Dim MMK As New clsMediaMonkey
				If MMK.IsMediaMonkey Then
					If MMK.IsArtWork(AA.dSongFile(1).sFileName) = False Then dID.Add(sID, "")
				End If
			Else
				Dim sImageFile As String = SearchPreviewImageFile(AA.GetImagePath(False, AA.dSongFile(1)))
				If File.Exists(sImageFile) = False Then dID.Add(sID, "")
			End If
		Next

		For Each ID As String In dID.Keys
			LV.Items.Remove(GetItm(ID))
			dAlbums.Remove(ID)
		Next
		If LV.Items.Count = 0 Then
			MsgBox("対象アルバムが１つもなくなったので、ジャケット検索ウィンドウを終了します。", MsgBoxStyle.Information)
			Close()
		End If
	End Sub

	''' <summary>
	''' Drops albums that have no search results, keeping only those where something was found.
	''' </summary>
	Private Sub mnExtractFoundAlbum_Click(sender As Object, e As EventArgs) Handles mnExtractFoundAlbum.Click
		If LV.Items.Count = 0 Then Exit Sub

		If LV.SelectedItems.Count > 0 Then
			For Each item As ListViewItem In LV.Items
				item.Selected = False
			Next
		End If

		Dim dID As New Dictionary(Of String, String)
		For Each OneItem As ListViewItem In LV.Items
			Dim sID As String = OneItem.Tag.Substring(6, OneItem.Tag.Length - 6)
			Dim AA As clsAlbumData = dAlbums.Item(sID)

			If AA.dResult.Count = 0 Then dID.Add(sID, "")
		Next

		For Each ID As String In dID.Keys
			LV.Items.Remove(GetItm(ID))
			dAlbums.Remove(ID)
		Next
		If LV.Items.Count = 0 Then
			MsgBox("対象アルバムが１つもなくなったので、ジャケット検索ウィンドウを終了します。", MsgBoxStyle.Information)
			Close()
		End If
	End Sub

	Private Sub mnExtractNotFoundAlbum_Click(sender As Object, e As EventArgs) Handles mnExtractNotFoundAlbum.Click
		If LV.Items.Count = 0 Then Exit Sub

		If LV.SelectedItems.Count > 0 Then
			For Each item As ListViewItem In LV.Items
				item.Selected = False
			Next
		End If

		Dim dID As New Dictionary(Of String, String)
		For Each OneItem As ListViewItem In LV.Items
			Dim sID As String = OneItem.Tag.Substring(6, OneItem.Tag.Length - 6)
			Dim AA As clsAlbumData = dAlbums.Item(sID)

			' Albums with search results are removed, leaving only albums with none.
			If AA.dResult.Count > 0 Then dID.Add(sID, "")
		Next

		For Each ID As String In dID.Keys
			LV.Items.Remove(GetItm(ID))
			dAlbums.Remove(ID)
		Next
		If LV.Items.Count = 0 Then
			MsgBox("対象アルバムが１つもなくなったので、ジャケット検索ウィンドウを終了します。", MsgBoxStyle.Information)
			Close()
		End If
	End Sub

	Private Sub tbSearchAlbum_Click(sender As Object, e As EventArgs) Handles tbSearchAlbum.Click
		SearchMain(1)
	End Sub

	Private Sub tbSearchArtist_Click(sender As Object, e As EventArgs) Handles tbSearchArtist.Click
		SearchMain(2)
	End Sub

	Private Sub mnWebCopy_Click(sender As Object, e As EventArgs) Handles mnWebCopy.Click
		If CopyRoutine() = False Then MsgBox("コピーを失敗しました。", MsgBoxStyle.Information)
	End Sub

	Private Sub LVInfo_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LVInfo.ItemChecked
		' While bBoot is set, check changes are not written back to the options.
		If bBoot Then Exit Sub

		' Builds the checked field names joined by "|", so checking Title and Artist gives
		' "Title|Artist". The trailing separator is cut off, and with nothing checked the stored
		' option becomes empty.
		Dim sChecked As String = ""
		For Each itm As ListViewItem In LVInfo.Items
			If itm.Checked Then sChecked &= itm.Text & "|"
		Next
		If sChecked > "" Then sChecked = sChecked.Substring(0, sChecked.Length - 1)
		Opt.sAlbumArtInfoCopy = sChecked
	End Sub

	Private Sub mnInfoCopyChecked_Click(sender As Object, e As EventArgs) Handles mnInfoCopyChecked.Click
		Dim s As String = GetInfoChecked()
		Clipboard.SetDataObject(s, True)
	End Sub

	Private Sub conInfoCopy_Opening(sender As Object, e As CancelEventArgs) Handles conInfoCopy.Opening
		' Copying and saving both need a selected web result. Checked copy needs at least one
		' checked field, selected copy needs at least one selected row, and both save entries
		' follow the checked-copy state.
		mnInfoCopyChecked.Enabled = LVInfo.CheckedItems.Count > 0 And LVWeb.SelectedItems.Count > 0
		mnInfoCopySelected.Enabled = LVInfo.SelectedItems.Count > 0 And LVWeb.SelectedItems.Count > 0
		mnInfoSave.Enabled = mnInfoCopyChecked.Enabled
		mnInfoSaveA.Enabled = mnInfoCopyChecked.Enabled

		' Check marks are refreshed from Opt each time the menu opens, so they show the stored
		' options.
		mnInfoCopyIncludeName.Checked = Opt.bAlbumArtInfoCopyIncludeName
		mnInfoCopyIncludeNoInfo.Checked = Opt.bAlbumArtInfoCopyIncludeNoInfo

	End Sub

	''' <summary>
	''' Uses the same formatting as GetInfoChecked, but over the selected rows of LVInfo instead of
	''' the checked ones.
	''' </summary>
	Private Sub mnInfoCopySelected_Click(sender As Object, e As EventArgs) Handles mnInfoCopySelected.Click
		Dim sInfo As String = ""
		For Each itm As ListViewItem In LVInfo.SelectedItems
			Dim bAdd As Boolean = True
			If Opt.bAlbumArtInfoCopyIncludeNoInfo = False Then
				If itm.SubItems(1).Text = "" Then bAdd = False
			End If
			If bAdd Then
				If Opt.bAlbumArtInfoCopyIncludeName Then sInfo &= itm.Text & " : "
				sInfo &= itm.SubItems(1).Text & vbCrLf
			End If
		Next
		Clipboard.SetDataObject(sInfo, True)
	End Sub

	Private Sub mnInfoCopyIncludeName_Click(sender As Object, e As EventArgs) Handles mnInfoCopyIncludeName.Click
		' The menu item toggles its own mark, and the new state is stored at once.
		mnInfoCopyIncludeName.Checked = Not mnInfoCopyIncludeName.Checked
		Opt.bAlbumArtInfoCopyIncludeName = mnInfoCopyIncludeName.Checked
	End Sub

	Private Sub mnInfoCopyIncludeNoInfo_Click(sender As Object, e As EventArgs) Handles mnInfoCopyIncludeNoInfo.Click
		mnInfoCopyIncludeNoInfo.Checked = Not mnInfoCopyIncludeNoInfo.Checked
		Opt.bAlbumArtInfoCopyIncludeNoInfo = mnInfoCopyIncludeNoInfo.Checked
	End Sub

	''' <summary>
	''' Writes the checked info beside each image path of the album selected in LV, adding .txt to
	''' the path. Songs that share an image path produce one file, since dImage records each path
	''' already handled.
	''' </summary>
	Private Sub mnInfoSave_Click(sender As Object, e As EventArgs) Handles mnInfoSave.Click
		Dim LVI As ListViewItem = Nothing
		If LV.SelectedItems.Count > 0 Then LVI = LV.SelectedItems(0)
		Dim LVW As ListViewItem = Nothing
		If LVWeb.SelectedItems.Count > 0 Then LVW = LVWeb.SelectedItems(0)
		If LVI Is Nothing Or LVW Is Nothing Then Exit Sub
		Dim sID As String = LVI.Tag.Substring(6, LVI.Tag.Length - 6)
		Dim AA As clsAlbumData = dAlbums(sID)
		Dim AAO As clsAlbumArtOption = Opt.AlbumArt(Opt.lAlbumArtIndex)

		Dim dImage As New Dictionary(Of String, String)
		Dim sURL As String = LVW.Tag
		Dim dtRelease As Date = GetReleaseDate(AA, sURL)
		For Each n As Integer In AA.dSongFile.Keys
			Dim SF As clsAlbumData.clsSongFile = AA.dSongFile(n)
			Dim sImageFile As String = AA.GetImagePath(True, SF)
			sImageFile &= ".txt"
			If dImage.ContainsKey(sImageFile) = True Then
			Else
				' Paths starting with %itunes% or %mdamky%, in any letter case, get no file but
				' are still recorded in dImage.
				If sImageFile.ToLower.StartsWith("%itunes%") = False And sImageFile.ToLower.StartsWith("%mdamky%") = False Then
					If dImage.ContainsKey(sImageFile) = False Then SaveInfo(sImageFile)
					' A shared timestamp takes precedence. Otherwise the release date for the
					' selected web result is applied, unless GetReleaseDate returned the default
					' Date value.
					If AAO.bSameTimeStamp Then
						SameTimeStamp(sImageFile, AA)
					ElseIf AAO.bTimeStampToReleaseDate AndAlso dtRelease <> Nothing Then
						CopyTimeStamp(dtRelease, sImageFile)
					End If
				End If
				dImage.Add(sImageFile, "")
			End If
		Next
	End Sub

	''' <summary>
	''' Formats each checked LVInfo row as its value from column 1, putting "Name : " in front when
	''' bAlbumArtInfoCopyIncludeName is set. Rows with an empty value are skipped unless
	''' bAlbumArtInfoCopyIncludeNoInfo is set. For example, Title = X and an empty Artist give
	''' "Title : X" plus CRLF when names are on and empty values are off.
	''' </summary>
	Private Function GetInfoChecked() As String
		GetInfoChecked = ""
		Dim sInfo As String = ""
		For Each itm As ListViewItem In LVInfo.CheckedItems
			Dim bAdd As Boolean = True
			If Opt.bAlbumArtInfoCopyIncludeNoInfo = False Then
				If itm.SubItems(1).Text = "" Then bAdd = False
			End If
			If bAdd Then
				If Opt.bAlbumArtInfoCopyIncludeName Then sInfo &= itm.Text & " : "
				sInfo &= itm.SubItems(1).Text & vbCrLf
			End If
		Next
		Return sInfo
	End Function
	''' <summary>
	''' Takes values from the given search result instead of the list, looked up by each checked
	''' row's name. A name not in the Select Case yields an empty value, and a null result falls
	''' back to the list-based overload.
	''' </summary>
	Private Function GetInfoChecked(ByRef C As clsAlbumSearchResult) As String
		GetInfoChecked = ""
		If C Is Nothing Then Return GetInfoChecked()
		Dim sInfo As String = ""
		For Each itm As ListViewItem In LVInfo.CheckedItems
			Dim bAdd As Boolean = True
			Dim sItem As String = ""
			Select Case itm.Text
				Case "Site" : sItem = C.Site
				Case "Title" : sItem = C.Title
				Case "Artist" : sItem = C.Artist
				' Given as width×height, e.g. 500×500, only when bImageFound is set; otherwise the
				' value is empty.
				Case "ImageSize" : sItem = IIf(C.bImageFound, C.MaxImageSize.Width.ToString & "×" & C.MaxImageSize.Height.ToString, "")
				Case "Binding" : sItem = C.Binding
				Case "Format" : sItem = C.Format
				Case "NumberOfDiscs" : sItem = C.NumberOfDiscs
				Case "ReleaseDate" : sItem = C.ReleaseDate
				Case "RunningTime" : sItem = C.RunningTime
				Case "Price" : sItem = C.FormattedPrice
				Case "Label" : sItem = C.Label
				Case "EAN" : sItem = C.EAN
				Case "ASIN" : sItem = C.ASIN
			End Select
			If Opt.bAlbumArtInfoCopyIncludeNoInfo = False Then
				If sItem = "" Then bAdd = False
			End If
			If bAdd Then
				If Opt.bAlbumArtInfoCopyIncludeName Then sInfo &= itm.Text & " : "
				sInfo &= sItem & vbCrLf
			End If
		Next
		Return sInfo
	End Function

	Private Sub SaveInfo(sFil As String, Optional cASR As clsAlbumSearchResult = Nothing)
		' Code page 932 (Shift_JIS) is the default. lSaveCharType 1 or 3 selects 1200 (UTF-16
		' little endian), 2 or 4 selects 65001 (UTF-8), and any other value keeps 932.
		Dim [Char] As Encoding = Encoding.GetEncoding(932)
		If Opt.lSaveCharType = 0 Then
			[Char] = Encoding.GetEncoding(932)
		ElseIf Opt.lSaveCharType = 1 Or Opt.lSaveCharType = 3 Then
			[Char] = Encoding.GetEncoding(1200)
		ElseIf Opt.lSaveCharType = 2 Or Opt.lSaveCharType = 4 Then
			[Char] = Encoding.GetEncoding(65001)
		End If

		' When cASR is omitted, as both callers in this class do, the list-based text is written;
		' empty text writes no file.
		Dim sInfo As String = GetInfoChecked(cASR)
		If sInfo > "" Then
			' Write errors are swallowed, so a failed save leaves no file and shows no message.
			Try
				File.WriteAllText(sFil, sInfo, [Char])
			Catch ex As Exception
			End Try
		End If
	End Sub

	''' <summary>
	''' Both a selected album and a selected web result are required, even though the text comes
	''' from LVInfo alone. Checking sInfo first keeps the save dialog from opening when there is
	''' nothing to write.
	''' </summary>
	Private Sub mnInfoSaveA_Click(sender As Object, e As EventArgs) Handles mnInfoSaveA.Click
		Dim LVI As ListViewItem = Nothing
		If LV.SelectedItems.Count > 0 Then LVI = LV.SelectedItems(0)
		Dim LVW As ListViewItem = Nothing
		If LVWeb.SelectedItems.Count > 0 Then LVW = LVWeb.SelectedItems(0)
		If LVI Is Nothing Or LVW Is Nothing Then Exit Sub
		Dim sInfo As String = GetInfoChecked()
		If sInfo > "" Then
			SFD.Filter = "*.txt|*.txt"
			SFD.FileName = ""
			If SFD.ShowDialog = Windows.Forms.DialogResult.OK Then
				SaveInfo(SFD.FileName)
			End If
		End If
	End Sub

	Private Sub tbSearch_ButtonClick(sender As Object, e As EventArgs) Handles tbSearch.ButtonClick
	End Sub

End Class
