' Ranks the lyric sites, fetches and applies lyrics, and turns the player-link mode on and off for
' the main form. SortSitePoint turns each site's response time and score into ranks and writes the
' combined order into Opt.dSiteOrder. GetLyrics adds 5 to a site's score when a search from the
' site list returns lyrics, so later rankings favour that site. GetLyrics either fetches from the
' row selected in LVLyrics or uses text passed in, shows it, and may embed it in the selected file
' or save it as text. The toggle handler checks the request before calling StartConnectMode or
' StopConnectMode, which set controls, icons and Timer1 in opposite ways.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    '******************* うたスキ対応　追記　ここから ***************
    '******************* うたスキ対応　追記　ここまで ***************

    '******************************* Lilith対応　ここから ******************************************************
    '******************************* kBookmeter&Lilith対応　ここまで ******************************************************

    '******************************* kBookmeter対応　ここから ******************************************************
    '******************************* kBookmeter対応　ここまで ******************************************************

    '******************************* Lilith対応　ここから ******************************************************
    '******************************* kBookmeter&Lilith対応　ここまで ******************************************************

#Region "サイトの順位付け"

    ''' <summary>
    ''' Example with lSiteMax = 3: A (time 1.5, score 10), B (2.0, 15) and C (no time, 10) get time
    ''' ranks 1, 2, 3, so TimeLunk is 3, 2, 1. Their score ranks are 1, 3, 1. The sums 4, 5, 2 give
    ''' keys 96, 95, 98, so the order is B, A, C.
    ''' </summary>
    Private Sub SortSitePoint()
        Dim c As clsSite
        Dim dSiteSort As New Dictionary(Of String, clsSiteList)
        Dim sT As String
        Dim sK As String
        Dim sSortedList As SortedList(Of Single, String)
        Dim sTmp As String
        Dim i As Integer
        Dim sDicT As New SortedDictionary(Of Single, Integer)
        Dim dicTOrder As New Dictionary(Of Single, Integer)
        Dim dicPOrder As New Dictionary(Of String, Integer)
        Dim sSiteN As String
        Dim sKeyS As Single
        Dim j As Integer
        Dim sKeyT As Single
        Dim iNum As Integer
        Dim sDicD As New SortedDictionary(Of Integer, Integer)

        ' Unused sites, and navi when it is off now, get the "******" marker. They then rank as if
        ' their time were 999999, the slowest possible.
        For Each sKey As String In Opt.dSite.Keys
            If Opt.dSite(sKey).bNoUse Then
                Opt.dSite(sKey).sTime = "******"
            End If
        Next

        If Opt.bUseNaviNow = False Then
            Opt.dSite("navi").sTime = "******"
        End If

        For Each sKey As String In Opt.dSite.Keys
            c = Opt.dSite(sKey)
            dSiteSort.Add(sKey, New clsSiteList)
            sT = c.sTime
            ' CSng needs every sTime to be numeric text or one of these markers. Any other text
            ' makes the conversion throw.
            If sT = "******" Or sT = "" Then sT = "999999"
            ' These two loops count how many sites share each time and each score. Both
            ' dictionaries are sorted, so the next loops walk the values in ascending order.
            If sDicT.ContainsKey(CSng(sT)) = False Then
                sDicT.Add(CSng(sT), 1)
            Else
                sDicT(CSng(sT)) += 1
            End If
            If sDicD.ContainsKey(c.lScore) = False Then
                sDicD.Add(c.lScore, 1)
            Else
                sDicD(c.lScore) += 1
            End If
        Next

        ' Competition ranking: tied values share a rank, and the next value skips past them. Times
        ' 1.2, 1.2, 3.0 get ranks 1, 1, 3.
        iNum = 1
        For Each sKeyT In sDicT.Keys
            i = sDicT(sKeyT)
            dicTOrder.Add(sKeyT, iNum)
            iNum += i
        Next
        iNum = 1
        For Each sTmp In sDicD.Keys
            i = sDicD(sTmp)
            dicPOrder.Add(sTmp, iNum)
            iNum += i
        Next
        For Each sKey As String In dSiteSort.Keys
            c = Opt.dSite(sKey)
            sK = c.sTime
            sSiteN = c.sName
            If sK = "******" Or sK = "" Then sK = "999999"
            ' Reverses the time rank so a faster site gets a larger number. The slowest distinct
            ' time gets lSiteMax + 1 minus its rank.
            dSiteSort(sKey).TimeLunk = lSiteMax + 1 - dicTOrder(CSng(sK))
            'point
            dSiteSort(sKey).ScoreLunk = dicPOrder(c.lScore)
        Next

        sSortedList = New SortedList(Of Single, String)
        For Each sKey As String In Opt.dSite.Keys
            ' Score ranks are ascending, so a higher score already gives a larger number. A larger
            ' sum means a smaller key and an earlier place.
            j = dSiteSort(sKey).ScoreLunk + dSiteSort(sKey).TimeLunk
            sKeyT = 100 - j
            ' Equal sums are separated by steps of 0.1. The site met first in Opt.dSite keeps the
            ' smaller key and ranks ahead.
            Do Until sSortedList.ContainsKey(sKeyT) = False
                sKeyT += 0.1
            Loop
            sSortedList.Add(sKeyT, sKey)
        Next

        'SortedList→Dictionary
        Opt.dSiteOrder.Clear()
        ' Positions are numbered from 1 in ascending key order.
        For i = 0 To sSortedList.Keys.Count - 1
            sKeyS = sSortedList.Keys(i)
            Opt.dSiteOrder.Add(i + 1, sSortedList.Item(sKeyS))
        Next
    End Sub

#End Region

#Region "歌詞取得"

    Private Function GetLyrics(ByVal sEnc As String) As Boolean
        ' Runs a search from the selected LVLyrics row with the given encoding, without auto-apply
        ' or Utasuki.
        GetLyrics = GetLyrics(False, "<>", False, sEnc)
    End Function
    ''' <summary>
    ''' "&lt;&gt;" is the marker for "search the selected row". Any other sLyrics is used as the
    ''' lyrics text. Returns True only when lyrics were shown.
    ''' </summary>
    Private Function GetLyrics(Optional ByVal bAuto As Boolean = False, Optional ByVal sLyrics As String = "<>", Optional ByVal bUtasuki As Boolean = False, Optional ByVal sEnc As String = "") As Boolean
        Dim bGet As Boolean = False
        Dim LvwOne As ListViewItem = Nothing
        Dim sTmpArr() As String
        Dim sLyricsInc As String = ""
        Dim sKey As String = ""
        Dim sSave As String
        Dim sTxtKey As String
        Dim lvwN As ListViewItem
        Dim bIncluding As Boolean
        Dim sURL As String = ""
        Dim bSearch As Boolean

        bSearch = (sLyrics = "<>")

        If bSearch Then
            If LVLyrics.SelectedItems.Count = 0 Then Return bGet
            LvwOne = LVLyrics.SelectedItems.Item(0)
            If LvwOne Is Nothing Then Return bGet
        Else
            LvwOne = Nothing
            sLyricsInc = sLyrics
        End If

        Cursor = Cursors.WaitCursor
        Dim sKeyA As String = ""
        '******************* うたスキ対応　改修　ここから ***************
        If bUtasuki Then
            Dim getLy As New clsGetLyrics
            getLy.SiteName = "うたスキ"
            getLy.URL = cUtasuki.sURL
            getLy.SetUtasuki(sLyricsInc, cUtasuki)
        Else
            '******************* うたスキ対応　追記　ここまで ***************
            If bSearch Then
                Dim getLy As New clsGetLyrics
                If sEnc > "" Then
                    getLy.Enc = sEnc
                End If
                ' The row Tag holds the site key and the site code, separated by a tab. Sub-item 4
                ' holds the site name and sub-item 6 holds the URL.
                sTmpArr = Split(CStr(LvwOne.Tag), vbTab)
                getLy.Site = sTmpArr(0)
                sKeyA = sTmpArr(0)
                getLy.Code = sTmpArr(1)
                getLy.GCode = (Not Opt.bCutCode)
                getLy.SiteName = LvwOne.SubItems(4).Text
                getLy.URL = LvwOne.SubItems(6).Text
                getLy.RepeatTreat = Opt.bRepeatTreat
                ' After this call, sLyricsInc, sKey and sURL are read as the fetched lyrics and
                ' their source. Without the original lyrics, the fetched text is used unformatted.
                getLy.GetLyrics(sLyricsInc, sKey, sURL)
                sUnFormattedLyrics = getLy.LyricsOrg
                If sUnFormattedLyrics = "" Then sUnFormattedLyrics = sLyricsInc
                getLy = Nothing
            End If
            '******************* うたスキ対応　改修　ここから ***************
        End If
        '******************* うたスキ対応　ここまで ***************
        If sLyricsInc = "【読み込みエラー】" Then
            ' The read-error marker is shown in mode 1, and nothing is saved or scored.
            SetText(sLyricsInc, 1, "", "")
        ElseIf sLyricsInc > "" Then
            If bSearch Then
                Dim c As clsSite = Opt.dSite(sKeyA)
                ' This score bonus feeds the next SortSitePoint run.
                c.lScore += 5
            End If
            '歌詞が取れたなら開始
            NI.Icon = My.Resources.ni_decied
            NI.Tag = "decied"
            NI.Text = NiText("Decided")
            ' Auto mode writes only into an empty lyrics box, unless re-search is enabled during
            ' an all-search run. Otherwise the text is just shown.
            If (bAuto And (txtLyrics.Text = "" Or (Opt.bReSearchLyrics And bAllSearchMode))) Then
                sSave = SetText(sLyricsInc, 2, sKey, sURL)
                bGet = True
                If lblTxtFileName.Text > "" Then
                    bIncluding = False
                    sTxtKey = CStr(lblTxtFileName.Tag)
                    ' bIncluding True means the text file is skipped. Embedding success sets it.
                    ' bNoSaveAtMissingIncluding skips the text file even when embedding failed,
                    ' and bBothSave forces the text file as well. With no file selected, the text
                    ' file is always written.
                    If Opt.bGetUSLT And Opt.bIncludingLyrics Then
                        If LV.SelectedItems.Count > 0 Then
                            lvwN = LV.SelectedItems.Item(0)
                            If Not lvwN Is Nothing Then
                                If IncludeLyrics(CStr(lvwN.Name), sSave, False, sKey, sURL) Then
                                    bIncluding = True
                                End If
                            End If
                            If Opt.bNoSaveAtMissingIncluding Then
                                bIncluding = True
                            ElseIf Opt.bBothSave Then
                                bIncluding = False
                            End If
                        End If
                    End If
                    If Not bIncluding Then SaveText(sSave, sTxtKey, True)
                End If
            Else
                SetText(sLyricsInc, 2, sKey, sURL)
                bGet = True
            End If
            If bSearch Then
                Opt.dSite(sKeyA).bAccessed = True
                bAccessed = True
            End If
        End If
        Cursor = Cursors.Default
        Return bGet
    End Function

#End Region

#Region "連携モードの切り替え"

    Private Sub tbConnect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbConnect.CheckedChanged
        ' Start and Stop set tbConnect.Checked themselves, and a refusal below unchecks it. This
        ' guard stops those changes from running the handler again.
        If tbConnect.Checked = Opt.bConnectMode Then Exit Sub
        If tbConnect.Checked Then
            ' Link mode is refused during a search or a multi-selection, and when no player in
            ' Opt.dbConnect is enabled.
            If bSearching Or bMultiSelectMode Then
                tbConnect.Checked = False
                Exit Sub
            End If
            Dim bConnectChecked As Boolean = False
            For Each bVal As Boolean In Opt.dbConnect.Values
                If bVal Then
                    bConnectChecked = True
                    Exit For
                End If
            Next
            If bConnectChecked = False Then
                MsgBox("連携するプレイヤーが選択されていません。" & vbCrLf & _
                       "「設定」－「連携」で選んでください。", MsgBoxStyle.Exclamation)
                tbConnect.Checked = False
                Exit Sub
            End If
        End If

        If tbConnect.Checked Then
            StartConnectMode()
        Else
            StopConnectMode()
        End If
    End Sub

    Private Sub StopConnectMode()
        'JetAudio連携とQCD連携のフォームを閉じる
        On Error Resume Next
        FormJetAudio.Close()
        FormJetAudio.Dispose()
        FormQCD.Close()
        FormQCD.Dispose()
        On Error GoTo 0

        cgKBM.DisConnectKBM()

        '******************************* Lilith対応　ここから ******************************************************
        cgLlt.DisConnectLilith()
        '******************************* kBookmeter&Lilith対応　ここまで ******************************************************

        tbConnect.Checked = False
        Opt.bConnectMode = False
        Timer1.Enabled = False
        tbOpen.Enabled = True
        ' In compliance mode, auto mode, time tags and copy stay disabled after the link mode
        ' ends.
        tbAllAutoMode.Enabled = (Not Opt.bCompliance)
        tbTimeTag.Enabled = (Not Opt.bCompliance)
        mnAllAutoMode.Enabled = (Not Opt.bCompliance)
        mnAllAutoMode2.Enabled = (Not Opt.bCompliance)
        mnCopyLyrics.Enabled = (Not Opt.bCompliance)
        mnPasteLyrics.Enabled = True

        bPauseConnect = False

        tbConnect.ToolTipText = "連携モード"
        If Opt.bToolBarMiniIcon Then
            tbConnect.Image = My.Resources.tb_plugblue24
        Else
            tbConnect.Image = My.Resources.tb_plugblue32
        End If

        ClearList()
        ClearEtc()

        ' Column 0 with SortOrder.None leaves the cleared list unsorted.
        listViewItemSorter.Column = 0
        listViewItemSorter.Order = Windows.Forms.SortOrder.None

        If Opt.bToWindowOnConnectEnd Then
            If Visible = False Then TaskTrayToWindow()
            chkExpand.Checked = False
        End If

    End Sub

    Private Sub StartConnectMode()

        'JetAudio連携とQCD連携のフォームを開く
        If Opt.dbConnect("jet") Then FormJetAudio.Show()
        ' The QCD form opens only when the "amp" player and bNDCNTQCD are both set.
        If Opt.dbConnect("amp") And Opt.bNDCNTQCD Then FormQCD.Show()

        tbConnect.Checked = True
        Opt.bConnectMode = True
        tbOpen.Enabled = False
        tbTimeTag.Enabled = False
        tbAllAutoMode.Enabled = False
        mnAllAutoMode.Enabled = False
        mnAllAutoMode2.Enabled = False
        mnCopyLyrics.Enabled = False
        mnPasteLyrics.Enabled = False

        bPauseConnect = False

        tbConnect.ToolTipText = "連携モード監視中"
        If Opt.bToolBarMiniIcon Then
            tbConnect.Image = My.Resources.tb_plugyellow24
        Else
            tbConnect.Image = My.Resources.tb_plugyellow32
        End If

        ClearList()
        ClearEtc()

        listViewItemSorter.Column = 0
        listViewItemSorter.Order = Windows.Forms.SortOrder.None

        ' The tray option wins over the expand and shrink options. With none of them set, the
        ' window is left as it is.
        If Opt.bTaskTray Then
            WindowToTaskTray()
        Else
            If Opt.bExpandLyricsWindow Then
                If Visible = False Then TaskTrayToWindow()
                chkExpand.Checked = True
            ElseIf Opt.bShrinkLyricsWindow Then
                If Visible = False Then TaskTrayToWindow()
                chkExpand.Checked = False
            End If
        End If

        cgKBM.bDisConnect = False

        cgLlt.bConnected = False

        ' Resets the remembered connected file and the link flags, so no state from an earlier
        ' session carries over.
        sNowConnectFile = ""

        ' The timer starts last, after all the state above has been reset.
        Timer1.Enabled = True

    End Sub

    Private Sub PlayAssociatedPlayer()

        ' Does nothing if the list is empty or no row is selected.
        If LV.Items.Count = 0 Then Exit Sub

        If LV.SelectedItems.Count = 0 Then Exit Sub

        Dim LvwOne As ListViewItem = LV.SelectedItems.Item(0)
        ' The item Name holds the path. The shell (ShellX) opens it in the program associated with
        ' its file type.
        ShellX(Me.Handle, RemoveCueTrack(LvwOne.Name))
    End Sub

    Private Sub mnPlay2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnPlay2.Click
        ' Plays the selected file in its associated program.
        PlayAssociatedPlayer()
    End Sub

#End Region

End Class
