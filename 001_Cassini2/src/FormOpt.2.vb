' Checks the options dialog's controls, copies their values into the shared Opt object and pushes
' a few of them straight to FormMain. SaveToOpt runs every check that can reject the input first,
' showing a message box and returning False, before the first write to Opt. If any lyrics-related
' setting differs from what Opt holds and the main list has items, it clears the list before
' saving. The remaining steps copy the control state into Opt fields and dictionaries, rebuilding
' each dictionary from scratch, and end by returning True.
Partial Public Class FormOpt
    Inherits Form

    ''' <summary>
    ''' Returns False as soon as a check fails, and every such return comes before the first write
    ''' to Opt, so a rejected apply leaves Opt as it was. Only the trimmed extension text box and
    ''' the lowercased save-extension combo may already have changed.
    ''' </summary>
    Private Function SaveToOpt() As Boolean
        Dim s As String
        Dim dLyricsExt As Dictionary(Of String, Integer)
        Dim sTemp() As String
        Dim i As Integer
        Dim item As ListViewItem
        Dim lo As Integer

        'SHOUTcast利用時
        If TV.Nodes("ndCNT").Nodes("ndCNTamp").Checked = False And _
           TV.Nodes("ndCNT").Nodes("ndCNTfb2k").Checked = False And _
           TV.Nodes("ndCNT").Nodes("ndCNTfhy").Checked = False And _
           chkSHOUTcast.Checked = True Then
            'SHOUTcast利用時は、winamp、fb2kのいずれかを選択していないと設定できない
            MsgBox("設定が適用できません。" & vbNewLine & vbNewLine & _
                "SHOUTcast利用時は、「情報取得」タブの「連携モード中」－「winamp...」または「fb2k...」を選択してください。", MsgBoxStyle.Exclamation)
            ' SHOUTcast is rejected unless at least one of the three ndCNT child nodes amp, fb2k
            ' or fhy is checked in the tree.
            Return False
        End If

        '検索サイトは、１つ以上必須とする。
        If LVSite.CheckedItems.Count = 0 Then
            MsgBox("設定が適用できません。" & vbNewLine & vbNewLine & _
                "検索サイトは必ず最低１つ選んでください", MsgBoxStyle.Exclamation)
            ' The site list's checkboxes decide which sites are used, so an apply with none
            ' checked would leave no site to search.
            Return False
        End If

        '歌詞フォルダの指定
        If optLyricsFolder.Checked Then
            ' Trim makes a folder entry of only spaces count as empty.
            If Trim(txtLyricsFolder.Text) = "" Then
                MsgBox("設定が適用できません。" & vbNewLine & vbNewLine & _
                    "歌詞ファイルの保存フォルダが設定されていません。", MsgBoxStyle.Exclamation)
                Return False
            End If
        End If

        '歌詞ファイル名の指定
        If cmbLyricsFileName.SelectedIndex = 3 Then
            ' Index 3 of the file-name combo is the choice whose error message asks for the
            ' free-form file name, so only that choice needs the format text.
            If Trim(txtLyricsFileNameFormat.Text) = "" Then
                MsgBox("設定が適用できません。" & vbNewLine & vbNewLine & _
                    "歌詞ファイルの任意ファイル名が設定されていません。", MsgBoxStyle.Exclamation)
                Return False
            End If
        End If

        '歌詞フォルダの指定で曲ファイルのフォルダパスを利用する
        If chkPlusPath.Checked Then
            If Trim(txtLyricsFolderPlusPath.Text) = "" Then
                MsgBox("設定が適用できません。" & vbNewLine & vbNewLine & _
                    "歌詞ファイルの任意フォルダパスが設定されていません。", MsgBoxStyle.Exclamation)
                Return False
            End If
        End If

        '歌詞ファイルの読込拡張子
        txtLyricsExt.Text = Trim(txtLyricsExt.Text)
        ' The text was trimmed just above, so a box holding only spaces is rejected here as well.
        If txtLyricsExt.Text = "" Then
            MsgBox("設定が適用できません。" & vbNewLine & vbNewLine & _
                "歌詞ファイルの読込拡張子が設定されていません。", MsgBoxStyle.Exclamation)
            Return False
        End If

        '歌詞ファイルの拡張子
        s = ""
        ' Joins the currently stored extensions with "|" (stored txt and lrc give "txt|lrc|",
        ' trimmed to "txt|lrc" further down); this string is used only in the change test before
        ' the list is cleared.
        For Each strExt As String In Opt.dLyricsExt.Keys
            s = s & strExt & "|"
        Next

        ' The new set of read extensions is built in a local dictionary and copied into Opt only
        ' after all checks pass.
        dLyricsExt = New Dictionary(Of String, Integer)
        sTemp = Split(txtLyricsExt.Text, "|")
        Dim sExts As String = "" 'cmbTxtExtを自動設定する場合に使用する最も左の拡張子

        '最も左の拡張子を検索する
        For Each sExt As String In sTemp
            ' Each entry loses every dot and surrounding space and is lowercased, so ".TXT" and "
            ' txt " both become "txt".
            sExt = LCase(Trim(Replace(sExt, ".", "")))
            ' Empty pieces, from input such as "txt||lrc" or a trailing "|", are skipped.
            If sExt > "" Then
                ' A repeated key, as in "txt|.TXT", is added only once.
                If dLyricsExt.ContainsKey(sExt) = False Then
                    dLyricsExt.Add(sExt.ToLower, 0)
                End If
                ' sExts keeps the first non-empty extension in the user's order; it becomes the
                ' save extension if the current one has to be replaced.
                If sExts = "" Then
                    sExts = sExt.ToLower
                End If
            End If
        Next

        '歌詞ファイル保存拡張子が指定する読込拡張子に含まれていない場合
        If s > "" Then s = s.Substring(0, s.Length - 1)
        ' The keys are lowercase and the default string comparer is case-sensitive, so the save
        ' extension is lowercased before the lookup and stored so.
        cmbTxtExt.Text = LCase(cmbTxtExt.Text)
        ' The save extension must be one of the read extensions, otherwise saved lyrics files
        ' would not be picked up when reading.
        If dLyricsExt.ContainsKey(cmbTxtExt.Text) = False Then
            ' When Opt.bCompliance is False, the mismatch is an error.
            If Opt.bCompliance = False Then
                MsgBox("設定が適用できません。" & vbNewLine & vbNewLine & "歌詞ファイルの読込拡張子に保存拡張子が含まれていません。", MsgBoxStyle.Exclamation)
                Return False
            Else
                ' When Opt.bCompliance is True, the save extension is replaced instead. For read
                ' text "lrc|txt" and save extension "kra", the combo is switched to "lrc" and
                ' "lrc" is added to its items if it is missing.
                If cmbTxtExt.Items.Contains(sExts) = False Then
                    cmbTxtExt.Items.Add(sExts)
                End If
                cmbTxtExt.Text = sExts
            End If
        End If

        '連携モード中
        If Opt.bConnectMode = True Then
            ' In connect mode at least one of the nine player checkboxes must be on, so connect
            ' mode always has a player to link with.
            If chkConnectWMP.Checked = False And _
               chkConnectAMP.Checked = False And _
               chkConnectITN.Checked = False And _
               chkConnectKBM.Checked = False And _
               chkConnectFTL.Checked = False And _
               chkConnectJet.Checked = False And _
               chkConnectLlt.Checked = False And _
               chkConnectFhy.Checked = False And _
               chkConnectMM.Checked = False Then
                MsgBox("設定が適用できません。" & vbNewLine & vbNewLine & "連携モード中は連携するプレイヤーを最低１つ選択してください。", MsgBoxStyle.Exclamation)
                Return False
            End If
        End If

        '歌詞に関わる項目を変更した場合は一旦リセット
        If (Opt.bLyricsFolderPlusPath <> chkPlusPath.Checked) Or _
           (Opt.sLyricsFolder <> txtLyricsFolder.Text) Or _
           (Opt.bLyricsFolderSame <> optSameFolder.Checked) Or _
           (Opt.lLyricsFileName <> cmbLyricsFileName.SelectedIndex) Or _
           (Opt.sTxtExt <> cmbTxtExt.Text) Or _
           (s <> txtLyricsExt.Text) Or _
           (Opt.bGetUSLT <> chkGetUSLT.Checked) Or _
           (Opt.bIncludingLyrics <> chkIncludingLyrics.Checked) Or _
           (Opt.bReadUSLTAtFirst <> chkReadUSLTAtFirst.Checked) Or _
           (Opt.sLyricsFileNameFormat <> Trim(txtLyricsFileNameFormat.Text)) Or _
           (Opt.sLyricsFolderPlusPath <> Trim(txtLyricsFolderPlusPath.Text)) Then

            ' The list is cleared only when it has items. The comparison uses the raw extension
            ' text, so changing "txt|lrc" to ".txt|lrc" also counts as a change although it yields
            ' the same extensions.
            If FormMain.LV.Items.Count > 0 Then
                MsgBox("歌詞ファイルに関する設定を変更するので、" & vbNewLine & "曲ファイル一覧をクリアします", MsgBoxStyle.Information)
                ' This runs before Opt is updated, so ClearList still sees the old settings.
                FormMain.ClearList()
            End If
        End If

        'フィルタ(文字列)
        Opt.bFilter = chkFilter.Checked
        ' The filter text is stored as entered; chkFilterReg only records whether it is treated as
        ' a regular expression.
        Opt.bFilterReg = chkFilterReg.Checked
        Opt.sFilter = txtFilter.Text

        '拡張子フィルタ
        Opt.bExtFilter = chkExtFilter.Checked
        ' The dictionary is cleared and refilled, so extensions removed from the list do not
        ' survive. Adding a duplicate item text would throw.
        Opt.dExt.Clear()
        If lstExtFilter.Items.Count > 0 Then
            For c As Integer = 0 To lstExtFilter.Items.Count - 1
                Opt.dExt.Add(lstExtFilter.Items(c).ToString, 1)
            Next
        End If

        'mkvextract.exeのパス
        Opt.sMkvextract = lblMkvextract.Text

        ' The cue combo's index is stored as it is, so the order of its items is part of the saved
        ' value.
        Opt.lCueCode = cmbCueCode.SelectedIndex

        ' Each site item's Tag must be a key of Opt.dSite, since the item is looked up by its Tag.
        For Each item In LVSite.Items
            Opt.dSite(item.Tag).bUse = item.Checked
        Next

        ' Order keys start at 1 and follow the list's display order, so dragging items in LVSite
        ' changes the search order. For three items the keys are 1, 2 and 3.
        Opt.dSiteOrder.Clear()
        lo = 1
        For c As Integer = 1 To LVSite.Items.Count
            Opt.dSiteOrder.Add(c, LVSite.Items(c - 1).Tag)
        Next

        Dim sKey As String
        ' Sites flagged bNoUse are appended after the listed ones, so with three listed sites the
        ' first of them gets order key 4.
        For Each sKey In Opt.dSite.Keys
            If Opt.dSite(sKey).bNoUse = True Then
                Opt.dSiteOrder.Add(Opt.dSiteOrder.Count + 1, sKey)
            End If
        Next sKey

        Opt.bAutoStop = chkAutoStop.Checked
        Opt.bAutoSave = chkAutoSave.Checked
        Opt.bAutoMultiSave = chkAutoMultiSave.Checked
        Opt.iAutoMultiSave = cmbAutoMultiSave.SelectedIndex
        Opt.bAutoMultiSaveAll = chkAutoMultiSaveAll.Checked
        Opt.iAutoMultiSaveAll = cmbAutoMultiSaveAll.SelectedIndex
        Opt.bLyricsFolderSame = optSameFolder.Checked
        Opt.sLyricsFolder = txtLyricsFolder.Text
        Opt.bSameTimeStamp = chkSameTimeStamp.Checked
        Opt.bLyricsFolderPlusPath = chkPlusPath.Checked
        Opt.lLyricsFileName = cmbLyricsFileName.SelectedIndex
        Opt.bOpenFolder = chkOpenFolder.Checked
        Opt.bAllSearchOnOpenFiles = chkAllSearchOnOpenFiles.Checked
        Opt.bSubFolder = chkSubFolder.Checked
        Opt.b1SubFolder = opt1SubFolder.Checked
        Opt.bCutCode = chkCutCode.Checked

        Opt.bSaveA = chkSaveDialog.Checked
        Opt.bDblClkPlay = chkDblClkPlay.Checked

        Opt.bDblClkSearch = chkDblClkSearch.Checked
        Opt.bDblCklMediaPlayer = rdoDblClkMediaPlayer.Checked

        ' The four keyword radio buttons map to 1 to 4, and the fourth option is the fallback when
        ' none of the first three is checked.
        If optKeyword1.Checked = True Then
            Opt.lKeyword = 1
        ElseIf optKeyword2.Checked = True Then
            Opt.lKeyword = 2
        ElseIf optKeyword3.Checked = True Then
            Opt.lKeyword = 3
        Else
            Opt.lKeyword = 4
        End If
        Opt.lKeywordDetail1 = cmbKeyword1.SelectedIndex
        Opt.lKeywordDetail2 = cmbKeyword2.SelectedIndex
        Opt.lKeywordDetail3 = cmbKeyword3.SelectedIndex
        Opt.lKeywordDetail4 = cmbKeyword4.SelectedIndex
        Opt.bRestrictMaxPage = chkRestrictMaxPage.Checked
        ' Integer.Parse accepts only integer text, so these two boxes must hold digits by the time
        ' apply is pressed.
        Opt.lMaxPage = Integer.Parse(txtMaxPage.Text)
        Opt.lMaxHit = Integer.Parse(txtMaxHit.Text)
        ' The hit limit is clamped to the range 1 to 999, so 0 is stored as 1 and 1500 as 999.
        If Opt.lMaxHit < 1 Then
            Opt.lMaxHit = 1
        ElseIf Opt.lMaxHit > 999 Then
            Opt.lMaxHit = 999
        End If
        Opt.sLyricsFormat = txtLyricsFormat.Text

        Opt.bRepeatTreat = chkRepeatTreat.Checked

        Opt.dFutaiKeyword.Clear()
        If lstFutaiKeyword.Items.Count > 0 Then
            For c As Integer = 0 To lstFutaiKeyword.Items.Count - 1
                Opt.dFutaiKeyword.Add(c + 1, CStr(lstFutaiKeyword.Items(c)))
            Next
        End If
        Opt.sFutaiCharacterTitle = txtFutaiCharacter.Text
        Opt.sFutaiCharacterArtist = txtFutaiCharacterArtist.Text

        ' Combo indexes are split into separate flags. An index that matches none of the listed
        ' values, such as 2 in the after-method combos, leaves all of that combo's flags False.
        Opt.bFBtnSimpleTitle = (cmbFButtonMethod.SelectedIndex = 0)
        Opt.bFBtnSimpleArtist = (cmbFButtonMethodArtist.SelectedIndex = 0)
        Opt.bFPrevNoCutTitle = (cmbFPrevMethod.SelectedIndex = 0)
        Opt.bFPrevNoCutArtist = (cmbFPrevMethodArtist.SelectedIndex = 0)
        Opt.bFPrevSimpleTitle = (cmbFPrevMethod.SelectedIndex = 1)
        Opt.bFPrevSimpleArtist = (cmbFPrevMethodArtist.SelectedIndex = 1)
        Opt.bFAfterNoneTitle = (cmbFAfterMethod.SelectedIndex = 0)
        Opt.bFAfterNoneArtist = (cmbFAfterMethodArtist.SelectedIndex = 0)
        Opt.bFAfterSimpleTitle = (cmbFAfterMethod.SelectedIndex = 1)
        Opt.bFAfterSimpleArtist = (cmbFAfterMethodArtist.SelectedIndex = 1)
        Opt.bFAfterAllTitle = (cmbFAfterMethod.SelectedIndex = 3)
        Opt.bFAfterAllArtist = (cmbFAfterMethodArtist.SelectedIndex = 3)

        ' Restart is needed unless both title and artist use index 0 (no after-processing). For
        ' example, title index 0 and artist index 1 give True.
        Opt.bFAfterRestart = Not (Opt.bFAfterNoneTitle And Opt.bFAfterNoneArtist)
        Opt.bFAllPrevNoCutTitle = (cmbFAllPrevMethod.SelectedIndex = 0)
        Opt.bFAllPrevNoCutArtist = (cmbFAllPrevMethodArtist.SelectedIndex = 0)
        Opt.bFAllPrevSimpleTitle = (cmbFAllPrevMethod.SelectedIndex = 1)
        Opt.bFAllPrevSimpleArtist = (cmbFAllPrevMethodArtist.SelectedIndex = 1)
        Opt.bFAllAfterNoneTitle = (cmbFAllAfterMethod.SelectedIndex = 0)
        Opt.bFAllAfterNoneArtist = (cmbFAllAfterMethodArtist.SelectedIndex = 0)
        Opt.bFAllAfterSimpleTitle = (cmbFAllAfterMethod.SelectedIndex = 1)
        Opt.bFAllAfterSimpleArtist = (cmbFAllAfterMethodArtist.SelectedIndex = 1)
        Opt.bFAllAfterAllTitle = (cmbFAllAfterMethod.SelectedIndex = 3)
        Opt.bFAllAfterAllArtist = (cmbFAllAfterMethodArtist.SelectedIndex = 3)
        Opt.bFAllAfterRestart = Not (Opt.bFAllAfterNoneTitle And Opt.bFAllAfterNoneArtist)

        Opt.bSkipAtIncludingKeyword = chkSkipAtIncludingKeyword.Checked

        ' The text box value is assigned directly to the numeric-looking field and relies on
        ' Visual Basic's implicit conversion.
        Opt.lTitleTopCutLength = txtTitleTopCutLength.Text
        Opt.lTitleTopCutTiming = cmbTitleTopCutTiming.SelectedIndex
        Opt.bTitleTopCutNumeric = chkTitleTopCutNumeric.Checked
        Opt.bTitleTopCutStartEnd = rdoTitleTopCutB.Checked
        Opt.sTitleTopCutStartChar = txtTitleTopCutStartChar.Text
        Opt.sTitleTopCutEndChar = txtTitleTopCutEndChar.Text

        Opt.bAllAutoStopSave = chkAllAutoStopSave.Checked
        Opt.bReSearchLyrics = chkReSearchLyrics.Checked

        Opt.lOverWriteAnnounce = cmbOverWriteAnnounce.SelectedIndex

        ' The time-out is entered in seconds and stored in milliseconds, so "30" becomes 30000.
        Opt.lTimeOut = CInt(txtTimeOut.Text) * 1000

        Opt.sTxtExt = cmbTxtExt.Text

        ' Only the normalized, de-duplicated extensions are stored. The text box keeps the user's
        ' raw text, which the change test compares against on the next apply.
        Opt.dLyricsExt.Clear()
        For Each tExt As String In dLyricsExt.Keys
            Opt.dLyricsExt.Add(tExt, 0)
        Next tExt

        Opt.bExecuteOnSaved = chkExecuteOnSaved.Checked
        Opt.sExecutePathOnSaved = txtExecutePathOnSaved.Text.Trim
        Opt.sCommandLineOnSaved = txtCommandLineOnSaved.Text.Trim
        Opt.lTiming1OnSaved = cmbTiming1OnSaved.SelectedIndex
        Opt.lTiming2OnSaved = cmbTiming2OnSaved.SelectedIndex

        Opt.bGetUSLT = chkGetUSLT.Checked
        Opt.bReadUSLTAtFirst = chkReadUSLTAtFirst.Checked

        Opt.bIncludingLyrics = chkIncludingLyrics.Checked

        ' Embedding lyrics is forced off whenever either automatic multi-save option is on,
        ' whatever chkIncludingLyrics shows.
        If Opt.bAutoMultiSave = True Or Opt.bAutoMultiSaveAll = True Then
            Opt.bIncludingLyrics = False
        End If

        Opt.bIncludeSameTimeStamp = chkIncludeSameTimeStamp.Checked

        Opt.bNoSaveAtMissingIncluding = chkNoSaveAtMissingIncluding.Checked

        Opt.bBothSave = chkBothSave.Checked

        ' The embedding method is matched by the combo's display text, so these flags depend on
        ' the item strings staying exactly as written here.
        Opt.bIncludingByiTunes = (cmbIncludingMethod.Text = "iTunes利用")
        Opt.bIncludingByMM = (cmbIncludingMethod.Text = "MediaMonkey利用")
        Opt.bIncludingComposer = chkIncludingComposer.Checked
        Opt.bIncludingLyricist = chkIncludingLyricist.Checked

        Opt.bConnectMethodAllAuto = rdoConnectMethodAllAuto.Checked
        Opt.bNoSearchAtConnectMode = rdoNoSearchAtConnectMode.Checked

        ' dbConnect is keyed by short player codes that match the nine checkboxes checked in
        ' connect mode.
        Opt.dbConnect("wmp") = chkConnectWMP.Checked
        Opt.dbConnect("amp") = chkConnectAMP.Checked
        Opt.dbConnect("itn") = chkConnectITN.Checked
        Opt.dbConnect("kbm") = chkConnectKBM.Checked
        Opt.dbConnect("ftl") = chkConnectFTL.Checked
        Opt.dbConnect("jet") = chkConnectJet.Checked
        Opt.dbConnect("llt") = chkConnectLlt.Checked
        Opt.dbConnect("fhy") = chkConnectFhy.Checked
        Opt.dbConnect("mm") = chkConnectMM.Checked

        ' Index 0 of the start-display combo leaves all three flags False, and indexes 1 to 3 each
        ' turn on exactly one of them.
        Opt.bTaskTray = (cmbCNTDisplayStart.SelectedIndex = 1)
        Opt.bExpandLyricsWindow = (cmbCNTDisplayStart.SelectedIndex = 2)
        Opt.bShrinkLyricsWindow = (cmbCNTDisplayStart.SelectedIndex = 3)

        Opt.bToWindowOnUndecieded = (cmbCNTDisplayUndecided.SelectedIndex = 1)
        Opt.bToWindowOnNotfound = (cmbCNTDisplayNotFound.SelectedIndex = 1)
        Opt.bToWindowOnConnectEnd = (cmbCNTDisplayConnectEnd.SelectedIndex = 1)

        Opt.bAutoScroll = chkAutoScroll.Checked
        Opt.lAutoScrollPitch = cmbAutoScrollPitch.Text
        Opt.lConnectTimeNormal = cmbConnectTimeNormal.Text
        Opt.lConnectTimeTimeTag = cmbConnectTimeTimeTag.Text

        Opt.bFirstSearchLastSite = chkFirstSearchLastSite.Checked
        Opt.lSaveCharType = cmbSaveCharType.SelectedIndex

        Opt.bTaskTrayinAllAutoMode = chkTaskTrayinAllAutoMode.Checked
        Opt.bTaskTrayinSearchEnd = chkTaskTrayinSearchENd.Checked


        ' The read order is taken from the first three items of LVReadInfo in display order, keyed
        ' 1 to 3, so the list must hold at least three items. Each enable flag is matched by item
        ' text, so moving an item changes the order but not which flag it sets.
        Opt.dReadInfo.Clear()
        For i = 1 To 3
            item = LVReadInfo.Items(i - 1)
            Opt.dReadInfo.Add(i, item.Text)
            Select Case item.Text
                Case "MediaInfo"
                    Opt.bReadInfoMediaInfo = item.Checked
                Case "mp3infp"
                    Opt.bReadInfomp3infp = item.Checked
                Case "Shell32"
                    Opt.bReadInfoShell32 = item.Checked
            End Select
        Next
        Opt.bHanZen = chkHanZen.Checked
        Opt.bIgnoreApe = chkIgnoreApe.Checked
        ' Each tree node is looked up by key under its parent, so the keys must match those in the
        ' TreeView.
        Opt.bNDCNTamp = TV.Nodes("ndCNT").Nodes("ndCNTamp").Checked
        Opt.bNDCNTitunes = TV.Nodes("ndCNT").Nodes("ndCNTitunes").Checked
        Opt.bNDCNTwmp = TV.Nodes("ndCNT").Nodes("ndCNTwmp").Checked
        Opt.bNDCPLamp = TV.Nodes("ndCPL").Nodes("ndCPLamp").Checked
        Opt.bNDCPLitunes = TV.Nodes("ndCPL").Nodes("ndCPLitunes").Checked
        Opt.bNDCPLwmp = TV.Nodes("ndCPL").Nodes("ndCPLwmp").Checked
        Opt.bNDPLFkbm = TV.Nodes("ndPLF").Nodes("ndPLFkbm").Checked
        Opt.bNDPLFm3u = TV.Nodes("ndPLF").Nodes("ndPLFm3u").Checked
        Opt.bNDPLFxml = TV.Nodes("ndPLF").Nodes("ndPLFxml").Checked


        Opt.bNDCNTikara = TV.Nodes("ndCNT").Nodes("ndCNTikara").Checked
        Opt.bNDCNTfb2k = TV.Nodes("ndCNT").Nodes("ndCNTfb2k").Checked
        Opt.bNDCNTFittle = TV.Nodes("ndCNT").Nodes("ndCNTFittle").Checked
        Opt.bNDCNTlilith = TV.Nodes("ndCNT").Nodes("ndCNTlilith").Checked
        Opt.bNDCNTfhy = TV.Nodes("ndCNT").Nodes("ndCNTfhy").Checked


        Opt.bNDCNTAIMP = TV.Nodes("ndCNT").Nodes("ndCNTAIMP").Checked
        Opt.bNDCNTQCD = TV.Nodes("ndCNT").Nodes("ndCNTQCD").Checked
        Opt.bNDCNTMM = TV.Nodes("ndCNT").Nodes("ndCNTMM").Checked

        Opt.bm3uArtistTitle = (cmbm3uArtistTitle.SelectedIndex = 0)
        '
        Opt.sNowIniFile = lblIniFile.Text
        ' The storage choice is saved only as a flag; nothing here writes the settings anywhere.
        Opt.bReg = rdoRegistry.Checked

        Opt.bToolBarText = chkToolBarText.Checked
        Opt.bToolBarMiniIcon = chkToolBarMiniIcon.Checked
        ' The toolbar change is applied to FormMain immediately rather than waiting for a restart.
        FormMain.TBText(Opt.bToolBarText, Opt.bToolBarMiniIcon)

        '
        Opt.bTopMost = chkTopMost.Checked
        Opt.bNotExpandWidth = chkNotExpandWidth.Checked

        Opt.bEraseToolBar = chkEraseToolBar.Checked
        Opt.bUseTransparent = chkTransparent.Checked
        ' When transparency is on, the stored ARGB integer becomes FormMain's transparency key;
        ' otherwise the key is reset to the empty Color.
        If Opt.bUseTransparent = True Then
            FormMain.TransparencyKey = Color.FromArgb(Opt.iTransparencyKey)
        Else
            FormMain.TransparencyKey = Nothing
        End If

        Opt.sLyricsFileNameFormat = Trim(txtLyricsFileNameFormat.Text)

        Opt.sLyricsFolderPlusPath = Trim(txtLyricsFolderPlusPath.Text)

        Opt.bWinampTimePlayer = chkWinampTimePlayer.Checked
        Opt.lOffset = txtOffset.Text

        Opt.bfb2kAutoCheck = chkfb2kAutoCheck.Checked

        Opt.bSHOUTcast = chkSHOUTcast.Checked
        ' Sites are saved as short codes by combo index. An index outside 0 to 5 leaves the
        ' previous value in place.
        Select Case cmbSHOUTSites.SelectedIndex
            Case 0 : Opt.sSHOUTsites = ""
            Case 1 : Opt.sSHOUTsites = "ms1"
            Case 2 : Opt.sSHOUTsites = "ms2"
            Case 3 : Opt.sSHOUTsites = "ms3"
            Case 4 : Opt.sSHOUTsites = "kana"
            Case 5 : Opt.sSHOUTsites = "for"
        End Select

        Opt.bSHOUTkana = chkSHOUTKana.Checked
        Opt.bSHOUTInverseFamilyName = chkSHOUTInverseFamilyName.Checked
        Opt.bSHOUTget = chkSHOUTget.Checked
        Opt.lSHOUTscrollspeed = txtSHOUTscrollspeed.Text

        Opt.bDeleteNoInfoLine = chkDeleteNoInfoLine.Checked
        Opt.bLyricsViewAutoShrink = rdoLyricsViewAutoShrink.Checked
        Opt.bLyricsViewWordWrap = rdoLyricsViewAutoWordWrap.Checked

        Opt.bUseExcelGetPhonetic = chkUseExcelGetPhonetic.Checked

        Opt.bAllowBadSpell = chkAllowBadSpell.Checked

        Opt.bGetSaveOnDoubleClick = chkGetSaveOnDoubleClick.Checked

        Opt.bPerfectHitStringNum = chkPerfectHitStringNum.Checked
        Opt.lPerfectHitStringNum = numPerfectHitStringNum.Value

        Opt.bRemoveSymbol = chkRemoveSymbol.Checked

        Opt.lViewMode = cmbViewMode.SelectedIndex

        Opt.bUseProxy = chkUseProxy.Checked
        Opt.sProxyAddress = Trim(txtProxyAddress.Text)
        Opt.sProxyPort = Trim(txtProxyPort.Text)
        Dim p2() As String
        ' Spaces are removed and a "host:port" entry is split. For "host:8080" with a blank port
        ' box, the address becomes "host" and the port "8080"; if the port box already holds
        ' "3128", that value is kept.
        Opt.sProxyAddress = Opt.sProxyAddress.Replace(" ", "")
        If (Opt.sProxyAddress > "") Then
            If Opt.sProxyAddress.Contains(":") = True Then
                p2 = Opt.sProxyAddress.Split(":"c)
                Opt.sProxyAddress = Trim(p2(0))
                If Opt.sProxyPort = "" Then
                    Opt.sProxyPort = Trim(p2(1))
                End If
            End If
        End If
        ' The proxy is switched off when either the address or the port ends up empty, even if
        ' chkUseProxy was checked.
        If (Opt.sProxyAddress = "" Or Opt.sProxyPort = "") Then
            Opt.bUseProxy = False
        End If

        ' The flag is the inverse of the checkbox, so a checked box means the associated browser
        ' is not used.
        Opt.bUseAssociatedBrowser = Not chkUseAssociatedBrowser.Checked
        Opt.sBrowserExePath = lblBrowserExePath.Text

        Opt.bUseUtasuki = chkUseUtasuki.Checked
        ' The account values come from the form variables modsUtasukiID and modsUtasukiPass rather
        ' than from controls.
        Opt.sUtasukiID = modsUtasukiID
        Opt.sUtasukiPass = modsUtasukiPass
        Opt.bUseNavi = chkUseNavi.Checked

        Opt.bVersionCheck = chkVersionCheck.Checked
        Opt.bVersionCheckWeek = chkVersionCheckWeek.Checked

        Opt.bUseLyricz = chkUseLyricz.Checked
        Opt.bUseLyriczAlbum = chkUseLyriczAlbum.Checked

        ' Point sorting takes priority, and score sorting is kept only when point sorting is off,
        ' so at most one of the two flags is True.
        Opt.bAutoSortbyPoint = mnAutoSortByPoint.Checked
        If Opt.bAutoSortbyPoint = False Then
            Opt.bAutoSortbyScore = mnAutoSortByScore.Checked
        Else
            Opt.bAutoSortbyScore = False
        End If

        ' Only index 0 of the engine combo sets bDoubleEngine.
        Opt.bDoubleEngine = cmbEngine.SelectedIndex = 0

        Opt.sMySelect1Name = mnMySelect1.Text
        Opt.sMySelect2Name = mnMySelect2.Text
        Opt.sMySelect3Name = mnMySelect3.Text
        ' The custom selection names are copied onto FormMain's menu items so the main menu shows
        ' the new names at once.
        FormMain.mnSelectMySelectSites1.Text = Opt.sMySelect1Name
        FormMain.mnSelectMySelectSites2.Text = Opt.sMySelect2Name
        FormMain.mnSelectMySelectSites3.Text = Opt.sMySelect3Name

        Opt.bReplaceString = chkReplaceString.Checked
        If rdoReplaceAlphabet2.Checked Then
            Opt.lReplaceAlphabet = 2
        ElseIf rdoReplaceAlphabet1.Checked Then
            Opt.lReplaceAlphabet = 1
        Else
            Opt.lReplaceAlphabet = 0
        End If
        ' dStrReplace is rebuilt from LVReplace; when two rows have the same source text, only the
        ' first row's replacement is kept.
        dStrReplace.Clear()
        Dim itm As ListViewItem
        For Each itm In LVReplace.Items
            If dStrReplace.ContainsKey(itm.Text) = False Then
                dStrReplace.Add(itm.Text, itm.SubItems(1).Text)
            End If
        Next
        Opt.bAlbumArtPreview = chkAlbumArtPreview.Checked
        Opt.dAlbumArtPreviewPath.Clear()
        For Each itm In LVPicPath.Items
            ' Preview paths are numbered from 1 in list order, using the running count as the key.
            Opt.dAlbumArtPreviewPath.Add(Opt.dAlbumArtPreviewPath.Count + 1, itm.Text)
        Next
        s = ""
        ' The same s is reused to join the picture extensions with "/", dropping the trailing
        ' slash: jpg and png give "jpg/png", and an empty list gives "".
        For Each itm In LVPicExt.Items
            s = s & itm.Text & "/"
        Next
        If s > "" Then s = s.Substring(0, s.Length - 1)
        Opt.sAlbumArtPreviewExt = s
        ' Mode 0 means the always-show radio button is selected; any other choice stores 1.
        Opt.lAlbumArtPreviewViewMode = IIf(rdoPicPreviewAlways.Checked, 0, 1)
        Opt.lAlbumArtPreviewNextPicSec = txtPicPreviewNextPicSec.Text
        Opt.bTaskTrayAlways = chkTaskTrayAlways.Checked
        Opt.bTaskTrayAtMinimized = chkTaskTrayAtMinimized.Checked
        ' The two tray options are mutually exclusive, and "always" wins when both are checked.
        If Opt.bTaskTrayAlways = True And Opt.bTaskTrayAtMinimized = True Then
            Opt.bTaskTrayAtMinimized = False
        End If
        Opt.bInvisibleAtMinimized = chkInvisibleAtMinimized.Checked
        ' Hiding on minimize is kept only if one of the tray options stays on.
        If Opt.bTaskTrayAlways = False And Opt.bTaskTrayAtMinimized = False Then
            Opt.bInvisibleAtMinimized = False
        End If
        Opt.bAlbumArtPreviewTitleForNoAlbum = chkTitleForNoAlbum.Checked
        Opt.bSelectNewSearchResult = chkSelectNewSearchResult.Checked
        ' True is returned only after every setting has been copied.
        Return True
    End Function

End Class
