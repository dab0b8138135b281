' Fills the options form from the shared settings object Opt in one long pass, in a single method,
' LoadFromOpt. Each stored value goes to its control: check boxes, radio buttons, combo indexes,
' text boxes, list views and tree nodes. The enabled state of dependent controls is then set from
' those same values. The method sets the form flag bLoad to True before the first control is
' touched and back to False only at the very end. In a few places it also writes back into Opt:
' when an optional player is not installed, when two auto options are both on, and for the "itn"
' connect entry. The lyrics preview labels copy their font and alignment from controls on
' FormMain, and the string replacement list is read from dStrReplace rather than from Opt.
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class FormOpt
    Inherits System.Windows.Forms.Form

#Region "設定の読込"
    ''' <summary>
    ''' Must run before the user edits anything, because it overwrites every listed control. Stored
    ''' combo indexes are used as they stand, so each one has to fit the items of its combo.
    ''' </summary>
    Private Sub LoadFromOpt()
        'ヘルプファイルのパス
        sHelp = Path.Combine(Application.StartupPath, "Cassini2Help.chm")

        ' Setting Checked, Text or SelectedIndex below raises the controls' change events. bLoad
        ' stays True until the last line, so code that reads it can tell a load from a user edit.
        bLoad = True
        'TVを全開に
        TV.ExpandAll()
        '起動直後の選択終了後に選択したものにチェックマークをつけるために
        'ドロップダウンアイテムを取得
        mnCheck.DropDown = MNUse
        mnRegistMySelect.DropDown = MNRegist
        mnSort.DropDown = MNS
#Region "フォルダ"
        '外字フィルター
        chkFilter.Checked = Opt.bFilter
        chkFilterReg.Checked = Opt.bFilter
        txtFilter.Text = Opt.sFilter
        ' Follows the check box just set, so the filter panel is usable only when the filter is
        ' on.
        pnlFilter.Enabled = chkFilter.Checked

        '拡張子フィルター
        chkExtFilter.Checked = Opt.bExtFilter
        '拡張子フィルターListにリストを追加
        lstExtFilter.Items.Clear()
        ' Only the keys of Opt.dExt are listed; the values behind them are not shown here.
        For Each sListData As String In Opt.dExt.Keys
            lstExtFilter.Items.Add(sListData)
        Next

#End Region
#Region "歌詞が保存されるフォルダとファイル名"
        lblMkvextract.Text = Opt.sMkvextract
        'タイムスタンプの位置
        cmbCueCode.SelectedIndex = Opt.lCueCode
        '歌詞フォルダー
        optSameFolder.Checked = Opt.bLyricsFolderSame
        ' The two radios are always set as opposites, so exactly one of them ends up checked.
        optLyricsFolder.Checked = Not Opt.bLyricsFolderSame
        txtLyricsFolder.Text = Opt.sLyricsFolder
        chkSameTimeStamp.Checked = Opt.bSameTimeStamp
        'パスをつける
        chkPlusPath.Checked = Opt.bLyricsFolderPlusPath
        ' A ComboBox throws ArgumentOutOfRangeException when SelectedIndex is set outside -1 to
        ' Items.Count - 1. This assignment and every later stored index assignment therefore
        ' depend on Opt holding an in-range number.
        cmbLyricsFileName.SelectedIndex = Opt.lLyricsFileName

        ' Reads the radio checked two lines above, so these enable lines must stay after that
        ' assignment.
        txtLyricsFolder.Enabled = optLyricsFolder.Checked 'ファオルダを選択していない場合は使用不可
        cmdAnyFolder.Enabled = optLyricsFolder.Checked 'ファオルダを選択していない場合は使用不可
        txtLyricsFolderPlusPath.Enabled = chkPlusPath.Checked
#End Region
#Region "プレイヤー"
        'ListView にデータを入れる
        LoadLV()
#End Region
#Region "検索条件"
        ' Opt.lTimeOut is shown divided by 1000 using floating division. For example, 15000 shows
        ' as 15 and 2500 as 2.5, with the decimal separator taken from the current culture.
        txtTimeOut.Text = CStr(Opt.lTimeOut / 1000)

        chkAutoStop.Checked = Opt.bAutoStop
        chkAutoSave.Checked = Opt.bAutoSave
        If Opt.bAutoStop And Opt.bAutoSave Then
            'この二つがチェックされている場合、設定を済ませた後でコントロールを変更
            Opt.bAllAutoStopSave = True
            chkAllAutoStopSave.Enabled = False
        End If
        chkAllAutoStopSave.Checked = Opt.bAllAutoStopSave

        chkAutoMultiSave.Checked = Opt.bAutoMultiSave
        cmbAutoMultiSave.SelectedIndex = Opt.iAutoMultiSave
        chkAutoMultiSaveAll.Checked = Opt.bAutoMultiSaveAll
        cmbAutoMultiSaveAll.SelectedIndex = Opt.iAutoMultiSaveAll

        chkReSearchLyrics.Checked = Opt.bReSearchLyrics
        cmbOverWriteAnnounce.SelectedIndex = Opt.lOverWriteAnnounce
        ' Label44 and the overwrite announce combo are usable only while re-search is checked.
        With chkReSearchLyrics
            Label44.Enabled = .Checked
            cmbOverWriteAnnounce.Enabled = .Checked
        End With

        chkOpenFolder.Checked = Opt.bOpenFolder
        chkAllSearchOnOpenFiles.Checked = Opt.bAllSearchOnOpenFiles
        chkCutCode.Checked = Opt.bCutCode

        chkSubFolder.Checked = Opt.bSubFolder
        opt1SubFolder.Checked = Opt.b1SubFolder
        ' A single stored Boolean drives both radios, so one-level and all-level subfolder search
        ' can't both be selected.
        optAllSubFolder.Checked = Not Opt.b1SubFolder

        ' The two depth radios stay disabled while subfolder search is off, though they still show
        ' the stored choice.
        opt1SubFolder.Enabled = Opt.bSubFolder
        optAllSubFolder.Enabled = Opt.bSubFolder

        chkDblClkPlay.Checked = Opt.bDblClkPlay
        chkDblClkSearch.Checked = Opt.bDblClkSearch

        chkSaveDialog.Checked = Opt.bSaveA
        rdoDblClkMediaPlayer.Checked = Opt.bDblCklMediaPlayer
        ' The two double-click target radios are opposites taken from one flag. Both are disabled
        ' unless double-click play is on.
        rdoDblClkAssociated.Checked = Not Opt.bDblCklMediaPlayer

        rdoDblClkMediaPlayer.Enabled = Opt.bDblClkPlay
        rdoDblClkAssociated.Enabled = Opt.bDblClkPlay
#End Region
#Region "歌詞保存の詳細設定"
#Region "キーワードを含む場合は歌詞を保存しない"
        ' Only the values 1 to 4 select a radio. Any other stored number leaves all four
        ' unchecked.
        optKeyword1.Checked = (Opt.lKeyword = 1)
        optKeyword2.Checked = (Opt.lKeyword = 2)
        optKeyword3.Checked = (Opt.lKeyword = 3)
        optKeyword4.Checked = (Opt.lKeyword = 4)

        ' The detail panel is usable only for choice 4. Its four combos are still loaded from
        ' their stored indexes either way.
        pnlKeyword.Enabled = optKeyword4.Checked
        cmbKeyword1.SelectedIndex = Opt.lKeywordDetail1
        cmbKeyword2.SelectedIndex = Opt.lKeywordDetail2
        cmbKeyword3.SelectedIndex = Opt.lKeywordDetail3
        cmbKeyword4.SelectedIndex = Opt.lKeywordDetail4

        chkRestrictMaxPage.Checked = Opt.bRestrictMaxPage
        ' Both numbers are shown as plain strings. Reading them back into numbers is left to other
        ' code.
        txtMaxPage.Text = CStr(Opt.lMaxPage)
        txtMaxHit.Text = CStr(Opt.lMaxHit)

        txtLyricsFormat.Text = Opt.sLyricsFormat
#End Region
#Region "文中キーワードを利用する"
        chkRepeatTreat.Checked = Opt.bRepeatTreat

        'キーワードをリストに追加
        lstFutaiKeyword.Items.Clear()
        ' Entries are read by integer keys 1 to Count, so the collection must hold exactly those
        ' keys. When it is empty, the list simply stays cleared.
        If Opt.dFutaiKeyword.Count > 0 Then
            For i As Integer = 1 To Opt.dFutaiKeyword.Count
                lstFutaiKeyword.Items.Add(Opt.dFutaiKeyword(i))
            Next i
        End If

        '文中検索時のタイトルから削除する文字列
        txtFutaiCharacter.Text = Opt.sFutaiCharacterTitle
        txtFutaiCharacterArtist.Text = Opt.sFutaiCharacterArtist
        ' IIf maps True to index 0 and False to index 1. The Object it returns is converted to the
        ' Integer index.
        cmbFButtonMethod.SelectedIndex = IIf(Opt.bFBtnSimpleTitle, 0, 1)
        cmbFButtonMethodArtist.SelectedIndex = IIf(Opt.bFBtnSimpleArtist, 0, 1)
        ' Three stored flags become one index. NoCut wins over Simple, so NoCut=True gives 0
        ' whatever Simple holds. Simple alone gives 1, and both False gives 2. The artist block
        ' below uses the same order.
        If Opt.bFPrevNoCutTitle Then
            cmbFPrevMethod.SelectedIndex = 0
        ElseIf Opt.bFPrevSimpleTitle Then
            cmbFPrevMethod.SelectedIndex = 1
        Else
            cmbFPrevMethod.SelectedIndex = 2
        End If
        If Opt.bFPrevNoCutArtist Then
            cmbFPrevMethodArtist.SelectedIndex = 0
        ElseIf Opt.bFPrevSimpleArtist Then
            cmbFPrevMethodArtist.SelectedIndex = 1
        Else
            cmbFPrevMethodArtist.SelectedIndex = 2
        End If
        ' Four cases from three flags, checked in order. None gives 0, then Simple gives 1.
        ' Otherwise the All flag picks the index: None=False, Simple=False, All=False gives 2, and
        ' All=True gives 3.
        If Opt.bFAfterNoneTitle Then
            cmbFAfterMethod.SelectedIndex = 0
        ElseIf Opt.bFAfterSimpleTitle Then
            cmbFAfterMethod.SelectedIndex = 1
        ElseIf Opt.bFAfterAllTitle = False Then
            cmbFAfterMethod.SelectedIndex = 2
        Else
            cmbFAfterMethod.SelectedIndex = 3
        End If
        If Opt.bFAfterNoneArtist Then
            cmbFAfterMethodArtist.SelectedIndex = 0
        ElseIf Opt.bFAfterSimpleArtist Then
            cmbFAfterMethodArtist.SelectedIndex = 1
        ElseIf Opt.bFAfterAllArtist = False Then
            cmbFAfterMethodArtist.SelectedIndex = 2
        Else
            cmbFAfterMethodArtist.SelectedIndex = 3
        End If
        '全て検索時のタイトルから削除する文字列
        If Opt.bFAllPrevNoCutTitle Then
            ' Same three-way mapping as the earlier prefix combos, applied to the search-all title
            ' setting.
            cmbFAllPrevMethod.SelectedIndex = 0
        ElseIf Opt.bFAllPrevSimpleTitle Then
            cmbFAllPrevMethod.SelectedIndex = 1
        Else
            cmbFAllPrevMethod.SelectedIndex = 2
        End If
        If Opt.bFAllPrevNoCutArtist Then
            cmbFAllPrevMethodArtist.SelectedIndex = 0
        ElseIf Opt.bFAllPrevSimpleArtist Then
            cmbFAllPrevMethodArtist.SelectedIndex = 1
        Else
            cmbFAllPrevMethodArtist.SelectedIndex = 2
        End If
        ' Same four-way mapping as the earlier suffix combos. For example,
        ' bFAllAfterNoneTitle=False, bFAllAfterSimpleTitle=False and bFAllAfterAllTitle=True
        ' select index 3.
        If Opt.bFAllAfterNoneTitle Then
            cmbFAllAfterMethod.SelectedIndex = 0
        ElseIf Opt.bFAllAfterSimpleTitle Then
            cmbFAllAfterMethod.SelectedIndex = 1
        ElseIf Opt.bFAllAfterAllTitle = False Then
            cmbFAllAfterMethod.SelectedIndex = 2
        Else
            cmbFAllAfterMethod.SelectedIndex = 3
        End If
        If Opt.bFAllAfterNoneArtist Then
            cmbFAllAfterMethodArtist.SelectedIndex = 0
        ElseIf Opt.bFAllAfterSimpleArtist Then
            cmbFAllAfterMethodArtist.SelectedIndex = 1
        ElseIf Opt.bFAllAfterAllArtist = False Then
            cmbFAllAfterMethodArtist.SelectedIndex = 2
        Else
            cmbFAllAfterMethodArtist.SelectedIndex = 3
        End If
        chkSkipAtIncludingKeyword.Checked = Opt.bSkipAtIncludingKeyword
#End Region
#Region "先頭を抽出する"
        ' Length and timing are shown as stored. The start/end character boxes are filled whatever
        ' the radio holds.
        txtTitleTopCutLength.Text = CStr(Opt.lTitleTopCutLength)
        cmbTitleTopCutTiming.SelectedIndex = Opt.lTitleTopCutTiming
        chkTitleTopCutNumeric.Checked = Opt.bTitleTopCutNumeric
        rdoTitleTopCutB.Checked = Opt.bTitleTopCutStartEnd
        txtTitleTopCutStartChar.Text = Opt.sTitleTopCutStartChar
        txtTitleTopCutEndChar.Text = Opt.sTitleTopCutEndChar
#End Region
#Region "歌詞ファイルの設定"
        '対象歌詞ファイル
        'ComboBoxの最初の項目にテキストファイル
        If cmbTxtExt.Items.Contains(Opt.sTxtExt) = False Then
            ' A stored extension missing from the list is added first, so setting Text can show
            ' it. The Contains test keeps it from being added twice.
            cmbTxtExt.Items.Add(Opt.sTxtExt)
        End If
        cmbTxtExt.Text = Opt.sTxtExt
        'TextBoxに歌詞ファイルの拡張子
        Dim sLyricsExt As String = ""
        For Each sKey As String In Opt.dLyricsExt.Keys
            sLyricsExt &= sKey & "|"
        Next
        ' This cuts the trailing "|", so keys lrc and txt give "lrc|txt". With no key in
        ' dLyricsExt, the box keeps its text.
        If sLyricsExt > "" Then txtLyricsExt.Text = sLyricsExt.Substring(0, sLyricsExt.Length - 1)
        '歌詞保存後実行ファイルの設定
        chkExecuteOnSaved.Checked = Opt.bExecuteOnSaved
        ' The panel with the path, command line and timing combos is usable only when
        ' run-after-save is on.
        pnlExecuteOnSaved.Enabled = Opt.bExecuteOnSaved

        txtExecutePathOnSaved.Text = Opt.sExecutePathOnSaved '実行ファイルのパス
        txtCommandLineOnSaved.Text = Opt.sCommandLineOnSaved 'コマンドライン

        cmbTiming1OnSaved.SelectedIndex = Opt.lTiming1OnSaved
        cmbTiming2OnSaved.SelectedIndex = Opt.lTiming2OnSaved
#End Region
#Region "歌詞載せる機能"
        chkGetUSLT.Checked = Opt.bGetUSLT
        chkReadUSLTAtFirst.Checked = Opt.bReadUSLTAtFirst
        ' Reading USLT first only makes sense when USLT reading is on, so it is enabled only then.
        chkReadUSLTAtFirst.Enabled = Opt.bGetUSLT

        chkIncludingLyrics.Checked = Opt.bIncludingLyrics
        chkIncludeSameTimeStamp.Checked = Opt.bIncludeSameTimeStamp
        chkNoSaveAtMissingIncluding.Checked = Opt.bNoSaveAtMissingIncluding
        chkBothSave.Checked = Opt.bBothSave
        '歌詞取得方法
        cmbIncludingMethod.Items.Clear()
        ' WMP.OCX is always the first item. The iTunes and MediaMonkey items are added only when
        ' Opt marks them installed.
        cmbIncludingMethod.Items.Add("WMP.OCX利用")
        If Opt.bInstalledItunes Then
            cmbIncludingMethod.Items.Add("iTunes利用")
        Else
            ' The flag is cleared in Opt so that the selection below can't ask for an item that
            ' was not added.
            Opt.bIncludingByiTunes = False
        End If
        If Opt.bInstalledMM Then
            cmbIncludingMethod.Items.Add("MediaMonkey利用")
        Else
            Opt.bIncludingByMM = False
        End If
        ' Priority is iTunes, then MediaMonkey, then WMP.OCX. Setting Text selects the item with
        ' that exact string, so these strings must match the Add calls above.
        If Opt.bIncludingByiTunes = True Then
            cmbIncludingMethod.Text = "iTunes利用"
        ElseIf Opt.bIncludingByMM = True Then
            cmbIncludingMethod.Text = "MediaMonkey利用"
        Else
            cmbIncludingMethod.Text = "WMP.OCX利用"
        End If

        chkIncludingComposer.Checked = Opt.bIncludingComposer
        chkIncludingLyricist.Checked = Opt.bIncludingLyricist

        chkIncludingLyrics.Enabled = chkGetUSLT.Checked
        ' Everything under "including lyrics" needs both USLT reading and that option on. For
        ' example, GetUSLT=True with IncludingLyrics=False disables all of them.
        chkIncludeSameTimeStamp.Enabled = (chkGetUSLT.Checked And chkIncludingLyrics.Checked)
        cmbIncludingMethod.Enabled = (chkGetUSLT.Checked And chkIncludingLyrics.Checked)
        lblIncludingMethod.Enabled = (chkGetUSLT.Checked And chkIncludingLyrics.Checked)
        chkNoSaveAtMissingIncluding.Enabled = (chkGetUSLT.Checked And chkIncludingLyrics.Checked)
        ' Copies the Enabled value computed on the line above, so this line must stay after it.
        chkBothSave.Enabled = chkNoSaveAtMissingIncluding.Enabled
        chkIncludingComposer.Enabled = (chkGetUSLT.Checked And chkIncludingLyrics.Checked)
        chkIncludingLyricist.Enabled = (chkGetUSLT.Checked And chkIncludingLyrics.Checked)
#End Region
#End Region
#Region "聴こえるプレイヤー連動検索の設定"
        If Opt.bNoSearchAtConnectMode Then
            ' When no-search is stored, only this radio is set here; the two method radios are
            ' left as they are. Otherwise the two method radios are set as opposites.
            rdoNoSearchAtConnectMode.Checked = True
        Else
            rdoConnectMethodNormal.Checked = Not Opt.bConnectMethodAllAuto
            rdoConnectMethodAllAuto.Checked = Opt.bConnectMethodAllAuto
        End If

        ' Each check box reads one fixed short key from Opt.dbConnect, so every one of these keys
        ' is expected to be present.
        chkConnectWMP.Checked = Opt.dbConnect.Item("wmp")
        chkConnectAMP.Checked = Opt.dbConnect.Item("amp")
        chkConnectITN.Checked = Opt.dbConnect.Item("itn")
        chkConnectKBM.Checked = Opt.dbConnect.Item("kbm")
        chkConnectFTL.Checked = Opt.dbConnect.Item("ftl")
        chkConnectJet.Checked = Opt.dbConnect.Item("jet")
        chkConnectLlt.Checked = Opt.dbConnect.Item("llt")
        chkConnectFhy.Checked = Opt.dbConnect.Item("fhy")
        chkConnectMM.Checked = Opt.dbConnect.Item("mm")

        ' A missing iTunes overrides the stored value: the box is unchecked, locked, and the Opt
        ' entry itself set to False.
        If Opt.bInstalledItunes = False Then
            chkConnectITN.Enabled = False
            chkConnectITN.Checked = False
            Opt.dbConnect.Item("itn") = False
        End If
#End Region
#Region "歌詞表示画面の設定"
        'Lyricsウィンドウの表示方法
        If Opt.bTaskTray Then
            ' Priority is task tray (1), then expanded (2), then shrunk (3), and 0 when none of
            ' the three flags is set.
            cmbCNTDisplayStart.SelectedIndex = 1
        ElseIf Opt.bExpandLyricsWindow Then
            cmbCNTDisplayStart.SelectedIndex = 2
        ElseIf Opt.bShrinkLyricsWindow Then
            cmbCNTDisplayStart.SelectedIndex = 3
        Else
            cmbCNTDisplayStart.SelectedIndex = 0
        End If
        ' Unlike the earlier search combos, True maps to index 1 here and False to 0.
        cmbCNTDisplayUndecided.SelectedIndex = IIf(Opt.bToWindowOnUndecieded, 1, 0)
        cmbCNTDisplayNotFound.SelectedIndex = IIf(Opt.bToWindowOnNotfound, 1, 0)
        cmbCNTDisplayConnectEnd.SelectedIndex = IIf(Opt.bToWindowOnConnectEnd, 1, 0)
        '自動スクロール
        chkAutoScroll.Checked = Opt.bAutoScroll
        Select Case Opt.lAutoScrollPitch
            ' Only the pitches 1, 2, 5, 10 and 20 have their own entries, at indexes 0 to 4. For
            ' example, 5 gives index 2, and an unlisted value such as 7 falls back to 0, the same
            ' as 1.
            Case 1
                cmbAutoScrollPitch.SelectedIndex = 0
            Case 2
                cmbAutoScrollPitch.SelectedIndex = 1
            Case 5
                cmbAutoScrollPitch.SelectedIndex = 2
            Case 10
                cmbAutoScrollPitch.SelectedIndex = 3
            Case 20
                cmbAutoScrollPitch.SelectedIndex = 4
            Case Else
                cmbAutoScrollPitch.SelectedIndex = 0
        End Select
#End Region
#Region "その他"
        '検索間隔
        Select Case Opt.lConnectTimeNormal
            ' Stored 50, 100, 250 and 500 select indexes 0 to 3. Any other value, such as 300,
            ' falls back to index 0, the same as 50.
            Case 50
                cmbConnectTimeNormal.SelectedIndex = 0
            Case 100
                cmbConnectTimeNormal.SelectedIndex = 1
            Case 250
                cmbConnectTimeNormal.SelectedIndex = 2
            Case 500
                cmbConnectTimeNormal.SelectedIndex = 3
            Case Else
                cmbConnectTimeNormal.SelectedIndex = 0
        End Select
        Select Case Opt.lConnectTimeTimeTag
            ' Same value-to-index table as the normal interval above, applied to the time-tag
            ' interval.
            Case 50
                cmbConnectTimeTimeTag.SelectedIndex = 0
            Case 100
                cmbConnectTimeTimeTag.SelectedIndex = 1
            Case 250
                cmbConnectTimeTimeTag.SelectedIndex = 2
            Case 500
                cmbConnectTimeTimeTag.SelectedIndex = 3
            Case Else
                cmbConnectTimeTimeTag.SelectedIndex = 0
        End Select
        chkFirstSearchLastSite.Checked = Opt.bFirstSearchLastSite
        '保存時の文字コード
        cmbSaveCharType.SelectedIndex = Opt.lSaveCharType
        chkTaskTrayinAllAutoMode.Checked = Opt.bTaskTrayinAllAutoMode
        chkTaskTrayinSearchENd.Checked = Opt.bTaskTrayinSearchEnd
        '情報取得方法
        LVReadInfo.Items.Clear()
        ' Three rows are added in the order held in Opt.dReadInfo under keys 1 to 3. Each row is
        ' checked by matching its text to one of three names and that name's flag. A row text that
        ' matches none of the names stays unchecked.
        For i As Integer = 1 To 3
            Dim LVChildItem As ListViewItem = LVReadInfo.Items.Add(Opt.dReadInfo(i))
            Select Case LVChildItem.Text
                Case "MediaInfo"
                    If Opt.bReadInfoMediaInfo Then LVChildItem.Checked = True
                Case "mp3infp"
                    If Opt.bReadInfomp3infp Then LVChildItem.Checked = True
                Case "Shell32"
                    If Opt.bReadInfoShell32 Then LVChildItem.Checked = True
            End Select
        Next

        chkHanZen.Checked = Opt.bHanZen
        chkIgnoreApe.Checked = Opt.bIgnoreApe
#End Region
#Region "ニックネーム機能"
#Region "プレイリストのファイルパス"
        ' Each child node is keyed by name and set from its own flag. The parent ndPLF is then
        ' checked only when all three children are.
        With TV.Nodes.Item("ndPLF")
            With .Nodes.Item("ndPLFkbm")
                .Checked = Opt.bNDPLFkbm
            End With
            With .Nodes.Item("ndPLFxml")
                .Checked = Opt.bNDPLFxml
            End With
            With .Nodes.Item("ndPLFm3u")
                .Checked = Opt.bNDPLFm3u
            End With
            .Checked = (TV.Nodes.Item("ndPLF").Nodes.Item("ndPLFkbm").Checked And _
                                 TV.Nodes.Item("ndPLF").Nodes.Item("ndPLFxml").Checked And _
                                 TV.Nodes.Item("ndPLF").Nodes.Item("ndPLFm3u").Checked)
        End With
#End Region
#Region "再生保留中のファイルパス"
        ' Same pattern: ndCPL is checked only when its three child nodes are all checked.
        With TV.Nodes.Item("ndCPL")
            With .Nodes.Item("ndCPLamp")
                .Checked = Opt.bNDCPLamp
            End With
            With .Nodes.Item("ndCPLwmp")
                .Checked = Opt.bNDCPLwmp
            End With
            With .Nodes.Item("ndCPLitunes")
                .Checked = Opt.bNDCPLitunes
            End With
            .Checked = (TV.Nodes.Item("ndCPL").Nodes.Item("ndCPLamp").Checked And _
                                 TV.Nodes.Item("ndCPL").Nodes.Item("ndCPLwmp").Checked And _
                                 TV.Nodes.Item("ndCPL").Nodes.Item("ndCPLitunes").Checked)
        End With
#End Region
#Region "再生中のファイルパス"
        ' Eleven child nodes each take their own flag. The parent ndCNT ends up checked only if
        ' all eleven are checked.
        With TV.Nodes.Item("ndCNT")
            With .Nodes.Item("ndCNTamp")
                .Checked = Opt.bNDCNTamp
            End With
            With .Nodes.Item("ndCNTwmp")
                .Checked = Opt.bNDCNTwmp
            End With
            With .Nodes.Item("ndCNTitunes")
                .Checked = Opt.bNDCNTitunes
            End With
            With .Nodes.Item("ndCNTikara")
                .Checked = Opt.bNDCNTikara
            End With
            With .Nodes.Item("ndCNTfb2k")
                .Checked = Opt.bNDCNTfb2k
            End With
            With .Nodes.Item("ndCNTFittle")
                .Checked = Opt.bNDCNTFittle
            End With
            With .Nodes.Item("ndCNTlilith")
                .Checked = Opt.bNDCNTlilith
            End With
            With .Nodes.Item("ndCNTfhy")
                .Checked = Opt.bNDCNTfhy
            End With
            With .Nodes.Item("ndCNTAIMP")
                .Checked = Opt.bNDCNTAIMP
            End With
            With .Nodes.Item("ndCNTQCD")
                .Checked = Opt.bNDCNTQCD
            End With
            With .Nodes.Item("ndCNTMM")
                .Checked = Opt.bNDCNTMM
            End With
            .Checked = _
                                (TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTamp").Checked And _
                                 TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTwmp").Checked And _
                                 TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTitunes").Checked And _
                                 TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTikara").Checked And _
                                 TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTfb2k").Checked And _
                                 TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTFittle").Checked And _
                                 TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTlilith").Checked And _
                                 TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTfhy").Checked) And _
                                 TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTAIMP").Checked And _
                                 TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTQCD").Checked And _
                                 TV.Nodes.Item("ndCNT").Nodes.Item("ndCNTMM").Checked
        End With
#End Region
#End Region
#Region "その他の機能"
#Region "m3u出力"
        ' True selects index 0, False index 1.
        cmbm3uArtistTitle.SelectedIndex = IIf(Opt.bm3uArtistTitle, 0, 1)
#End Region
#End Region
#Region "歌詞ドラッグ＆ドロップのファイルパス"
        '設定を保存する場所を選択
        rdoRegistry.Checked = Opt.bReg
        ' The pattern is not anchored and ignores case. It matches when ".xml" appears anywhere in
        ' the path, so "Settings.XML" takes the XML branch.
        If Regex.IsMatch(Opt.sNowIniFile, ".*\.xml", RegexOptions.IgnoreCase) = False Then
            ' Only one of the INI and XML radios can be set from Not bReg. When the registry is
            ' used, both stay False.
            rdoIni.Checked = Not Opt.bReg
            rdoXml.Checked = False
        Else
            rdoIni.Checked = False
            rdoXml.Checked = Not Opt.bReg
        End If
        lblIniFile.Text = Opt.sNowIniFile
        ' Deleting from the registry is offered only when settings live in a file, that is when
        ' bReg is False.
        btnDeleteRegistry.Enabled = (rdoIni.Checked Or rdoXml.Checked)
#End Region
#Region "表示"
        chkToolBarText.Checked = Opt.bToolBarText
        chkToolBarMiniIcon.Checked = Opt.bToolBarMiniIcon
        chkTopMost.Checked = Opt.bTopMost

        chkNotExpandWidth.Checked = Opt.bNotExpandWidth
        chkEraseToolBar.Checked = Opt.bEraseToolBar
        chkTransparent.Checked = Opt.bUseTransparent
#End Region
#Region "歌詞の取り扱い設定"
        ''''保存する場所（フォルダとファイル名）
        ''‐ファイル名
        txtLyricsFileNameFormat.Text = Trim(Opt.sLyricsFileNameFormat)
        ''‐フォルダ
        txtLyricsFolderPlusPath.Text = Trim(Opt.sLyricsFolderPlusPath)

        '''''文字列コントロール位置
        lblEditMode.Font = FormMain.txtLyrics.Font
        ' Color.FromArgb(Integer) reads all 32 bits, alpha included, so the stored number must
        ' carry its alpha byte.
        lblEditMode.ForeColor = Color.FromArgb(Opt.lLyricsForeColor)
        lblEditMode.BackColor = Color.FromArgb(Opt.lLyricsBackColor)
        ' Panel20 gets the same background as the label, so the label blends into the panel.
        Panel20.BackColor = Color.FromArgb(Opt.lLyricsBackColor)

        '左寄せ、中央寄せ、右寄せ
        Select Case FormMain.txtLyrics.TextAlign
            Case HorizontalAlignment.Left
                lblEditMode.TextAlign = ContentAlignment.MiddleLeft
                lblEditMode.Left = 0
            ' The label is centred in Panel20, with CInt rounding half to even. For example, a
            ' panel of 300 and a label of 200 give Left 50, and 301 and 200 give 50.5, which
            ' becomes 50.
            Case HorizontalAlignment.Center
                lblEditMode.TextAlign = ContentAlignment.MiddleCenter
                lblEditMode.Left = CInt((Panel20.Width - lblEditMode.Width) / 2)
            Case HorizontalAlignment.Right
                lblEditMode.TextAlign = ContentAlignment.MiddleRight
                ' Right alignment puts the label's right edge on the panel's right edge. For
                ' example, 300 minus 200 gives Left 100.
                lblEditMode.Left = Panel20.Width - lblEditMode.Width
        End Select
        ' Word wrap is read from the live text box on FormMain, not from Opt.
        chkLyricsWordWrap.Checked = FormMain.txtLyrics.WordWrap '設定があればチェックボックスをON
        '''''文字列コントロール
        '表示モード１
        lblViewMode1.Font = New Font(FormMain.lblLyricsTest.Font.FontFamily, CSng(Opt.lLyricsViewMaxSize), FormMain.lblLyricsTest.Font.Style, GraphicsUnit.Point)
        ' The colors go to both the label and Panel21, so the preview area shows one background.
        lblViewMode1.ForeColor = Color.FromArgb(Opt.lLyricsViewForeColor)
        lblViewMode1.BackColor = Color.FromArgb(Opt.lLyricsViewBackColor)
        Panel21.BackColor = Color.FromArgb(Opt.lLyricsViewBackColor)
        ' Alignment is copied from FormMain.lblLyricsTest, just like the font family and style set
        ' above.
        lblViewMode1.TextAlign = FormMain.lblLyricsTest.TextAlign

        '表示モード２
        lblViewMode2.ForeColor = Color.FromArgb(Opt.lLyricsTagForeColor)
        lblViewMode2.BackColor = Color.FromArgb(Opt.lLyricsTagBackColor)

        '長い場合のコントロール位置
        If Opt.bLyricsViewAutoShrink Then
            ' Auto-shrink wins over word wrap. When neither flag is set, the "none" radio is
            ' chosen.
            rdoLyricsViewAutoShrink.Checked = True
        ElseIf Opt.bLyricsViewWordWrap Then
            rdoLyricsViewAutoWordWrap.Checked = True
        Else
            rdoLyricsViewAutoNone.Checked = True
        End If
        ' Runs only after the preview fonts, colors and radios above have been set.
        LyricsViewAlign() '揃え位置
#End Region
#Region "Winamp Time Player用の設定"
        chkWinampTimePlayer.Checked = Opt.bWinampTimePlayer
        txtOffset.Text = CStr(Opt.lOffset)
#End Region
#Region "SHOUTcast用の設定"
        chkSHOUTcast.Checked = Opt.bSHOUTcast
        With cmbSHOUTSites
            Select Case Opt.sSHOUTsites
                ' The five known site codes select indexes 1 to 5. Any other stored code selects
                ' index 0.
                Case "ms1"
                    .SelectedIndex = 1
                Case "ms2"
                    .SelectedIndex = 2
                Case "ms3"
                    .SelectedIndex = 3
                Case "kana"
                    .SelectedIndex = 4
                Case "for"
                    .SelectedIndex = 5
                Case Else
                    .SelectedIndex = 0
            End Select
        End With
        chkSHOUTKana.Checked = Opt.bSHOUTkana
        chkSHOUTInverseFamilyName.Checked = Opt.bSHOUTInverseFamilyName
        chkSHOUTget.Checked = Opt.bSHOUTget
        txtSHOUTscrollspeed.Text = CStr(Opt.lSHOUTscrollspeed)
        With chkSHOUTcast
            Label41.Enabled = .Checked
            cmbSHOUTSites.Enabled = .Checked
            chkSHOUTKana.Enabled = .Checked
            ' The family-name option needs both SHOUTcast and the kana option on. The other
            ' SHOUTcast controls need only SHOUTcast.
            chkSHOUTInverseFamilyName.Enabled = (.Checked And chkSHOUTKana.Checked)
            chkSHOUTget.Enabled = .Checked
            txtSHOUTscrollspeed.Enabled = .Checked
            Label42.Enabled = .Checked
            Label43.Enabled = .Checked
        End With
#End Region
#Region "foobar2000用の設定"
        chkfb2kAutoCheck.Checked = Opt.bfb2kAutoCheck
#End Region
#Region "Excelを使った特殊設定"
        chkDeleteNoInfoLine.Checked = Opt.bDeleteNoInfoLine
        chkUseExcelGetPhonetic.Checked = Opt.bUseExcelGetPhonetic
        chkAllowBadSpell.Checked = Opt.bAllowBadSpell
        chkGetSaveOnDoubleClick.Checked = Opt.bGetSaveOnDoubleClick

#End Region
#Region "完全マッチしない"
        chkPerfectHitStringNum.Checked = Opt.bPerfectHitStringNum
        pnlPerfectHitStringNum.Enabled = Opt.bPerfectHitStringNum
        ' NumericUpDown.Value throws ArgumentOutOfRangeException outside Minimum to Maximum, so
        ' the stored count must fit the control's range.
        numPerfectHitStringNum.Value = Opt.lPerfectHitStringNum
#End Region
#Region "その他設定"
        '記号を削除して再検索
        chkRemoveSymbol.Checked = Opt.bRemoveSymbol
        'ファイルの状態
        cmbViewMode.SelectedIndex = Opt.lViewMode
        'プロクシ
        chkUseProxy.Checked = Opt.bUseProxy
        ' The address and port labels and boxes are usable only with the proxy on. Their text is
        ' filled either way.
        lblProxyAddress.Enabled = Opt.bUseProxy
        lblProxyPort.Enabled = Opt.bUseProxy
        txtProxyAddress.Enabled = Opt.bUseProxy
        txtProxyPort.Enabled = Opt.bUseProxy
        txtProxyAddress.Text = Opt.sProxyAddress
        txtProxyPort.Text = Opt.sProxyPort
        'ブラウザ
        chkUseAssociatedBrowser.Checked = Not Opt.bUseAssociatedBrowser
        lblBrowserExePath.Text = Opt.sBrowserExePath
        lblBrowserExePath.Enabled = chkUseAssociatedBrowser.Checked
        btnBrowser.Enabled = chkUseAssociatedBrowser.Checked

        'USTLリモコン
        chkUseNavi.Checked = Opt.bUseNavi
        'USTL逆上り検索
        chkUseUtasuki.Checked = Opt.bUseUtasuki
        ' These two values go into form-level fields rather than into any control.
        modsUtasukiID = Opt.sUtasukiID
        modsUtasukiPass = Opt.sUtasukiPass
        'バージョンチェック
        chkVersionCheck.Checked = Opt.bVersionCheck
        chkVersionCheckWeek.Checked = Opt.bVersionCheckWeek
        chkUseLyricz.Checked = Opt.bUseLyricz
        chkUseLyriczAlbum.Checked = Opt.bUseLyriczAlbum
        ' The album option is usable only when Lyricz use is on.
        chkUseLyriczAlbum.Enabled = Opt.bUseLyricz

        '自己評価でソートにチェック
        If Opt.bAutoSortbyPoint Then
            ' Point wins when both flags are set. When neither is set, neither menu item is
            ' touched here.
            mnAutoSortByPoint.Checked = True
        ElseIf Opt.bAutoSortbyScore Then
            mnAutoSortByScore.Checked = True
        End If
        '検索エンジン
        cmbEngine.SelectedIndex = IIf(Opt.bDoubleEngine, 0, 1)

        'マイ選択の名称設定
        mnMySelect1.Text = Opt.sMySelect1Name
        mnMySelect2.Text = Opt.sMySelect2Name
        mnMySelect3.Text = Opt.sMySelect3Name
        'マイ選択にチェック
        ChangeMySelectName()
#End Region
#Region "仕様を許可する"
        chkReplaceString.Checked = Opt.bReplaceString
        grpReplaceString.Enabled = Opt.bReplaceString
        ' Only stored values 0, 1 and 2 check a radio. Any other value leaves all three unchecked.
        rdoReplaceAlphabet0.Checked = (Opt.lReplaceAlphabet = 0)
        rdoReplaceAlphabet1.Checked = (Opt.lReplaceAlphabet = 1)
        rdoReplaceAlphabet2.Checked = (Opt.lReplaceAlphabet = 2)
        txtReplaceOld.Text = ""
        txtReplaceNew.Text = ""

        ' Each key of dStrReplace becomes a row, with its replacement string as the second column.
        LVReplace.Items.Clear()
        '変換前文字列と変換後文字列を入れる
        For Each sOldString As String In dStrReplace.Keys
            Dim LVChildItem As ListViewItem = LVReplace.Items.Add(sOldString)
            LVChildItem.SubItems.Add(dStrReplace(sOldString))
        Next
#End Region
#Region "プレビュー機能"
        chkAlbumArtPreview.Checked = Opt.bAlbumArtPreview
        '画像の格納場所
        LVPicPath.Items.Clear()
        ' Paths are listed in the order the keys are enumerated. When at least one path exists,
        ' the first row is selected.
        For Each iNumber As Integer In Opt.dAlbumArtPreviewPath.Keys
            LVPicPath.Items.Add(Opt.dAlbumArtPreviewPath(iNumber))
        Next
        If LVPicPath.Items.Count > 0 Then
            LVPicPath.Items(0).Selected = True
        End If
        '読込予定の拡張子
        Dim sExts() As String = Split(Opt.sAlbumArtPreviewExt, "/")
        ' The stored extensions are split on "/", so "jpg/png" becomes two rows.
        LVPicExt.Items.Clear()
        For Each sExt As String In sExts
            LVPicExt.Items.Add(sExt)
        Next
        ' Only view modes 0 and 1 check a radio. Any other value leaves both unchecked.
        rdoPicPreviewAlways.Checked = (Opt.lAlbumArtPreviewViewMode = 0)
        rdoPicPreviewHide.Checked = (Opt.lAlbumArtPreviewViewMode = 1)
        txtPicPreviewNextPicSec.Text = CStr(Opt.lAlbumArtPreviewNextPicSec)
#End Region
        'タスクトレイへ格納
        chkTaskTrayAlways.Checked = Opt.bTaskTrayAlways
        ' When always-to-tray is on, the minimized option keeps its current check state instead of
        ' the stored one.
        If Opt.bTaskTrayAlways = False Then chkTaskTrayAtMinimized.Checked = Opt.bTaskTrayAtMinimized
        ' The invisible-when-minimized box is loaded only when one of the two tray options is on.
        ' Otherwise it keeps its current state.
        If Opt.bTaskTrayAlways Or Opt.bTaskTrayAtMinimized Then chkInvisibleAtMinimized.Checked = Opt.bInvisibleAtMinimized
        chkTitleForNoAlbum.Checked = Opt.bAlbumArtPreviewTitleForNoAlbum

        chkSelectNewSearchResult.Checked = Opt.bSelectNewSearchResult

        ' Cleared only after every control above is filled, so later changes count as user edits.
        bLoad = False
    End Sub
#End Region
End Class
