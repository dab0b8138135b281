' Handles the main form's multi-select menu commands, loading of song lists from running players
' and playlist files, and window layout. The shared context menu conMenu_2 picks one of three
' actions from its Tag: launch the external tag editor on the listed files, reload their info
' through UpdateLVInfos, or write an .m3u through OutputPlayList. The tag-editor action also falls
' back on OutputPlayList. ChangeMultiSelectMode switches the form between single-item editing and
' multi-select, and only multi-select attaches conMenu_2 as the playlist drop-down. Winamp, WMP,
' iTunes and playlist files all feed OpenFiles, optionally followed by AutoSearch(0). Shown and
' Resize both run NIMainChange and then ResizeRoutine.
Imports System.Data.OleDb
Imports System.IO
Imports NDde.Server
Imports WMPLib
Imports iTunesLib
Imports Shell32
Imports System.Text

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts on every item in LV. The action comes from conMenu_2.Tag: "editor" launches the tag
    ''' editor, "reload" refreshes item info, and any other value, such as the "OutputPlayList" set
    ''' when the playlist drop-down opens, saves a playlist.
    ''' </summary>
    Private Sub mnMenu2_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMenu2_All.Click
        ' An empty list does nothing, whatever the Tag says.
        If LV.Items.Count = 0 Then Exit Sub

        If conMenu_2.Tag = "editor" Then
            Dim FlagExists As Boolean = True

            ' The editor path counts as missing when it is empty or names no existing file. Either
            ' case shows a warning and stops before Process.Start.
            If mod_Cassini2.Opt.sTagEditorPath = "" Then
                FlagExists = False
            Else
                If IO.File.Exists(mod_Cassini2.Opt.sTagEditorPath) = False Then
                    FlagExists = False
                End If
            End If

            If FlagExists = False Then
                MsgBox("外部タグエディタが見つかりません。" & vbCrLf & "パスを設定し直してください。", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Each item Name is wrapped in double quotes and followed by a space, so names
            ' containing spaces stay one argument. For items a.mp3 and b c.mp3 this builds "a.mp3"
            ' "b c.mp3" plus a trailing space, which Trim then removes.
            Dim sFiles As String = ""
            For Each itmX As ListViewItem In LV.Items
                sFiles = sFiles & """" & itmX.Name & """" & " "
            Next

            sFiles = sFiles.Trim

            Try
                Process.Start(mod_Cassini2.Opt.sTagEditorPath, sFiles)
            Catch ex As Exception
                ' Only a launch failure with this exact message text offers the playlist fallback;
                ' any other exception is reported as a launch failure.
                If ex.Message = "アクセスが拒否されました。" Then
                    If MsgBox("アクセスが拒否されました。" & vbCrLf & vbCrLf & _
                              "コマンドラインとして設定するにはファイル数が多すぎる可能性があります。" & vbCrLf & _
                              "プレイリストとして保存して外部タグエディタを起動しますか？", MsgBoxStyle.Question + MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        ' In the fallback the whole list is saved as an .m3u, and the editor
                        ' receives that single quoted path instead of every file.
                        Dim sPath As String = OutputPlayList(True)

                        ' OutputPlayList returns "" when the save dialog is cancelled or the write
                        ' fails. Any non-empty path compares greater than "", so only a saved file
                        ' is passed on.
                        If sPath > "" Then
                            Try
                                Process.Start(mod_Cassini2.Opt.sTagEditorPath, """" & sPath & """")
                            Catch exP As Exception
                                MsgBox("起動に失敗しました", MsgBoxStyle.Exclamation)
                            End Try
                        Else
                            MsgBox("保存に失敗しました", MsgBoxStyle.Exclamation)
                        End If
                    End If
                Else
                    MsgBox("起動に失敗しました" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                End If
            End Try
        ElseIf conMenu_2.Tag = "reload" Then
            ' The form is disabled and shows a wait cursor for as long as UpdateLVInfos runs.
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            ' The dictionary is keyed by item Name, so each Name in the list must be distinct:
            ' Dictionary.Add throws on a repeat.
            Dim dicX As New Dictionary(Of String, String)
            For Each itmX As ListViewItem In LV.Items
                dicX.Add(itmX.Name, itmX.Name)
            Next

            UpdateLVInfos(dicX)

            Me.Cursor = Cursors.Default
            Me.Enabled = True

            ' The selection handlers run again so the display reflects the reloaded info.
            ' LV_SelectedIndexChanged is called only when something is selected.
            LV_ItemSelectionChanged()
            If LV.SelectedItems.Count > 0 Then LV_SelectedIndexChanged()
        Else
            OutputPlayList(True)
        End If
    End Sub
    ''' <summary>
    ''' Mirrors mnMenu2_All_Click but works only on LV.SelectedItems, and its playlist fallback
    ''' saves only the selection (OutputPlayList(False)).
    ''' </summary>
    Private Sub mnMenu2_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMenu2_Select.Click
        If LV.SelectedItems.Count = 0 Then Exit Sub

        If conMenu_2.Tag = "editor" Then
            Dim FlagExists As Boolean = True

            If mod_Cassini2.Opt.sTagEditorPath = "" Then
                FlagExists = False
            Else
                If IO.File.Exists(mod_Cassini2.Opt.sTagEditorPath) = False Then
                    FlagExists = False
                End If
            End If

            If FlagExists = False Then
                MsgBox("外部タグエディタが見つかりません。" & vbCrLf & "パスを設定し直してください。", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim sFiles As String = ""
            ' Only the selected items are quoted into the command line.
            For Each itmX As ListViewItem In LV.SelectedItems
                sFiles = sFiles & """" & itmX.Name & """" & " "
            Next

            sFiles = sFiles.Trim

            Try
                Process.Start(mod_Cassini2.Opt.sTagEditorPath, sFiles)
            Catch ex As Exception
                If ex.Message = "アクセスが拒否されました。" Then
                    If MsgBox("アクセスが拒否されました。" & vbCrLf & vbCrLf & _
                              "コマンドラインとして設定するにはファイル数が多すぎる可能性があります。" & vbCrLf & _
                              "プレイリストとして保存して外部タグエディタを起動しますか？", MsgBoxStyle.Question + MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        Dim sPath As String = OutputPlayList(False)

                        If sPath > "" Then
                            Try
                                Process.Start(mod_Cassini2.Opt.sTagEditorPath, """" & sPath & """")
                            Catch exP As Exception
                                MsgBox("起動に失敗しました", MsgBoxStyle.Exclamation)
                            End Try
                        Else
                            MsgBox("保存に失敗しました", MsgBoxStyle.Exclamation)
                        End If
                    End If
                Else
                    MsgBox("起動に失敗しました" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                End If
            End Try
        ElseIf conMenu_2.Tag = "reload" Then
            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            Dim dicX As New Dictionary(Of String, String)
            ' The dictionary keys are the selected item Names, so a repeated Name would make Add
            ' throw.
            For Each itmX As ListViewItem In LV.SelectedItems
                dicX.Add(itmX.Name, itmX.Name)
            Next

            UpdateLVInfos(dicX)

            Me.Cursor = Cursors.Default
            Me.Enabled = True

            LV_ItemSelectionChanged()
            If LV.SelectedItems.Count > 0 Then LV_SelectedIndexChanged()
        Else
            OutputPlayList(False)
        End If
    End Sub
    ''' <summary>
    ''' The dialog opens prefilled with the current path, and a cancel leaves the setting unchanged.
    ''' The chosen path is not checked here; its existence is tested each time the editor is
    ''' launched.
    ''' </summary>
    Private Sub mnMenu2_TagEditorPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMenu2_TagEditorPath.Click
        OFDP.Title = "外部タグエディタのパスを設定してください"
        OFDP.FileName = mod_Cassini2.Opt.sTagEditorPath
        If OFDP.ShowDialog = Windows.Forms.DialogResult.OK Then
            mod_Cassini2.Opt.sTagEditorPath = OFDP.FileName
        End If
    End Sub
    ''' <summary>
    ''' Retargets the shared conMenu_2 so its All/Select items write a playlist, and hides the
    ''' tag-editor path entry and its separator, which do not apply to that action.
    ''' </summary>
    Private Sub mnOutputPlayList_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnOutputPlayList.DropDownOpening
        conMenu_2.Tag = "OutputPlayList"
        mnMenu2_Sep.Visible = False
        mnMenu2_TagEditorPath.Visible = False
    End Sub
    ''' <summary>
    ''' Outside multi-select a click saves the whole list directly. In multi-select the attached
    ''' conMenu_2 drop-down takes over and the click does nothing here.
    ''' </summary>
    Private Sub mnOutputPlayList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnOutputPlayList.Click
        If mnMultiSelectMode.Checked = False Then
            OutputPlayList(True)
        End If
    End Sub
    ''' <summary>
    ''' Returns the saved .m3u path, or "" when there is nothing to write, the dialog is cancelled
    ''' or the write throws.
    ''' </summary>
    Private Function OutputPlayList(ByVal bAll As Boolean) As String
        Dim dicX As New Dictionary(Of String, String)

        If bAll = True Then
            'すべて
            If LV.Items.Count = 0 Then Return ""

            ' Keys are item Names after RemoveCueTrack, and ContainsKey skips repeats. Several
            ' items that reduce to the same key are therefore written only once.
            For Each itmX As ListViewItem In LV.Items
                Dim sKey As String = RemoveCueTrack(itmX.Name)

                If dicX.ContainsKey(sKey) = False Then
                    dicX.Add(sKey, sKey)
                End If
            Next
        Else
            '選択中
            If LV.SelectedItems.Count = 0 Then Return ""

            For Each itmX As ListViewItem In LV.SelectedItems
                Dim sKey As String = RemoveCueTrack(itmX.Name)

                If dicX.ContainsKey(sKey) = False Then
                    dicX.Add(sKey, sKey)
                End If
            Next
        End If

        'Pathを取得
        Dim sPath As String = ""

        ' Each key becomes one CRLF-terminated line, so two unique keys yield "k1" CRLF "k2" CRLF.
        For Each sKey As String In dicX.Keys
            sPath = sPath & sKey & vbCrLf
        Next

        ' The dialog is prefilled with the last saved playlist path from the options.
        SFD.Filter = "*.m3u|*.m3u"
        SFD.FileName = mod_Cassini2.Opt.sOutputPlayList
        SFD.DefaultExt = "m3u"

        If SFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' The text is written in Shift_JIS. The path is remembered in Opt.sOutputPlayList
                ' only after the write succeeds, so a failed save keeps the previous default.
                System.IO.File.WriteAllText(SFD.FileName, sPath, Encoding.GetEncoding("shift_jis"))
                mod_Cassini2.Opt.sOutputPlayList = SFD.FileName
                Return SFD.FileName
            Catch ex As Exception
                MsgBox("保存に失敗しました" & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
                Return ""
            End Try
        End If

        Return ""
    End Function
    Private Sub mnMultiSelectMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMultiSelectMode.CheckedChanged
        ChangeMultiSelectMode(mnMultiSelectMode.Checked)
    End Sub
    ''' <summary>
    ''' B=True enters multi-select mode. Commands for a single song are disabled and hidden, and
    ''' controls gated by Opt.bCompliance stay off whenever that option is set, even with B=False.
    ''' For example, B=False with bCompliance=True re-enables mnPlay but keeps mnAllAutoMode, tbSave
    ''' and mnCopyLyrics off.
    ''' </summary>
    Private Sub ChangeMultiSelectMode(ByVal B As Boolean)
        mnSearch.Enabled = Not B
        mnSearch.Visible = Not B

        mnPlay.Enabled = Not B
        mnPlay.Visible = Not B
        mnPlay2.Enabled = Not B
        mnPlay2.Visible = Not B

        mnFileProperty.Enabled = Not B
        mnFileProperty.Visible = Not B

        If B = True Then
            ' In multi-select the playlist item gets conMenu_2 as its drop-down, so its All/Select
            ' choices become available.
            mnOutputPlayList.DropDown = conMenu_2
        Else
            ' An empty drop-down, as the item had at first: Mono's DropDown takes no Nothing.
            mnOutputPlayList.DropDown = New ToolStripDropDownMenu
        End If

        mnAllAutoMode.Enabled = Not B And Not Opt.bCompliance
        mnAllAutoMode2.Enabled = Not B And Not Opt.bCompliance

        mnAllAutoMode.Visible = Not B And Not Opt.bCompliance
        mnAllAutoMode2.Visible = Not B And Not Opt.bCompliance

        mnCopyLyrics.Enabled = Not B And Not Opt.bCompliance
        mnCopyLyrics.Visible = Not B And Not Opt.bCompliance

        mnPasteLyrics.Enabled = Not B
        mnPasteLyrics.Visible = Not B

        ToolStripMenuItem1.Visible = Not B
        ToolStripSeparator12.Visible = Not B

        tbFavorite.Enabled = Not B
        tbAllAutoMode.Enabled = Not B And Not Opt.bCompliance
        tbSettings.Enabled = Not B
        tbConnect.Enabled = Not B

        tbTimeTag.Enabled = Not B And Not Opt.bCompliance
        tbSave.Enabled = Not B And Not Opt.bCompliance

        cmdSearch.Enabled = Not B
        cmdSpecialSearch.Enabled = Not B

        txtTitle.Enabled = Not B
        txtArtist.Enabled = Not B

        cmdCutTitle.Enabled = Not B
        cmdCutArtist.Enabled = Not B

        LVLyrics.Enabled = Not B
        txtLyrics.Enabled = Not B

        cmdSkipThisSearch.Enabled = Not B
        cmdSkipThisSong.Enabled = Not B

        ' Detail state is cleared and bMultiSelectMode is set before the selection reset below.
        ClearEtc()

        bMultiSelectMode = B

        ' Every item is deselected before LV.MultiSelect changes, so no selection carries over
        ' from one mode into the other.
        For Each itmX As ListViewItem In LV.Items
            itmX.Selected = False
        Next

        LV.MultiSelect = B

        ' Multi-select collapses SC2's second panel, and ResizeRoutine then redoes the layout for
        ' the new panel arrangement.
        SC2.Panel2Collapsed = B

        ResizeRoutine()
    End Sub

    Private Sub mnDeleteTextLyrics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnDeleteTextLyrics.Click
        ' In multi-select every selected item is processed after one confirmation, with
        ' DeleteTextLyricsFile called with False. In single mode only the first selected item is
        ' passed, with True.
        If bMultiSelectMode Then
            If LV.SelectedItems.Count > 0 Then
                ' The selection is copied into a dictionary keyed 1, 2, 3 and so on in selection
                ' order, and the deletion loop runs over that copy rather than over
                ' LV.SelectedItems itself.
                Dim dicX As New Dictionary(Of Integer, ListViewItem)
                For Each itmX As ListViewItem In LV.SelectedItems
                    dicX.Add(dicX.Count + 1, itmX)
                Next

                If dicX.Count > 0 Then
                    If MsgBox("選択されたファイルに対応する歌詞テキストファイルの削除を試みます。" & vbCrLf & "よろしいでしょうか？", MsgBoxStyle.Question + MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        For Each itmX As ListViewItem In dicX.Values
                            DeleteTextLyricsFile(itmX, False)
                        Next
                    End If
                End If

                Dim itmY As ListViewItem = LV.SelectedItems(0)
            End If
        Else
            If LV.SelectedItems.Count > 0 Then
                Dim itmY As ListViewItem = LV.SelectedItems(0)
                DeleteTextLyricsFile(itmY, True)
            End If
        End If
    End Sub
    Private Sub mnDeleteUSLTLyrics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnDeleteUSLTLyrics.Click
        ' Uses the same two-mode pattern as the text-lyrics delete, but for lyrics embedded in the
        ' files, through DeleteUSLTLyricsFile.
        If bMultiSelectMode Then
            If LV.SelectedItems.Count > 0 Then
                Dim dicX As New Dictionary(Of Integer, ListViewItem)
                For Each itmX As ListViewItem In LV.SelectedItems
                    dicX.Add(dicX.Count + 1, itmX)
                Next

                If dicX.Count > 0 Then
                    If MsgBox("選択されたファイルに内蔵された歌詞の削除を試みます。" & vbCrLf & "よろしいでしょうか？", MsgBoxStyle.Question + MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        For Each itmX As ListViewItem In dicX.Values
                            DeleteUSLTLyricsFile(itmX, False)
                        Next
                    End If
                End If

                Dim itmY As ListViewItem = LV.SelectedItems(0)
            End If
        Else
            If LV.SelectedItems.Count > 0 Then
                Dim itmY As ListViewItem = LV.SelectedItems(0)
                DeleteUSLTLyricsFile(itmY, True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' bEditLV is True only while the loop changes the selection in bulk, and is reset afterwards.
    ''' When the resulting selection is empty, ClearEtc clears the detail state.
    ''' </summary>
    Private Sub mnMultiSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMultiSelectAll.Click
        bEditLV = True

        For Each itmX As ListViewItem In LV.Items
            itmX.Selected = True
        Next

        If LV.SelectedItems.Count = 0 Then
            ClearEtc()
        End If

        bEditLV = False
    End Sub
    Private Sub mnMultiSelectInverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMultiSelectInverse.Click
        bEditLV = True

        For Each itmX As ListViewItem In LV.Items
            itmX.Selected = Not itmX.Selected
        Next

        If LV.SelectedItems.Count = 0 Then
            ClearEtc()
        End If

        bEditLV = False
    End Sub
    Private Sub mnMultiSelectNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMultiSelectNone.Click
        bEditLV = True

        For Each itmX As ListViewItem In LV.Items
            itmX.Selected = False
        Next

        If LV.SelectedItems.Count = 0 Then
            ClearEtc()
        End If

        bEditLV = False
    End Sub
    ''' <summary>
    ''' Selects every item whose ImageKey is not "file16", so items keyed "text16", "uslt16" or
    ''' anything else are all selected.
    ''' </summary>
    Private Sub mnMultiSelectAllLyricsOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMultiSelectAllLyricsOnly.Click
        bEditLV = True

        For Each itmX As ListViewItem In LV.Items
            itmX.Selected = Not (itmX.ImageKey = "file16")
        Next

        If LV.SelectedItems.Count = 0 Then
            ClearEtc()
        End If

        bEditLV = False
    End Sub
    ''' <summary>
    ''' The NoLyrics, TextLyrics and USLTLyrics variants select exactly the items whose ImageKey
    ''' equals "file16", "text16" or "uslt16" respectively, and deselect all others.
    ''' </summary>
    Private Sub mnMultiSelectNoLyricsOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMultiSelectNoLyricsOnly.Click
        bEditLV = True

        For Each itmX As ListViewItem In LV.Items
            itmX.Selected = itmX.ImageKey = "file16"
        Next

        If LV.SelectedItems.Count = 0 Then
            ClearEtc()
        End If

        bEditLV = False
    End Sub
    Private Sub mnMultiSelectTextLyricsOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMultiSelectTextLyricsOnly.Click
        bEditLV = True

        For Each itmX As ListViewItem In LV.Items
            itmX.Selected = itmX.ImageKey = "text16"
        Next

        If LV.SelectedItems.Count = 0 Then
            ClearEtc()
        End If

        bEditLV = False
    End Sub
    Private Sub mnMultiSelectUSLTLyricsOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnMultiSelectUSLTLyricsOnly.Click
        bEditLV = True

        For Each itmX As ListViewItem In LV.Items
            itmX.Selected = itmX.ImageKey = "uslt16"
        Next

        If LV.SelectedItems.Count = 0 Then
            ClearEtc()
        End If

        bEditLV = False
    End Sub

    ''' <summary>
    ''' TopMost is turned off while the modal dialog is open and then restored from Opt.bTopMost.
    ''' SearchLyrics runs only if bSpecialSearchMode is set when the dialog returns.
    ''' </summary>
    Private Sub cmdSpecialSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpecialSearch.Click
        Me.TopMost = False

        FormSpecialSearch.ShowDialog()

        Me.TopMost = mod_Cassini2.Opt.bTopMost

        If bSpecialSearchMode Then
            SearchLyrics()
        End If
    End Sub

    ''' <summary>
    ''' A checked button means the list is cleared when files are loaded, so Opt.bAddList holds the
    ''' opposite of Checked.
    ''' </summary>
    Private Sub tbCheckClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbCheckClearList.Click
        mod_Cassini2.Opt.bAddList = Not tbCheckClearList.Checked
    End Sub
    Private Sub tbWinamp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbWinamp.Click
        'チェックボックス用にbAddListの状態を保持
        mod_Cassini2.bAddList = mod_Cassini2.Opt.bAddList

        ' When Winamp is running, its playlist is fetched and loaded. An empty playlist does
        ' nothing, without a message. AutoSearch(0) runs only when the option to search on open is
        ' set.
        Dim WAL As New GetWinampList

        If WAL.IsWinamp Then
            Dim FileListWin As New Dictionary(Of Integer, clsInfo)
            FileListWin = WAL.GetPlayListFiles()

            If FileListWin.Count > 0 Then
                OpenFiles(FileListWin)

                If mod_Cassini2.Opt.bAllSearchOnOpenFiles Then
                    'AllSearch
                    AutoSearch(0)
                End If
            End If
        Else
            Dim sMSG As String = "Winampが起動していません。"

            MsgBox(sMSG, vbInformation)
        End If
    End Sub
    Private Sub tbWMP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbWMP.Click
        'チェックボックス用にbAddListの状態を保持
        mod_Cassini2.bAddList = mod_Cassini2.Opt.bAddList

        Dim WML As New GetWMPList

        ' Two checks run in order: first that WMPuICE is installed, then that Windows Media Player
        ' is running. Each failure shows its own message.
        If WML.IsWMPuICE = True Then
            If WML.IsWMP Then
                Dim FileListWMP As New Dictionary(Of Integer, clsInfo)
                FileListWMP = WML.GetWMPFiles()

                If FileListWMP.Count > 0 Then
                    OpenFiles(FileListWMP)

                    If mod_Cassini2.Opt.bAllSearchOnOpenFiles Then
                        'AllSearch
                        AutoSearch(0)
                    End If
                End If
            Else
                MsgBox("Windows Media Player (ver.9～) が起動していません。", vbInformation)
            End If
        Else
            MsgBox("WMPuICEが正しくインストールされていません。", vbInformation)
        End If
    End Sub
    Private Sub tbiTunes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbiTunes.Click
        'チェックボックス用にbAddListの状態を保持
        mod_Cassini2.bAddList = mod_Cassini2.Opt.bAddList

        Dim iT As New GetiTunes

        ' Same flow as the Winamp button: if iTunes is not running only a message is shown, and an
        ' empty playlist loads nothing.
        If iT.IsiTunes Then
            Dim FileListiTunes As New Dictionary(Of Integer, clsInfo)
            FileListiTunes = iT.GetPlayListFiles()

            If FileListiTunes.Count > 0 Then
                OpenFiles(FileListiTunes)

                If mod_Cassini2.Opt.bAllSearchOnOpenFiles Then
                    'AllSearch
                    AutoSearch(0)
                End If
            End If
        Else
            MsgBox("iTunesが起動していません。", vbInformation)
        End If
    End Sub
    Private Sub tbPlaylist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPlaylist.Click
        'チェックボックス用にbAddListの状態を保持
        mod_Cassini2.bAddList = mod_Cassini2.Opt.bAddList

        OFD.FileName = ""
        OFD.Filter = "プレイリストファイル(*.m3u;*.wpl;*.kbm;*.xml)|*.m3u;*.wpl;*.kbm;*.xml"

        If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            OpenPlayListFile(OFD.FileName)
        End If
    End Sub
    ''' <summary>
    ''' Public entry point for loading a playlist file. A missing file does nothing. The extension
    ''' is lowercased before matching, so ".M3U" matches too, and any other extension leaves both
    ''' lists empty, so nothing is loaded.
    ''' </summary>
    Public Sub OpenPlayListFile(ByVal sPath As String)
        'プレイリストファイルを開く

        If File.Exists(sPath) Then
            Dim GPLF As New GetPlayListFile
            Dim FileListWin As New Dictionary(Of Integer, String)
            Dim FileListOthers As New Dictionary(Of Integer, clsInfo)

            Select Case LCase(Path.GetExtension(sPath))
                Case ".m3u"
                    FileListOthers = GPLF.GetM3U(sPath)
                Case ".wpl"
                    ' GetWPL alone returns plain strings, so WPL results go to a separate
                    ' dictionary and reach OpenFiles through its string-keyed overload.
                    FileListWin = GPLF.GetWPL(sPath)
                Case ".kbm"
                    FileListOthers = GPLF.GetKBM(sPath)
                Case ".xml"
                    FileListOthers = GPLF.GetXMLiTunes(sPath)
            End Select

            ' At most one list can be non-empty after the Select, and the search-on-open option is
            ' applied the same way to either.
            If FileListWin.Count > 0 Then
                OpenFiles(FileListWin)

                If mod_Cassini2.Opt.bAllSearchOnOpenFiles Then
                    'AllSearch
                    AutoSearch(0)
                End If
            ElseIf FileListOthers.Count > 0 Then
                OpenFiles(FileListOthers)

                If mod_Cassini2.Opt.bAllSearchOnOpenFiles Then
                    'AllSearch
                    AutoSearch(0)
                End If
            End If
        End If
    End Sub
    Private Sub tbClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbClearList.Click
        ClearList()
    End Sub

    ''' <summary>
    ''' Runs on both Shown and Resize, so the tray and layout state is applied on first display and
    ''' on every size or state change.
    ''' </summary>
    Private Sub FormMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    MyBase.Shown, _
    MyBase.Resize

        NIMainChange()

        ResizeRoutine()
    End Sub
    ''' <summary>
    ''' When minimized, the tray icon shows if either tray option is set. The taskbar button is
    ''' hidden only when that icon is visible and bInvisibleAtMinimized is set, so with
    ''' AtMinimized=True and Invisible=True the form lives only in the tray. Otherwise the icon
    ''' follows bTaskTrayAlways, and bMaximizing records whether the window is maximized.
    ''' </summary>
    Private Sub NIMainChange()
        If Me.WindowState = FormWindowState.Minimized Then
            NIMain.Visible = Opt.bTaskTrayAlways Or Opt.bTaskTrayAtMinimized
            Me.ShowInTaskbar = Not (NIMain.Visible And Opt.bInvisibleAtMinimized)
        Else
            NIMain.Visible = Opt.bTaskTrayAlways
            Me.ShowInTaskbar = True

            If Me.WindowState = FormWindowState.Maximized Then
                bMaximizing = True
            Else
                bMaximizing = False
            End If
        End If
    End Sub
    Private Sub ResizeRoutine()
        ' No layout is done while minimized, because the client sizes are not meaningful then.
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        ' With On Error Resume Next, any layout assignment that throws is skipped and the rest
        ' still run.
        On Error Resume Next
        SC1.Left = 0
        SC1.Width = Me.SB.Width

        ' In expanded mode with bEraseToolBar set, the toolbar is hidden and SC1 spans from 0 down
        ' to the status bar. Otherwise SC1 starts below TB1 and loses its height.
        If chkExpand.Checked And Opt.bEraseToolBar Then
            TB1.Visible = False
            SC1.Height = SB.Top
            SC1.Top = 0
        Else
            TB1.Visible = True
            SC1.Height = SB.Top - TB1.Height
            SC1.Top = TB1.Height
        End If

        LV.Height = TableLayoutPanel1.Height - lblPath.Height - 45

        SC3.Height = TableLayoutPanel4.Height - TableLayoutPanel7.Height

        TableLayoutPanel7.Width = SC1.Panel2.Width
        lblTxtFileName.Width = SC1.Panel2.Width - 62

        ' pnlLyricsViewBase is positioned over txtLyrics in form coordinates, by adding SC1's and
        ' its second panel's offsets to the text box's position.
        With txtLyrics
            pnlLyricsViewBase.Left = SC1.Panel2.Left + .Left
            pnlLyricsViewBase.Top = SC1.Top + SC1.Panel2.Top + .Top

            pnlLyricsViewBase.Width = SC1.Panel2.Width
            pnlLyricsViewBase.Height = .Height
        End With

        ' The lyrics view is rebuilt only when SC3's first panel is collapsed and SC3's width
        ' differs from lLyricsViewWidth, so resizes that keep the width skip the rebuild.
        If SC3.Panel1Collapsed Then
            If SC3.Width <> lLyricsViewWidth Then
                ClearLyricsView()

                ChangeLyricsView()
            End If
        End If

        ' While the command-line flag is set, every layout pass arms Timer2, which hides the form
        ' on its next tick.
        If CmdLine.bHideFirst Then
            Timer2.Enabled = True
        End If

    End Sub
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' The timer disables itself first and clears CmdLine.bHideFirst, so the hide happens once
        ' and later resizes no longer re-arm it.
        Timer2.Enabled = False

        Visible = False
        ' Location is set from MeLoc while the form is hidden.
        Location = MeLoc

        mod_Cassini2.CmdLine.bHideFirst = False
    End Sub

End Class
