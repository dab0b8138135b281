' Lets the options form apply and record up to three saved sets of lyric sites, keep dependent
' controls enabled or locked as checkboxes change, and save or load all settings to the registry,
' an INI file or an XML file. The shared Opt object holds the settings. SaveToOpt copies the form
' into Opt before anything is written, and LoadFromOpt refreshes the form after FormMain has read
' settings back into Opt. The bLoad flag guards the tree's AfterCheck handler against re-entry
' while that handler changes other nodes. Several buttons act straight on FormMain's lyrics box,
' not only on Opt: a bulk preset for fb2k use, font and colour pickers, and alignment. Help
' handlers open topic IDs of the help file named by sHelp.
#Region " Imports "

Imports System
Imports System.IO
Imports System.IO.Path
Imports System.Text.RegularExpressions

Imports NDde.Client

Imports System.Data.OleDb

Imports System.Runtime.InteropServices
Imports System.Web
Imports System.Net.Sockets
Imports System.Web.HttpUtility


#End Region

Partial Public Class FormOpt
    Inherits System.Windows.Forms.Form

#Region " マイメニュー機能 "

    ''' <summary>
    ''' Works in two passes over LVSite. The first pass only looks for one usable site: its Tag must
    ''' occur in sMySelect1, the site must not be marked bNoUse, and it must not be 歌詞ナビ or lyricz
    ''' while their "now" flags are off. If no site qualifies, a warning is shown and the existing
    ''' checks stay as they are. Otherwise the second pass rewrites every item.
    ''' </summary>
    Private Sub mnMySelect1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
 Handles mnMySelect1.Click
        Dim bEnabled As Boolean = False
        Dim lviSite As System.Windows.Forms.ListViewItem
        For Each lviSite In LVSite.Items
            ' Membership is an InStr substring test on the stored "|"-joined string. A tag that
            ' appears inside another stored tag therefore also matches.
            If InStr(Opt.sMySelect1, lviSite.Tag) > 0 And (Not Opt.dSite.Item(lviSite.Tag).bNoUse) Then
                '登録されていても、現状では「歌詞ナビ」「lyricz」は使えないので、検索にかけないものとする
                If Not (lviSite.Text = "歌詞ナビ" And Opt.bUseNaviNow = False) And
                    Not (lviSite.Text = "lyricz" And Opt.bUseLyriczNow = False) Then
                    bEnabled = True
                    Exit For
                End If
            End If
        Next
        If bEnabled Then
            For Each lviSite In LVSite.Items
                ' Every item is assigned, so sites missing from the selection are unchecked, not
                ' left as they were.
                lviSite.Checked = InStr(Opt.sMySelect1, lviSite.Tag) > 0 And (Not Opt.dSite.Item(lviSite.Tag).bNoUse)
                If lviSite.Text = "歌詞ナビ" And Opt.bUseNaviNow = False _
                    Then lviSite.Checked = False
                If lviSite.Text = "lyricz" And Opt.bUseLyriczNow = False _
                    Then lviSite.Checked = False
            Next
        Else
            MsgBox("選択可能なサイトが１つも登録されていませんでした", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Same two-pass logic as mnMySelect1_Click, driven by sMySelect2.
    ''' </summary>
    Private Sub mnMySelect2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
 Handles mnMySelect2.Click
        Dim bEnabled As Boolean = False
        Dim lviSite As System.Windows.Forms.ListViewItem
        For Each lviSite In LVSite.Items
            If InStr(Opt.sMySelect2, lviSite.Tag) > 0 And (Not Opt.dSite.Item(lviSite.Tag).bNoUse) Then
                '登録されていても、現状では「歌詞ナビ」「lyricz」は使えないので、検索にかけないものとする
                If Not (lviSite.Text = "歌詞ナビ" And Opt.bUseNaviNow = False) And
                    Not (lviSite.Text = "lyricz" And Opt.bUseLyriczNow = False) Then
                    bEnabled = True
                    Exit For
                End If
            End If
        Next
        If bEnabled Then
            For Each lviSite In LVSite.Items
                lviSite.Checked = InStr(Opt.sMySelect2, lviSite.Tag) > 0 And (Not Opt.dSite.Item(lviSite.Tag).bNoUse)
                If lviSite.Text = "歌詞ナビ" And Opt.bUseNaviNow = False _
                    Then lviSite.Checked = False
                If lviSite.Text = "lyricz" And Opt.bUseLyriczNow = False _
                    Then lviSite.Checked = False
            Next
        Else
            MsgBox("選択可能なサイトが１つも登録されていませんでした", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Same as the other selection handlers for sMySelect3, with the site exclusions folded into
    ''' one condition. The first And is not short-circuiting, so the dSite lookup runs even when
    ''' InStr finds nothing.
    ''' </summary>
    Private Sub mnMySelect3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
 Handles mnMySelect3.Click
        Dim bEnabled As Boolean = False
        Dim lviSite As System.Windows.Forms.ListViewItem
        For Each lviSite In LVSite.Items
            If InStr(Opt.sMySelect3, lviSite.Tag) > 0 And
                (Not Opt.dSite.Item(lviSite.Tag).bNoUse) AndAlso
                Not (lviSite.Text = "歌詞ナビ" And Opt.bUseNaviNow = False) AndAlso
                Not (lviSite.Text = "lyricz" And Opt.bUseLyriczNow = False) Then
                bEnabled = True
                Exit For
            End If
        Next
        If bEnabled Then
            For Each lviSite In LVSite.Items
                lviSite.Checked = InStr(Opt.sMySelect3, lviSite.Tag) > 0 And (Not Opt.dSite.Item(lviSite.Tag).bNoUse)
                If lviSite.Text = "歌詞ナビ" And Opt.bUseNaviNow = False _
                    Then lviSite.Checked = False
                If lviSite.Text = "lyricz" And Opt.bUseLyriczNow = False _
                    Then lviSite.Checked = False
            Next
        Else
            MsgBox("選択可能なサイトが１つも登録されていませんでした", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Records the current checks as selection 1. mnMySelect1_Click applies it later.
    ''' </summary>
    Private Sub mnRegistMySelect1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
Handles mnRegistMySelect1.Click
        Opt.sMySelect1 = MakeSiteSelection()
    End Sub

    Private Sub mnRegistMySelect2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles mnRegistMySelect2.Click

        Opt.sMySelect2 = MakeSiteSelection()
    End Sub

    Private Sub mnRegistMySelect3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles mnRegistMySelect3.Click

        Opt.sMySelect3 = MakeSiteSelection()
    End Sub

    ''' <summary>
    ''' Builds the string that the selection handlers search. The Tag of each checked item goes into
    ''' a SortedList, so the result is ordered by tag and joined with "|". For example, checked tags
    ''' "b" and "a" give "a|b". No checked items give an empty string. Two checked items with equal
    ''' tags would make SortedList.Add throw.
    ''' </summary>
    Private Function MakeSiteSelection() As String
        Dim sMe As String = ""
        Dim slSELECT As New SortedList(Of String, Boolean)
        Dim lvi As ListViewItem
        Dim i As Integer

        slSELECT.Clear()

        For Each lvi In LVSite.Items
            If Not lvi.Checked Then Continue For
            slSELECT.Add(lvi.Tag, True)
        Next lvi

        For i = 0 To slSELECT.Count - 1
            sMe += slSELECT.Keys(i) + "|"
        Next i

        ' Drops the trailing separator left by the loop. On an empty result Right returns "", so
        ' nothing is cut.
        If Strings.Right(sMe, 1) = "|" Then sMe = Strings.Left(sMe, (sMe.Length - 1))

        Return sMe
    End Function

    ''' <summary>
    ''' Acts only when exactly one row is selected. That row becomes the only checked site. With
    ''' zero or several selected rows, nothing changes.
    ''' </summary>
    Private Sub mnCheckOneSite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles mnCheckOneSite.Click

        Dim lvi As ListViewItem
        If LVSite.SelectedItems.Count <> 1 Then Exit Sub

        For Each lvi In LVSite.Items
            lvi.Checked = lvi.Selected
        Next lvi

    End Sub

#End Region

#Region " タブ：動作設定 "

#Region " 動作設定−動作設定 "

    Private Sub chkFirstSearchLastSite_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) _
 Handles chkFirstSearchLastSite.HelpRequested
        ' Opens topic 10085 of the help file at sHelp. The new Control only serves as the parent
        ' argument.
        Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10085")
    End Sub

    ''' <summary>
    ''' While auto-save is both checked and enabled, the stop-save option is forced on and locked.
    ''' Otherwise it is unlocked but keeps whatever check state it had.
    ''' </summary>
    Private Sub chkAutoSave_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
 Handles chkAutoSave.CheckedChanged

        If chkAutoSave.Checked And chkAutoSave.Enabled Then
            With chkAllAutoStopSave
                .Checked = True
                .Enabled = False
            End With
        Else
            chkAllAutoStopSave.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The overwrite-announcement combo and its label are usable only while re-search is checked.
    ''' </summary>
    Private Sub chkReSearchLyrics_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
 Handles chkReSearchLyrics.CheckedChanged

        With chkReSearchLyrics
            Label44.Enabled = .Checked
            cmbOverWriteAnnounce.Enabled = .Checked
        End With
    End Sub

    Private Sub chkReSearchLyrics_Helpequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) _
 Handles chkReSearchLyrics.HelpRequested, cmbOverWriteAnnounce.HelpRequested
        Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10087")
    End Sub

    Private Sub chkTaskTrayinAllAutoMode_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) _
 Handles chkTaskTrayinAllAutoMode.HelpRequested
        Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10089")
    End Sub

#End Region

#Region " 動作設定−プレイヤーや録音機との連携設定 "
    ''' <summary>
    ''' Setting Checked on other nodes inside this handler raises AfterCheck again. bLoad stops
    ''' those nested calls, and it also makes the handler do nothing whenever it is already True.
    ''' </summary>
    Private Sub TV_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterCheck

        Dim oChildNode, oParentNode As System.Windows.Forms.TreeNode

        If bLoad = True Then Exit Sub '再入を禁止

        bLoad = True

        ' The three player nodes under ndCNT exclude one another. This runs before the
        ' parent/child logic and on unchecking too: any change to one of them clears the other
        ' two.
        If e.Node.Name = "ndCNTfb2k" Then
            TV.Nodes("ndCNT").Nodes("ndCNTamp").Checked = False
            TV.Nodes("ndCNT").Nodes("ndCNTAIMP").Checked = False
        ElseIf e.Node.Name = "ndCNTamp" Then
            TV.Nodes("ndCNT").Nodes("ndCNTfb2k").Checked = False
            TV.Nodes("ndCNT").Nodes("ndCNTAIMP").Checked = False
        ElseIf e.Node.Name = "ndCNTAIMP" Then
            TV.Nodes("ndCNT").Nodes("ndCNTamp").Checked = False
            TV.Nodes("ndCNT").Nodes("ndCNTfb2k").Checked = False
        End If

        ' Only the top-level nodes ndCNT, ndPLF and ndCPL push their state down to their children.
        ' Every other node jumps to the sibling check.
        Select Case e.Node.Name
            Case "ndCNT", "ndPLF", "ndCPL"

            Case Else
                '子ノードからの選択の場合

                GoTo CHILD_SELECT

        End Select

        For Each oChildNode In e.Node.Nodes
            oChildNode.Checked = e.Node.Checked
        Next oChildNode
        ' Checking ndCNT thus checks its other children but ends with fb2k and ndCNT itself
        ' unchecked.
        If e.Node.Name = "ndCNT" Then
            TV.Nodes("ndCNT").Nodes("ndCNTfb2k").Checked = False
            e.Node.Checked = False
        End If

        bLoad = False   '再入を許可
        Exit Sub

CHILD_SELECT:

        ' Walks all children of the parent, the clicked node included. The parent is checked only
        ' when every sibling agrees with the new state; one differing sibling unchecks the parent.
        For Each oParentNode In e.Node.Parent.Nodes

            If e.Node.Checked <> oParentNode.Checked Then
                e.Node.Parent.Checked = False
                ' This early exit must release the guard itself, or every later AfterCheck would
                ' be ignored.
                bLoad = False
                Exit Sub
            End If

        Next oParentNode

        e.Node.Parent.Checked = e.Node.Checked

        bLoad = False   '再入を許可

    End Sub

    '動作設定−プレイヤーや録音機との連携設定−必要ヘルプ
    Private Sub TV_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) _
 Handles TV.HelpRequested, chkfb2kAutoCheck.HelpRequested
        Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10093")
    End Sub

    Private Sub cmbm3uArtistTitle_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) _
 Handles cmbm3uArtistTitle.HelpRequested, Label30.HelpRequested
        Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10094")
    End Sub

#End Region

#Region " タブ：動作設定 設定ファイルの読み込み　保存　初期化ボタン "

    ''' <summary>
    ''' The registry delete button is enabled only while a file format is chosen. The label's
    ''' extension is swapped case-insensitively at the end of the path; for example, "set.XML"
    ''' becomes "set.ini" when INI is picked.
    ''' </summary>
    Private Sub rdoIni_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoIni.CheckedChanged, rdoXml.CheckedChanged
        btnDeleteRegistry.Enabled = (rdoIni.Checked Or rdoXml.Checked)
        If rdoIni.Checked Then
            lblIniFile.Text = Regex.Replace(lblIniFile.Text, "\.xml$", ".ini", RegexOptions.IgnoreCase)
        ElseIf rdoXml.Checked Then
            lblIniFile.Text = Regex.Replace(lblIniFile.Text, "\.ini$", ".xml", RegexOptions.IgnoreCase)
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, SaveToOpt must succeed before anything is written. If it fails, nothing
    ''' is saved.
    ''' </summary>
    Private Sub btnIniSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIniSave.Click

        If rdoRegistry.Checked Then
            If MsgBox("現在の設定を適用してレジストリに保存します。よろしいですか？", _
                      MsgBoxStyle.Question Or MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then _
                Exit Sub
        ElseIf rdoIni.Checked Then
            If MsgBox("現在の設定を適用してINIファイルに保存します。よろしいですか？", _
                      MsgBoxStyle.Question Or MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then _
                Exit Sub
        Else
            If MsgBox("現在の設定を適用してXMLファイルに保存します。よろしいですか？", _
                      MsgBoxStyle.Question Or MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then _
                Exit Sub
        End If

        If Not SaveToOpt() Then Exit Sub

        ' The destination is chosen by Opt.bReg after SaveToOpt has run, not by the radio buttons
        ' directly.
        If Opt.bReg Then
            FormMain.SaveBasicSet(Opt.sNowIniFile)
            FormMain.SaveSet()
        Else
            ' GetDirectoryName throws on a malformed label path, and the exception is swallowed. A
            ' Nothing result also equals "" in VB, so both fall back to the startup folder.
            Dim sInit As String = ""
            Try
                sInit = GetDirectoryName(lblIniFile.Text)
            Catch ex As Exception

            End Try
            If sInit = "" Then sInit = Application.StartupPath
            SFD.InitialDirectory = sInit
            SFD.Filter = IIf(rdoIni.Checked, "*.ini|*.ini", "*.xml|*.xml")
            SFD.FileName = lblIniFile.Text   'CommonDialogs は非対応だった
            SFD.DefaultExt = IIf(rdoIni.Checked, "ini", "xml")
            SFD.AddExtension = True
            SFD.CheckFileExists = False
            SFD.CheckPathExists = True
            SFD.OverwritePrompt = True
            SFD.ValidateNames = True
            If SFD.ShowDialog() = DialogResult.Cancel Then Exit Sub
            ' Opt.sNowIniFile, bReg and the label change only when FormMain reports a successful
            ' write. A failed save keeps the previous file as current.
            If rdoIni.Checked Then
                If FormMain.SaveSetIni(SFD.FileName) Then
                    Opt.sNowIniFile = SFD.FileName
                    Opt.bReg = False
                    lblIniFile.Text = Opt.sNowIniFile
                End If
            Else
                If FormMain.SaveSetXml(SFD.FileName) Then
                    Opt.sNowIniFile = SFD.FileName
                    Opt.bReg = False
                    lblIniFile.Text = Opt.sNowIniFile
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loading from the registry needs no dialog. The method sets bReg, lets FormMain record the
    ''' basic setting and read everything, then refreshes the form with LoadFromOpt.
    ''' </summary>
    Private Sub btnIniLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles btnIniLoad.Click

        Dim bLoadedFromIni As Boolean = False
        Dim bLoadedFromXml As Boolean = False
        If rdoRegistry.Checked Then
            If MsgBox("レジストリから設定を読み込みます。" + vbCrLf + "読み込んだ設定はすぐに適用されますがよろしいですか？", _
                     MsgBoxStyle.Question Or MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then _
            Exit Sub
            Opt.bReg = True
            FormMain.SaveBasicSet(Opt.sNowIniFile)
            FormMain.GetSet()
            LoadFromOpt()
        Else
            If rdoIni.Checked Then
                If MsgBox("INIファイルを選択して設定を読み込みます。" + vbCrLf + "読み込んだ設定はすぐに適用されますがよろしいですか？", _
                          MsgBoxStyle.Question Or MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then _
                    Exit Sub
            Else
                If MsgBox("XMLファイルを選択して設定を読み込みます。" + vbCrLf + "読み込んだ設定はすぐに適用されますがよろしいですか？", _
                          MsgBoxStyle.Question Or MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then _
                    Exit Sub
            End If
            Dim sInit As String = ""
            Try
                sInit = GetDirectoryName(lblIniFile.Text)
            Catch ex As Exception

            End Try
            If sInit = "" Then sInit = Application.StartupPath
            OFD.InitialDirectory = sInit
            OFD.Filter = IIf(rdoIni.Checked, "*.ini|*.ini", "*.xml|*.xml")
            OFD.FileName = lblIniFile.Text
            OFD.DefaultExt = IIf(rdoIni.Checked, "ini", "xml")
            OFD.AddExtension = True
            OFD.CheckFileExists = True
            OFD.CheckPathExists = True
            OFD.Multiselect = False
            If OFD.ShowDialog() = DialogResult.Cancel Then Exit Sub
            ' This repeats the dialog's own CheckFileExists check against the final file name.
            If Not File.Exists(OFD.FileName) Then Exit Sub
            If rdoIni.Checked Then
                If FormMain.GetSetIni(OFD.FileName) Then bLoadedFromIni = True
            Else
                If FormMain.GetSetXml(OFD.FileName) Then bLoadedFromXml = True
            End If
            ' The form is refreshed from Opt even when the read failed. The label and radio
            ' buttons change only on success.
            LoadFromOpt()
            If bLoadedFromIni Then
                ' The label is set before the radio button, so rdoIni_CheckedChanged, if it fires,
                ' rewrites the extension of the new path.
                lblIniFile.Text = OFD.FileName
                rdoIni.Checked = True
            ElseIf bLoadedFromXml Then
                lblIniFile.Text = OFD.FileName
                rdoXml.Checked = True
            End If

        End If
    End Sub
#End Region

#End Region

#Region " タブ：許容設定一括ボタン "

#Region " 再生ソフトの編集（fb2k…）"

    ''' <summary>
    ''' Shows the planned changes and, on OK, changes only this form's controls; Opt is not touched
    ''' here. The embedding line of the message appears only when Opt.bCompliance is off.
    ''' </summary>
    Private Sub btnfb2k_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnfb2k.Click
        Dim sText As String = ""
        sText &= "以下の設定に一括変更します。" + vbCrLf + vbCrLf
        sText &= "・拡張子フィルタに flac と tak を追加します" + vbCrLf
        sText &= "　　（他の拡張子については手動で追加してください）" + vbCrLf
        sText &= "・「プレイヤーや…優先して読み込む」－「連携モード中」－「fb2k…」を有効にします" + vbCrLf
        sText &= "・m3u/Winamp/fb2k などからの情報書式を「アーティスト - タイトル」にします" + vbCrLf
        sText &= "・歌詞ファイルのファイル名を「アーティスト - タイトル」にします" + vbCrLf
        sText &= "　　（後で「タイトル」に変更してもかまいません）" + vbCrLf
        sText &= "　　（単一ファイル＝単独音源であれば、「曲ファイル名」にしてもかまいません）" + vbCrLf
        If Not Opt.bCompliance Then
            sText &= "・「曲ファイルに歌詞を埋め込む」をオフにします" + vbCrLf
        End If
        sText &= "・fb2k + foo_winamp_spam と連携する設定にします" + vbCrLf
        sText &= vbCrLf
        sText &= "※これらの設定にすることで、WinampやMediaMonkeyと連携すると、" + vbCrLf
        sText &= "　曲情報の取得が文字化けします。" + vbCrLf
        sText &= vbCrLf
        sText &= "一括変更しますか？"

        If MsgBox(sText, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub

        ' Contains compares exact strings, so the step adds nothing if the entry is already
        ' present in that exact form.
        If Not lstExtFilter.Items.Contains("flac") Then lstExtFilter.Items.Add("flac")
        If Not lstExtFilter.Items.Contains("tak") Then lstExtFilter.Items.Add("tak")
        ' Checking the fb2k node raises TV_AfterCheck, which unchecks the amp and AIMP nodes
        ' unless bLoad is set.
        TV.Nodes("ndCNT").Nodes("ndCNTfb2k").Checked = True
        cmbLyricsFileName.SelectedIndex = 2
        chkIncludingLyrics.Checked = False
        chkConnectAMP.Checked = True
        cmbm3uArtistTitle.SelectedIndex = 0
    End Sub

#End Region
#End Region

#Region " タブ：追加設定 "

#Region " タブ：追加設定 タイトルの頭切りカット "

    ''' <summary>
    ''' Runs on leaving the box. Text that is not numeric, or whose rounded magnitude exceeds
    ''' Integer.MaxValue, sends focus back and keeps the text. Negative values become "0". Anything
    ''' else is normalised through CInt, which rounds half to even: "2.5" becomes "2" and "3.7"
    ''' becomes "4".
    ''' </summary>
    Private Sub txtTitleTopCutLength_Leave(ByVal sender As Object, ByVal e As System.EventArgs) _
 Handles txtTitleTopCutLength.Leave
        If Not IsNumeric(txtTitleTopCutLength.Text) OrElse Math.Abs(Math.Round(CDbl(txtTitleTopCutLength.Text))) > Integer.MaxValue Then
            txtTitleTopCutLength.Focus()
        ElseIf CInt(txtTitleTopCutLength.Text) < 0 Then
            txtTitleTopCutLength.Text = "0"
        Else
            txtTitleTopCutLength.Text = CInt(txtTitleTopCutLength.Text)
        End If
    End Sub

#End Region

    Private Sub cmbTitleTopCutTiming_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) _
        Handles cmbTitleTopCutTiming.HelpRequested, txtTitleTopCutLength.HelpRequested, GroupBox13.HelpRequested, chkTitleTopCutNumeric.HelpRequested, Label33.HelpRequested
        Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10098")
    End Sub

    ''' <summary>
    ''' Index 0 of the timing combo turns head-cutting off and disables both radio buttons and both
    ''' panels. Any other index enables the radio buttons, and only the panel of the checked button.
    ''' </summary>
    Private Sub cmbTitleTopCutTiming_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTitleTopCutTiming.SelectedIndexChanged
        pnlTitleTopCutA.Enabled = rdoTitleTopCutA.Checked And cmbTitleTopCutTiming.SelectedIndex > 0
        pnlTitleTopCutB.Enabled = rdoTitleTopCutB.Checked And cmbTitleTopCutTiming.SelectedIndex > 0
        rdoTitleTopCutA.Enabled = cmbTitleTopCutTiming.SelectedIndex > 0
        rdoTitleTopCutB.Enabled = cmbTitleTopCutTiming.SelectedIndex > 0
    End Sub

#End Region

#Region " 新設定作成 "

    ''' <summary>
    ''' bShowWizard is raised before SaveToOpt and lowered again if the save fails, so it stays True
    ''' only on the path that closes the form.
    ''' </summary>
    Private Sub btnEazyWizard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEazyWizard.Click

        If MsgBox("現在の設定を適用してから、Wizardを開きます。" + vbCrLf + "よろしいですか？", _
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub

        bShowWizard = True
        If SaveToOpt() Then
            Me.Close()
        Else
            bShowWizard = False
        End If

    End Sub

#End Region

#Region " Form のコントロールの色やフォント、表示位置 "

    ''' <summary>
    ''' The chosen font goes straight onto FormMain's lyrics box and onto the preview label, not
    ''' into Opt.
    ''' </summary>
    Private Sub btnLyricsFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLyricsFont.Click
        FND.Font = FormMain.txtLyrics.Font

        If FND.ShowDialog = Windows.Forms.DialogResult.OK Then
            FormMain.txtLyrics.Font = FND.Font
            lblEditMode.Font = FND.Font
        End If
    End Sub

    ''' <summary>
    ''' Colours are kept in Opt as ARGB integers. The main lyrics box is recoloured only while it is
    ''' editable, but the preview label always follows.
    ''' </summary>
    Private Sub btnLyricsColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLyricsColor.Click
        CLD.Color = Color.FromArgb(Opt.lLyricsForeColor)

        If CLD.ShowDialog = Windows.Forms.DialogResult.OK Then
            Opt.lLyricsForeColor = CLD.Color.ToArgb
            If Not FormMain.txtLyrics.ReadOnly Then FormMain.txtLyrics.ForeColor = Color.FromArgb(Opt.lLyricsForeColor)
            lblEditMode.ForeColor = Color.FromArgb(Opt.lLyricsForeColor)
        End If
    End Sub

    ''' <summary>
    ''' Same as the foreground picker, with Panel20 also taking the new background colour.
    ''' </summary>
    Private Sub btnLyricsBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLyricsBackColor.Click
        CLD.Color = Color.FromArgb(Opt.lLyricsBackColor)

        If CLD.ShowDialog = Windows.Forms.DialogResult.OK Then
            Opt.lLyricsBackColor = CLD.Color.ToArgb
            If Not FormMain.txtLyrics.ReadOnly Then FormMain.txtLyrics.BackColor = Color.FromArgb(Opt.lLyricsBackColor)
            lblEditMode.BackColor = Color.FromArgb(Opt.lLyricsBackColor)
            Panel20.BackColor = Color.FromArgb(Opt.lLyricsBackColor)
        End If
    End Sub

    Private Sub btnLyricsVerticalPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLyricsVerticalPosition.Click
        ' Pops the alignment menu at the cursor's screen position. MNLF_Opening marks the current
        ' choice.
        MNLF.Show(Cursor.Position.X, Cursor.Position.Y)
    End Sub

    Private Sub MNLF_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MNLF.Opening
        ' Mirrors the main lyrics box's current alignment. Only the matching item is set to
        ' checked; the others are not touched here.
        Select Case FormMain.txtLyrics.TextAlign
            Case HorizontalAlignment.Left
                mnLyricsLeft.Checked = True
            Case HorizontalAlignment.Center
                mnLyricsCenter.Checked = True
            Case HorizontalAlignment.Right
                mnLyricsRight.Checked = True
        End Select
    End Sub

#End Region


End Class
