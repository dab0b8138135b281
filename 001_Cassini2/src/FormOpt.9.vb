' Event handlers for part of an options form: they edit a title-replacement table, two ordered
' lists for album-art pictures, and several option checkboxes whose enabled or checked state
' depends on other controls. The replacement table is held twice, in the dictionary dStrReplace
' and in the LVReplace rows, and every handler that changes one changes the other so that each
' row's Text stays a dictionary key. Picture paths are checked by CheckPathValidate before they
' are added or modified. The shared flag bLoad lets code rewrite LVReadInfo checkboxes without
' LVReadInfo_ItemChecked stepping in.
Imports System.Web.HttpUtility
Imports System.IO
Imports System.Text

Partial Public Class FormOpt
    Inherits System.Windows.Forms.Form

    'タイトル置換

    Private Sub btnReplaceAdd_Click(sender As Object, e As EventArgs) Handles btnReplaceAdd.Click
        Dim lvi As ListViewItem
        Dim sOld As String
        Dim sNew As String

        sOld = txtReplaceOld.Text
        If sOld = "" Then
            MsgBox("置換前文字が入力されていません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If dStrReplace.ContainsKey(sOld) Then
            MsgBox("その置換前文字はすでに登録されています", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        sNew = txtReplaceNew.Text
        If sOld = sNew Then
            MsgBox("置換前後の文字が同じです", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The dictionary is updated before the row is added, so a failed Add throws before the
        ' list and the dictionary can drift apart.
        dStrReplace.Add(sOld, sNew)

        lvi = LVReplace.Items.Add(sOld)
        lvi.SubItems.Add(sNew)
        lvi.Selected = True
    End Sub

    ''' <summary>
    ''' Edits the selected row in place. Its Text is the dictionary key, so the two cases below
    ''' differ only in whether the key itself changes.
    ''' </summary>
    Private Sub btnReplaceChange_Click(sender As Object, e As EventArgs) Handles btnReplaceChange.Click
        Dim lvi As ListViewItem
        Dim sOld, sNew As String

        If LVReplace.SelectedItems.Count = 0 Then Exit Sub
        lvi = LVReplace.SelectedItems(0)

        sOld = txtReplaceOld.Text
        sNew = txtReplaceNew.Text

        If sOld = "" Then
            MsgBox("置換前文字が入力されていません", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If sOld = sNew Then
            MsgBox("置換前後の文字が同じです", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Key unchanged: only the value needs overwriting, and no duplicate check is needed.
        If lvi.Text = sOld Then
            dStrReplace(sOld) = sNew
            lvi.SubItems(1).Text = sNew
        Else
            ' Key renamed: the new key must not collide with another row. The old key is removed
            ' before the new one is added, so the row keeps its place in the list while the
            ' dictionary entry moves to the end of its enumeration order.
            If dStrReplace.ContainsKey(sOld) Then
                MsgBox("その置換前文字はすでに登録されています", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                dStrReplace.Remove(lvi.Text)
                dStrReplace.Add(sOld, sNew)
                lvi.Text = sOld
                lvi.SubItems(1).Text = sNew
            End If
        End If
    End Sub

    Private Sub btnReplaceDelete_Click(sender As Object, e As EventArgs) Handles btnReplaceDelete.Click
        Dim lvi As ListViewItem

        If LVReplace.SelectedItems.Count = 0 Then Exit Sub
        lvi = LVReplace.SelectedItems(0)

        If MsgBox("選択した置換を削除していいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub

        ' The ContainsKey guard means a row with no matching key is still removed from the list
        ' without an error.
        If dStrReplace.ContainsKey(lvi.Text) Then dStrReplace.Remove(lvi.Text)
        lvi.Remove()
        txtReplaceOld.Text = ""
        txtReplaceNew.Text = ""
    End Sub

    Private Sub btnReplaceDeleteAll_Click(sender As Object, e As EventArgs) Handles btnReplaceDeleteAll.Click
        If LVReplace.Items.Count = 0 Then Exit Sub

        ' DefaultButton2 makes Cancel the default, so pressing Enter does not wipe the table.
        If MsgBox("すべての置換を削除していいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub

        dStrReplace.Clear()
        LVReplace.Items.Clear()
        txtReplaceOld.Text = ""
        txtReplaceNew.Text = ""
    End Sub

    Private Sub chkReplaceString_CheckedChanged(sender As Object, e As EventArgs) Handles chkReplaceString.CheckedChanged
        grpReplaceString.Enabled = chkReplaceString.Checked
    End Sub

    ''' <summary>
    ''' Replaces the whole table with a built-in preset held as a URL-encoded Shift-JIS string. Each
    ''' decoded character alternates between being an old-text key and a new-text value. Decoding
    ''' happens before the confirmation prompt, so cancelling leaves the current table untouched.
    ''' </summary>
    Private Sub btnReplaceNormalNarrow_Click(sender As Object, e As EventArgs) Handles btnReplaceNormalNarrow.Click
        Dim bKey As Boolean = True
        Dim b() As Byte
        Dim s, sOld, sNew As String

        'ブラウザでは %81%40 のようなコードをurlデコードすること
        s = "%81%40%20%81I!%81h%22%81g%22%81%94%23%81%90%24%81%93%25%81%95%26%81f'%81i(%81j)%81%5E%2F%81%96*%81%7C-%81%7B%2B%81%81%3D%81P~%81O%5E%81b%7C%81%8F%5C%81%97%40%81M%60%81o%7B%81m%5B%81G%3B%81F%3A%81p%7D%81n%5D%81%83%3C%81%84%3E%81H%3F%81Q_%81C%2C%81D.%81%5E%2F"
        ' The text is URL-decoded as Shift-JIS, then turned back into Shift-JIS bytes and read
        ' with the system default encoding. The resulting characters therefore depend on that
        ' default code page.
        s = UrlDecode(s, Encoding.GetEncoding("shift-jis"))

        b = Encoding.GetEncoding("shift-jis").GetBytes(s)
        s = System.Text.Encoding.Default.GetString(b)

        If MsgBox("記号を半角化する標準の設定にしていいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Cancel Then Exit Sub

        dStrReplace.Clear()
        LVReplace.Items.Clear()

        sOld = ""
        sNew = ""
        ' Iterating a String yields Chars, and each one is widened to a one-character String. Even
        ' positions become keys and odd positions become values. If the length is odd, the final
        ' key never gets a value and is dropped.
        For Each ss As String In s
            If bKey Then
                sOld = ss
                bKey = False
            Else
                sNew = ss
                ' The encoded table contains a repeated pair, and a key may appear twice. This
                ' guard keeps the first value seen and stops Dictionary.Add from throwing.
                If Not dStrReplace.ContainsKey(sOld) Then dStrReplace.Add(sOld, sNew)
                bKey = True
            End If
        Next

        Dim lvi As ListViewItem
        Dim sItem As String
        ' Rows are rebuilt from the dictionary, so the list shows the pairs in dictionary
        ' enumeration order.
        For Each sItem In dStrReplace.Keys
            lvi = LVReplace.Items.Add(sItem)
            lvi.SubItems.Add(dStrReplace(sItem))
        Next
    End Sub

    ''' <summary>
    ''' Uses the same decode, confirmation and even/odd pairing as the narrow preset. Only the
    ''' encoded table and the prompt differ.
    ''' </summary>
    Private Sub btnReplaceNormalWide_Click(sender As Object, e As EventArgs) Handles btnReplaceNormalWide.Click
        Dim bKey As Boolean = True
        Dim b() As Byte
        Dim s, sOld, sNew As String

        s = "%20%81%40!%81I%22%81h%23%81%94%24%81%90%25%81%93%26%81%95'%81f(%81i)%81j%2F%81%5E*%81%96-%81%7C%2B%81%7B%3D%81%81~%81P%5E%81O%7C%81b%5C%81%8F%40%81%97%60%81M%7B%81o%5B%81m%3B%81G%3A%81F%7D%81p%5D%81n%3C%81%83%3E%81%84%3F%81H_%81Q%2C%81C.%81D%2F%81%5E"
        s = UrlDecode(s, Encoding.GetEncoding("shift-jis"))

        b = System.Text.Encoding.GetEncoding("shift-jis").GetBytes(s)
        s = System.Text.Encoding.Default.GetString(b)

        If MsgBox("記号を全角化する標準の設定にしていいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Cancel Then Exit Sub

        dStrReplace.Clear()
        LVReplace.Items.Clear()

        sOld = ""
        sNew = ""
        For Each ss As String In s
            If bKey Then
                sOld = ss
                bKey = False
            Else
                sNew = ss
                If Not dStrReplace.ContainsKey(sOld) Then dStrReplace.Add(sOld, sNew)
                bKey = True
            End If
        Next

        Dim lvi As ListViewItem
        Dim sItem As String
        For Each sItem In dStrReplace.Keys
            lvi = LVReplace.Items.Add(sItem)
            lvi.SubItems.Add(dStrReplace(sItem))
        Next
    End Sub

    Private Sub ReplaceString_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkReplaceString.HelpRequested, grpReplaceString.HelpRequested
        ' Opens topic 10137 of the help file named by sHelp, with a throwaway Control as the
        ' parent.
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10137")
    End Sub

    Private Sub btnAlbumArt_Click(sender As Object, e As EventArgs) Handles btnAlbumArt.Click
        FormAlbumArtSetting.ShowDialog()
    End Sub

    Private Sub btnAlbumArt_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles btnAlbumArt.HelpRequested, grpAlbumArtPreview.HelpRequested, chkAlbumArtPreview.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10138")
    End Sub

    Private Sub chkAlbumArtPreview_CheckedChanged(sender As Object, e As EventArgs) Handles chkAlbumArtPreview.CheckedChanged
        grpAlbumArtPreview.Enabled = chkAlbumArtPreview.Checked
    End Sub

    ''' <summary>
    ''' Moves an extension up by swapping only the Text of the two adjacent rows, not the
    ''' ListViewItem objects. Moving the selection to the upper row makes the selection follow the
    ''' text.
    ''' </summary>
    Private Sub btnPicExtUp_Click(sender As Object, e As EventArgs) Handles btnPicExtUp.Click
        Dim lvi1, lvi2 As ListViewItem
        Dim s1, s2 As String
        Dim i1 As Integer

        If LVPicExt.SelectedItems.Count = 0 Then Exit Sub
        lvi1 = LVPicExt.SelectedItems(0)
        i1 = lvi1.Index
        s1 = lvi1.Text

        ' The first row cannot move up.
        If i1 = 0 Then Exit Sub

        lvi2 = LVPicExt.Items(i1 - 1)
        s2 = lvi2.Text

        lvi2.Text = s1
        lvi1.Text = s2
        lvi2.Selected = True
    End Sub

    Private Sub btnPicExtDown_Click(sender As Object, e As EventArgs) Handles btnPicExtDown.Click
        Dim lvi1, lvi2 As ListViewItem
        Dim s1, s2 As String
        Dim i1 As Integer

        If LVPicExt.SelectedItems.Count = 0 Then Exit Sub
        lvi1 = LVPicExt.SelectedItems(0)
        i1 = lvi1.Index
        s1 = lvi1.Text

        ' The last row cannot move down. A list with one row exits here too, because index 0 is at
        ' least Count - 1.
        If i1 >= (LVPicExt.Items.Count - 1) Then Exit Sub

        lvi2 = LVPicExt.Items(i1 + 1)
        s2 = lvi2.Text

        lvi2.Text = s1
        lvi1.Text = s2
        lvi2.Selected = True
    End Sub

    ''' <summary>
    ''' Uses the same Text-swap technique as the extension list, applied to the picture-path list.
    ''' </summary>
    Private Sub btnPicPathUp_Click(sender As Object, e As EventArgs) Handles btnPicPathUp.Click
        Dim lvi1, lvi2 As ListViewItem
        Dim s1, s2 As String
        Dim i1 As Integer

        If LVPicPath.SelectedItems.Count = 0 Then Exit Sub
        lvi1 = LVPicPath.SelectedItems(0)
        i1 = lvi1.Index
        s1 = lvi1.Text

        If i1 = 0 Then Exit Sub

        lvi2 = LVPicPath.Items(i1 - 1)
        s2 = lvi2.Text

        lvi2.Text = s1
        lvi1.Text = s2
        lvi2.Selected = True
    End Sub

    Private Sub btnPicPathDown_Click(sender As Object, e As EventArgs) Handles btnPicPathDown.Click
        Dim lvi1, lvi2 As ListViewItem
        Dim s1, s2 As String
        Dim i1 As Integer

        If LVPicPath.SelectedItems.Count = 0 Then Exit Sub
        lvi1 = LVPicPath.SelectedItems(0)
        i1 = lvi1.Index
        s1 = lvi1.Text

        If i1 >= (LVPicPath.Items.Count - 1) Then Exit Sub

        lvi2 = LVPicPath.Items(i1 + 1)
        s2 = lvi2.Text

        lvi2.Text = s1
        lvi1.Text = s2
        lvi2.Selected = True
    End Sub

    Private Sub btnPicPreviewBackGroundColor_Click(sender As Object, e As EventArgs) Handles btnPicPreviewBackGroundColor.Click
        ' The colour is stored in Opt as an ARGB Integer, so it round-trips through FromArgb and
        ' ToArgb.
        CLD.Color = Color.FromArgb(Opt.lAlbumArtPreviewBackGroundColor)
        If CLD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Opt.lAlbumArtPreviewBackGroundColor = CLD.Color.ToArgb
            ' The new colour is applied to the main form's preview controls at once, not when the
            ' options dialog closes.
            FormMain.picPreview.BackColor = System.Drawing.Color.FromArgb(Opt.lAlbumArtPreviewBackGroundColor)
            FormMain.SC4.BackColor = System.Drawing.Color.FromArgb(Opt.lAlbumArtPreviewBackGroundColor)
        End If
    End Sub

    Private Sub btnPicPathCode_Click(sender As Object, e As EventArgs) Handles btnPicPathCode.Click
        With btnPicPathCode
            ' Opens the tag menu at the centre of the button. CInt rounds half widths, for example
            ' 75 / 2 = 37.5 becomes 38.
            conTag.Show(btnPicPathCode, CInt(.Width / 2), CInt(.Height / 2))
        End With
    End Sub

    ''' <summary>
    ''' Shared handler for the tag menu items, told apart by the late-bound sender.name. mnSongFile
    ''' replaces the whole path text. Every other item inserts its token at the caret, overwriting
    ''' any selected text.
    ''' </summary>
    Private Sub mnSongFileName_Click(sender As Object, e As EventArgs) Handles mnSongEachFolderPath.Click, mnSongFileName.Click, mnAlbum.Click, mnArtist.Click, mnWMAlbumArtist.Click, mnTitle.Click, mnSongFile.Click
        With txtPicPath
            Dim s1, s2, s3 As String

            If sender.name = "mnSongFile" Then
                .Text = "%songfile%"
            Else
                s1 = ""
                Select Case sender.name
                    Case "mnSongFileName"
                        s1 = "%filename%"
                    Case "mnSongEachFolderPath"
                        s1 = "%folder%"
                    Case "mnAlbum"
                        s1 = "%album%"
                    Case "mnArtist"
                        s1 = "%artist%"
                    Case "mnWMAlbumArtist"
                        s1 = "%albumartist%"
                    Case "mnTitle"
                        s1 = "%title%"
                End Select

                ' Splits the text around the selection. For example, with "C:\Pics\x.jpg" and "x"
                ' selected (start 8, length 1), mnAlbum gives s2 "C:\Pics\" and s3 ".jpg", so the
                ' result is "C:\Pics\%album%.jpg".
                s2 = Microsoft.VisualBasic.Left(.Text, .SelectionStart)
                s3 = Microsoft.VisualBasic.Right(.Text, .TextLength - .SelectionStart - .SelectionLength)
                .Text = s2 & s1 & s3
                ' Puts the caret right after the inserted token, at 8 + 7 = 15 in that example, so
                ' tokens can be chained.
                .SelectionStart = s2.Length + s1.Length
            End If

            .Focus()
        End With
    End Sub

    Private Sub btnPicPathAdd_Click(sender As Object, e As EventArgs) Handles btnPicPathAdd.Click
        Dim lviAdd, lvi As ListViewItem

        ' The trimmed text is written back to the box, so the stored entry and the duplicate check
        ' both use the trimmed form.
        txtPicPath.Text = txtPicPath.Text.Trim
        If CheckPathValidate(txtPicPath.Text, True) = False Then
            MsgBox("画像パスが不正です", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        For Each lvi In LVPicPath.Items
            ' Duplicates are compared case-insensitively across every row in the list.
            If lvi.Text.ToLower = txtPicPath.Text.ToLower Then
                MsgBox("すでに登録済みです", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next

        lviAdd = LVPicPath.Items.Add(txtPicPath.Text)
        lviAdd.Selected = True
    End Sub

    ''' <summary>
    ''' Returns False for empty input or when there is no "\". It also returns False for a trailing
    ''' "\", for a file-name part made only of * and ?, for invalid path characters or wildcards in
    ''' the folder part, or for invalid characters left in the file name. "%songfile%" passes in any
    ''' letter case.
    ''' </summary>
    Private Function CheckPathValidate(sPath As String, Optional bAllowWildCard As Boolean = False) As Boolean
        'フォルダパスとファイル名のパスとして使える文字かどうか可能文字をチェックする
        Dim sDirPath, sFileName, sFileNameTemp As String
        Dim i As Integer
        Dim chInvalidChars() As Char
        Dim bValid As Boolean = True

        If sPath.ToLower = "%songfile%" Then Return True

        If sPath = "" Then Return False

        If sPath.Contains("\") = False Then Return False

        If sPath.EndsWith("\") Then Return False

        ' InStrRev is 1-based. For "C:\Pics\*.jpg", i is 8, so sDirPath is "C:\Pics" and sFileName
        ' is "*.jpg".
        i = InStrRev(sPath, "\")

        Try
            ' For a path starting with "\", i is 1 and sDirPath becomes empty. Any exception from
            ' Substring is caught below and gives False.
            sDirPath = sPath.Substring(0, i - 1)
            sFileName = sPath.Substring(i, sPath.Length - i)

            'ファイル名をモノホンのファイル名にする
            sFileNameTemp = sFileName
            sFileNameTemp = sFileNameTemp.Replace("*", "")
            sFileNameTemp = sFileNameTemp.Replace("?", "")
            ' With the wildcards removed, "*.jpg" leaves ".jpg" and passes, but "*" or "??" leaves
            ' "" and is rejected.
            If sFileNameTemp = "" Then
                'オールワイルドカードの場合は無効パス
                bValid = False
            Else
                '残りに使用できない文字があったら無効パス
                chInvalidChars = System.IO.Path.GetInvalidFileNameChars()
                If sFileNameTemp.IndexOfAny(chInvalidChars) >= 0 Then
                    bValid = False
                End If
            End If

            'フォルダパスの途中にワイルドカードは使えない
            chInvalidChars = System.IO.Path.GetInvalidPathChars
            If sDirPath.IndexOfAny(chInvalidChars) >= 0 Then
                bValid = False
            End If
            If sDirPath.Contains("*") Or sDirPath.Contains("?") Then
                bValid = False
            End If

            'ファイル名のワイルドカード以外に使えない文字があったら無効パス
            chInvalidChars = System.IO.Path.GetInvalidFileNameChars
            ' This block only runs when wildcards are not allowed. Both callers here pass True, so
            ' it is skipped for picture paths.
            If bAllowWildCard = False Then
                If sFileName.IndexOfAny(chInvalidChars) >= 0 Then
                    bValid = False
                Else
                    Dim sTemp As String
                    sTemp = Replace(sFileName, "*", "")
                    sTemp = Replace(sTemp, "?", "")
                    If sTemp.IndexOfAny(chInvalidChars) >= 0 Then
                        bValid = False
                    End If
                End If
            End If
        Catch ex As Exception
            bValid = False
        End Try

        Return bValid
    End Function

    ''' <summary>
    ''' Replaces the selected row's text after the same trim, validation and duplicate checks used
    ''' when adding. The duplicate loop also compares against the selected row itself.
    ''' </summary>
    Private Sub btnPicPathModify_Click(sender As Object, e As EventArgs) Handles btnPicPathModify.Click
        If LVPicPath.SelectedItems.Count = 0 Then Exit Sub

        Dim lvi1, lvi2 As ListViewItem
        lvi1 = LVPicPath.SelectedItems(0)

        txtPicPath.Text = txtPicPath.Text.Trim
        If CheckPathValidate(txtPicPath.Text, True) = False Then
            MsgBox("画像パスが不正です", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        For Each lvi2 In LVPicPath.Items
            If lvi2.Text.ToLower = txtPicPath.Text.ToLower Then
                MsgBox("すでに登録済みです", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next

        lvi1.Text = txtPicPath.Text
    End Sub

    Private Sub btnPicPathDelete_Click(sender As Object, e As EventArgs) Handles btnPicPathDelete.Click
        Dim lvi As ListViewItem

        If LVPicPath.SelectedItems.Count = 0 Then Exit Sub

        lvi = LVPicPath.SelectedItems(0)

        If MsgBox("選択されたパスを削除してもいいですか？", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Cancel Then Exit Sub

        lvi.Remove()
    End Sub

    ''' <summary>
    ''' Keeps the edit box in step with the selection, so Modify and Add start from the selected
    ''' path. The box is cleared when nothing is selected.
    ''' </summary>
    Private Sub LVPicPath_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles LVPicPath.ItemSelectionChanged
        If LVPicPath.SelectedItems.Count = 0 Then
            txtPicPath.Text = ""
        Else
            txtPicPath.Text = LVPicPath.SelectedItems(0).Text
        End If
    End Sub

    ''' <summary>
    ''' Normalises the seconds box. Blank becomes "0" and non-numeric input cancels validation,
    ''' which keeps focus in the box. Numbers are clamped to the range 0 to 2147483
    ''' (Integer.MaxValue \ 1000), a value that still fits in an Integer when multiplied by 1000.
    ''' </summary>
    Private Sub txtPicPreviewNextPicSec_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtPicPreviewNextPicSec.Validating
        Dim i As Integer

        With txtPicPreviewNextPicSec
            .Text = .Text.Trim
            If .Text = "" Then .Text = "0" : Exit Sub

            If Not IsNumeric(.Text) Then
                MsgBox("数字を入力してください", MsgBoxStyle.Exclamation)
                e.Cancel = True
                Exit Sub
            End If

            ' CInt uses banker's rounding, so "2.5" becomes 2 and "3.5" becomes 4. "5000000" is
            ' clamped to 2147483.
            i = CInt(Math.Max(Math.Min(CDbl(.Text), Integer.MaxValue \ 1000), Integer.MinValue))
            If i < 0 Then i = 0

            .Text = i.ToString
        End With
    End Sub

    ''' <summary>
    ''' The two tray options exclude each other. chkInvisibleAtMinimized is enabled only while one
    ''' of them is checked. Unchecking the other box fires its handler, which sees this box checked
    ''' and so does not disable the option.
    ''' </summary>
    Private Sub chkTaskTrayAlways_CheckedChanged(sender As Object, e As EventArgs) Handles chkTaskTrayAlways.CheckedChanged
        If chkTaskTrayAlways.Checked = True Then
            chkTaskTrayAtMinimized.Checked = False
            chkInvisibleAtMinimized.Enabled = True
            Exit Sub
        End If

        If chkTaskTrayAtMinimized.Checked = False Then
            chkInvisibleAtMinimized.Checked = False
            chkInvisibleAtMinimized.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of chkTaskTrayAlways_CheckedChanged, with the two tray checkboxes swapped.
    ''' </summary>
    Private Sub chkTaskTrayAtMinimized_CheckedChanged(sender As Object, e As EventArgs) Handles chkTaskTrayAtMinimized.CheckedChanged
        If chkTaskTrayAtMinimized.Checked = True Then
            chkTaskTrayAlways.Checked = False
            chkInvisibleAtMinimized.Enabled = True
            Exit Sub
        End If

        If chkTaskTrayAlways.Checked = False Then
            chkInvisibleAtMinimized.Checked = False
            chkInvisibleAtMinimized.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Enforces that at least one read-info row stays checked: if the last check is removed, the
    ''' first row is re-checked.
    ''' </summary>
    Private Sub LVReadInfo_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles LVReadInfo.ItemChecked
        'チェックのない項目はあり得ない
        Dim lviDummy As ListViewItem

        ' While bLoad is True the rule is suspended, so code can rewrite checkboxes step by step.
        If bLoad Then Exit Sub

        For Each lviDummy In LVReadInfo.Items
            If lviDummy.Checked = True Then Exit Sub
        Next

        LVReadInfo.Items(0).Checked = True
    End Sub

    ''' <summary>
    ''' Swaps text and checked state with the row above. bLoad is raised for the swap: with A
    ''' checked above an unchecked B, moving B up first sets A unchecked, which would briefly leave
    ''' nothing checked and force row 0 back on.
    ''' </summary>
    Private Sub btnReadInfoUp_Click(sender As Object, e As EventArgs) Handles btnReadInfoUp.Click
        Dim lvi1, lvi2 As ListViewItem
        Dim sTmp As String
        Dim bTmp As Boolean

        If LVReadInfo.SelectedItems.Count = 0 Then Exit Sub
        lvi1 = LVReadInfo.SelectedItems(0)

        If lvi1.Index = 0 Then Exit Sub

        lvi2 = LVReadInfo.Items(lvi1.Index - 1)
        sTmp = lvi2.Text
        bTmp = lvi2.Checked

        bLoad = True
        lvi2.Text = lvi1.Text
        lvi2.Checked = lvi1.Checked
        lvi1.Text = sTmp
        lvi1.Checked = bTmp
        lvi2.Selected = True
        bLoad = False
    End Sub

    ''' <summary>
    ''' Mirror of btnReadInfoUp_Click, swapping with the row below under the same bLoad protection.
    ''' </summary>
    Private Sub btnReadInfoDown_Click(sender As Object, e As EventArgs) Handles btnReadInfoDown.Click
        Dim lvi1, lvi2 As ListViewItem
        Dim sTmp As String
        Dim bTmp As Boolean

        If LVReadInfo.SelectedItems.Count = 0 Then Exit Sub
        lvi1 = LVReadInfo.SelectedItems(0)

        If lvi1.Index = (LVReadInfo.Items.Count - 1) Then Exit Sub

        lvi2 = LVReadInfo.Items(lvi1.Index + 1)
        sTmp = lvi2.Text
        bTmp = lvi2.Checked

        bLoad = True
        lvi2.Text = lvi1.Text
        lvi2.Checked = lvi1.Checked
        lvi1.Text = sTmp
        lvi1.Checked = bTmp
        lvi2.Selected = True
        bLoad = False
    End Sub

    Private Sub GroupBox10_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles GroupBox10.HelpRequested
        Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10092")
    End Sub

    Private Sub rdoTitleTopCut_CheckedChanged(sender As Object, e As EventArgs) Handles rdoTitleTopCutA.CheckedChanged, rdoTitleTopCutB.CheckedChanged
        ' Each panel is enabled only when its radio button is checked and the timing combo is past
        ' its first entry (index 0).
        pnlTitleTopCutA.Enabled = rdoTitleTopCutA.Checked And cmbTitleTopCutTiming.SelectedIndex > 0
        pnlTitleTopCutB.Enabled = rdoTitleTopCutB.Checked And cmbTitleTopCutTiming.SelectedIndex > 0
    End Sub

    Private Sub chkVersionCheck_CheckedChanged(sender As Object, e As EventArgs) Handles chkVersionCheck.CheckedChanged
        chkVersionCheckWeek.Enabled = chkVersionCheck.Checked
    End Sub

    ''' <summary>
    ''' Turning auto multi-save on also clears chkAutoStop and, with a notice, switches off lyrics
    ''' embedding. Turning it off changes nothing else.
    ''' </summary>
    Private Sub chkAutoMultiSave_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoMultiSave.CheckedChanged
        cmbAutoMultiSave.Enabled = chkAutoMultiSave.Checked
        If chkAutoMultiSave.Checked Then
            chkAutoStop.Checked = False
            If chkIncludingLyrics.Checked Then
                MsgBox("曲ファイルへの歌詞埋め込みをオフにします", MsgBoxStyle.Information)
                chkIncludingLyrics.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same dependencies as chkAutoMultiSave_CheckedChanged for the save-all option, which excludes
    ''' chkAllAutoStopSave.
    ''' </summary>
    Private Sub chkAutoMultiSaveAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAutoMultiSaveAll.CheckedChanged
        cmbAutoMultiSaveAll.Enabled = chkAutoMultiSaveAll.Checked
        If chkAutoMultiSaveAll.Checked Then
            chkAllAutoStopSave.Checked = False
            If chkIncludingLyrics.Checked Then
                MsgBox("曲ファイルへの歌詞埋め込みをオフにします", MsgBoxStyle.Information)
                chkIncludingLyrics.Checked = False
            End If
        End If
    End Sub

    Private Sub chkAllAutoStopSave_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllAutoStopSave.CheckedChanged
        ' Together with chkAutoMultiSaveAll_CheckedChanged, this makes the two options exclusive:
        ' checking either one unchecks the other.
        If chkAllAutoStopSave.Checked Then chkAutoMultiSaveAll.Checked = False
    End Sub

    Private Sub chkPerfectHitStringNum_CheckedChanged(sender As Object, e As EventArgs) Handles chkPerfectHitStringNum.CheckedChanged
        pnlPerfectHitStringNum.Enabled = chkPerfectHitStringNum.Checked
    End Sub

    Private Sub chkUseUtasuki_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseUtasuki.CheckedChanged
        btnUtasuki.Enabled = chkUseUtasuki.Checked
    End Sub

    Private Sub btnUtasuki_Click(sender As Object, e As EventArgs) Handles btnUtasuki.Click
        ' Opens the form as a modal dialog, blocking this form until it closes.
        FormUtasuki.ShowDialog()
    End Sub
End Class
