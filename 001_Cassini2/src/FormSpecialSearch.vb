''' <summary>
''' Dialog for a special lyrics search. The user picks a search field, sees the sites that support
''' it, ticks the ones to use and types a keyword. Showing the dialog fills the field choices, and
''' that builds the site list from Opt.dSite. Searching writes the mode, keyword, site choices and
''' narrowing option back to Opt, sets the global bSpecialSearchMode and closes the dialog.
''' </summary>
Public Class FormSpecialSearch

    Private Sub cmbItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbItem.SelectedIndexChanged


        lstSite.Items.Clear()

        Dim tmp As clsSite
        Dim lvi As ListViewItem
        ' The list is rebuilt from scratch for each selection. The site named "歌詞サク" is never
        ' listed. Other sites appear only when their flag for the chosen field is set. Each item's
        ' Name holds the dictionary key so cmdSearch_Click can look the site up again.
        For Each key As Object In Opt.dSite.Keys
            tmp = Opt.dSite(CStr(key))
            If tmp.sName <> "歌詞サク" Then
                'リスト項目,、作成
                Select Case cmbItem.Text
                    Case "歌い出し"
                        If tmp.bFirstofLyrics = True Then
                            lvi = lstSite.Items.Add(tmp.sName)
                            lvi.Name = CStr(key)
                            lvi.Checked = tmp.bUse
                        End If

                    Case "歌詞の一部"
                        If tmp.bAPartofLyrics = True Then
                            lvi = lstSite.Items.Add(tmp.sName)
                            lvi.Name = CStr(key)
                            lvi.Checked = tmp.bUse
                        End If
                    Case "作詞者名"
                        If tmp.bLyricsWriter = True Then
                            lvi = lstSite.Items.Add(tmp.sName)
                            lvi.Name = CStr(key)
                            lvi.Checked = tmp.bUse
                        End If


                    Case "作曲者名"
                        If tmp.bMusicWriter = True Then
                            lvi = lstSite.Items.Add(tmp.sName)
                            lvi.Name = CStr(key)
                            lvi.Checked = tmp.bUse
                        End If

                End Select

            End If
        Next
    End Sub

    Private Sub cmbItem_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbItem.TextChanged

    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        txtKeyword.Text = Trim(txtKeyword.Text)
        ' An empty keyword leaves the dialog open and shows no message.
        If txtKeyword.Text = "" Then
            '閉じないよ-
        Else
            If lstSite.CheckedItems.Count = 0 Then
                MsgBox("最低1つ検索サイトにチェックを付けてください", MsgBoxStyle.Exclamation)
            Else


                bSpecialSearchMode = True
                ' Combo index 0 to 3 is stored as mode 1 to 4.
                Opt.lSpecialSearchMode = cmbItem.SelectedIndex + 1
                Opt.sSpecialSearchKeyword = txtKeyword.Text
                ' Only listed sites have bUse updated; sites not shown keep their earlier setting.
                For Each lvi As ListViewItem In lstSite.Items
                    Opt.dSite(lvi.Name).bUse = lvi.Checked
                Next

                Opt.bSpecialEx = chkShiborikomi.Checked

                Me.Close()
            End If
        End If

    End Sub

    Private Sub FormSpecialSearch_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        lstSite.Items.Clear()
        cmbItem.Items.Clear()
        cmbItem.Items.Add("歌い出し")
        cmbItem.Items.Add("歌詞の一部")
        cmbItem.Items.Add("作詞者名")
        cmbItem.Items.Add("作曲者名")
        ' Items.Clear reset the index to -1, so setting it to 0 raises SelectedIndexChanged and
        ' fills the site list.
        cmbItem.SelectedIndex = 0
        chkShiborikomi.Text = "さらにタイトルと" & vbNewLine & "アーティストで絞り込む"
        chkShiborikomi.Enabled = True
        ' Narrowing by title and artist is unchecked and disabled when both fields on FormMain are
        ' empty.
        If FormMain.txtArtist.Text = "" And FormMain.txtTitle.Text = "" Then
            chkShiborikomi.Checked = False
            chkShiborikomi.Enabled = False
        End If
        txtKeyword.Text = ""
        txtKeyword.Select()

    End Sub
    
End Class
