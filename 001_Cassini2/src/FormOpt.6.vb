' Event handlers for the options form: the Futai keyword list, the two start-character boxes, the
' cut-method presets, the site check list, two numeric text boxes, the lyrics-embedding checkboxes
' and F1 help. Keyword delete and move handlers change lstFutaiKeyword only; the reset also
' rebuilds Opt.dFutaiKeyword and then refills the list from it. The two start-character boxes
' share sFutaiCharaStock: Enter saves the text, and Validating puts it back when the cleaned text
' is empty. The site check rules read Opt.dSite and two Opt flags, and every check menu applies
' the same rules again.
Partial Public Class FormOpt
    Inherits System.Windows.Forms.Form

    Private Sub mnDelFutaiKeyword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnDelFutaiKeyword.Click
        ' Removes only the item at SelectedIndex, so it acts on the first selected entry; with no
        ' selection it does nothing.
        If lstFutaiKeyword.SelectedItems.Count = 0 Then Exit Sub
        lstFutaiKeyword.Items.RemoveAt(lstFutaiKeyword.SelectedIndex)
    End Sub

    Private Sub mnDownFutaiKeyword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnDownFutaiKeyword.Click
        With lstFutaiKeyword
            If .SelectedItems.Count = 0 Then Exit Sub
            Dim iPos As Integer
            iPos = .SelectedIndex
            ' The last item cannot move down. Without this guard, iPos + 1 would index past the
            ' end of the list.
            If iPos = .Items.Count - 1 Then Exit Sub
            ' The move swaps the two item values in place rather than removing and inserting. For
            ' example, at index 2 of five items, items 2 and 3 trade places and the selection
            ' follows to index 3, so repeated clicks keep moving the same keyword.
            Dim sTemp As String = .Items.Item(iPos + 1)
            .Items.Item(iPos + 1) = .Items.Item(iPos)
            .Items.Item(iPos) = sTemp
            .SelectedIndex = iPos + 1
        End With

    End Sub

    Private Sub mnUpFutaiKeyword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnUpFutaiKeyword.Click
        With lstFutaiKeyword
            If .SelectedItems.Count = 0 Then Exit Sub
            Dim iPos As Integer
            iPos = .SelectedIndex
            ' Index 0 is already at the top, and iPos - 1 would be -1.
            If iPos = 0 Then Exit Sub
            ' Mirrors the move-down swap. At index 3, items 2 and 3 exchange values and the
            ' selection moves to index 2.
            Dim sTemp As String = .Items.Item(iPos - 1)
            .Items.Item(iPos - 1) = .Items.Item(iPos)
            .Items.Item(iPos) = sTemp
            .SelectedIndex = iPos - 1
        End With

    End Sub

    Private Sub mnNormalFutaiKeyword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnNormalFutaiKeyword.Click
        ' If the user picks Cancel, both the list and Opt.dFutaiKeyword stay untouched.
        If MsgBox("初期状態に戻していいですか？", CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation, MsgBoxStyle)) = MsgBoxResult.Cancel Then Exit Sub
        ' Unlike the delete and move handlers, this writes straight into the shared
        ' Opt.dFutaiKeyword, replacing its contents with eighteen default entries keyed 1 to 18.
        Opt.dFutaiKeyword.Clear()
        Opt.dFutaiKeyword.Add(1, "instrumental version")
        Opt.dFutaiKeyword.Add(2, "instrumental ver.")
        Opt.dFutaiKeyword.Add(3, "instrumental")
        Opt.dFutaiKeyword.Add(4, "inst.")
        Opt.dFutaiKeyword.Add(5, "inst")
        Opt.dFutaiKeyword.Add(6, "オリジナルカラオケ")
        Opt.dFutaiKeyword.Add(7, "オリジナル・カラオケ")
        Opt.dFutaiKeyword.Add(8, "オリジナル カラオケ")
        Opt.dFutaiKeyword.Add(9, "original karaoke")
        Opt.dFutaiKeyword.Add(10, "karaoke")
        Opt.dFutaiKeyword.Add(11, "カラオケ")
        Opt.dFutaiKeyword.Add(12, "off vocal")
        Opt.dFutaiKeyword.Add(13, "less vocal")
        Opt.dFutaiKeyword.Add(14, "vocal less")
        Opt.dFutaiKeyword.Add(15, "back track")
        Opt.dFutaiKeyword.Add(16, "without vocal")
        Opt.dFutaiKeyword.Add(17, "backing track")
        Opt.dFutaiKeyword.Add(18, "voiceless")

        ' The list box is rebuilt from the dictionary rather than filled separately, so both end
        ' up holding the same eighteen values.
        lstFutaiKeyword.Items.Clear()
        Dim iPos As Integer

        ' Items are added in the dictionary's key enumeration order; for these freshly added keys
        ' that runs from 1 to 18.
        For Each iPos In Opt.dFutaiKeyword.Keys
            lstFutaiKeyword.Items.Add(Opt.dFutaiKeyword.Item(iPos))
        Next

    End Sub

    Private Sub cmdFutaiCharacterNormal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFutaiCharacterNormal.Click
        ' On OK, both start-character boxes receive their default strings. The first box's default
        ' contains a doubled quote, which adds one literal quote character.
        If MsgBox("初期状態に戻していいですか？", CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation, MsgBoxStyle)) = MsgBoxResult.Cancel Then Exit Sub
        txtFutaiCharacter.Text = "([{<-/～" & """" & "―「『…【〔〈《"
        txtFutaiCharacterArtist.Text = "([{<「『【〔〈《"

    End Sub

    Private Sub txtFutaiCharacter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFutaiCharacter.Enter, txtFutaiCharacterArtist.Enter
        ' Shared by both start-character boxes. The text is read through late binding on sender
        ' and kept so that either Validating handler can restore it.
        sFutaiCharaStock = sender.Text
    End Sub

    Private Sub txtFutaiCharacter_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFutaiCharacter.Validating
        Dim sTemp As String
        ' Cleans the text before checking it: HanZenKaku is called with True, and the result is
        ' lowercased and trimmed. Then every half-width space is removed, including spaces between
        ' characters.
        sTemp = Trim(LCase(FormMain.HanZenKaku(txtFutaiCharacter.Text, True)))
        sTemp = Replace(sTemp, " ", "")

        ' An empty result is rejected. The box gets back the text it had on entry, and e.Cancel
        ' keeps focus in the box until it is valid.
        If sTemp = "" Then
            MsgBox("付帯情報開始文字が空です", MsgBoxStyle.Exclamation)
            txtFutaiCharacter.Text = sFutaiCharaStock
            e.Cancel = True
            Exit Sub
        End If
        ' The dictionary acts as a seen-set: each character is added only the first time it
        ' appears. Mid is 1-based, so iChara runs from 1 to Length.
        Dim dTemp As New Dictionary(Of String, String)
        Dim iChara As Integer
        For iChara = 1 To sTemp.Length
            If dTemp.ContainsKey(Mid(sTemp, iChara, 1)) = False Then
                dTemp.Add(Mid(sTemp, iChara, 1), Mid(sTemp, iChara, 1))
            End If
        Next

        ' The text is rebuilt from the dictionary keys, so each character appears once. For
        ' example, "((<-" becomes "(<-" and is written back to the box.
        sTemp = ""
        For Each dTempKey As String In dTemp.Keys
            sTemp = sTemp & dTempKey
        Next

        txtFutaiCharacter.Text = sTemp
    End Sub

    Private Sub cmdFutaiKeyword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFutaiKeyword.Click
        ' Opens the button's own ContextMenuStrip at the mouse cursor's screen position. This
        ' relies on a ContextMenuStrip being assigned to the button.
        cmdFutaiKeyword.ContextMenuStrip.Show(System.Windows.Forms.Cursor.Position.X, System.Windows.Forms.Cursor.Position.Y)
    End Sub

    Private Sub cmdFutaiCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFutaiCut.Click
        cmdFutaiCut.ContextMenuStrip.Show(System.Windows.Forms.Cursor.Position.X, System.Windows.Forms.Cursor.Position.Y)
    End Sub

    Private Sub txtFutaiCharacterArtist_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtFutaiCharacterArtist.Validating
        Dim sTemp As String
        ' Same cleaning, empty check and duplicate removal as the first box, applied to the artist
        ' box. The saved text comes from the same shared sFutaiCharaStock.
        sTemp = Trim(LCase(FormMain.HanZenKaku(txtFutaiCharacterArtist.Text, True)))
        sTemp = Replace(sTemp, " ", "")

        If sTemp = "" Then
            MsgBox("付帯情報開始文字が空です", MsgBoxStyle.Exclamation)
            txtFutaiCharacterArtist.Text = sFutaiCharaStock
            e.Cancel = True
            Exit Sub
        End If
        ' Keeps the first occurrence of each character. For example, "「「(" ends up as "「(".
        Dim dTemp As New Dictionary(Of String, String)
        Dim iChara As Integer
        For iChara = 1 To sTemp.Length
            If dTemp.ContainsKey(Mid(sTemp, iChara, 1)) = False Then
                dTemp.Add(Mid(sTemp, iChara, 1), Mid(sTemp, iChara, 1))
            End If
        Next

        sTemp = ""
        For Each dTempKey As String In dTemp.Keys
            sTemp = sTemp & dTempKey
        Next

        txtFutaiCharacterArtist.Text = sTemp

    End Sub

    Private Sub mnFutaiCutNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnFutaiCutNormal.Click
        ' Preset: the button-method pair is set to index 0, and the other four pairs take non-zero
        ' indexes. The title combo is set to 2 where its artist counterpart is set to 1, and to 1
        ' where the artist is set to 0.
        cmbFButtonMethod.SelectedIndex = 0
        cmbFButtonMethodArtist.SelectedIndex = 0
        cmbFPrevMethod.SelectedIndex = 2
        cmbFPrevMethodArtist.SelectedIndex = 1
        cmbFAfterMethod.SelectedIndex = 1
        cmbFAfterMethodArtist.SelectedIndex = 0
        cmbFAllPrevMethod.SelectedIndex = 2
        cmbFAllPrevMethodArtist.SelectedIndex = 1
        cmbFAllAfterMethod.SelectedIndex = 1
        cmbFAllAfterMethodArtist.SelectedIndex = 0
    End Sub

    Private Sub mnFutaiCutNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnFutaiCutNone.Click
        ' Preset that puts all ten combos at index 0.
        cmbFButtonMethod.SelectedIndex = 0
        cmbFButtonMethodArtist.SelectedIndex = 0
        cmbFPrevMethod.SelectedIndex = 0
        cmbFPrevMethodArtist.SelectedIndex = 0
        cmbFAfterMethod.SelectedIndex = 0
        cmbFAfterMethodArtist.SelectedIndex = 0
        cmbFAllPrevMethod.SelectedIndex = 0
        cmbFAllPrevMethodArtist.SelectedIndex = 0
        cmbFAllAfterMethod.SelectedIndex = 0
        cmbFAllAfterMethodArtist.SelectedIndex = 0
    End Sub

    Private Sub mnFutaiCutAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnFutaiCutAll.Click
        ' Preset that zeroes the button, prev and after pairs but gives the two "All" pairs the
        ' same indexes as the normal preset.
        cmbFButtonMethod.SelectedIndex = 0
        cmbFButtonMethodArtist.SelectedIndex = 0
        cmbFPrevMethod.SelectedIndex = 0
        cmbFPrevMethodArtist.SelectedIndex = 0
        cmbFAfterMethod.SelectedIndex = 0
        cmbFAfterMethodArtist.SelectedIndex = 0
        cmbFAllPrevMethod.SelectedIndex = 2
        cmbFAllPrevMethodArtist.SelectedIndex = 1
        cmbFAllAfterMethod.SelectedIndex = 1
        cmbFAllAfterMethodArtist.SelectedIndex = 0
    End Sub

    Private Sub LVSite_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles LVSite.HelpRequested
        ' Each help handler passes a new Control as the parent and opens the topic with the given
        ' ID in the file named by sHelp. Topic IDs are passed as strings.
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20011")
    End Sub

    ''' <summary>
    ''' One handler serves several controls, so F1 on any of them opens the same topic.
    ''' </summary>
    Private Sub GroupBox2_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles GroupBox2.HelpRequested, Label4.HelpRequested, optKeyword1.HelpRequested, optKeyword2.HelpRequested, optKeyword3.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20021")

    End Sub

    Private Sub txtMaxPage_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxPage.Enter


    End Sub

    Private Sub chkRestrictMaxPage_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkRestrictMaxPage.HelpRequested, lblMaxPage.HelpRequested, txtMaxPage.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20022")
    End Sub

    Public Sub chkSelectNewSearchResult_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkSelectNewSearchResult.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10165")
    End Sub

    Private Sub chkAutoStop_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkAutoStop.HelpRequested, chkAutoSave.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20023")

    End Sub

    ''' <summary>
    ''' Every control in the cut-method area, including the preset button, shares this topic.
    ''' </summary>
    Private Sub Label8_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Label8.HelpRequested, PictureBox1.HelpRequested, Label9.HelpRequested, Label10.HelpRequested, cmbFButtonMethod.HelpRequested, cmbFPrevMethod.HelpRequested, Label11.HelpRequested, cmbFAllPrevMethod.HelpRequested, TableLayoutPanel2.HelpRequested, cmbFAfterMethod.HelpRequested, cmbFAfterMethodArtist.HelpRequested, Label12.HelpRequested, Label13.HelpRequested, Label14.HelpRequested, cmbFButtonMethodArtist.HelpRequested, cmbFPrevMethodArtist.HelpRequested, cmbFAllPrevMethodArtist.HelpRequested, Label15.HelpRequested, Label16.HelpRequested, Label17.HelpRequested, cmbFAllAfterMethod.HelpRequested, cmbFAllAfterMethodArtist.HelpRequested, cmdFutaiCut.HelpRequested, Label20.HelpRequested, Label21.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20031")
    End Sub

    Private Sub Label7_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Label7.HelpRequested, txtFutaiCharacter.HelpRequested, cmdFutaiCharacterNormal.HelpRequested, txtFutaiCharacterArtist.HelpRequested, Label18.HelpRequested, Label19.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20034")

    End Sub

    Private Sub Label6_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Label6.HelpRequested, lstFutaiKeyword.HelpRequested, cmdFutaiKeyword.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20035")
    End Sub

    Private Sub Label5_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Label5.HelpRequested, txtLyricsFormat.HelpRequested, chkDeleteNoInfoLine.HelpRequested, cmdFormatSite.HelpRequested, cmdFormatLyrics.HelpRequested, cmdFormatSentence.HelpRequested, cmdFormatArtist.HelpRequested, cmdFormatNormal.HelpRequested, cmdFormatURL.HelpRequested, cmdFormatMusic.HelpRequested, cmdFormatTitle.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20041")
    End Sub

    Private Sub chkCutCode_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkCutCode.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20042")
    End Sub

    Private Sub chkRepeatTreat_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkRepeatTreat.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20043")
    End Sub


    Private Sub chkFilter_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkFilter.HelpRequested, chkFilterReg.HelpRequested, txtFilter.HelpRequested, Label2.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20051")
    End Sub

    Private Sub chkExtFilter_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkExtFilter.HelpRequested, lstExtFilter.HelpRequested, cmdExtAdd.HelpRequested, cmdExtDel.HelpRequested, cmdExtNormal.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20052")
    End Sub

    Private Sub chkDblClkSearch_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkDblClkSearch.HelpRequested, chkDblClkPlay.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20053")
    End Sub

    Private Sub chkSubFolder_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkSubFolder.HelpRequested, opt1SubFolder.HelpRequested, optAllSubFolder.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20054")
    End Sub

    Private Sub chkOpenFolder_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkOpenFolder.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20055")

    End Sub

    Private Sub chkGetUSLT_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkGetUSLT.HelpRequested, chkReadUSLTAtFirst.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10070")
    End Sub

    Private Sub GroupBox1_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles grpLyricsFile.HelpRequested, optLyricsFolder.HelpRequested, optSameFolder.HelpRequested, cmdAnyFolder.HelpRequested, txtLyricsFolder.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20061")

    End Sub

    Private Sub chkSameTimeStamp_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkSameTimeStamp.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20062")
    End Sub

    Private Sub chkSaveDialog_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles chkSaveDialog.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20063")
    End Sub

    Private Sub chkAllAutoStopSave_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles chkAllAutoStopSave.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20024")
    End Sub

    Private Sub LVSite_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles LVSite.ItemChecked
        '無効サイトなら戻す
        'サイトのタグをキーとしてdSiteを回す
        Dim sTag As String = ""
        ' Finds the dSite key by comparing each entry's sName with the item's display text. The
        ' whole dictionary is scanned, so if two entries share a name, the last match wins.
        For Each sKey As String In Opt.dSite.Keys

            If Opt.dSite.Item(sKey).sName = e.Item.Text Then
                sTag = sKey
            End If

        Next

        ' An empty sTag means no site matched, and the check is left as the user set it.
        If sTag > "" Then
            Dim oSite As clsSite
            oSite = Opt.dSite.Item(sTag)
            ' Setting Checked to False inside ItemChecked raises the event again. On that second
            ' pass the item is already unchecked, so the assignments leave it unchanged and the
            ' repetition stops.
            If oSite.bNoUse Then e.Item.Checked = False

            ' Two specific sites, matched by display text, are also forced unchecked while their
            ' Opt flags are False.
            If e.Item.Text = "歌詞ナビ" AndAlso Opt.bUseNaviNow = False Then
                e.Item.Checked = False
            End If

            If e.Item.Text = "lyricz" AndAlso Opt.bUseLyriczNow = False Then
                e.Item.Checked = False
            End If

        End If

    End Sub

    Private Sub mnCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCheckAll.Click
        ' Unlike ItemChecked, this looks sites up by each item's Tag, so every Tag must be a key
        ' in Opt.dSite. Each change here also fires ItemChecked, which applies the same rules
        ' again.
        For Each oLVI As ListViewItem In LVSite.Items
            ' Checks every site not marked bNoUse, then applies the two flag-based exceptions.
            oLVI.Checked = Not Opt.dSite.Item(oLVI.Tag).bNoUse

            If oLVI.Text = "歌詞ナビ" AndAlso Opt.bUseNaviNow = False Then
                oLVI.Checked = False
            End If

            If oLVI.Text = "lyricz" AndAlso Opt.bUseLyriczNow = False Then
                oLVI.Checked = False
            End If

        Next
    End Sub

    Private Sub mnCheckNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCheckNone.Click
        For Each oLVI As ListViewItem In LVSite.Items
            ' Only unchecking is needed here. Unchecked items break none of the rules, so no
            ' lookup is done.
            oLVI.Checked = False
        Next
    End Sub

    Private Sub mnCheckJPOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCheckJPOP.Click
        For Each oLVI As ListViewItem In LVSite.Items
            ' A site is checked only if bJPOP is True and bNoUse is False. A JPOP site marked
            ' bNoUse stays unchecked.
            oLVI.Checked = Opt.dSite.Item(oLVI.Tag).bJPOP And Not Opt.dSite.Item(oLVI.Tag).bNoUse

            If oLVI.Text = "歌詞ナビ" AndAlso Opt.bUseNaviNow = False Then
                oLVI.Checked = False
            End If

            If oLVI.Text = "lyricz" AndAlso Opt.bUseLyriczNow = False Then
                oLVI.Checked = False
            End If

        Next
    End Sub

    Private Sub mnCheckAbroard_Click(sender As Object, e As EventArgs) Handles mnCheckAbroard.Click
        For Each oLVI As ListViewItem In LVSite.Items
            ' Same pattern as the JPOP menu but keyed on bAbroad.
            oLVI.Checked = Opt.dSite.Item(oLVI.Tag).bAbroad And Not Opt.dSite.Item(oLVI.Tag).bNoUse

            If oLVI.Text = "歌詞ナビ" AndAlso Opt.bUseNaviNow = False Then
                oLVI.Checked = False
            End If

            If oLVI.Text = "lyricz" AndAlso Opt.bUseLyriczNow = False Then
                oLVI.Checked = False
            End If

        Next
    End Sub


    Private Sub txtMaxPage_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxPage.Leave
        ' Leave cannot be cancelled, so an invalid value is handled by pulling focus back into the
        ' box. The text is left as typed.
        If IsNumeric(txtMaxPage.Text) = False Then
            txtMaxPage.Focus()
        Else
            ' Values below 1 are raised to 1. For example, "0" or "-3" becomes "1".
            If CType(txtMaxPage.Text, Double) < 1 Then
                txtMaxPage.Text = "1"
            ElseIf Math.Round(CType(txtMaxPage.Text, Double)) > Integer.MaxValue Then
                txtMaxPage.Focus()
            Else
                ' The Integer conversion rounds half to even. For example, "2.5" becomes "2",
                ' "3.5" becomes "4" and "7.2" becomes "7".
                txtMaxPage.Text = CType(CType(txtMaxPage.Text, Integer), String)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the maximum-page box. Non-numeric or too-large input keeps focus, values below
    ''' 1 become 1, and anything else is rounded half-to-even to an integer, so "9.5" becomes "10".
    ''' </summary>
    Private Sub txtTimeOut_Leave(sender As Object, e As EventArgs) Handles txtTimeOut.Leave
        If IsNumeric(txtTimeOut.Text) = False Then
            txtTimeOut.Focus()
        Else
            If CDbl(txtTimeOut.Text) < 1 Then
                txtTimeOut.Text = "1"
            ElseIf Math.Round(CDbl(txtTimeOut.Text)) > Integer.MaxValue Then
                txtTimeOut.Focus()
            Else
                txtTimeOut.Text = CStr(CInt(txtTimeOut.Text))
            End If
        End If
    End Sub

    Private Sub Label22_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Label22.HelpRequested, Label23.HelpRequested, txtTimeOut.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "20025")
    End Sub

    Private Sub btniKararenkei_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles btniKararenkei.HelpRequested, GroupBox3.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10069")
    End Sub

    Private Sub btniKararenkei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btniKararenkei.Click
        Dim AppPath As String
        ' The executable path is quoted when it contains a space, so that the fixed argument after
        ' it stays separate on a command line.
        If InStr(Application.ExecutablePath, " ") > 0 Then
            AppPath = """" & Application.ExecutablePath & """" & " iKara"
        Else
            AppPath = Application.ExecutablePath & " iKara"
        End If
        ' Passing True keeps the copied text on the clipboard after the application exits.
        Clipboard.SetDataObject(AppPath, True)
    End Sub

    Private Sub chkDblClkPlay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDblClkPlay.CheckedChanged
        ' The two double-click radio buttons are usable only while the double-click option is
        ' checked.
        rdoDblClkMediaPlayer.Enabled = chkDblClkPlay.Checked
        rdoDblClkAssociated.Enabled = chkDblClkPlay.Checked
    End Sub

    Private Sub chkTaskTray_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub GroupBox5_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles GroupBox5.HelpRequested, chkConnectAMP.HelpRequested, chkConnectFTL.HelpRequested, chkConnectJet.HelpRequested, chkConnectKBM.HelpRequested, chkConnectMM.HelpRequested, chkConnectWMP.HelpRequested, chkConnectLlt.HelpRequested, chkConnectFhy.HelpRequested, chkConnectITN.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10073")
    End Sub

    Private Sub GroupBox6_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles GroupBox6.HelpRequested, rdoConnectMethodAllAuto.HelpRequested, rdoConnectMethodNormal.HelpRequested, rdoNoSearchAtConnectMode.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10074")
    End Sub

    Private Sub GroupBox7_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles GroupBox7.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10075")
    End Sub

    Private Sub optSameFolder_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSameFolder.CheckedChanged, optLyricsFolder.CheckedChanged
        ' Handles both radio buttons because switching fires CheckedChanged on each. Either way,
        ' the folder box and its button end up enabled only when optLyricsFolder is checked.
        txtLyricsFolder.Enabled = optLyricsFolder.Checked
        cmdAnyFolder.Enabled = optLyricsFolder.Checked

    End Sub

    Private Sub cmbTxtExt_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cmbTxtExt.HelpRequested, cmbLyricsFileName.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10067")

    End Sub

    Private Sub chkGetUSLT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGetUSLT.CheckedChanged
        chkIncludingLyrics.Enabled = chkGetUSLT.Checked
        ' Order matters: the next two lines copy the Enabled state computed here, so
        ' chkNoSaveAtMissingIncluding and chkBothSave follow chkIncludeSameTimeStamp.
        chkIncludeSameTimeStamp.Enabled = chkGetUSLT.Checked And chkIncludingLyrics.Checked
        chkReadUSLTAtFirst.Enabled = chkGetUSLT.Checked
        chkNoSaveAtMissingIncluding.Enabled = chkIncludeSameTimeStamp.Enabled
        chkBothSave.Enabled = chkNoSaveAtMissingIncluding.Enabled
        chkIncludingComposer.Enabled = chkGetUSLT.Checked And chkIncludingLyrics.Checked
        chkIncludingLyricist.Enabled = chkGetUSLT.Checked And chkIncludingLyrics.Checked
    End Sub

    Private Sub chkIncludingLyrics_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludingLyrics.CheckedChanged
        ' The warning appears only when the box is being checked while Opt.bIncludingLyrics is
        ' still False. Unchecking, or checking when the option is already on, skips it.
        If chkIncludingLyrics.Checked And Not Opt.bIncludingLyrics Then
            Dim sMes As String = "※注意" & vbCrLf & "歌詞の埋め込み機能は、動作非保証です。" & vbCrLf &
                "注意事項（ヘルプに記述）にご了解いただいた方のみ OK を押してください。"
            If MsgBox(sMes, CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Information, MsgBoxStyle)) = MsgBoxResult.Cancel Then
                ' Choosing Cancel unchecks the box, which runs this handler again. That nested
                ' pass skips the prompt and disables the dependent controls. Then this outer pass
                ' continues with Checked already False.
                chkIncludingLyrics.Checked = False
            End If
        End If
        chkIncludeSameTimeStamp.Enabled = chkIncludingLyrics.Checked
        cmbIncludingMethod.Enabled = chkIncludingLyrics.Checked
        lblIncludingMethod.Enabled = chkIncludingLyrics.Checked
        chkNoSaveAtMissingIncluding.Enabled = chkIncludingLyrics.Checked
        ' Copies the Enabled state set on the line above, so both follow the lyrics checkbox.
        chkBothSave.Enabled = chkNoSaveAtMissingIncluding.Enabled
        chkIncludingComposer.Enabled = chkIncludingLyrics.Checked
        chkIncludingLyricist.Enabled = chkIncludingLyrics.Checked

    End Sub

    Private Sub txtChuui_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles chkIncludingLyrics.HelpRequested, chkIncludeSameTimeStamp.HelpRequested, chkBothSave.HelpRequested, chkNoSaveAtMissingIncluding.HelpRequested, cmbIncludingMethod.HelpRequested, lblIncludingMethod.HelpRequested, lblLinkToHelp.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10076")
    End Sub

    Private Sub lblLinkToHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblLinkToHelp.LinkClicked
        ' The link opens the same help topic as F1 on the embedding controls.
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10076")
    End Sub

End Class
