' Runs the options dialog: it restores the last settings page on load, lays out the lyrics-view
' previews, edits the extension and keyword lists, inserts placeholders into the lyrics format and
' manages the lyrics site list. Each row of LVSite is tied to Opt.dSite through its Tag, which
' holds the site key. MesureTime times one search request per site and stores the result in sTime,
' while scores live in lScore. CalcTotalLunk ranks every site on both values and writes the sum to
' column 4, so it has to run after times or scores change, as MesureTime and mnClearScore do. The
' sort menus and the up/down buttons only reorder rows and keep each Tag with its row.
Partial Class FormOpt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the register and rename menu captions from the current text of the three MySelect
    ''' menus. The captions do not follow a later rename until this runs again.
    ''' </summary>
    Private Sub ChangeMySelectName()
        Me.mnRegistMySelect1.Text = "現在の選択を「" & Me.mnMySelect1.Text & "」へ登録"
        Me.mnRegistMySelect2.Text = "現在の選択を「" & Me.mnMySelect2.Text & "」へ登録"
        Me.mnRegistMySelect3.Text = "現在の選択を「" & Me.mnMySelect3.Text & "」へ登録"
        Me.mnRegistMySelectName1.Text = "「" & Me.mnMySelect1.Text & "」の名前を変更する"
        Me.mnRegistMySelectName2.Text = "「" & Me.mnMySelect2.Text & "」の名前を変更する"
        Me.mnRegistMySelectName3.Text = "「" & Me.mnMySelect3.Text & "」の名前を変更する"
    End Sub

    Private Sub LyricsViewAlign()
        ' lblTest is given lblViewMode1's font and alignment, and its resulting size is then
        ' copied to all three preview labels, so they end up the same size.
        With Me.lblTest
            .Font = Me.lblViewMode1.Font
            .TextAlign = Me.lblViewMode1.TextAlign
        End With
        With Me.lblViewMode1
            .Size = Me.lblTest.Size
            .Left = 0
        End With
        ' lblViewMode3 also copies lblViewMode1's colours, while lblViewMode2 keeps its own
        ' colours.
        With Me.lblViewMode3
            .Size = Me.lblTest.Size
            .ForeColor = Me.lblViewMode1.ForeColor
            .BackColor = Me.lblViewMode1.BackColor
            .Font = Me.lblViewMode1.Font
            .TextAlign = Me.lblViewMode1.TextAlign
        End With
        With Me.lblViewMode2
            .Size = Me.lblTest.Size
            .Font = Me.lblViewMode1.Font
            .TextAlign = Me.lblViewMode1.TextAlign
        End With
        ' Stacks the labels vertically: the second sits below the first and the third sits below
        ' both.
        Me.lblViewMode2.Top = Me.lblViewMode1.Height
        Me.lblViewMode3.Top = Me.lblViewMode1.Height + Me.lblViewMode2.Height
        ' Centres the labels horizontally in Panel21. For example, a panel 300 wide and a label
        ' 200 wide give Left = 50. An odd difference such as 101 gives 50.5, which CInt rounds to
        ' the even 50.
        Dim Left As Integer = CInt((Me.Panel21.Width - Me.lblTest.Width) / 2)
        Me.lblViewMode1.Left = Left
        Me.lblViewMode2.Left = Left
        Me.lblViewMode3.Left = Left
        ' The main form's lyrics view is rebuilt only while SC3's Panel1 is collapsed.
        If FormMain.SC3.Panel1Collapsed Then
            FormMain.ClearLyricsView()
            FormMain.ChangeLyricsView()
        End If
    End Sub

    Private Sub FormOpt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Settings are loaded before the page is restored, so the controls already hold Opt's
        ' values when the page appears.
        Me.LoadFromOpt()
        With Me
            .tabCont.Top = -43
            .tabCont.Height = 535
        End With
        TVMenu.Nodes.Item("ndmnSongFile").Expand()
        TVMenu.Nodes.Item("ndmnConnect").Expand()
        Dim node As TreeNode = Nothing
        ' An empty saved page falls back to ndmnSongFile, which is then looked up at the top level
        ' below. The pages ndmnFutai and ndmnGetInformation are children of ndmnSongFile, and
        ' ndmnSHOUTcast is a child of ndmnConnect, so they need their parent's collection.
        If Opt.sLastSettingPage = "" Then
            Opt.sLastSettingPage = "ndmnSongFile"
        ElseIf Opt.sLastSettingPage = "ndmnFutai" Or Opt.sLastSettingPage = "ndmnGetInformation" Then
            node = Me.TVMenu.Nodes.Item("ndmnSongFile").Nodes.Item(Opt.sLastSettingPage)
        ElseIf Opt.sLastSettingPage = "ndmnSHOUTcast" Then
            node = Me.TVMenu.Nodes.Item("ndmnConnect").Nodes.Item(Opt.sLastSettingPage)
        End If
        ' Any other key is searched among the top-level nodes. If the key is not found there,
        ' SelectedNode is set to Nothing and no page is selected.
        If node Is Nothing Then node = Me.TVMenu.Nodes.Item(Opt.sLastSettingPage)
        Me.TVMenu.SelectedNode = node
        ' In compliance mode the save-related options are hidden after loading, and the
        ' lyrics-file group is renamed to cover reading only.
        If Opt.bCompliance = True Then
            Me.NoSaveModeCompliance()
        End If
    End Sub

    Private Sub NoSaveModeCompliance()
        Me.chkGetSaveOnDoubleClick.Visible = False
        Me.chkAutoSave.Visible = False
        Me.grpAllAutoMode.Visible = False
        Me.grpLyricsFile.Text = "歌詞ファイルの読み込み"
        Me.pnlSaveLyricsFile.Visible = False
        Me.pnlIncludingLyrics.Visible = False
    End Sub

    ''' <summary>
    ''' Gives every site a time rank and a score rank and writes their sum into LVSite column 4.
    ''' Ties share a rank, and the next rank skips by the size of the tie.
    ''' </summary>
    Public Sub CalcTotalLunk()
        Dim NewSiteL As New Dictionary(Of String, clsSiteList)
        Dim sijm As New SortedDictionary(Of String, Integer)
        Dim dBeforeTimeNum As New Dictionary(Of String, Integer)
        Dim sijs As New SortedDictionary(Of Integer, Integer)
        Dim dBeforeScoreNum As New Dictionary(Of String, Integer)
        With Opt
            Dim site1 As clsSite
            Dim keycol As Dictionary(Of String, clsSite).KeyCollection = .dSite.Keys
            Dim key As String
            For Each key In keycol
                site1 = .dSite.Item(key)
                NewSiteL.Add(key, New clsSiteList)

                Dim stime As String = site1.sTime

                ' Unmeasured or unusable sites are treated as "999999" so they sort after every
                ' measured time. Measured times are right-aligned six-character strings, which
                ' makes plain string order match numeric order.
                If stime = "******" Or stime = "" Then
                    stime = "999999"
                End If
                If Not sijm.ContainsKey(stime) Then
                    sijm.Add(stime, 1)
                Else
                    sijm(stime) += 1
                End If

                Dim sscore As Integer = site1.lScore
                If Not sijs.ContainsKey(sscore) Then
                    sijs.Add(sscore, 1)
                Else
                    sijs(sscore) += 1
                End If
            Next
            ' Walks the distinct values in ascending order. Each value's rank is 1 plus the number
            ' of sites with a smaller value. For example, times "  0.50", "  1.20", "  1.20",
            ' "999999" get ranks 1, 2, 2, 4.
            Dim tnum As Integer = 1
            For Each str As String In sijm.Keys
                Dim ii As Integer = sijm(str)
                dBeforeTimeNum.Add(str, tnum)
                tnum += ii
            Next
            tnum = 1
            ' The integer score keys become strings in dBeforeScoreNum and are converted back on
            ' lookup. For example, scores 0, 0, 5 get ranks 1, 1, 3, so a higher score earns a
            ' larger ScoreLunk.
            For Each str As String In sijs.Keys
                Dim ii As Integer = sijs(CInt(str))
                dBeforeScoreNum.Add(str, tnum)
                tnum += ii
            Next
            For Each key In NewSiteL.Keys
                site1 = .dSite.Item(key)
                Dim stime As String = site1.sTime
                If stime = "******" Or stime = "" Then
                    stime = "999999"
                End If
                ' Reverses the time rank so the fastest site gets the largest value. With lSiteMax
                ' = 4, ranks 1, 2, 2, 4 become 4, 3, 3, 1.
                NewSiteL.Item(key).TimeLunk = lSiteMax - dBeforeTimeNum(stime) + 1
                NewSiteL.Item(key).ScoreLunk = dBeforeScoreNum(site1.lScore)
            Next
            Dim lvi As ListViewItem
            ' Rows are matched to sites through their Tag, so each total lands on the right row
            ' whatever the current order.
            For Each lvi In Me.LVSite.Items
                key = lvi.Tag
                tnum = NewSiteL.Item(key).ScoreLunk + NewSiteL.Item(key).TimeLunk
                lvi.SubItems(4).Text = tnum
            Next
        End With
    End Sub

    ''' <summary>
    ''' Swaps the selected row with the one above it by replacing both items with clones.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        If Me.LVSite.SelectedItems.Count = 0 Then Exit Sub
        Dim selidx1 As Integer = Me.LVSite.SelectedItems(0).Index
        If selidx1 = 0 Then Exit Sub
        Dim selidx2 As Integer = selidx1 - 1
        Dim lvi1 As New ListViewItem
        lvi1 = CType(Me.LVSite.Items.Item(selidx1).Clone, ListViewItem)
        Dim lvi2 As ListViewItem = CType(Me.LVSite.Items.Item(selidx2).Clone, ListViewItem)
        ' The real keys are read before the swap and written back afterwards, so each Tag still
        ' names the site shown in its row.
        Dim selkey1 As String = Me.LVSite.Items.Item(selidx1).Tag
        Dim selkey2 As String = Me.LVSite.Items.Item(selidx2).Tag
        lvi1.Tag = "dummy1"
        lvi2.Tag = "dummy2"
        Me.LVSite.Items(selidx1) = CType(lvi2.Clone, ListViewItem)
        Me.LVSite.Items(selidx2) = CType(lvi1.Clone, ListViewItem)
        Me.LVSite.Items(selidx1).Tag = selkey2
        Me.LVSite.Items(selidx2).Tag = selkey1
        Me.LVSite.Items(selidx2).Selected = True
    End Sub

    ''' <summary>
    ''' Same swap as cmdUp_Click, but with the row below. Nothing happens when the last row is
    ''' selected.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        If Me.LVSite.SelectedItems.Count = 0 Then Exit Sub
        Dim selidx1 As Integer = Me.LVSite.SelectedItems(0).Index
        If selidx1 = Me.LVSite.Items.Count - 1 Then Exit Sub
        Dim selidx2 As Integer = selidx1 + 1
        Dim lvi1 As New ListViewItem
        lvi1 = CType(Me.LVSite.Items.Item(selidx1).Clone, ListViewItem)
        Dim lvi2 As ListViewItem = CType(Me.LVSite.Items.Item(selidx2).Clone, ListViewItem)
        Dim selkey1 As String = Me.LVSite.Items.Item(selidx1).Tag
        Dim selkey2 As String = Me.LVSite.Items.Item(selidx2).Tag
        lvi1.Tag = "dummy1"
        lvi2.Tag = "dummy2"
        Me.LVSite.Items(selidx1) = CType(lvi2.Clone, ListViewItem)
        Me.LVSite.Items(selidx2) = CType(lvi1.Clone, ListViewItem)
        Me.LVSite.Items(selidx1).Tag = selkey2
        Me.LVSite.Items(selidx2).Tag = selkey1
        Me.LVSite.Items(selidx2).Selected = True
    End Sub

    Private Sub cmdExtNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExtNormal.Click
        ' Replaces the whole list with the default extension set, so any extensions the user added
        ' are lost.
        Me.lstExtFilter.Items.Clear()
        Me.lstExtFilter.Items.Add("mp3")
        Me.lstExtFilter.Items.Add("rmp")
        Me.lstExtFilter.Items.Add("wav")
        Me.lstExtFilter.Items.Add("avi")
        Me.lstExtFilter.Items.Add("wma")
        Me.lstExtFilter.Items.Add("vqf")
        Me.lstExtFilter.Items.Add("ogg")
        Me.lstExtFilter.Items.Add("ape")
        Me.lstExtFilter.Items.Add("mp4")
        Me.lstExtFilter.Items.Add("m4a")
        Me.lstExtFilter.Items.Add("cue")
        Me.lstExtFilter.Items.Add("flac")
        Me.lstExtFilter.Items.Add("tak")
        Me.lstExtFilter.Items.Add("mka")
        Me.lstExtFilter.Items.Add("mkv")
        Me.lstExtFilter.Items.Add("cda")
    End Sub

    Private Sub chkSubFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubFolder.CheckedChanged
        Me.opt1SubFolder.Enabled = Me.chkSubFolder.Checked
        Me.optAllSubFolder.Enabled = Me.chkSubFolder.Checked
    End Sub

    ''' <summary>
    ''' Normalises the input before adding it: it is lowercased and one leading dot is removed, so
    ''' ".MP3" becomes "mp3". "txt" and entries already in the list are rejected.
    ''' </summary>
    Private Sub cmdExtAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExtAdd.Click
        Dim ext As String = InputBox("拡張子を入力してください")
        If ext = "" Then Exit Sub
        ext = LCase(ext)
        If Strings.Left(ext, 1) = "." Then
            ext = Strings.Right(ext, Len(ext) - 1)
        End If
        If ext = "txt" Then Exit Sub
        If Me.lstExtFilter.Items.Contains(ext) Then Exit Sub
        Me.lstExtFilter.Items.Add(ext)
        Me.lstExtFilter.SelectedIndex = Me.lstExtFilter.Items.Count - 1
    End Sub

    Private Sub cmdExtDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExtDel.Click
        If Me.lstExtFilter.SelectedIndex < 0 Then Exit Sub
        Me.lstExtFilter.Items.RemoveAt(Me.lstExtFilter.SelectedIndex)
    End Sub


    Private Sub cmdAnyFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnyFolder.Click
        ' The dialog opens at the current folder. If it is cancelled, the text box is left
        ' unchanged.
        Me.FBD.SelectedPath = Me.txtLyricsFolder.Text
        Dim ret As DialogResult = Me.FBD.ShowDialog
        If ret <> DialogResult.OK Then Exit Sub
        Me.txtLyricsFolder.Text = Me.FBD.SelectedPath
    End Sub

    ''' <summary>
    ''' Times one random-title search against every site in list order. The form is disabled while
    ''' this runs, and the ranks are recomputed at the end.
    ''' </summary>
    Private Sub MesureTime()
        Dim dCheckSite As New Dictionary(Of Integer, String)
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        cNavi.CheckNavi2()
        cNavi.CheckCard2()

        Dim lvi As ListViewItem
        Dim lvi1 As ListViewItem
        Dim i As Integer
        Dim j As Integer
        Dim t1 As Integer

        Dim sCand As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Dim sRandomStr As String
        Dim sBody As String

        Dim stime As String
        Dim t As Integer
        Dim sTarget As String

        Dim iRnd As Integer
        Dim b1 As Boolean

        Randomize()

        ' Waits 500 ms while pumping messages, so the form repaints before the requests start.
        t = Environment.TickCount
        Do
            If t + 500 < Environment.TickCount Then
                Exit Do
            End If
            Me.Cursor = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
        Loop

        With Opt
            ' The first row is queued twice. It is therefore requested twice, and the later result
            ' overwrites the earlier one.
            b1 = True
            For Each lvi In Me.LVSite.Items
                dCheckSite.Add(dCheckSite.Count + 1, lvi.Tag)
                If b1 Then
                    dCheckSite.Add(dCheckSite.Count + 1, lvi.Tag)
                    b1 = False
                End If
            Next
            lvi1 = Me.LVSite.Items(1)
            Dim cWebAccess As New clsWebAccess
            Dim arrData(0) As Byte
            For Each i In dCheckSite.Keys
                ' The row is looked up by key on each pass, so its current position in the list
                ' does not matter.
                For Each lvi In Me.LVSite.Items
                    If lvi.Tag = dCheckSite.Item(i) Then
                        lvi1 = lvi
                        Exit For
                    End If
                Next
                ' Sites marked bNoUse are not requested. They get "******", which CalcTotalLunk
                ' ranks last.
                If Opt.dSite.Item(lvi1.Tag).bNoUse Then
                    lvi1.SubItems(3).Text = "******"
                    .dSite.Item(lvi1.Tag).sTime = lvi1.SubItems(3).Text
                    Continue For
                End If
                lvi1.Selected = True
                lvi1.EnsureVisible()
                Application.DoEvents()
                Dim Site1 As clsSite = .dSite.Item(lvi1.Tag)


TRYAGAIN:

                sTarget = ""
                sBody = ""
                ' Builds seven random uppercase letters, then cuts the title by chance: 5 letters
                ' for a draw of 9–10, 6 letters for 6–8, and all 7 letters for 1–5.
                For j = 1 To 7
                    sTarget = sTarget & Mid(sCand, Int(Rnd() * 26 + 1), 1)
                Next
                iRnd = Int(Rnd() * 10 + 1)
                If iRnd > 8 Then
                    sTarget = sTarget.Substring(0, 5)
                ElseIf iRnd > 5 Then
                    sTarget = sTarget.Substring(0, 6)
                End If
                t = Environment.TickCount
                ' The "card" row builds its URL from cNavi.sCardCode, replacing each tab with the
                ' title, which is EUC-JP encoded, URL-escaped and uppercased. Gzip encoding is
                ' requested only for this request and reset afterwards.
                If lvi1.Tag = "card" Then
                    sRandomStr = Replace(cNavi.sCardCode, vbTab, UCase(System.Web.HttpUtility.UrlEncode(System.Text.Encoding.GetEncoding("euc-jp").GetBytes(sTarget))))
                    cWebAccess.AcceptEncoding = "gzip, deflate"
                    On Error Resume Next
                    sBody = cWebAccess.GetHTML(sRandomStr, "euc-jp", sRandomStr)
                    On Error GoTo 0
                    cWebAccess.AcceptEncoding = ""
                Else
                    ' Other sites put the title into [TITLE] in the search URL for a GET. When
                    ' sPost is set, the title goes into the POST body instead.
                    If Site1.sPost = "" Then
                        sRandomStr = Replace(Site1.sSearchURL, "[TITLE]", sTarget)
                        ' Any error thrown by the request is ignored, which leaves sBody empty, so
                        ' the row is marked "******".
                        On Error Resume Next
                        sBody = cWebAccess.GetHTML(sRandomStr, "UTF-8", Site1.sURL)
                        On Error GoTo 0
                    Else
                        sRandomStr = Site1.sSearchURL
                        Dim sArgument As String
                        sArgument = Replace(Site1.sPost, "[TITLE]", sTarget)
                        On Error Resume Next
                        sBody = cWebAccess.PostHTML(sRandomStr, sArgument, "UTF-8", Site1.sURL, "")
                        On Error GoTo 0
                    End If
                End If
                ' t1 is the request time in milliseconds. A 100 ms pause then separates the end of
                ' this request from the next one.
                t1 = Environment.TickCount
                t1 = t1 - t
                t = Environment.TickCount
                Do
                    If t + 100 < Environment.TickCount Then
                        Exit Do
                    End If
                    Me.Cursor = Cursors.WaitCursor
                    System.Windows.Forms.Application.DoEvents()
                Loop
                ' An elapsed time of zero or less cannot be shown as a duration, so a site that
                ' returned a body is timed again with a new title.
                If t1 <= 0 And Len(sBody) > 0 And sBody <> "タイムアウト" Then GoTo TRYAGAIN
                ' clsWebAccess answers "タイムアウト" on every failure.
                If Len(sBody) = 0 Or sBody = "タイムアウト" Then
                    lvi1.SubItems(3).Text = "******"
                Else
                    ' Formats seconds with two decimals and pads the text to six characters. For
                    ' example, 1234 ms becomes "1.23", which is padded to "  1.23".
                    Dim s As Double = t1 / 1000
                    Dim sSec As String = Format(s, "#0.00")
                    stime = Strings.Right("          " & sSec, 6)
                    lvi1.SubItems(3).Text = stime
                End If
                ' The shown text is stored in sTime so CalcTotalLunk can read it.
                .dSite.Item(lvi1.Tag).sTime = lvi1.SubItems(3).Text
            Next
        End With

        Me.CalcTotalLunk()

        Me.Enabled = True
        Me.Cursor = Cursors.Default
        Exit Sub

    End Sub

    Private Sub mnMesureTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMesureTime.Click
        Call Me.MesureTime()
    End Sub

    ''' <summary>
    ''' Sets every score to zero in both Opt.dSite and column 2, then recomputes the totals.
    ''' </summary>
    Private Sub mnClearScore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnClearScore.Click
        Dim result As MsgBoxResult = MsgBox("これまでのヒットスコアをクリアしてよろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
        If result = MsgBoxResult.No Then Return

        Dim Site1 As clsSite
        For Each Site1 In Opt.dSite.Values
            Site1.lScore = 0
        Next
        Dim lvi As ListViewItem
        For Each lvi In Me.LVSite.Items
            lvi.SubItems(2).Text = "0"
        Next
        Call Me.CalcTotalLunk()
    End Sub

    Private Sub mnSortTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSortTime.Click
        ' The comparer is late-bound through Object. Column 3 holds padded time strings, so an
        ' ascending sort puts the fastest first.
        Dim comparer As Object = New ListViewItemComparer()
        comparer.ColumnModes = New ListViewItemComparer.ComparerMode() { _
            ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.Integer}
        Me.LVSite.ListViewItemSorter = comparer
        comparer.column = 3
        comparer.order = System.Windows.Forms.SortOrder.Ascending
        Me.LVSite.Sort()
        comparer = Nothing
        ' The sorter is removed after one sort, which leaves the list unsorted so later up/down
        ' moves stay where they are put.
        Me.LVSite.ListViewItemSorter = Nothing
        Me.LVSite.Sorting = System.Windows.Forms.SortOrder.None
    End Sub

    Private Sub mnSortScore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSortScore.Click
        Dim comparer As Object = New ListViewItemComparer()
        comparer.ColumnModes = New ListViewItemComparer.ComparerMode() { _
            ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.Integer}
        Me.LVSite.ListViewItemSorter = comparer
        ' Sorts on score with the highest first, using integer comparison.
        comparer.column = 2
        comparer.mode = ListViewItemComparer.ComparerMode.Integer
        comparer.order = System.Windows.Forms.SortOrder.Descending
        Me.LVSite.Sort()
        comparer = Nothing
        Me.LVSite.ListViewItemSorter = Nothing
        Me.LVSite.Sorting = System.Windows.Forms.SortOrder.None
    End Sub

    Private Sub mnSortTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSortTotal.Click
        Dim comparer As Object = New ListViewItemComparer()
        comparer.ColumnModes = New ListViewItemComparer.ComparerMode() { _
            ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.Integer}
        Me.LVSite.ListViewItemSorter = comparer
        ' Sorts on the total rank sum with the highest first, using integer comparison.
        comparer.column = 4
        comparer.order = System.Windows.Forms.SortOrder.Descending
        comparer.mode = ListViewItemComparer.ComparerMode.Integer
        Me.LVSite.Sort()
        comparer = Nothing
        Me.LVSite.ListViewItemSorter = Nothing
        Me.LVSite.Sorting = System.Windows.Forms.SortOrder.None
    End Sub

    Private Sub chkRestrictMaxPage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRestrictMaxPage.CheckedChanged
        Me.txtMaxPage.Enabled = Me.chkRestrictMaxPage.Checked
        Me.lblMaxPage.Enabled = Me.chkRestrictMaxPage.Checked
    End Sub

    Private Sub chkAutoStop_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoStop.CheckedChanged
        ' Auto-save can only be chosen while auto-stop is on. When auto-save is both checked and
        ' enabled, chkAllAutoStopSave is forced on and locked.
        Me.chkAutoSave.Enabled = Me.chkAutoStop.Checked
        If Me.chkAutoSave.Checked And Me.chkAutoSave.Enabled Then
            Me.chkAllAutoStopSave.Checked = True
            Me.chkAllAutoStopSave.Enabled = False
        Else
            Me.chkAllAutoStopSave.Enabled = True
        End If
        ' Turning auto-stop on clears chkAutoMultiSave.
        If Me.chkAutoStop.Checked Then
            Me.chkAutoMultiSave.Checked = False
        End If
    End Sub

    Private Sub cmdFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormatTitle.Click, _
            cmdFormatArtist.Click, cmdFormatLyrics.Click, cmdFormatMusic.Click, cmdFormatSentence.Click, _
            cmdFormatSite.Click, cmdFormatURL.Click, cmdFormatAlbum.Click, cmdFormatTracknumber.Click, _
            cmdFormatTitleTag.Click, cmdFormatArtistTag.Click
        With Me.txtLyricsFormat
            ' s1 is the text before the selection and s2 the text after it, so the inserted tag
            ' replaces any selected text.
            Dim s1 As String = Strings.Left(.Text, .SelectionStart)
            Dim s2 As String = Strings.Right(.Text, .TextLength - .SelectionStart - .SelectionLength)
            ' The caret is placed just after the inserted tag, and each added number equals its
            ' tag's length. For example, "abXYcd" with "XY" selected becomes "ab[TITLE]cd" with
            ' the caret at 9.
            Select Case sender.name
                Case "cmdFormatTitle"
                    .Text = s1 & "[TITLE]" & s2
                    .SelectionStart = s1.Length + 7
                Case "cmdFormatArtist"
                    .Text = s1 & "[ARTIST]" & s2
                    .SelectionStart = s1.Length + 8
                Case "cmdFormatLyrics"
                    .Text = s1 & "[LYRICS]" & s2
                    .SelectionStart = s1.Length + 8
                Case "cmdFormatMusic"
                    .Text = s1 & "[MUSIC]" & s2
                    .SelectionStart = s1.Length + 7
                Case "cmdFormatSentence"
                    .Text = s1 & "[BODY]" & s2
                    .SelectionStart = s1.Length + 6
                Case "cmdFormatSite"
                    .Text = s1 & "[SITE]" & s2
                    .SelectionStart = s1.Length + 6
                Case "cmdFormatURL"
                    .Text = s1 & "[URL]" & s2
                    .SelectionStart = s1.Length + 5
                Case "cmdFormatAlbum"
                    .Text = s1 & "[ALBUM]" & s2
                    .SelectionStart = s1.Length + 7
                Case "cmdFormatTracknumber"
                    .Text = s1 & "[TRACK]" & s2
                    .SelectionStart = s1.Length + 7
                Case "cmdFormatTitleTag"
                    .Text = s1 & "[TITLE_TAG]" & s2
                    .SelectionStart = s1.Length + 11
                Case "cmdFormatArtistTag"
                    .Text = s1 & "[ARTIST_TAG]" & s2
                    .SelectionStart = s1.Length + 12
            End Select
            .Focus()
        End With
    End Sub

    Private Sub cmdFormatNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFormatNormal.Click
        ' Cancel leaves the format unchanged. OK overwrites it with the default template.
        Dim result As MsgBoxResult = MsgBox("歌詞フォーマットを標準に戻してよろしいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
        If result = MsgBoxResult.Cancel Then Exit Sub
        Me.txtLyricsFormat.Text = "Title:[TITLE]" & vbCrLf _
            & "Artist:[ARTIST]" & vbCrLf _
            & "Lyrics:[LYRICS]" & vbCrLf _
            & "Music:[MUSIC]" & vbCrLf & vbCrLf _
            & "[BODY]" & vbCrLf & vbCrLf _
            & "@Distributer=[SITE]" & vbCrLf _
            & "@LyricsURL=[URL]" & vbCrLf
    End Sub


    Private Sub mnAddFutaiKeyword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnAddFutaiKeyword.Click
        Dim keyword As String = InputBox("付帯情報キーワードを入力してください")
        If keyword = "" Then Exit Sub
        ' The keyword goes through FormMain.HanZenKaku and is lowercased before the duplicate
        ' check, so inputs that normalise to the same text are stored only once.
        keyword = LCase(FormMain.HanZenKaku(keyword, True))
        If Me.lstFutaiKeyword.Items.Contains(keyword) Then Exit Sub
        Me.lstFutaiKeyword.Items.Add(keyword)
    End Sub

End Class
