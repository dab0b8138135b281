' Searches several web sites for cover images of the albums listed in LV, and collects the hits
' for each album in its clsAlbumData. SearchAllAuto walks the list, selecting each item and
' calling SearchMain. SearchMain queries each enabled site in turn through a SearchX,
' SearchStartX, WaitSearchX, AnalizeX chain. The start method builds the query URL and begins an
' asynchronous WebClient download, the wait method pumps the message loop until bDownloadClient is
' False, and the parser reads the page text from sDCResult and passes each hit to AddAlbumResult.
' Sites run one after another because they all share bDownloadClient and sDCResult, while
' bCancelSearch, bAllAutoSearching and cAD.sFoundPerfect carry state between the steps.
Option Explicit On

Imports System
Imports System.Array
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web.HttpUtility
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.Net

Partial Public Class FormAlbumArt
    Inherits System.Windows.Forms.Form

    '--- Search All Auto ------------------------------------------------------------------------------
    Private Sub SearchAllAuto()

        ' An empty list returns before any control is disabled, so nothing has to be restored.
        If LV.Items.Count = 0 Then
            Return
        End If
        ClearPicPreview()
        ' Controls that could start another action stay disabled for the whole run and are
        ' re-enabled as the same set after the loop; tbAllStop is enabled so the run can be ended.
        TSWeb.Enabled = False
        LVWeb.Enabled = False
        LVInfo.Enabled = False
        tbAllSearch.Enabled = False
        tbAllStop.Enabled = True
        tsPicPreview.Enabled = False

        ' The option entry is read once for the skip test; SearchMain reads the current entry
        ' again for each album.
        Dim cAO As clsAlbumArtOption = Opt.AlbumArt(Opt.lAlbumArtIndex)

        ' While bAllAutoSearching is True, SearchMain leaves tbAllSearch and tbAllStop alone and
        ' does not call SearchEnd; bAllAutoCancel is tested after each album to leave the loop.
        bAllAutoCancel = False
        bAllAutoSearching = True
        For Each lvi As ListViewItem In LV.Items
            ' Both per-album flags are reset, so a cancel or max-hit stop from the previous album
            ' does not stop this one.
            bCancelSearch = False
            bSearching = False
            lvi.EnsureVisible()
            ' SearchMain works on LV.SelectedItems(0), so the item must be selected before the
            ' call; DoEvents lets the list handle the selection first.
            lvi.Selected = True
            Application.DoEvents()
            Dim bSearch As Boolean = True
            ' The key into dAlbums is the tag with its first six characters dropped.
            Dim sKey As String = lvi.Tag.Substring(6, lvi.Tag.Length - 6)
            Dim cAD As clsAlbumData = Me.dAlbums(sKey)
            ' SetLVIcon refreshes the icon first, so the skip test below sees the album's current
            ' state.
            SetLVIcon(lvi, cAD)
            ' With bSkipAtExistImageOnAllAutoSearch on, any item whose icon is not "file16" is
            ' left unsearched.
            If lvi.ImageKey <> "file16" AndAlso cAO.bSkipAtExistImageOnAllAutoSearch = True Then
                bSearch = False
            End If
            If bSearch = True Then
                SearchMain()
            End If
            If bAllAutoCancel = True Then
                Exit For
            End If
        Next
        ' The last item is deselected and then reselected with DoEvents in between, so the list
        ' raises a fresh selection change for it after the run.
        Dim ly As ListViewItem = LV.Items(LV.Items.Count - 1)
        ly.Selected = False
        Application.DoEvents()
        ly.Selected = True
        bAllAutoCancel = False
        bAllAutoSearching = False
        TSWeb.Enabled = True
        LVWeb.Enabled = True
        LVInfo.Enabled = True
        tbAllSearch.Enabled = True
        tbAllStop.Enabled = False
        tsPicPreview.Enabled = True

        ' SearchEnd runs once for the whole run, because SearchMain skipped it while
        ' bAllAutoSearching was True.
        SearchEnd()
    End Sub
    '--- SearchMain -----------------------------------------------------------------------------------
    Private Sub SearchMain(Optional ByVal lOnlyAlbumArtist As Integer = 0)

        ' lOnlyAlbumArtist 0 searches with both fields, 1 blanks the artist and 2 blanks the
        ' album; the blanked text is kept in orgSearchKey and put back on both exits that follow
        ' the blanking.
        If LV.SelectedItems.Count = 0 Then
            Return
        End If

        Dim lvi As ListViewItem
        lvi = LV.SelectedItems.Item(0)
        Dim sKey As String = lvi.Tag.Substring(6, lvi.Tag.Length - 6)
        Dim cAD As clsAlbumData = Me.dAlbums(sKey)
        ' check album and artist
        txtAlbum.Text = txtAlbum.Text.Trim()
        txtArtist.Text = txtArtist.Text.Trim()
        Dim orgSearchKey As String = ""
        If lOnlyAlbumArtist = 1 Then
            orgSearchKey = txtArtist.Text
            txtArtist.Text = ""
        ElseIf lOnlyAlbumArtist = 2 Then
            orgSearchKey = txtAlbum.Text
            txtAlbum.Text = ""
        End If
        ' If both fields are now empty there is nothing to search; e.g. album "X", artist "" with
        ' lOnlyAlbumArtist 2 blanks the album, both are empty, "X" is restored and the method
        ' returns without searching.
        If txtAlbum.Text = "" And txtArtist.Text = "" Then
            If lOnlyAlbumArtist = 1 Then
                txtArtist.Text = orgSearchKey
            ElseIf lOnlyAlbumArtist = 2 Then
                txtAlbum.Text = orgSearchKey
            End If
            Return
        End If

        ' From here until SearchEnd the search and setting controls, the album list and the word
        ' fields are disabled, so the album and the words cannot change while sites are queried.
        bCancelSearch = False
        bSearching = True
        tbSearch.Enabled = False
        tbStop.Enabled = True
        If bAllAutoSearching = False Then
            ' If bAllAutoSearching = True Then tbAllSearch is disabled already and tbAllStop stays enabled.
            tbAllSearch.Enabled = False
            tbAllStop.Enabled = False
        End If
        tbcmbSetting.Enabled = False
        tbSetting.Enabled = False

        LV.Enabled = False
        TLPSearchWord.Enabled = False
        tsPicPreview.Enabled = False
        ' Old results are cleared from both the web list and cAD.dResult; AddAlbumResult refills
        ' dResult and ViewLVWeb redraws the list.
        ClearLVWeb()
        cAD.dResult.Clear()

        ' The Tags keep the words as searched; after each site's optional second pass the boxes
        ' and cAD's search strings are reset from them, so each site starts from the same words.
        txtAlbum.Tag = txtAlbum.Text
        txtArtist.Tag = txtArtist.Text
        cAD.sAlbumSearch = txtAlbum.Text
        cAD.sArtistSearch = txtArtist.Text

        ' DoEvents lets the disabled controls and the cleared list repaint before the first
        ' blocking search.
        Application.DoEvents()

        Dim cAO As clsAlbumArtOption = Opt.AlbumArt(Opt.lAlbumArtIndex)
        ' Sites are tried in a fixed order; each is skipped once bCancelSearch is True, which a
        ' Stop or a max-hit count in SearchHMV or SearchTower can set.
        If cAO.bAAOrg = True Then
            If bCancelSearch = False Then SearchAAOrg(cAD, cAO)
            If bCancelSearch = False Then
                ' The second pass runs only when the first found no perfect match; Or, not OrElse,
                ' makes both CutTitle and CutArtist run, and the pass happens when either returns
                ' True, using cAD's search strings copied into the boxes.
                If cAO.bResearchSimpleCut = True AndAlso cAD.sFoundPerfect = "" AndAlso (CutTitle(cAD.sAlbumSearch) Or CutArtist(cAD.sArtistSearch)) = True Then
                    txtAlbum.Text = cAD.sAlbumSearch
                    txtArtist.Text = cAD.sArtistSearch
                    SearchAAOrg(cAD, cAO)
                End If
                cAD.sAlbumSearch = txtAlbum.Tag
                cAD.sArtistSearch = txtArtist.Tag
                txtAlbum.Text = txtAlbum.Tag
                txtArtist.Text = txtArtist.Tag
            End If
        End If
        If cAO.bHMV = True Then
            If bCancelSearch = False Then SearchHMV(cAD, cAO)
            If bCancelSearch = False Then
                If cAO.bResearchSimpleCut = True AndAlso cAD.sFoundPerfect = "" AndAlso (CutTitle(cAD.sAlbumSearch) Or CutArtist(cAD.sArtistSearch)) = True Then
                    txtAlbum.Text = cAD.sAlbumSearch
                    txtArtist.Text = cAD.sArtistSearch
                    SearchHMV(cAD, cAO)
                End If
                cAD.sAlbumSearch = txtAlbum.Tag
                cAD.sArtistSearch = txtArtist.Tag
                txtAlbum.Text = txtAlbum.Tag
                txtArtist.Text = txtArtist.Tag
            End If
        End If
        If cAO.bTower = True Then
            If bCancelSearch = False Then SearchTower(cAD, cAO)
            If bCancelSearch = False Then
                If cAO.bResearchSimpleCut = True AndAlso cAD.sFoundPerfect = "" AndAlso (CutTitle(cAD.sAlbumSearch) Or CutArtist(cAD.sArtistSearch)) = True Then
                    txtAlbum.Text = cAD.sAlbumSearch
                    txtArtist.Text = cAD.sArtistSearch
                    SearchTower(cAD, cAO)
                End If
                cAD.sAlbumSearch = txtAlbum.Tag
                cAD.sArtistSearch = txtArtist.Tag
                txtAlbum.Text = txtAlbum.Tag
                txtArtist.Text = txtArtist.Tag
            End If
        End If

        If cAO.bGoogle Then
            If bCancelSearch = False Then SearchGoogle(cAD, cAO)
            If bCancelSearch = False Then
                If cAO.bResearchSimpleCut = True AndAlso cAD.sFoundPerfect = "" AndAlso (CutTitle(cAD.sAlbumSearch) Or CutArtist(cAD.sArtistSearch)) = True Then
                    txtAlbum.Text = cAD.sAlbumSearch
                    txtArtist.Text = cAD.sArtistSearch
                    SearchGoogle(cAD, cAO)
                End If
                cAD.sAlbumSearch = txtAlbum.Tag
                cAD.sArtistSearch = txtArtist.Tag
                txtAlbum.Text = txtAlbum.Tag
                txtArtist.Text = txtArtist.Tag
            End If
        End If

        '--- Auto Save Jacket-image in Search -------------------------------------------------------------
        If cAO.bAutoSave = True Then
            ' Auto save needs a perfect match; the web list item whose Tag equals sFoundPerfect is
            ' saved, and the loop stops at that item whether or not the save succeeded.
            If cAD.sFoundPerfect > "" Then
                Dim lviWeb As ListViewItem
                For Each lviWeb In LVWeb.Items
                    If lviWeb.Tag = cAD.sFoundPerfect Then
                        If SaveRoutine(True, True, lviWeb, Nothing, "", "") = True Then
                            If bAllAutoSearching = False Then
                                ' The preview is reloaded from txtPath only in a single search;
                                ' during an all-album run it stays cleared.
                                If LoadPicPreview(txtPath.Text) = False Then
                                    ClearPicPreview()
                                End If
                            End If
                        End If
                        SetLVIcon(lvi, cAD)
                        Exit For
                    End If
                Next
            End If
        End If
        ' Red marks albums with at least one hit.
        If cAD.dResult.Count > 0 Then
            lvi.ForeColor = Color.Red
        Else
            lvi.ForeColor = SystemColors.ControlText
        End If
        ' bSearched is set even when the search was stopped part-way.
        cAD.bSearched = True

        If lOnlyAlbumArtist = 1 Then
            txtArtist.Text = orgSearchKey
        ElseIf lOnlyAlbumArtist = 2 Then
            txtAlbum.Text = orgSearchKey
        End If

        ' In an all-album run SearchAllAuto calls SearchEnd once after its loop instead.
        If bAllAutoSearching = False Then SearchEnd()

    End Sub
    '--- Search AlbumArt.org --------------------------------------------------------------------------
    Private Sub SearchAAOrg(ByRef cAD As clsAlbumData, cAO As clsAlbumArtOption)
        ' Runs one site as start, wait, drop the client, parse sDCResult, with the status bar
        ' naming the site meanwhile.
        If bCancelSearch = True Then
            Return
        End If
        ssMes.Text = "AlbumArt.org"
        SearchStartAAOrg(cAD)
        WaitSearchAAOrg()
        ' Dropping the client makes the next start build a new WebClient and set its proxy and
        ' completion handler again.
        If downloadClientAAOrg IsNot Nothing Then downloadClientAAOrg = Nothing
        ' Parsing runs even after a cancel; the parser then leaves its loop at the first match and
        ' only redraws the list.
        AnalizeAAOrg(cAD)
        ssMes.Text = ""

    End Sub
    '--- Search Start AlbumArt.org --------------------------------------------------------------------
    Private Sub SearchStartAAOrg(cAD As clsAlbumData)
        If bCancelSearch = True Then
            Return
        End If
        '--- Get html Source ------------------------------------------------------------------------------
        Dim sKey As String = ""
        ' The key is "artist album" when both are present, otherwise whichever is not empty; e.g.
        ' artist "A", album "B" gives "A B".
        If cAD.sAlbumSearch > "" And cAD.sArtistSearch > "" Then
            sKey = cAD.sArtistSearch & " " & cAD.sAlbumSearch
        ElseIf cAD.sAlbumSearch > "" Then
            sKey = cAD.sAlbumSearch
        Else
            sKey = cAD.sArtistSearch
        End If

        Dim sUrl As String = "http://www.albumart.org/index.php?searchkey="
        ' The key is sent as UTF-8 bytes percent-encoded by UrlEncode, which writes spaces as "+".
        sUrl &= UrlEncode(Encoding.GetEncoding("UTF-8").GetBytes(sKey))
        sUrl &= "&itempage=1&newsearch=1&searchindex=Music"

        Dim Url As New Uri(sUrl)

        ' bDownloadClient goes True before the download starts; the wait loop ends once it is
        ' False again.
        bDownloadClient = True
        If downloadClientAAOrg Is Nothing Then
            downloadClientAAOrg = New WebClient()
            If Opt.bUseProxy = True Then
                Dim sPr As String = Opt.sProxyAddress & ":" & Opt.sProxyPort
                If sPr.Substring(0, 7) <> "http://" Then
                    sPr = "http://" & sPr
                End If
                Dim wProxy As New WebProxy(sPr)
                downloadClientAAOrg.Proxy = wProxy
            End If

            ' All clients share downloadClient_DownloadStringCompleted as their completion
            ' handler.
            AddHandler downloadClientAAOrg.DownloadStringCompleted, _
                AddressOf downloadClient_DownloadStringCompleted
        End If
        ' The request carries a browser User-Agent and Accept-Language "ja", and the answer is
        ' decoded as UTF-8.
        downloadClientAAOrg.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 8.0; Windows NT 5.1; Trident/4.0; .NET CLR 2.0.50727; .NET CLR 3.0.04506.30; .NET CLR 3.0.04506.648)")
        downloadClientAAOrg.Headers.Add("Accept-Language", "ja")
        downloadClientAAOrg.Headers.Add("Accept-Encoding", "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/x-shockwave-flash, */*")
        downloadClientAAOrg.Encoding = Encoding.GetEncoding("UTF-8")
        ' DownloadStringAsync returns at once; the page arrives later through the completion
        ' handler.
        downloadClientAAOrg.DownloadStringAsync(Url)
    End Sub
    '--- Wait Search AlbumArt.org ---------------------------------------------------------------------
    Private Sub WaitSearchAAOrg()
        ' Polls every 100 ms; DoEvents keeps the form responsive and lets a Stop set
        ' bCancelSearch, after which CancelAsync is repeated on each pass, and the loop ends only
        ' when bDownloadClient is False.
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(100)

            If bCancelSearch = True Then
                If downloadClientAAOrg IsNot Nothing Then
                    downloadClientAAOrg.CancelAsync()
                End If
            End If
            If bDownloadClient = False Then Exit Do
        Loop
    End Sub
    '--- Search Google --------------------------------------------------------------------------------
    Private Sub SearchGoogle(ByRef cAD As clsAlbumData, cAO As clsAlbumArtOption)
        If bCancelSearch = True Then
            Return
        End If
        ssMes.Text = "google"
        SearchStartGoogle(cAD)
        WaitSearchGoogle()
        If downloadClientGoogle IsNot Nothing Then downloadClientGoogle = Nothing
        AnalizeGoogle(cAD)
        ssMes.Text = ""

    End Sub
    '--- Search Start Google --------------------------------------------------------------------------
    Private Sub SearchStartGoogle(cAD As clsAlbumData)
        If bCancelSearch = True Then
            Return
        End If
        '--- Get html Source ------------------------------------------------------------------------------
        Dim sKey As String = ""
        ' Unlike the SearchStartAAOrg key, the order here is "album artist"; e.g. album "B",
        ' artist "A" gives "B A".
        If cAD.sAlbumSearch > "" And cAD.sArtistSearch > "" Then
            sKey = cAD.sAlbumSearch & " " & cAD.sArtistSearch
        ElseIf cAD.sAlbumSearch > "" Then
            sKey = cAD.sAlbumSearch
        Else
            sKey = cAD.sArtistSearch
        End If
        ' bOnlyCD appends " CD" to the query; it is read from the current option entry, not from a
        ' passed-in one.
        If Opt.AlbumArt(Opt.lAlbumArtIndex).bOnlyCD = True Then
            sKey &= " CD"
        End If
        Dim sUrl As String = "http://images.google.co.jp/images?q="
        sUrl &= UrlEncode(Encoding.GetEncoding("UTF-8").GetBytes(sKey))
        Dim Url As New Uri(sUrl)

        bDownloadClient = True
        If downloadClientGoogle Is Nothing Then
            downloadClientGoogle = New WebClient()
            If Opt.bUseProxy = True Then
                Dim sPr As String = Opt.sProxyAddress & ":" & Opt.sProxyPort
                If sPr.Substring(0, 7) <> "http://" Then
                    sPr = "http://" & sPr
                End If
                Dim wProxy As New WebProxy(sPr)
                downloadClientGoogle.Proxy = wProxy
            End If
            AddHandler downloadClientGoogle.DownloadStringCompleted, _
                AddressOf downloadClient_DownloadStringCompleted
        End If
        downloadClientGoogle.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows XP)")
        downloadClientGoogle.Encoding = Encoding.GetEncoding("UTF-8")
        downloadClientGoogle.DownloadStringAsync(Url)

    End Sub
    '--- Wait Search Google -------------------------------------------------------------------------
    Private Sub WaitSearchGoogle()
        ' Same polling as WaitSearchAAOrg, on downloadClientGoogle.
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(100)

            If bCancelSearch = True Then
                If downloadClientGoogle IsNot Nothing Then
                    downloadClientGoogle.CancelAsync()
                End If
            End If
            If bDownloadClient = False Then Exit Do
        Loop
    End Sub
    '--- Search Tower ---------------------------------------------------------------------------------
    Private Sub SearchTower(ByRef cAD As clsAlbumData, cAO As clsAlbumArtOption)
        If bCancelSearch = True Then
            Return
        End If
        ssMes.Text = "タワレコ"
        SearchStartTower(cAD)
        WaitSearchTower()
        If downloadClientTower IsNot Nothing Then downloadClientTower = Nothing
        AnalizeTower(cAD)
        ' Reaching lMaxHit results sets bCancelSearch, which skips the later sites and second
        ' passes in SearchMain; e.g. with lMaxHit 20 and 20 hits after this site, SearchGoogle
        ' does not run.
        If cAD.dResult.Count >= Opt.AlbumArt(Opt.lAlbumArtIndex).lMaxHit Then bCancelSearch = True
        ssMes.Text = ""
    End Sub
    '--- Search Start Tower ---------------------------------------------------------------------------
    Private Sub SearchStartTower(cAD As clsAlbumData)
        If bCancelSearch = True Then
            Return
        End If
        ' Artist and album go into separate query fields, each UTF-8 percent-encoded; an empty one
        ' is sent empty, and the rest of the query is fixed filters.
        Dim sUrl As String = "http://tower.jp/search/advanced/item/search?artistName="
        sUrl &= UrlEncode(Encoding.GetEncoding("UTF-8").GetBytes(cAD.sArtistSearch))
        sUrl &= "&itemName="
        sUrl &= UrlEncode(Encoding.GetEncoding("UTF-8").GetBytes(cAD.sAlbumSearch))
        sUrl &= "&titleName=&labelName=&isbn=&jan=&genre=&format=&importType=DOMESTIC&importType=IMPORT&importType=DOMESTIC_OBI&salesYearFrom=&salesMonthFrom=&salesDayFrom=&salesDateConditionType=EXACT&priceLower=0&priceUpper=99999999&sortCondition=orgn_sale_day%3Afalse&limit=10&detailSearch=on&detailSearchType=item"

        Dim Url As New System.Uri(sUrl)

        bDownloadClient = True
        If downloadClientTower Is Nothing Then
            downloadClientTower = New System.Net.WebClient()
            If Opt.bUseProxy = True Then
                Dim sPr As String = Opt.sProxyAddress & ":" & Opt.sProxyPort
                If sPr.Substring(0, 7) <> "http://" Then
                    sPr = "http://" & sPr
                End If
                Dim wProxy As New WebProxy(sPr)
                downloadClientTower.Proxy = wProxy
            End If
            AddHandler downloadClientTower.DownloadStringCompleted, _
                AddressOf downloadClient_DownloadStringCompleted
        End If
        downloadClientTower.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows XP)")
        downloadClientTower.Encoding = Encoding.GetEncoding("UTF-8")
        downloadClientTower.DownloadStringAsync(Url)
    End Sub
    '--- Wait Search Tower --------------------------------------------------------------------------
    Private Sub WaitSearchTower()
        ' Same polling as WaitSearchAAOrg, on downloadClientTower.
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(100)

            If bCancelSearch = True Then
                If downloadClientTower IsNot Nothing Then
                    downloadClientTower.CancelAsync()
                End If
            End If
            If bDownloadClient = False Then Exit Do
        Loop

    End Sub
    '--- Search HMV -----------------------------------------------------------------------------------
    Private Sub SearchHMV(ByRef cAD As clsAlbumData, cAO As clsAlbumArtOption)
        If bCancelSearch = True Then
            Return
        End If
        ssMes.Text = "HMV"
        SearchStartHMV(cAD)
        WaitSearchHMV()
        If downloadClientHMV IsNot Nothing Then downloadClientHMV = Nothing
        AnalizeHMV(cAD)
        ' Same max-hit stop as in SearchTower; since SearchHMV runs first, it can also keep
        ' SearchTower from running.
        If cAD.dResult.Count >= Opt.AlbumArt(Opt.lAlbumArtIndex).lMaxHit Then bCancelSearch = True
        ssMes.Text = ""
    End Sub
    '--- Search Start HMV -----------------------------------------------------------------------------
    Private Sub SearchStartHMV(cAD As clsAlbumData)
        If bCancelSearch = True Then
            Return
        End If
        Dim sUrl As String = "http://www.hmv.co.jp/search/list/?adv=1&category=1&target=DETAIL_ARTIST&artist="
        ' The query fields are encoded from Shift_JIS bytes and the answer is decoded as Shift_JIS
        ' below, so both directions use the same encoding.
        sUrl &= UrlEncode(Encoding.GetEncoding("Shift_JIS").GetBytes(cAD.sArtistSearch))
        sUrl &= "&title="
        sUrl &= UrlEncode(Encoding.GetEncoding("Shift_JIS").GetBytes(cAD.sAlbumSearch))
        sUrl &= "&catnum=&label=&tracktitle=&x=0&y=0"

        Dim Url As New System.Uri(sUrl)

        bDownloadClient = True
        If downloadClientHMV Is Nothing Then
            downloadClientHMV = New System.Net.WebClient()
            If Opt.bUseProxy = True Then
                Dim sPr As String = Opt.sProxyAddress & ":" & Opt.sProxyPort
                If sPr.Substring(0, 7) <> "http://" Then
                    sPr = "http://" & sPr
                End If
                Dim wProxy As New WebProxy(sPr)
                downloadClientHMV.Proxy = wProxy
            End If
            AddHandler downloadClientHMV.DownloadStringCompleted, _
                AddressOf downloadClient_DownloadStringCompleted
        End If
        downloadClientHMV.Headers.Add("User-Agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows XP)")
        downloadClientHMV.Encoding = Encoding.GetEncoding("Shift_JIS")
        downloadClientHMV.DownloadStringAsync(Url)
    End Sub
    '--- Wait Search HMV ------------------------------------------------------------------------------
    Private Sub WaitSearchHMV()
        ' Same polling as WaitSearchAAOrg, on downloadClientHMV.
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(100)

            If bCancelSearch = True Then
                If downloadClientHMV IsNot Nothing Then
                    downloadClientHMV.CancelAsync()
                End If
            End If
            If bDownloadClient = False Then Exit Do
        Loop

    End Sub
    '--- Search Amazon --------------------------------------------------------------------------------
    Private Sub SearchAmazon(sSufix As String, ByRef cAD As clsAlbumData, cAO As clsAlbumArtOption)
        If bCancelSearch = True Then
            Return
        End If
        ' Pages through the answer from page 1 until AnalizeXML returns False or lMaxHit is
        ' reached; e.g. with lMaxHit 20 and ten items per page, page 2 brings the count to 20,
        ' bCancelSearch is set and the loop ends.
        Dim iPage As Integer = 1
        Do
            ssMes.Text = "amazon." & sSufix & "(" & iPage.ToString & ")"
            SearchStartAmazon(sSufix, iPage, cAD)
            WaitSearch()
            If downloadClient IsNot Nothing Then downloadClient = Nothing
            If AnalizeXML(cAD, iPage, sSufix) = False Then
                Exit Do
            End If
            If cAD.dResult.Count >= Opt.AlbumArt(Opt.lAlbumArtIndex).lMaxHit Then
                bCancelSearch = True
                Exit Do
            End If
            iPage += 1
        Loop
        ssMes.Text = ""
    End Sub
    '--- Wait Search ----------------------------------------------------------------------------------
    Private Sub WaitSearch()
        ' Same polling as WaitSearchAAOrg, on downloadClient.
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(100)

            If bCancelSearch = True Then
                If downloadClient IsNot Nothing Then
                    downloadClient.CancelAsync()
                End If
            End If
            If bDownloadClient = False Then Exit Do
        Loop
    End Sub
    '--- Encode Amazon --------------------------------------------------------------------------------
    Private Function EncodeAmazon(sSufix As String, sUrl As String) As String

        ' Turns an unsigned request into a signed one by adding Version and Timestamp, sorting the
        ' query parameters by name, signing the canonical text with HMAC-SHA256 and appending the
        ' Base64 signature.
        Dim dtNow As DateTime = Now        ' 現在時刻を取得（タイムゾーンが日本=JST想定）
        dtNow = dtNow.AddHours(-9)         ' 日本時間 -9時間 が GMT
        ' Version and Timestamp are added before signing, so they are among the signed parameters;
        ' e.g. 12:05:09 UTC is written as "T12:05:09Z", which UrlEncode turns into 12%3a05%3a09
        ' and ToUpper into 12%3A05%3A09.
        sUrl &= "&Version=2009-03-31&Timestamp="
        Dim sTimeStamp As String = Format(dtNow, "yyyy-MM-dd") & "T" _
                                 & Format(dtNow, "HH:mm:ss") & "Z"
        sUrl &= UrlEncode(Encoding.GetEncoding("UTF-8").GetBytes(sTimeStamp)).ToUpper

        ' リクエストURLからホスト名とパスを抜き出す
        Dim src As New SortedDictionary(Of String, String)
        Dim arr1, arr2 As String()
        Dim s, ss As String
        ' Only the query after the first "?" is kept; host and path are rebuilt from sSufix, so
        ' the signed host is the one requested.
        arr1 = Split(sUrl, "?", 2)
        Dim HostName As String = "ecs.amazonaws." & sSufix
        sUrl = "http://" & HostName & "/onca/xml?"
        For Each s In Split(arr1(1), "&")
            ' Each pair is split at its first "=", so a value holding "=" stays whole; a name
            ' given twice makes Add throw.
            arr2 = Split(s, "=", 2)
            src.Add(arr2(0), arr2(1))
        Next

        Dim ls3 As String

        'パラメータをソートして連結し、追加する
        ls3 = ""
        ' SortedDictionary hands back its keys in sorted order, so the joined query lists
        ' parameters by name; the Substring call then drops the leading "&".
        For Each ss In src.Keys
            ls3 &= "&" & ss & "=" & src.Item(ss)
        Next
        ls3 = ls3.Substring(1, ls3.Length - 1)

        ' 署名計算用の文字列を作る
        Dim StringToSign As String = "GET" + vbLf _
                                   + HostName + vbLf _
                                   + "/onca/xml" + vbLf _
                                   + ls3

        ' The signed text is GET, host, path and the sorted query joined by LF; the request sends
        ' the same sorted query, so what is signed and what is sent agree.
        Dim bytesToSign() As Byte = System.Text.Encoding.ASCII.GetBytes(StringToSign)
        Dim keyBytes() As Byte = System.Text.Encoding.ASCII.GetBytes("YOUR_AWS_SECRET_KEY")
        Dim algo As New HMACSHA256(keyBytes)        ' HMAC-SHA256 
        Dim signBytes() As Byte = algo.ComputeHash(bytesToSign)
        ' Base64 output can hold "+", "/" and "=", which UrlEncode escapes before the signature
        ' goes into the URL.
        Dim signature As String = UrlEncode(Convert.ToBase64String(signBytes))

        'URLの末尾にシグネチャを追加する
        sUrl &= ls3 & "&Signature=" & signature
        Return sUrl

    End Function
    '--- Search Start Amazon --------------------------------------------------------------------------
    Private Sub SearchStartAmazon(sSufix As String, iPage As Integer, cAD As clsAlbumData)
        If bCancelSearch = True Then
            Return
        End If

        Dim sKey As String = ""
        ' Same "album artist" order as the SearchStartGoogle key.
        If cAD.sAlbumSearch > "" And cAD.sArtistSearch > "" Then
            sKey = cAD.sAlbumSearch & " " & cAD.sArtistSearch
        ElseIf cAD.sAlbumSearch > "" Then
            sKey = cAD.sAlbumSearch
        Else
            sKey = cAD.sArtistSearch
        End If
        ' Four characters are removed from the keywords before encoding; e.g. "Hi!" becomes "Hi".
        sKey = Replace(sKey, "!", "")
        sKey = Replace(sKey, "'", "")
        sKey = Replace(sKey, "?", "")
        sKey = Replace(sKey, """", "")
        Dim sUrl As String = "http://ecs.amazonaws." & sSufix & "/onca/xml?Service=AWSECommerceService&AWSAccessKeyId=YOUR_AWS_ACCESS_KEY_ID&" _
                           & "SearchIndex=Music&Sort=&ResponseGroup=Medium&Operation=ItemSearch&Keywords="
        ' UrlEncode writes spaces as + and uses lowercase hex; ToUpper turns escapes such as
        ' %c3%a9 into %C3%A9, and the Replace calls turn + into %20 and escape *, ~ and
        ' parentheses. ToUpper also upper-cases the plain letters of the keywords.
        sUrl &= UrlEncode(Encoding.GetEncoding("UTF-8").GetBytes(sKey)).ToUpper.Replace("+", "%20").Replace("*", "%2A").Replace("~", "%7E").Replace("(", "%28").Replace(")", "%29")
        ' ItemPage is added only from page 2 on; page 1 is requested without it.
        If iPage > 1 Then
            sUrl &= "&ItemPage=" & iPage.ToString
        End If

        ' Signing comes after every parameter is added; a parameter appended later would not be
        ' covered by the signature.
        sUrl = EncodeAmazon(sSufix, sUrl)
        Dim Url As New System.Uri(sUrl)

        bDownloadClient = True
        If downloadClient Is Nothing Then
            downloadClient = New System.Net.WebClient()
            If Opt.bUseProxy = True Then
                Dim sPr As String = Opt.sProxyAddress & ":" & Opt.sProxyPort
                If sPr.Substring(0, 7) <> "http://" Then
                    sPr = "http://" & sPr
                End If
                Dim wProxy As New WebProxy(sPr)
                downloadClient.Proxy = wProxy
            End If
            AddHandler downloadClient.DownloadStringCompleted, _
                AddressOf downloadClient_DownloadStringCompleted
        End If
        downloadClient.Encoding = Encoding.GetEncoding("UTF-8")
        downloadClient.DownloadStringAsync(Url)
    End Sub

    '--- Analize AlbumArt.org -------------------------------------------------------------------------
    ' Reads the result page in sDCResult: one <li class="result"> per album with the detail link
    ' (index_detail.php?asin=...), the thumbnail, title, "by artist" and the "large" image link.
    Private Sub AnalizeAAOrg(ByRef cAD As clsAlbumData)
        ' Singleline lets "." cross newlines and the lazy (.*?) stops at the first </li>, so each
        ' match is one result block.
        Dim sRe As String = "<li class=""result"">(.*?)</li>"
        For Each m As RegularExpressions.Match In RegularExpressions.Regex.Matches(sDCResult, sRe, RegularExpressions.RegexOptions.Singleline)
            If bCancelSearch = True Then Exit For
            Dim s As String = m.Groups(1).Value
            Dim C As New clsAlbumSearchResult
            C.Site = "AlbumArt.org"
            C.DetailPageURL = HtmlDecode(GetMatch(s, "<a href=""([^""]*index_detail\.php[^""]*)"""))
            ' The ASIN is read from the asin parameter of the detail link; GetMatch gives "" when
            ' it is absent.
            C.ASIN = GetMatch(C.DetailPageURL, "asin=([^&]+)")
            C.SmallImageUrl = HtmlDecode(GetMatch(s, "<img src=""([^""]+)"""))
            C.MinImageUrl = C.SmallImageUrl
            C.Title = HtmlDecode(GetMatch(s, "<span class=""title"">(.*?)</span>"))
            C.Artist = HtmlDecode(GetMatch(s, "<span class=""artist"">by (.*?)</span>"))
            C.LargeImageUrl = HtmlDecode(GetMatch(s, "<a class=""large"" href=""([^""]+)"""))
            C.MaxImageUrl = C.LargeImageUrl
            ' AddAlbumResult skips a result with no detail link or with a link already in dResult.
            AddAlbumResult(cAD, C)
        Next
        ' ViewLVWeb runs once after the loop, even when nothing was added.
        ViewLVWeb(cAD)
    End Sub
    '--- Analize Google -------------------------------------------------------------------------------
    ' Reads the image result page: each image is a link to /imgres?imgurl=...&imgrefurl=...&h=...&w=...
    ' around its thumbnail, followed by the page title ("album / artist"). The imgres address is the
    ' result's page (one per image), imgurl the image.
    Private Sub AnalizeGoogle(ByRef cAD As clsAlbumData)
        ' Group 1 is the imgres link, group 2 the thumbnail and group 3 the title text.
        Dim sRe As String = "<a href=""(/imgres\?[^""]+)""><img src=""([^""]+)""[^>]*></a><br><span class=""t"">(.*?)</span>"
        For Each m As RegularExpressions.Match In RegularExpressions.Regex.Matches(sDCResult, sRe, RegularExpressions.RegexOptions.Singleline)
            If bCancelSearch = True Then Exit For
            Dim sHref As String = HtmlDecode(m.Groups(1).Value)
            ' The part after "?" is parsed into name/value pairs; ParseQueryString decodes the
            ' values, so imgurl comes out as a plain URL.
            Dim nv As Collections.Specialized.NameValueCollection = ParseQueryString(sHref.Substring(sHref.IndexOf("?") + 1))
            Dim C As New clsAlbumSearchResult
            C.Site = "google"
            ' The relative imgres link is made absolute, and that becomes the result's key in
            ' dResult.
            C.DetailPageURL = "http://images.google.co.jp" & sHref
            C.SmallImageUrl = HtmlDecode(m.Groups(2).Value)
            C.MinImageUrl = C.SmallImageUrl
            C.MaxImageUrl = nv("imgurl")
            C.LargeImageUrl = C.MaxImageUrl
            ' The page title is "album / artist"; without the separator it is all album.
            Dim sT As String = RegularExpressions.Regex.Replace(HtmlDecode(m.Groups(3).Value), "<[^>]*>", "")
            Dim i As Integer = sT.IndexOf(" / ")
            If i >= 0 Then
                C.Title = sT.Substring(0, i)
                C.Artist = sT.Substring(i + 3)
            Else
                C.Title = sT
                C.Artist = ""
            End If
            AddAlbumResult(cAD, C)
        Next
        ViewLVWeb(cAD)
    End Sub
    '--- Analize Tower --------------------------------------------------------------------------------
    ' Reads the result page: one <div class="item"> per item with the item link, thumbnail, title,
    ' artist, format, release date (yyyy/MM/dd), label, price, JAN and the "large" image link.
    Private Sub AnalizeTower(ByRef cAD As clsAlbumData)
        ' Each block runs from the item div to the "<!-- /item -->" marker, so nested divs do not
        ' end it early.
        Dim sRe As String = "<div class=""item"">(.*?)<!-- /item -->"
        For Each m As RegularExpressions.Match In RegularExpressions.Regex.Matches(sDCResult, sRe, RegularExpressions.RegexOptions.Singleline)
            If bCancelSearch = True Then Exit For
            Dim s As String = m.Groups(1).Value
            Dim C As New clsAlbumSearchResult
            C.Site = "タワレコ"
            C.DetailPageURL = HtmlDecode(GetMatch(s, "<p class=""title""><a href=""([^""]+)"""))
            C.Title = HtmlDecode(GetMatch(s, "<p class=""title""><a [^>]*>(.*?)</a>"))
            C.Artist = HtmlDecode(GetMatch(s, "<p class=""artist""><a [^>]*>(.*?)</a>"))
            C.Format = HtmlDecode(GetMatch(s, "<p class=""format"">(.*?)</p>"))
            C.Binding = C.Format
            ' Slashes become dashes only when the date fits the four-two-two digit pattern
            ' exactly; any other text is kept as read, and a missing date gives "".
            C.ReleaseDate = RegularExpressions.Regex.Replace(GetMatch(s, "<p class=""date"">発売日：(.*?)</p>"), "^([0-9]{4})/([0-9]{2})/([0-9]{2})$", "$1-$2-$3")
            C.Label = HtmlDecode(GetMatch(s, "<p class=""label"">(.*?)</p>"))
            C.FormattedPrice = HtmlDecode(GetMatch(s, "<p class=""price"">(.*?)</p>"))
            ' The EAN is stored without HtmlDecode.
            C.EAN = GetMatch(s, "<p class=""jan"">JAN：(.*?)</p>")
            C.SmallImageUrl = HtmlDecode(GetMatch(s, "<img src=""([^""]+)"""))
            C.MinImageUrl = C.SmallImageUrl
            C.LargeImageUrl = HtmlDecode(GetMatch(s, "<a class=""large"" href=""([^""]+)"""))
            C.MaxImageUrl = C.LargeImageUrl
            AddAlbumResult(cAD, C)
        Next
        ViewLVWeb(cAD)
    End Sub
    '--- Analize HMV ----------------------------------------------------------------------------------
    ' Reads the result page (decoded from Shift_JIS): one <table class="item"> per item with the
    ' product link, thumbnail, title, artist, "format / label / 発売日 yyyy年MM月dd日", price and the
    ' "zoom" image link.
    Private Sub AnalizeHMV(ByRef cAD As clsAlbumData)
        Dim sRe As String = "<table class=""item"">(.*?)</table>"
        For Each m As RegularExpressions.Match In RegularExpressions.Regex.Matches(sDCResult, sRe, RegularExpressions.RegexOptions.Singleline)
            If bCancelSearch = True Then Exit For
            Dim s As String = m.Groups(1).Value
            Dim C As New clsAlbumSearchResult
            C.Site = "HMV"
            C.DetailPageURL = HtmlDecode(GetMatch(s, "<a class=""title"" href=""([^""]+)"""))
            C.Title = HtmlDecode(GetMatch(s, "<a class=""title"" [^>]*>(.*?)</a>"))
            C.Artist = HtmlDecode(GetMatch(s, "<a class=""artist"" [^>]*>(.*?)</a>"))
            Dim sSpec() As String = Split(HtmlDecode(GetMatch(s, "<span class=""spec"">(.*?)</span>")), " / ")
            ' Only a spec with exactly three parts fills Format, Binding, Label and ReleaseDate; a
            ' missing spec splits into one empty part and leaves them unset.
            If sSpec.Length = 3 Then
                C.Format = sSpec(0)
                C.Binding = C.Format
                C.Label = sSpec(1)
                ' Same rule as in AnalizeTower: only a date matching the pattern exactly is
                ' rewritten to yyyy-MM-dd.
                C.ReleaseDate = RegularExpressions.Regex.Replace(sSpec(2), "^発売日 ([0-9]{4})年([0-9]{2})月([0-9]{2})日$", "$1-$2-$3")
            End If
            C.FormattedPrice = HtmlDecode(GetMatch(s, "<span class=""price"">(.*?)</span>"))
            C.SmallImageUrl = HtmlDecode(GetMatch(s, "<img src=""([^""]+)"""))
            C.MinImageUrl = C.SmallImageUrl
            C.LargeImageUrl = HtmlDecode(GetMatch(s, "<a class=""zoom"" href=""([^""]+)"""))
            C.MaxImageUrl = C.LargeImageUrl
            AddAlbumResult(cAD, C)
        Next
        ViewLVWeb(cAD)
    End Sub
    '--- Analize XML (Amazon) -------------------------------------------------------------------------
    ' Reads one page of the Amazon ItemSearch answer (ResponseGroup Medium). Returns True while
    ' items came and further pages remain.
    Private Function AnalizeXML(ByRef cAD As clsAlbumData, ByVal iPage As Integer, ByVal sSufix As String) As Boolean
        Dim xd As New Xml.XmlDocument
        Try
            ' A page that is not well-formed XML returns False, which ends the paging loop in
            ' SearchAmazon.
            xd.LoadXml(sDCResult)
        Catch ex As Exception
            Return False
        End Try
        ' Val gives 0 when a count is missing, so a missing TotalPages makes the final test False.
        cAD.iTotalResults = Val(XmlText(xd.DocumentElement, "Items/TotalResults"))
        cAD.iTotalPages = Val(XmlText(xd.DocumentElement, "Items/TotalPages"))
        Dim iItems As Integer = 0
        ' local-name() finds Item elements whatever their namespace.
        For Each xItem As Xml.XmlNode In xd.SelectNodes("//*[local-name()='Item']")
            If bCancelSearch = True Then Exit For
            iItems += 1
            Dim C As New clsAlbumSearchResult
            C.Site = "amazon." & sSufix
            C.ASIN = XmlText(xItem, "ASIN")
            C.DetailPageURL = XmlText(xItem, "DetailPageURL")
            C.SwatchImageUrl = XmlText(xItem, "ImageSets/ImageSet/SwatchImage/URL")
            C.SwatchImageSize = XmlSize(xItem, "ImageSets/ImageSet/SwatchImage")
            C.SmallImageUrl = XmlText(xItem, "SmallImage/URL")
            C.SmallImageSize = XmlSize(xItem, "SmallImage")
            C.MediumImageUrl = XmlText(xItem, "MediumImage/URL")
            C.MediumImageSize = XmlSize(xItem, "MediumImage")
            C.LargeImageUrl = XmlText(xItem, "LargeImage/URL")
            C.LargeImageSize = XmlSize(xItem, "LargeImage")
            C.Artist = XmlText(xItem, "ItemAttributes/Artist")
            C.Binding = XmlText(xItem, "ItemAttributes/Binding")
            C.EAN = XmlText(xItem, "ItemAttributes/EAN")
            C.Label = XmlText(xItem, "ItemAttributes/Label")
            C.FormattedPrice = XmlText(xItem, "ItemAttributes/ListPrice/FormattedPrice")
            C.NumberOfDiscs = XmlText(xItem, "ItemAttributes/NumberOfDiscs")
            C.ReleaseDate = XmlText(xItem, "ItemAttributes/ReleaseDate")
            C.RunningTime = XmlText(xItem, "ItemAttributes/RunningTime")
            C.Title = XmlText(xItem, "ItemAttributes/Title")
            C.Format = XmlText(xItem, "ItemAttributes/Format")
            ' The smallest and the largest image the item has.
            For Each u As String In New String() {C.SwatchImageUrl, C.SmallImageUrl, C.MediumImageUrl, C.LargeImageUrl}
                If u > "" Then
                    If C.MinImageUrl = "" Then C.MinImageUrl = u
                    C.MaxImageUrl = u
                End If
            Next
            AddAlbumResult(cAD, C)
        Next
        ViewLVWeb(cAD)
        ' E.g. page 2 of 3 with items returns True and page 3 of 3 returns False; a page with no
        ' items returns False whatever the page count.
        Return iItems > 0 AndAlso iPage < cAD.iTotalPages
    End Function
    ' Inner text of the first node on the path (element names without namespace), or "".
    Private Function XmlText(ByVal xn As Xml.XmlNode, ByVal sPath As String) As String
        Dim sX As String = "./*[local-name()='" & Replace(sPath, "/", "']/*[local-name()='") & "']"
        Dim x As Xml.XmlNode = xn.SelectSingleNode(sX)
        If x Is Nothing Then Return ""
        Return x.InnerText
    End Function
    Private Function XmlSize(ByVal xn As Xml.XmlNode, ByVal sPath As String) As Size
        ' A missing Width or Height reads as 0 through Val, so a node with neither gives a 0 by 0
        ' size.
        Return New Size(Val(XmlText(xn, sPath & "/Width")), Val(XmlText(xn, sPath & "/Height")))
    End Function
    ' First group of the first match, or "".
    Private Function GetMatch(ByVal s As String, ByVal sRe As String) As String
        ' A failed match has an empty group value, so a miss gives "" rather than an error.
        Return RegularExpressions.Regex.Match(s, sRe, RegularExpressions.RegexOptions.Singleline).Groups(1).Value
    End Function
    '--- Add a result ---------------------------------------------------------------------------------
    ' Fetches the largest image (through http_proxy, as the other image downloads), takes its size
    ' and thumbnail, scores the result and adds it to cAD.dResult; the reader then shows them by ViewLVWeb.
    ' A result whose page is already listed is skipped. The first perfect match becomes sFoundPerfect.
    Private Sub AddAlbumResult(ByRef cAD As clsAlbumData, ByVal C As clsAlbumSearchResult)
        ' DetailPageURL is the key of dResult, so a page found again by a second pass or a later
        ' site is not added twice.
        If C.DetailPageURL = "" OrElse cAD.dResult.ContainsKey(C.DetailPageURL) Then Return
        If C.MaxImageUrl > "" Then
            ' The image is fetched for each result while the page is being parsed, so each result
            ' waits on its image; a failed fetch leaves bImageFound, MaxImageSize and the
            ' thumbnail unset.
            Dim img As Image = downloadImage(C.MaxImageUrl)
            If img IsNot Nothing Then
                C.bImageFound = True
                C.MaxImageSize = img.Size
                C.thumbImage = createThumbnail(img, thumbWidth, thumbHeight)
                ' Only the thumbnail is kept; the full image is disposed once its size is read.
                img.Dispose()
            End If
        End If
        C.iPoint = CalcPoint(C, cAD)
        ' sFoundPerfect is taken when none is set or when its key is not in dResult, as after
        ' SearchMain cleared dResult for a new search, so a leftover value gives way to this
        ' search's first perfect hit while later perfect hits do not replace it.
        If C.iPoint = 999999 AndAlso (cAD.sFoundPerfect = "" OrElse Not cAD.dResult.ContainsKey(cAD.sFoundPerfect)) Then
            cAD.sFoundPerfect = C.DetailPageURL
        End If
        cAD.dResult.Add(C.DetailPageURL, C)
        ' DoEvents after each result keeps the form responsive and lets a Stop arrive between
        ' results.
        Application.DoEvents()
    End Sub

End Class
