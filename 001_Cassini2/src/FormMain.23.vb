' Handles the main form's keyboard, mouse, toolbar and menu actions: scrolling the lyrics panel,
' pausing the player-connect mode, opening song files, picking which players to connect to,
' launching or locating a player, and the save and copy menus. The player submenus work as a pair:
' DropDownOpening stores the chosen player's name in sNowSelectPlayer, and the run and path items
' then use that name as the key into Opt.dPlayerPath. The connect checks are kept in Opt.dbConnect
' under short tag keys. Menu items that share a key are switched on or off together.
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math
Imports NDde
Imports iTunesLib
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    '*****************************************************
    '
    '   キー・マウス操作
    '*****************************************************

    '歌詞表示領域の移動
    Private Sub MoveLyricsViewLine(ByVal bDown As Boolean)
        ' A true bDown moves the panel up by one line height, so later lines come into view. The
        ' top is kept between (base height − panel height) and 0. For example, with a base of 300,
        ' a panel of 1000 and a line of 20, a top of -690 becomes -710 and is clamped to -700.
        If bDown Then
            '上へ移動
            Dim top As Integer = pnlLyricsView.Top - lLyricsStringHeight
            If top < pnlLyricsViewBase.Height - pnlLyricsView.Height Then
                top = pnlLyricsViewBase.Height - pnlLyricsView.Height
            End If
            pnlLyricsView.Top = top
            ' The new top is stored in both sinpnlViewTop and iWheeledTop, so code that uses
            ' either of them starts from the spot the user scrolled to.
            sinpnlViewTop = top
            iWheeledTop = top
            ' bWheeled is raised only in connect mode, to mark that the user scrolled by hand.
            If tbConnect.Checked Then bWheeled = True
        Else
            '下へ移動
            Dim top As Integer = pnlLyricsView.Top + lLyricsStringHeight
            ' Moving down stops at 0, so the first line never sinks below the top of the base
            ' panel.
            If top > 0 Then top = 0
            pnlLyricsView.Top = top
            sinpnlViewTop = top
            iWheeledTop = top
            If tbConnect.Checked Then bWheeled = True
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+Down and Ctrl+Up scroll the lyrics one line at a time. Keys are ignored while the
    ''' lyrics are being edited.
    ''' </summary>
    Private Sub FormMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If chkEditLyrics.Checked Then Return
        If e.Control Then
            If e.KeyCode = Keys.Down Then
                '下へ移動
                MoveLyricsViewLine(True)
                ' SuppressKeyPress is left False, so the key press still reaches the control that
                ' has focus.
                e.SuppressKeyPress = False
            ElseIf e.KeyCode = Keys.Up Then
                '上へ移動
                MoveLyricsViewLine(False)
                e.SuppressKeyPress = False
            End If
        End If
    End Sub

    Private Sub tbConnect_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbConnect.MouseDown
        ' Only a right-click while connect mode is on toggles the pause. Any other click falls
        ' through to the normal button behaviour.
        If tbConnect.Checked = False OrElse e.Button <> Windows.Forms.MouseButtons.Right Then Exit Sub

        If bPauseConnect Then
            ' The 24 or 32 pixel icon is picked to match the toolbar's mini-icon option. Resuming
            ' also restarts Timer1.
            If Opt.bToolBarMiniIcon Then
                tbConnect.Image = My.Resources.tb_plugyellow24
            Else
                tbConnect.Image = My.Resources.tb_plugyellow32
            End If
            bPauseConnect = False
            Timer1.Enabled = True
            tbConnect.ToolTipText = "連携モード監視中"
        Else
            If Opt.bToolBarMiniIcon Then
                tbConnect.Image = My.Resources.tb_plugred24
            Else
                tbConnect.Image = My.Resources.tb_plugred32
            End If
            bPauseConnect = True
            ' Pausing stops Timer1 but leaves tbConnect checked, so connect mode stays selected.
            Timer1.Enabled = False
            tbConnect.ToolTipText = "連携モード一時停止中"
        End If
    End Sub

    Private Sub tbCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Clipboard.SetDataObject(txtLyrics.Text, True)
    End Sub

    Private Sub tbPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A read-only lyrics box refuses the paste. Only clipboard data in text form replaces the
        ' lyrics.
        If txtLyrics.ReadOnly Then Exit Sub
        Dim iData As IDataObject = Clipboard.GetDataObject
        'クリップボードから取得したデータがテキスト形式かどうか調べる
        If iData.GetDataPresent(DataFormats.Text) Then
            '文字列を取得して、txtLyricsに表示する
            txtLyrics.Text = CType(iData.GetData(DataFormats.Text), String)
            ' Tag is reset to an empty string each time the text is replaced from the clipboard.
            txtLyrics.Tag = ""
        End If
    End Sub

    Private Sub tbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnHelp.Click
        ' The help file is looked for in the program's startup folder. A new, unparented Control
        ' is passed as the help window's parent.
        Dim strPResrc As String = System.IO.Path.Combine(Application.StartupPath, "Cassini2Help.chm")
        Help.ShowHelp(New Control, strPResrc)
    End Sub

    Private Sub tbVersionInformation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnVersionInformation.Click
        FormVersion.ShowDialog()
    End Sub

    '参照ボタン
    Private Sub tbFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbFile.Click
        ' The current add-to-list option is copied into bAddList before the dialog opens, so
        ' OpenFiles sees the setting that was in force for this selection.
        bAddList = Opt.bAddList

        OFD.FileName = ""                                   '初期ファイル名
        OFD.Multiselect = True                              '複数ファイル選択

        '候補に表示
        Dim sAllType As String = ""
        For Each Ext As String In Opt.dExt.Keys
            ' When filtering is on and bFilterReg is off, only extensions whose value in Opt.dExt
            ' is 1 are offered. Otherwise every key is offered. For example, with {mp3:1, ogg:2}
            ' and filtering on, the filter becomes
            ' "対応するすべての曲ファイル|*.mp3|mp3ファイル|*.mp3|すべてのファイル|*.*".
            If Opt.bFilter And Not Opt.bFilterReg Then      '選択された拡張子のみ採用
                If Opt.dExt.Item(Ext) = 1 Then sAllType &= "*." & Ext & ";" '曲ファイル形式（２：規定外を含む）
            Else
                sAllType &= "*." & Ext & ";"                   '曲ファイル形式（２：規定外を含む）
            End If
        Next
        ' This drops the trailing ";" that the loop adds after each pattern.
        sAllType = Strings.Left(sAllType, sAllType.Length - 1)
        OFD.Filter = "対応するすべての曲ファイル|" & sAllType
        ' The second pass adds one filter entry per extension, using the same rule as the combined
        ' pattern above.
        For Each Ext As String In Opt.dExt.Keys
            If Opt.bFilter And Not Opt.bFilterReg Then
                If Opt.dExt.Item(Ext) = 1 Then OFD.Filter &= "|" & Ext & "ファイル|*." & Ext  '曲ファイル形式（１：規定内のみ）
            Else
                OFD.Filter &= "|" & Ext & "ファイル|*." & Ext  '曲ファイル形式（１：規定内のみ）
            End If
        Next
        OFD.Filter &= "|すべてのファイル|*.*"

        Dim Dic As Dictionary(Of Integer, String)
        If OFD.ShowDialog() = DialogResult.OK Then
            Dic = New Dictionary(Of Integer, String)
            For Each Fil As String In OFD.FileNames
                ' Files are numbered from 1 in the order the dialog returns them, and OpenFiles
                ' receives that map.
                Dic.Add(Dic.Count + 1, Fil)                 '選択されたファイル
            Next
            If Dic.Count > 0 Then
                OpenFiles(Dic)

                If Opt.bAllSearchOnOpenFiles Then           '全曲検索する
                    ' If the option is set, a search over every song runs after the files are
                    ' opened.
                    AutoSearch(0)
                End If
            End If
        End If
    End Sub

    Private Sub conPlayers_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles conPlayers.Opening
        ' Several player items read the shared "amp" key, so their checks always agree. The iTunes
        ' item is enabled only when iTunes is installed.
        tbPlayerWinamp.Checked = Opt.dbConnect("amp")
        tbPlayeriTunes.Checked = Opt.dbConnect("itn")
        tbPlayeriTunes.Enabled = Opt.bInstalledItunes
        tbPlayerWMP.Checked = Opt.dbConnect("wmp")
        tbPlayerMediaMonkey.Checked = Opt.dbConnect("mm")
        tbPlayerQCDQMP.Checked = Opt.dbConnect("amp")
        tbPlayerFb2k.Checked = Opt.dbConnect("amp")
        tbPlayerfooHuygens.Checked = Opt.dbConnect("fhy")
        tbPlayerJetAudio.Checked = Opt.dbConnect("jet")
        tbPlayerkbMedia.Checked = Opt.dbConnect("kbm")
        tbPlayerLilith.Checked = Opt.dbConnect("llt")
        tbPlayerFittle.Checked = Opt.dbConnect("ftl")
        tbPlayerApollo.Checked = Opt.dbConnect("amp")
        tbPlayerXMPlay.Checked = Opt.dbConnect("amp")
        tbPlayerAIMP.Checked = Opt.dbConnect("amp")
        tbPlayerKMPlayer.Checked = Opt.dbConnect("amp")
    End Sub

    Private Sub tbPlayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPlayerWMP.Click,
        tbPlayeriTunes.Click, tbPlayerWinamp.Click, tbPlayerMediaMonkey.Click, tbPlayerfooHuygens.Click, tbPlayerFb2k.Click,
        tbPlayerQCDQMP.Click, tbPlayerJetAudio.Click, tbPlayerkbMedia.Click, tbPlayerLilith.Click, tbPlayerFittle.Click,
        tbPlayerApollo.Click, tbPlayerXMPlay.Click, tbPlayerAIMP.Click, tbPlayerKMPlayer.Click
        Dim myMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' Each menu item's Tag holds its player key in Opt.dbConnect.
        Dim plr As String = CStr(myMenu.Tag)
        Opt.dbConnect(plr) = myMenu.Checked
        Dim tMenu As ToolStripMenuItem
        ' Every other item in conPlayers with the same Tag gets the same check state. This is how
        ' players that use the same way of talking switch together.
        For Each tMenu In conPlayers.Items
            If tMenu.Tag = plr Then
                tMenu.Checked = myMenu.Checked
            End If
        Next

        ' In connect mode at least one player must stay selected. If the last one was just
        ' cleared, the user is told and its key is set back to True.
        If tbConnect.Checked Then
            Dim bChked As Boolean = False
            Dim tf As Boolean
            For Each tf In Opt.dbConnect.Values
                If tf Then
                    bChked = True
                    Exit For
                End If
            Next
            If bChked = False Then
                MsgBox("連携中は必ず１つ以上のプレイヤーを選択してください。" & vbCrLf & vbCrLf & "(同じ通信手段を用いるプレイヤーは、同時にオンオフされます)", MsgBoxStyle.Information)
                Opt.dbConnect(plr) = True
            End If
        End If
    End Sub

    Private Sub tbPlayers_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPlayerWMP.DropDownOpening,
        tbPlayeriTunes.DropDownOpening, tbPlayerWinamp.DropDownOpening, tbPlayerMediaMonkey.DropDownOpening, tbPlayerfooHuygens.DropDownOpening, tbPlayerFb2k.DropDownOpening, tbPlayerQCDQMP.DropDownOpening, tbPlayerJetAudio.DropDownOpening,
        tbPlayerkbMedia.DropDownOpening, tbPlayerLilith.DropDownOpening, tbPlayerFittle.DropDownOpening, tbPlayerApollo.DropDownOpening, tbPlayerXMPlay.DropDownOpening, tbPlayerAIMP.DropDownOpening, tbPlayerKMPlayer.DropDownOpening
        ' The sender's Name is read late-bound. It is turned into the player name used as the key
        ' into Opt.dPlayerPath. Both the Fb2k and fooHuygens items map to "fb2k".
        Select Case sender.name
            Case "tbPlayerWMP"
                sNowSelectPlayer = "WindowsMediaPlayer"
            Case "tbPlayerFb2k"
                sNowSelectPlayer = "fb2k"
            Case "tbPlayerFittle"
                sNowSelectPlayer = "Fittle"
            Case "tbPlayerfooHuygens"
                sNowSelectPlayer = "fb2k"
            Case "tbPlayeriTunes"
                sNowSelectPlayer = "iTunes"
            Case "tbPlayerJetAudio"
                sNowSelectPlayer = "JetAudio"
            Case "tbPlayerkbMedia"
                sNowSelectPlayer = "kbMedia Player"
            Case "tbPlayerLilith"
                sNowSelectPlayer = "Lilith"
            Case "tbPlayerMediaMonkey"
                sNowSelectPlayer = "MediaMonkey"
            Case "tbPlayerQCDQMP"
                sNowSelectPlayer = "QCD/QMP"
            Case "tbPlayerWinamp"
                sNowSelectPlayer = "Winamp"
            Case "tbPlayerApollo"
                sNowSelectPlayer = "Apollo"
            Case "tbPlayerXMPlay"
                sNowSelectPlayer = "XMPlay"
            Case "tbPlayerAIMP"
                sNowSelectPlayer = "AIMP2"
            Case "tbPlayerKMPlayer"
                sNowSelectPlayer = "KMPlayer"
        End Select
    End Sub

    Private Sub mnRunPlayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnRunPlayer.Click
        ' Nothing happens when the selected player has no stored path. When the stored path points
        ' to a missing file, the user is asked to set the path.
        If Opt.dPlayerPath.ContainsKey(sNowSelectPlayer) Then
            If IO.File.Exists(Opt.dPlayerPath(sNowSelectPlayer)) Then
                Process.Start(Opt.dPlayerPath(sNowSelectPlayer))
            Else
                MsgBox("実行ファイルが見つかりません。" & vbCrLf & "プレイヤーのパスを正しく設定してください。", MsgBoxStyle.Information)
            End If
        End If
    End Sub

    Private Sub mnPlayerPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnPlayerPath.Click
        ' The dialog opens on the current path, and the new path is stored only on OK. A player
        ' with no entry in dPlayerPath is never given one here.
        If Opt.dPlayerPath.ContainsKey(sNowSelectPlayer) Then
            OFDP.Title = "プレイヤーのパスを設定してください"
            OFDP.FileName = Opt.dPlayerPath(sNowSelectPlayer)
            If OFDP.ShowDialog() = DialogResult.OK Then
                Opt.dPlayerPath(sNowSelectPlayer) = OFDP.FileName
            End If
        End If
    End Sub

    Private Sub tbConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbConnect.Click

    End Sub

    Private Sub tbAlbumArt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbAlbumArt.Click
        ' The album art dialog opens only when the file list has at least one item.
        If LV.Items.Count > 0 Then
            FormAlbumArt.ShowDialog()
        End If
    End Sub

    '*****************************************************
    '   ファイル保存操作
    '*****************************************************

    Private Sub mnSaveLyrics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSaveLyrics.Click
        ' The second argument picks a normal save here and "save as" in the handler below.
        SaveLyrics(True, False) '保存
    End Sub

    Private Sub mnSaveLyricsA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnSaveLyricsA.Click
        SaveLyrics(True, True) '別名保存
    End Sub

    Private Sub conSave_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles conSave.Opening
        Dim tt As New TimeTag
        ' The copy-without-time-tags item is shown only when IsTimeTag on the current lyrics
        ' returns more than 1. Copy and save are disabled when the lyrics are read-only or
        ' compliance mode is on.
        mnCopyLyricsB.Visible = tt.IsTimeTag(txtLyrics.Text) > 1
        mnCopyLyricsA.Enabled = Not txtLyrics.ReadOnly And Not Opt.bCompliance
        mnCopyLyricsB.Enabled = Not txtLyrics.ReadOnly And Not Opt.bCompliance
        mnSaveLyrics.Enabled = Not txtLyrics.ReadOnly And Not Opt.bCompliance
        mnSaveLyricsA.Enabled = Not txtLyrics.ReadOnly And Not Opt.bCompliance
    End Sub

    Private Sub mnCopyLyricsA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnCopyLyricsA.Click
        Clipboard.SetDataObject(txtLyrics.Text, True)
    End Sub

    Private Sub mnCopyLyricsB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnCopyLyricsB.Click
        ' TimeTag.RemoveTimeTag removes the time tags, and the result goes to the clipboard in
        ' place of the raw text.
        Dim tt As New TimeTag
        Dim sLyricsB As String = tt.RemoveTimeTag(txtLyrics.Text, True)
        Clipboard.SetDataObject(sLyricsB, True)
    End Sub

End Class
