' Runs the end of a lyrics search and handles its results. The search uses two BackgroundWorkers,
' BGW and BGW2, which pull sites in turn through the shared NowSiteNo counter. Each worker's
' completion handler merges its site's results into LVLyrics. It then either starts the next page
' or site on the same worker, or marks its own half done. bEnd and bEnd2 mark the two halves, and
' whichever half finishes last calls SearchEnd once. SearchEnd may restart the search once with
' converted or cut title and artist, guarded by bCutSecond. After that it stores the results on
' the selected song item, and SearchEnd2 restores the UI. The stored results and the dDup cache
' let PreSearchLyrics reuse an earlier identical search.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the [ALBUM], [TRACK], [TITLE_TAG] and [ARTIST_TAG] placeholders in S from sub-items 3
    ''' to 6 of Itm. A numeric track is padded to two digits, so "7" becomes "07" while "12" and
    ''' "A1" stay as they are.
    ''' </summary>
    Private Function FormatLyrics(ByVal S As String, ByVal Itm As ListViewItem)
        Dim sTitleTag As String = ""
        Dim sArtistTag As String = ""
        Dim sAlbum As String = ""
        Dim sTrack As String = ""

        sTitleTag = Trim(Itm.SubItems(3).Text)
        sArtistTag = Trim(Itm.SubItems(4).Text)
        sAlbum = Trim(Itm.SubItems(5).Text)
        sTrack = Trim(Itm.SubItems(6).Text)
        ' A string comparison with "" is true for any non-empty track.
        If sTrack > "" Then
            If IsNumeric(sTrack) Then
                sTrack = Format(CInt(sTrack), "00")
            End If
        End If

        ' With bDeleteNoInfoLine off, an empty value just leaves its placeholder blank. With it
        ' on, a line whose placeholder has no value is removed entirely.
        If Not Opt.bDeleteNoInfoLine Then

            S = Replace(S, "[ALBUM]", sAlbum)
            S = Replace(S, "[TRACK]", sTrack)
            S = Replace(S, "[TITLE_TAG]", sTitleTag)
            S = Replace(S, "[ARTIST_TAG]", sArtistTag)

        Else
            S = DeleteNoInfoLine("ALBUM", sAlbum, S)
            S = DeleteNoInfoLine("TRACK", sTrack, S)
            S = DeleteNoInfoLine("TITLE_TAG", sTitleTag, S)
            S = DeleteNoInfoLine("ARTIST_TAG", sArtistTag, S)
        End If

        Return S
    End Function

    ''' <summary>
    ''' Replaces [sCode] with sReplace when sReplace is non-empty. Otherwise it deletes every line
    ''' holding [sCode], including the newlines after it. For example, "Album: [ALBUM]\nText" with
    ''' an empty album becomes "Text".
    ''' </summary>
    Private Function DeleteNoInfoLine(ByVal sCode As String, ByVal sReplace As String, ByVal sLines As String) As String
        ' The test looks for the bare code, not the bracketed tag, so text that only contains the
        ' word passes through both replacements unchanged.
        If sLines.Contains(sCode) Then
            If sReplace > "" Then
                sLines = Replace(sLines, "[" & sCode & "]", sReplace)
            Else
                ' Multiline lets ^ match at each line start. Because .* stops at \n, only the
                ' tagged line and the line breaks after it are consumed, which can also remove
                ' blank lines that follow.
                sLines = System.Text.RegularExpressions.Regex.Replace(sLines, "^.*\[" & sCode & "\].*\n*", "", System.Text.RegularExpressions.RegexOptions.Multiline)
            End If
        End If
        Return sLines
    End Function

    ''' <summary>
    ''' Returns True when the same title and artist were searched earlier in this run, whether or
    ''' not that search found anything, and then shows the earlier results instead.
    ''' </summary>
    Private Function PreSearchLyrics() As Boolean
        Dim sDupKey As String
        Dim Itm As ListViewItem
        Dim ItmR As ListViewItem
        Dim ItmL As ListViewItem
        Dim sLyrics As String
        ' The tab separates title from artist so that different splits of the same text give
        ' different keys.
        sDupKey = txtTitle.Text & vbTab & txtArtist.Text

        If dDup.ContainsKey(sDupKey) Then

            Itm = LV.SelectedItems.Item(0)
            ItmR = dDup.Item(sDupKey).Itm
            ' Clearing first takes the current items out of LVLyrics before the stored items are
            ' added back.
            LVLyrics.Items.Clear()
            ' A Nothing Tag on the stored song item means the earlier search found nothing;
            ' StockResults leaves it that way.
            If ItmR.Tag Is Nothing Then
                Itm.ForeColor = Color.Black
            Else
                Itm.ForeColor = Color.Red
                LVLyrics.MultiSelect = False
                mnLVLyricsMultiSelect.Checked = False
                For Each SK As String In ItmR.Tag.keys
                    ItmL = ItmR.Tag(SK)
                    LVLyrics.Items.Add(ItmL)
                Next
                ' Only when the earlier search produced lyrics are they reformatted with this
                ' song's own tags before being handed to GetLyrics.
                sLyrics = dDup.Item(sDupKey).sLyrics
                If sLyrics > "" Then
                    sLyrics = FormatLyrics(sLyrics, Itm)
                    GetLyrics(Opt.bAutoSave, sLyrics, False, "")
                End If
            End If
            PreSearchLyrics = True
        Else
            PreSearchLyrics = False
        End If
    End Function

    ''' <summary>
    ''' Runs title and artist through cRomaji.Trans and writes back any field that changed, with
    ''' spaces removed. Returns True if either field changed, which SearchEnd uses to decide on a
    ''' second search.
    ''' </summary>
    Private Function AutoRomaji2Kana() As Boolean

        Dim sTitle As String
        Dim sArtist As String

        sTitle = txtTitle.Text
        sArtist = txtArtist.Text

        sTitle = cRomaji.Trans(sTitle)
        sArtist = cRomaji.Trans(sArtist)

        AutoRomaji2Kana = False

        If sTitle <> txtTitle.Text Then
            AutoRomaji2Kana = True
            sTitle = Replace(sTitle, " ", "")
            txtTitle.Text = sTitle
        End If

        If sArtist <> txtArtist.Text Then
            AutoRomaji2Kana = True
            ' With bSHOUTInverseFamilyName on, an artist of exactly two space-separated words is
            ' swapped, so "A B" becomes "BA". Names of one or three words are not swapped.
            If Opt.bSHOUTInverseFamilyName Then
                sArtist = Trim(sArtist)
                Dim ArrayS() As String
                ArrayS = Split(sArtist, " ")
                If UBound(ArrayS) = 1 Then
                    sArtist = ArrayS(1) & ArrayS(0)
                End If
            End If
            sArtist = Replace(sArtist, " ", "")
            txtArtist.Text = sArtist
        End If

    End Function

    ''' <summary>
    ''' Called once both workers have finished. It may start one retry and return early; otherwise
    ''' it stores the results and moves on to the next song or to SearchEnd2.
    ''' </summary>
    Private Sub SearchEnd()

        cmdSearch.Tag = "ready"

        ' Both done flags are cleared before any restart, so the completion handlers of a retried
        ' search start from a clean state.
        bEnd = False
        bEnd2 = False

        bHitStop = False
        PB.Value = 0
        sbLabel1.Text = ""
        sbLabel2.Text = ""

        ' Skipping one search clears bCancel, so the skipped search can still take the retry path
        ' below.
        If bSkipThisSearch Then
            bCancel = False
        End If
        ' bCutSecond keeps this to one retry: the retried search reaches here with it set and
        ' falls through to storing results.
        If (Not bCutSecond) And (Not bSkipThisSong) And (Not bSpecialSearchMode) And (Not bCancel) Then
            ' In SHOUTcast kana mode the retry comes only from romaji conversion; AutoCut is not
            ' tried there.
            If bShoutCast And Opt.bSHOUTkana Then
                If AutoRomaji2Kana() Then
                    bCutSecond = True
                    SearchLyrics()
                    ' Exiting here skips StockResults, so only the retried search's results are
                    ' stored.
                    Exit Sub
                End If
            Else
                If Not bAllSearchMode Then
                    If (Opt.bFAfterRestart) Then
                        If AutoCut() Then
                            bCutSecond = True
                            SearchLyrics()
                            Exit Sub
                        End If
                    End If
                Else
                    If (Opt.bFAllAfterRestart) Then
                        If AutoCut() Then
                            bCutSecond = True
                            SearchLyrics()
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        bCutSecond = False
        bCancel = False
        bAutoCut = False

        ' Stores results before StokDup and MultiSave run, so the selected song item already
        ' carries them.
        StockResults()

        ' All-search mode goes straight on to the next song and does not call SearchEnd2, so dDup
        ' keeps growing across songs until the whole run ends.
        If bAllSearchMode Then
            StokDup()
            If Opt.bAutoMultiSaveAll Then
                MultiSave(Opt.iAutoMultiSaveAll.ToString())
            End If
            AutoSearchNext()
        Else
            If Opt.bAutoMultiSave Then
                MultiSave(Opt.iAutoMultiSave.ToString())
            End If
            SearchEnd2()
        End If
    End Sub

    ''' <summary>
    ''' Colours the selected song black, or red when results exist. It copies the current LVLyrics
    ''' items into a dictionary on the song's Tag, keyed by item name.
    ''' </summary>
    Private Sub StockResults()

        Dim Itm As ListViewItem
        Dim ItmC As ListViewItem

        If LV.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' The song is set to black first so that an empty result list leaves it black with its Tag
        ' unchanged.
        LV.SelectedItems.Item(0).ForeColor = Color.Black

        If LVLyrics.Items.Count = 0 Then
            Exit Sub
        End If

        LV.SelectedItems.Item(0).ForeColor = Color.Red

        ItmC = LV.SelectedItems.Item(0)
        ItmC.Tag = New Dictionary(Of String, ListViewItem)

        For Each Itm In LVLyrics.Items
            ' The completion handlers name items site plus code and skip names already present, so
            ' Add receives no repeated key for those items.
            ItmC.Tag.add(Itm.Name, Itm)
        Next

    End Sub

    ''' <summary>
    ''' Empties LVLyrics and drops the stored results from the selected song. When LVLyrics is
    ''' already empty, it returns before touching the song's Tag.
    ''' </summary>
    Private Sub ReleaseResults()

        If LVLyrics.Items.Count = 0 Then
            Exit Sub
        End If

        LVLyrics.Items.Clear()

        If LV.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim ItmC As ListViewItem
        ItmC = LV.SelectedItems.Item(0)
        ItmC.Tag = Nothing

    End Sub

    ''' <summary>
    ''' Returns the form to its idle state once a search or an all-search run is over. It then
    ''' handles the tray, site order, auto-close and the SHOUTcast follow-up.
    ''' </summary>
    Private Sub SearchEnd2()
        cSearchLyrics.tCnt = ""
        cSearchLyrics2.tCnt = ""

        sUnFormattedLyrics = ""

        Opt.sLastSite = ""
        Opt.bLastSite = False

        cmdSearch.Image = My.Resources.netsearch
        PicLogo.Image = My.Resources.Cassini
        LV.Enabled = True
        TB1.Enabled = True
        txtTitle.Enabled = True
        txtArtist.Enabled = True
        cmdCutTitle.Enabled = True
        cmdCutArtist.Enabled = True
        Me.Cursor = Cursors.Default
        LVLyrics.Enabled = True
        listViewItemSorter2.Cancel = False
        cmdSearch.Enabled = True
        txtLyrics.Enabled = True
        tbTimeTag.Enabled = Not Opt.bCompliance
        tbSave.Enabled = Not Opt.bCompliance
        cmdSkipThisSong.Enabled = False
        cmdSkipThisSearch.Enabled = False
        cmdSpecialSearch.Enabled = True
        bSpecialSearchMode = False
        bSearching = False

        Opt.lSpecialSearchMode = 0

        CheckNI()

        ' The duplicate cache lasts only for one run, so a later search of the same song goes to
        ' the sites again.
        dDup.Clear()

        ' Without auto-start, a hidden window is brought back only when tray-in-all-auto-mode is
        ' on and tray-in-search-end is off. Otherwise tray-in-search-end sends a visible window to
        ' the tray. With auto-start, the window is shown unless bKeepHide is set.
        If Not CmdLine.bAutoStart Then
            If Opt.bTaskTrayinAllAutoMode And Not Opt.bTaskTrayinSearchEnd Then
                If Not Me.Visible Then
                    TaskTrayToWindow()
                End If
            Else
                If Opt.bTaskTrayinSearchEnd Then
                    If Me.Visible Then
                        WindowToTaskTray()
                    End If
                End If
            End If
        Else
            If Not CmdLine.bKeepHide Then
                If Not Me.Visible Then
                    TaskTrayToWindow()
                End If
            End If
        End If

        If bShoutCast Then
            ' Puts back the site selection saved in sStockSites, which the SHOUTcast search had
            ' replaced.
            If Opt.sSHOUTsites > "" Then
                ChangeSite(sStockSites)
                sStockSites = ""
            End If
        End If

        ' Sorting by point takes precedence; sorting by score applies only when point sorting is
        ' off.
        If Opt.bAutoSortbyPoint Then
            SortSitePoint()
        Else
            If Opt.bAutoSortbyScore Then
                SortSiteScore()
            End If
        End If

        ' Application.Exit followed by End stops the program at once, so nothing after this runs
        ' when both flags are set.
        If CmdLine.bAutoClose And CmdLine.bAutoStart Then
            bShoutCast = False
            Application.Exit()
            End
        End If

        ' CmdLine is cleared only after its flags have been read above.
        CmdLine.Clear()

        ' bShoutCast is tested before it is reset below, so this order must stay.
        If bShoutCast And Opt.bSHOUTget Then
            ShoutGet()
        End If

        bShoutCast = False
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Sorts the results ascending on the Lunk column, selects the first row and fetches its lyrics
    ''' through GetLyrics. Does nothing when there are no results.
    ''' </summary>
    Private Sub ShoutGet()
        If LVLyrics.Items.Count > 0 Then

            ' Clearing Cancel on the sorter lets the Sort call below actually reorder the list.
            listViewItemSorter2.Cancel = False

            listViewItemSorter2.Column = clmLunk.DisplayIndex
            listViewItemSorter2.Order = SortOrder.Ascending
            LVLyrics.Sort()

            Dim Itm As ListViewItem

            Itm = LVLyrics.Items(0)
            Itm.Selected = True

            GetLyrics(Opt.bAutoSave, "<>", False, "")
            If bAutoSave Then LV.Select()

        End If
    End Sub

    ''' <summary>
    ''' Sets NI's icon, Tag and text from the search outcome. Without results, the state is
    ''' "notfound" if txtLyrics is read-only and "loaded" otherwise. With results, the state moves
    ''' to "found" only from "search", so a state already set is kept.
    ''' </summary>
    Private Sub CheckNI()
        If LVLyrics.Items.Count = 0 Then
            If txtLyrics.ReadOnly Then
                NI.Icon = My.Resources.ni_notfound
                NI.Tag = "notfound"
                NI.Text = NiText("Not Found")
                ' In connect mode these options bring the window forward and uncheck chkExpand so
                ' the user can act on the result.
                If Opt.bConnectMode AndAlso Opt.bToWindowOnNotfound Then
                    If Not Me.Visible Then
                        TaskTrayToWindow()
                    End If
                    chkExpand.Checked = False
                End If
            Else
                NI.Icon = My.Resources.ni_loaded
                NI.Tag = "loaded"
                NI.Text = NiText("Loaded")
            End If
        Else
            If NI.Tag = "search" Then
                NI.Icon = My.Resources.ni_found
                NI.Tag = "found"
                NI.Text = NiText("Not Decided")
                If Opt.bConnectMode AndAlso Opt.bToWindowOnUndecieded Then
                    If Not Me.Visible Then
                        TaskTrayToWindow()
                    End If
                    chkExpand.Checked = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the title and artist cutting methods from the normal or the all-search options. For
    ''' each field the None, All and Simple flags are checked in that order, and Keyword is used
    ''' when none is set. Returns True if either field was cut.
    ''' </summary>
    Private Function AutoCut() As Boolean
        Dim bTitleCut As Boolean = False
        Dim bArtistCut As Boolean = False

        If Not bAllSearchMode Then
            If Opt.bFAfterNoneTitle Then
            ElseIf Opt.bFAfterAllTitle Then
                bTitleCut = CutTitleAll()
            ElseIf Opt.bFAfterSimpleTitle Then
                bTitleCut = CutTitleSimple()
            Else
                bTitleCut = CutTitleKeyword(False)
            End If

            If Opt.bFAfterNoneArtist Then
            ElseIf Opt.bFAfterAllArtist Then
                bArtistCut = CutArtistAll()
            ElseIf Opt.bFAfterSimpleArtist Then
                bArtistCut = CutArtistSimple()
            Else
                bArtistCut = CutArtistKeyword(False)
            End If
        Else
            If Opt.bFAllAfterNoneTitle Then
            ElseIf Opt.bFAllAfterAllTitle Then
                bTitleCut = CutTitleAll()
            ElseIf Opt.bFAllAfterSimpleTitle Then
                bTitleCut = CutTitleSimple()
            Else
                bTitleCut = CutTitleKeyword(False)
            End If

            If Opt.bFAllAfterNoneArtist Then
            ElseIf Opt.bFAllAfterAllArtist Then
                bArtistCut = CutArtistAll()
            ElseIf Opt.bFAllAfterSimpleArtist Then
                bArtistCut = CutArtistSimple()
            Else
                bArtistCut = CutArtistKeyword(False)
            End If
        End If

        AutoCut = bTitleCut Or bArtistCut

    End Function

    ''' <summary>
    ''' Runs on the worker thread. The clsSearchLyrics passed to RunWorkerAsync does the actual
    ''' search through SearchStart, receiving the worker and event arguments.
    ''' </summary>
    Private Sub BGW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGW.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker
        worker = CType(sender, _
            System.ComponentModel.BackgroundWorker)
        Dim c As clsSearchLyrics
        c = CType(e.Argument, clsSearchLyrics)
        c.SearchStart(worker, e)
    End Sub

    ''' <summary>
    ''' Same as BGW_DoWork but for the second worker, which always receives cSearchLyrics2.
    ''' </summary>
    Private Sub BGW2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGW2.DoWork
        Dim worker As System.ComponentModel.BackgroundWorker
        worker = CType(sender, _
            System.ComponentModel.BackgroundWorker)
        Dim c As clsSearchLyrics
        c = CType(e.Argument, clsSearchLyrics)
        c.SearchStart(worker, e)
    End Sub

    ''' <summary>
    ''' Moves the shared NowSiteNo on to the next entry of dWorkSites, assigns that site to worker
    ''' I's search object, and shows the site name in that worker's label. Both workers take sites
    ''' from this one counter, so each site is searched once. For example, with a count of 5 and
    ''' NowSiteNo at 4, the call assigns site 5, and the next call returns False.
    ''' </summary>
    Private Function NextSite(ByVal I As Integer) As Boolean

        If NowSiteNo = dWorkSites.Count Then
            NextSite = False
        Else
            NowSiteNo += 1
            ' PB advances once per site started.
            PB.Value = PB.Value + 1

            If I = 1 Then
                cSearchLyrics.SearchSite = dWorkSites(NowSiteNo)
                sbLabel1.Text = Opt.dSite.Item(dWorkSites(NowSiteNo)).sName
            Else
                If I = 2 Then
                    cSearchLyrics2.SearchSite = dWorkSites(NowSiteNo)
                    sbLabel2.Text = Opt.dSite.Item(dWorkSites(NowSiteNo)).sName
                End If
            End If
            NextSite = True
        End If
    End Function

    ''' <summary>
    ''' Runs when BGW's search of one page finishes. If the other worker already hit a stop result,
    ''' this one only marks itself done.
    ''' </summary>
    Private Sub BGW_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW.RunWorkerCompleted
        Dim Itm As ListViewItem
        Dim ItmCode As String
        Dim c As clsSearchLyrics

        If bHitStop Then
            bEnd = True
        Else
            If e.Error Is Nothing Then
                LVLyrics.MultiSelect = False
                mnLVLyricsMultiSelect.Checked = False
                c = cSearchLyrics
                For Each ItmCode In c.Results.Keys
                    ' Items are named site plus code, so a result already listed is not added
                    ' twice.
                    If Not LVLyrics.Items.ContainsKey(c.SearchSite & c.Results.Item(ItmCode).Code) Then
                        Itm = LVLyrics.Items.Add(CStr(LVLyrics.Items.Count + 1))
                        Itm.Name = c.SearchSite & c.Results.Item(ItmCode).Code
                        Itm.SubItems.Add(c.Results.Item(ItmCode).Title)
                        Itm.SubItems.Add(c.Results.Item(ItmCode).Artist)
                        Itm.SubItems.Add(c.Results.Item(ItmCode).Lyrics)
                        Itm.SubItems.Add(c.Results.Item(ItmCode).SiteName)
                        Itm.SubItems.Add(c.Results.Item(ItmCode).Lunk)
                        Itm.SubItems.Add(c.Results.Item(ItmCode).URL)
                        ' Each new result adds to its site's score by rank: C adds 1, B adds 2, A
                        ' adds 3 and ** adds 5. Any other value adds nothing. SortSiteScore later
                        ' orders sites by this score.
                        Select Case c.Results.Item(ItmCode).Lunk
                            Case "C"
                                Opt.dSite.Item(cSearchLyrics.SearchSite).lScore += 1
                            Case "B"
                                Opt.dSite.Item(cSearchLyrics.SearchSite).lScore += 2
                            Case "A"
                                Opt.dSite.Item(cSearchLyrics.SearchSite).lScore += 3
                            Case "**"
                                Opt.dSite.Item(cSearchLyrics.SearchSite).lScore += 5
                        End Select
                        ' The Tag holds the site and code separated by a tab.
                        Itm.Tag = cSearchLyrics.SearchSite & vbTab & c.Results.Item(ItmCode).Code
                        If Opt.bSelectNewSearchResult Or (cSearchLyrics.Hit And cSearchLyrics.HitStop) Then
                            Itm.Selected = True
                            Itm.EnsureVisible()
                        End If
                    End If
                Next
                c = Nothing

                If bCancel Then
                    bEnd = True
                ElseIf Opt.lMaxHit <= LVLyrics.Items.Count Then
                    bCancel = True
                    bEnd = True
                Else
                    ' Another page on the same site comes first. The page number is kept in the
                    ' label text, which NextPageString advances.
                    If cSearchLyrics.NextPage And IsNextPage(1) Then
                        sbLabel1.Text = NextPageString(sbLabel1.Text)
                        BGW.RunWorkerAsync(cSearchLyrics)
                    Else
                        ' A stop result ends this worker and sets bCancel and bHitStop, so the
                        ' other worker discards its next results. The first such site is recorded
                        ' in sLastSite.
                        If cSearchLyrics.Hit And cSearchLyrics.HitStop Then
                            bEnd = True
                            If Not bHitStop Then
                                bCancel = True
                                bHitStop = True
                                If Not Opt.bLastSite Then
                                    Opt.bLastSite = True
                                    Opt.sLastSite = cSearchLyrics.SearchSite
                                End If
                                GetLyrics(Opt.bAutoSave, "<>", False, "")
                                If bAutoSave Then LV.Select()
                            End If
                        Else
                            ' tCnt is cleared before the search object is reused for the next
                            ' site.
                            If NextSite(1) Then
                                cSearchLyrics.tCnt = ""
                                BGW.RunWorkerAsync(cSearchLyrics)
                            Else
                                bEnd = True
                            End If
                        End If
                    End If
                End If
            Else
                ' A failed search just moves on to the next site unless the search was cancelled.
                If bCancel Then
                    bEnd = True
                Else
                    If NextSite(1) Then
                        cSearchLyrics.tCnt = ""
                        BGW.RunWorkerAsync(cSearchLyrics)
                    Else
                        bEnd = True
                    End If
                End If
            End If
        End If
        ' Only the worker that finishes second sees both flags set, so SearchEnd runs once per
        ' search.
        If bEnd Then
            sbLabel1.Text = ""
            If bEnd2 Then
                SearchEnd()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as BGW_RunWorkerCompleted for the second worker, using cSearchLyrics2, bEnd2 and
    ''' sbLabel2.
    ''' </summary>
    Private Sub BGW2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGW2.RunWorkerCompleted
        Dim Itm As ListViewItem
        Dim ItmCode As String
        Dim c As clsSearchLyrics

        If bHitStop Then
            bEnd2 = True
        Else
            If e.Error Is Nothing Then
                LVLyrics.MultiSelect = False
                mnLVLyricsMultiSelect.Checked = False
                c = cSearchLyrics2
                For Each ItmCode In c.Results.Keys
                    If Not LVLyrics.Items.ContainsKey(c.SearchSite & c.Results.Item(ItmCode).Code) Then
                        Itm = LVLyrics.Items.Add(CStr(LVLyrics.Items.Count + 1))
                        Itm.Name = c.SearchSite & c.Results.Item(ItmCode).Code
                        Itm.SubItems.Add(c.Results.Item(ItmCode).Title)
                        Itm.SubItems.Add(c.Results.Item(ItmCode).Artist)
                        Itm.SubItems.Add(c.Results.Item(ItmCode).Lyrics)
                        Itm.SubItems.Add(c.Results.Item(ItmCode).SiteName)
                        Itm.SubItems.Add(c.Results.Item(ItmCode).Lunk)
                        Itm.SubItems.Add(c.Results.Item(ItmCode).URL)
                        Select Case c.Results.Item(ItmCode).Lunk
                            Case "C"
                                Opt.dSite.Item(cSearchLyrics2.SearchSite).lScore += 1
                            Case "B"
                                Opt.dSite.Item(cSearchLyrics2.SearchSite).lScore += 2
                            Case "A"
                                Opt.dSite.Item(cSearchLyrics2.SearchSite).lScore += 3
                            Case "**"
                                Opt.dSite.Item(cSearchLyrics2.SearchSite).lScore += 5
                        End Select
                        Itm.Tag = cSearchLyrics2.SearchSite & vbTab & c.Results.Item(ItmCode).Code
                        If Opt.bSelectNewSearchResult Or (cSearchLyrics2.Hit And cSearchLyrics2.HitStop) Then
                            Itm.Selected = True
                            Itm.EnsureVisible()
                        End If
                    End If
                Next
                c = Nothing
                If bCancel Then
                    bEnd2 = True
                ElseIf Opt.lMaxHit <= LVLyrics.Items.Count Then
                    bCancel = True
                    bEnd2 = True
                Else
                    If cSearchLyrics2.NextPage And IsNextPage(2) Then
                        sbLabel2.Text = NextPageString(sbLabel2.Text)
                        BGW2.RunWorkerAsync(cSearchLyrics2)
                    Else
                        If cSearchLyrics2.Hit And cSearchLyrics2.HitStop Then
                            bEnd2 = True
                            If Not bHitStop Then
                                bCancel = True
                                bHitStop = True
                                If Not Opt.bLastSite Then
                                    Opt.bLastSite = True
                                    Opt.sLastSite = cSearchLyrics2.SearchSite
                                End If
                                GetLyrics(Opt.bAutoSave, "<>", False, "")
                                If bAutoSave Then LV.Select()
                            End If
                        Else
                            If NextSite(2) Then
                                cSearchLyrics2.tCnt = ""
                                BGW2.RunWorkerAsync(cSearchLyrics2)
                            Else
                                bEnd2 = True
                            End If
                        End If
                    End If
                End If
            Else
                If bCancel Then
                    bEnd2 = True
                Else
                    If NextSite(2) Then
                        cSearchLyrics2.tCnt = ""
                        BGW2.RunWorkerAsync(cSearchLyrics2)
                    Else
                        bEnd2 = True
                    End If
                End If
            End If
        End If
        If bEnd2 Then
            sbLabel2.Text = ""
            If bEnd Then
                SearchEnd()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the current page from worker I's label, where "Site (3)" means page 3 and a label
    ''' without " (" means page 1. Returns False at or beyond lMaxPage, resetting that search's Page
    ''' to 1. With bRestrictMaxPage off, it always returns True.
    ''' </summary>
    Private Function IsNextPage(ByVal I As Integer) As Boolean
        IsNextPage = True
        If Not Opt.bRestrictMaxPage Then
            Exit Function
        End If
        Dim Cp As Integer
        Dim Ss As String
        Dim Arr() As String
        If I = 1 Then
            Ss = sbLabel1.Text
        Else
            Ss = sbLabel2.Text
        End If
        If InStr(Ss, " (") = 0 Then
            Cp = 1
        Else
            Arr = Split(Ss, " (")
            Arr(1) = Arr(1).Trim(")"c)
            Cp = CInt(Arr(1))
        End If
        If Cp >= Opt.lMaxPage Then
            IsNextPage = False
            If I = 1 Then
                cSearchLyrics.Page = 1
            Else
                cSearchLyrics2.Page = 1
            End If
        End If
    End Function

    ''' <summary>
    ''' Advances the page marker in a label, so "Site" becomes "Site (2)" and "Site (2)" becomes
    ''' "Site (3)". Text after the first " (" is read as the page number.
    ''' </summary>
    Private Function NextPageString(ByVal S As String) As String
        If InStr(S, " (") = 0 Then
            NextPageString = S & " (2)"
            Exit Function
        End If
        Dim Cp As Integer
        Dim Arr() As String
        Arr = Split(S, " (")
        Arr(1) = Arr(1).Trim(")"c)
        Cp = CInt(Arr(1))
        NextPageString = Arr(0) & " (" & CStr(Cp + 1) & ")"
    End Function

    ''' <summary>
    ''' Enter starts a search. Leaving SuppressKeyPress False lets the key continue through normal
    ''' processing.
    ''' </summary>
    Private Sub txtTitle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTitle.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdSearchClick()
            e.SuppressKeyPress = False
        End If
    End Sub

    Private Sub txtArtist_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtArtist.KeyDown
        If e.KeyCode = Keys.Enter Then
            cmdSearchClick()
            e.SuppressKeyPress = False
        End If
    End Sub

    ''' <summary>
    ''' Ranks all sites by lScore into dSiteOrder, with rank 1 for the highest score.
    ''' </summary>
    Private Sub SortSiteScore()
        Dim dSort As New SortedDictionary(Of Single, String)
        Dim dSort2 As SortedDictionary(Of Integer, String)

        Dim SKey As String
        Dim iSelect As Single
        Dim LKey As Single
        Dim iOrder As Integer
        Dim IKey As Integer

        For Each SKey In Opt.dSite.Keys
            iSelect = Opt.dSite(SKey).lScore
            ' Equal scores are made distinct by adding 0.01 until the key is free. For example,
            ' scores 3, 3 and 5 for sites A, B and C become keys 3, 3.01 and 5.
            Do While dSort.ContainsKey(iSelect)
                iSelect = iSelect + 0.01
            Loop
            dSort.Add(iSelect, SKey)
        Next

        Opt.dSiteOrder.Clear()

        ' Keys are walked in ascending order while the rank counts down from the site count. In
        ' the example above, A gets 3, B gets 2 and C gets 1, so of two tied sites the one
        ' enumerated later ranks higher.
        iOrder = dSort.Count
        dSort2 = New SortedDictionary(Of Integer, String)
        For Each LKey In dSort.Keys
            dSort2.Add(iOrder, dSort(LKey))
            iOrder -= 1
        Next

        ' dSort2 is sorted by rank, so dSiteOrder is filled from rank 1 upward.
        For Each IKey In dSort2.Keys
            Opt.dSiteOrder.Add(IKey, dSort2(IKey))
        Next
    End Sub

End Class
