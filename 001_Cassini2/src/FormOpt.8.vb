' Event handlers for the options form. Lyric-alignment menus, font and color dialogs, and
' view-mode radio buttons write their choices into the shared Opt settings object and mirror them
' onto FormMain's lyric controls and the preview labels here; most of them then call
' LyricsViewAlign so the previews are laid out again. Checkbox handlers enable or disable
' dependent controls. Leave handlers validate numeric text boxes. Two buttons delete the settings
' registry tree, and the HelpRequested handlers map groups of controls to topics in the help file
' named by sHelp.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Partial Public Class FormOpt
	Inherits System.Windows.Forms.Form
	
	'歌詞画面表示のメニュー対応
	
	
	Private Sub mnLyrics_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnLyricsLeft.Click, mnLyricsCenter.Click, mnLyricsRight.Click
		' The three alignment menu items share this handler, and the sender tells them apart. The
		' final Else branch takes the right item and any other sender. Each branch clears the
		' other two checks before setting its own, so only one item is ever checked.
		If eventSender.Equals(mnLyricsLeft) Then
			mnLyricsCenter.Checked = False
			mnLyricsRight.Checked = False
			mnLyricsLeft.Checked = True
			FormMain.txtLyrics.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
			lblEditMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
			lblEditMode.Left = 0
		ElseIf eventSender.Equals(mnLyricsCenter) Then 
			mnLyricsLeft.Checked = False
			mnLyricsRight.Checked = False
			mnLyricsCenter.Checked = True
			FormMain.txtLyrics.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
			lblEditMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
			' Centers the label in Panel20. With Option Strict Off the division gives a Double
			' that is rounded to the Integer Left using banker's rounding: a width of 201 minus 80
			' is 121, divided by 2 is 60.5, which becomes 60.
			lblEditMode.Left = (Panel20.Width - lblEditMode.Width) / 2
		Else
			mnLyricsLeft.Checked = False
			mnLyricsCenter.Checked = False
			mnLyricsRight.Checked = True
			FormMain.txtLyrics.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
			lblEditMode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
			' Right-flush: a panel width of 200 and a label width of 80 give Left = 120.
			lblEditMode.Left = Panel20.Width - lblEditMode.Width
		End If
	End Sub

	
	Private Sub cmbCNTDisplayStart_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cmbCNTDisplayStart.HelpRequested, cmbCNTDisplayUndecided.HelpRequested, cmbCNTDisplayNotFound.HelpRequested, cmbCNTDisplayConnectEnd.HelpRequested
		' The throwaway Control only serves as the parent for the help window. All four combo
		' boxes open the same topic.
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10075")
	End Sub
	
	''' <summary>
	''' Every lyric-view and edit-view control listed here shares one help topic, so adding a
	''' control only needs another Handles entry.
	''' </summary>
	Private Sub btnLyricsFont_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles btnLyricsVerticalPosition.HelpRequested, btnLyricsBackColor.HelpRequested, btnLyricsColor.HelpRequested, btnLyricsFont.HelpRequested, chkNotExpandWidth.HelpRequested, chkEraseToolBar.HelpRequested, Label39.HelpRequested, Label38.HelpRequested, lblEditMode.HelpRequested, btnViewVerticalPosition.HelpRequested, btnViewBackColor.HelpRequested, btnViewForeColor.HelpRequested, btnViewFont.HelpRequested, lblViewMode1.HelpRequested, Panel21.HelpRequested, Panel20.HelpRequested, btnTagBackColor.HelpRequested, btnTagForeColor.HelpRequested, lblViewMode3.HelpRequested, lblViewMode2.HelpRequested, chkWinampTimePlayer.HelpRequested, txtOffset.HelpRequested, chkLyricsWordWrap.HelpRequested, cmbViewMode.HelpRequested
		
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10099")
		
	End Sub
	
	
	Private Sub cmbLyricsFileName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLyricsFileName.SelectedIndexChanged
		' The custom file-name format box and its label are enabled only for the fourth list entry
		' (index 3). No selection (-1) disables both.
		txtLyricsFileNameFormat.Enabled = cmbLyricsFileName.SelectedIndex = 3
		Label37.Enabled = cmbLyricsFileName.SelectedIndex = 3
	End Sub
	
	
	Private Sub chkPlusPath_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPlusPath.CheckedChanged
		txtLyricsFolderPlusPath.Enabled = chkPlusPath.Checked
	End Sub
	
    
	Private Sub btnViewFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnViewFont.Click
		
		' The dialog is seeded with the current preview font, so OK without changes keeps the same
		' family and style.
		FND.Font = FormMain.lblLyricsTest.Font
		If FND.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			' The new font takes its family and style from the dialog but its size from
			' Opt.lLyricsViewMaxSize as it stood before the next line overwrites it. The size just
			' chosen only reaches Opt.
			FormMain.lblLyricsTest.Font = New System.Drawing.Font(FND.Font.FontFamily, Opt.lLyricsViewMaxSize, FND.Font.Style, Drawing.GraphicsUnit.Point)
			Opt.lLyricsViewMaxSize = FND.Font.Size
			lblViewMode1.Font = FND.Font
		End If
		
		' LyricsViewAlign runs whether the dialog was confirmed or cancelled.
		LyricsViewAlign()
		
	End Sub
	
	
	
	Private Sub btnViewForeColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnViewForeColor.Click
		
		' Colors are kept in Opt as ARGB Int32 values. FromArgb and ToArgb convert between the
		' stored integer and the Color the dialog needs.
		CLD.Color = Drawing.Color.FromArgb(Opt.lLyricsViewForeColor)
		If CLD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			Opt.lLyricsViewForeColor = CLD.Color.ToArgb
			FormMain.lblLyricsTest.ForeColor = Drawing.Color.FromArgb(Opt.lLyricsViewForeColor)
			lblViewMode1.ForeColor = FormMain.lblLyricsTest.ForeColor
		End If
		
		LyricsViewAlign()
	End Sub
	
	
	Private Sub btnViewBackColor_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnViewBackColor.Click
		
		CLD.Color = Drawing.Color.FromArgb(Opt.lLyricsViewBackColor)
		If CLD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			Opt.lLyricsViewBackColor = CLD.Color.ToArgb
			FormMain.lblLyricsTest.BackColor = Drawing.Color.FromArgb(Opt.lLyricsViewBackColor)
			lblViewMode1.BackColor = FormMain.lblLyricsTest.BackColor
			' Panel21 takes the same background so the preview area around lblViewMode1 matches.
			Panel21.BackColor = FormMain.lblLyricsTest.BackColor
		End If

		LyricsViewAlign()
	End Sub
	
	
	'鉛筆アイコンをクリックしたとき
	Private Sub btnViewVerticalPosition_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnViewVerticalPosition.Click
		' Show(x, y) takes screen coordinates, so the popup opens at the mouse pointer.
		MNLF2.Show(Windows.Forms.Cursor.Position.X, Windows.Forms.Cursor.Position.Y)
	End Sub
	
	
	''' <summary>
	''' Syncs the menu checks with the preview label's current alignment. This only sets the
	''' matching item and never clears the others; an alignment other than the three Middle values
	''' changes nothing.
	''' </summary>
	Private Sub MNLF2_Opening(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MNLF2.Opening
		Select Case FormMain.lblLyricsTest.TextAlign
			Case Is = Drawing.ContentAlignment.MiddleLeft
				mnViewLeft.Checked = True
			Case Is = Drawing.ContentAlignment.MiddleCenter
				mnViewCenter.Checked = True
			Case Is = Drawing.ContentAlignment.MiddleRight
				mnViewRight.Checked = True
		End Select
	End Sub
	
	
	'左／中央／右のメニューをクリックされたとき
	Private Sub mnView_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnViewLeft.Click, mnViewCenter.Click, mnViewRight.Click
		
		' Same one-checked-item pattern as the edit-view menu. Here only the preview labels
		' change, not FormMain.txtLyrics.
		If eventSender.Equals(mnViewLeft) Then
			mnViewCenter.Checked = False
			mnViewRight.Checked = False
			mnViewLeft.Checked = True
			FormMain.lblLyricsTest.TextAlign = Drawing.ContentAlignment.MiddleLeft
			lblViewMode1.TextAlign = Drawing.ContentAlignment.MiddleLeft
		ElseIf eventSender.Equals(mnViewCenter) Then 
			mnViewLeft.Checked = False
			mnViewRight.Checked = False
			mnViewCenter.Checked = True
			FormMain.lblLyricsTest.TextAlign = Drawing.ContentAlignment.MiddleCenter
			lblViewMode1.TextAlign = Drawing.ContentAlignment.MiddleCenter
		Else
			mnViewLeft.Checked = False
			mnViewCenter.Checked = False
			mnViewRight.Checked = True
			FormMain.lblLyricsTest.TextAlign = Drawing.ContentAlignment.MiddleRight
			lblViewMode1.TextAlign = Drawing.ContentAlignment.MiddleRight
		End If
		
		LyricsViewAlign()
		
	End Sub
	
	
	Private Sub btnTagForeColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTagForeColor.Click
		
		CLD.Color = Drawing.Color.FromArgb(Opt.lLyricsTagForeColor)
		If CLD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			Opt.lLyricsTagForeColor = CLD.Color.ToArgb
			' Tag colors are shown only on the lblViewMode2 preview. Nothing on FormMain is
			' touched here.
			lblViewMode2.ForeColor = CLD.Color
		End If
		
		LyricsViewAlign()
	End Sub
	
	
	Private Sub btnTagBackColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTagBackColor.Click
		
		CLD.Color = Drawing.Color.FromArgb(Opt.lLyricsTagBackColor)
		
		If CLD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			Opt.lLyricsTagBackColor = CLD.Color.ToArgb
			lblViewMode2.BackColor = CLD.Color
		End If
		
		LyricsViewAlign()
		
	End Sub
	
	
	Private Sub txtOffset_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOffset.Leave
		
		' Rejects text that is not numeric or whose rounded magnitude exceeds Integer.MaxValue,
		' and keeps focus in the box. OrElse makes sure CDbl runs only on numeric text.
		If IsNumeric(txtOffset.Text) = False OrElse Math.Abs(Math.Round(CDbl(txtOffset.Text))) > Integer.MaxValue Then
			txtOffset.Focus()
			Exit Sub
		End If
		' Normalizes to a plain integer: "12.6" becomes "13", and "12.5" becomes "12" because CInt
		' rounds half to even.
		txtOffset.Text = CInt(txtOffset.Text).ToString
		
	End Sub
	
	
	Private Sub btnInitialize_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnInitialize.Click
		
		' Answering No leaves every setting in place.
		If MsgBox("全ての設定を完全に削除し、インストール状態に戻します。" & vbCrLf & vbCrLf & "※※※　元には戻せません　※※※" & vbCrLf & vbCrLf & "本当に初期化しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
			Exit Sub
		End If
		
		Try 
			' DeleteSubKeyTree throws when the key does not exist; the empty Catch lets the reset
			' go on in that case.
			Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\Cassini2")
        Catch ex As Exception
		End Try
		
		' FormMain.GetSet is called after the key tree is gone and before the application shuts
		' down.
		FormMain.GetSet()
		
		MsgBox("設定をすべて削除しました。" & vbCrLf & vbCrLf & "Cassiniをいったん終了します。" & vbCrLf & vbCrLf & "お手数ですが、再度Cassiniを起動してください。", MsgBoxStyle.Information)
		
		' Application.Exit asks the message loops to close; End then stops the process at once, so
		' no further code in this form runs.
		Application.Exit()
		End
		
	End Sub
	
	
	Private Sub chkSHOUTKana_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSHOUTKana.CheckedChanged
		' Needs both boxes checked. This matches the rule at the chkSHOUTcast handler, so
		' whichever box changes, the result is the same.
		chkSHOUTInverseFamilyName.Enabled = chkSHOUTKana.Checked And chkSHOUTcast.Checked
	End Sub
	
	
	Private Sub chkSHOUTcast_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSHOUTcast.CheckedChanged
		
		' Every control that depends on chkSHOUTcast follows its state. The inverse-family-name
		' box also needs chkSHOUTKana.
		With chkSHOUTcast
			Label41.Enabled = .Checked
			cmbSHOUTSites.Enabled = .Checked
			chkSHOUTKana.Enabled = .Checked
			chkSHOUTInverseFamilyName.Enabled = .Checked And chkSHOUTKana.Checked
			chkSHOUTget.Enabled = .Checked
			
			txtSHOUTscrollspeed.Enabled = .Checked
			Label42.Enabled = .Checked
			Label43.Enabled = .Checked
		End With
		
	End Sub
	
	
	Private Sub chkSHOUTcast_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkSHOUTcast.Click
		
		' A CheckBox updates Checked before raising Click, so this reads the new state. The hint
		' appears only when the box has just been checked and none of the three named tree nodes
		' is checked. It only informs and changes nothing.
		If TV.Nodes("ndCNT").Nodes("ndCNTamp").Checked = False And TV.Nodes("ndCNT").Nodes("ndCNTfb2k").Checked = False And TV.Nodes("ndCNT").Nodes("ndCNTfhy").Checked = False And chkSHOUTcast.Checked = True Then
			MsgBox("SHOUTcast利用時は、「情報取得」タブの「連携モード中」－「winamp...」または「fb2k...」を選択してください。", MsgBoxStyle.Information)
		End If
		
	End Sub
	
	
	
	Private Sub txtSHOUTscrollspeed_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSHOUTscrollspeed.Leave
		
		' Same range check as txtOffset_Leave. Invalid text keeps focus.
		If IsNumeric(txtSHOUTscrollspeed.Text) = False OrElse Math.Abs(Math.Round(CDbl(txtSHOUTscrollspeed.Text))) > Integer.MaxValue Then
			txtSHOUTscrollspeed.Focus()
			Exit Sub
		End If
		
		' Zero or negative values are clamped to "0": "-5" becomes "0".
		If CInt(txtSHOUTscrollspeed.Text) <= 0 Then
			txtSHOUTscrollspeed.Text = "0"
			Exit Sub
		End If
		
		' With Option Strict Off the Integer converts back to text implicitly, so "3.7" becomes
		' "4".
		txtSHOUTscrollspeed.Text = CInt(txtSHOUTscrollspeed.Text)
		
	End Sub
	
	
	Private Sub chkSHOUTcast_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkSHOUTcast.HelpRequested, chkSHOUTget.HelpRequested, chkSHOUTKana.HelpRequested, cmbSHOUTSites.HelpRequested, Label41.HelpRequested, chkSHOUTInverseFamilyName.HelpRequested, Label43.HelpRequested, Label42.HelpRequested, txtSHOUTscrollspeed.HelpRequested
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10105")
	End Sub
	
	
	Private Sub chkLyricsWordWrap_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLyricsWordWrap.CheckedChanged
		FormMain.txtLyrics.WordWrap = chkLyricsWordWrap.Checked
	End Sub

	
	''' <summary>
	''' Stores both flags from the radio states. When neither the shrink radio nor the word-wrap
	''' radio is checked, both flags are False, which is the "none" mode.
	''' </summary>
	Private Sub rdoLyricsViewAuto_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rdoLyricsViewAutoNone.CheckedChanged, rdoLyricsViewAutoWordWrap.CheckedChanged
		
		Opt.bLyricsViewAutoShrink = rdoLyricsViewAutoShrink.Checked
		Opt.bLyricsViewWordWrap = rdoLyricsViewAutoWordWrap.Checked
		
		LyricsViewAlign()
		
	End Sub
	
	
	Private Sub chkUseExcelGetPhonetic_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkUseExcelGetPhonetic.HelpRequested
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10106")
	End Sub
	
	
	Private Sub chkAllowBadSpell_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkAllowBadSpell.HelpRequested
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10172")
	End Sub
	
	
	Private Sub chkGetSaveOnDoubleClick_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkGetSaveOnDoubleClick.HelpRequested
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10107")
	End Sub
	
	
	Private Sub btnDeleteRegistry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnDeleteRegistry.Click
		
		' Unlike btnInitialize, this only clears the registry tree. The application keeps running
		' with the settings already in memory.
		If MsgBox("レジストリに保存している設定をすべて削除します。" & vbCrLf & "(インストーラーが保存しているインストールフォルダ情報、および、" & vbCrLf & " 各DLL/OCXが使用しているレジストリは対象外です。)" & vbCrLf & vbCrLf & "よろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Sub
		
		' Errors such as a missing key are ignored for this one call and then error trapping is
		' switched off again.
		On Error Resume Next
		Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\Cassini2")
		On Error GoTo 0
		
	End Sub
	
	
	Private Sub lnkCassiniHP_LinkClicked(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCassiniHP.LinkClicked
		
		On Error Resume Next
		' Any error while opening the page is suppressed, so the options form stays usable.
		OpenBrowser("http://homepage.example/cassini.html")
		
	End Sub
	
	
	''' <summary>
	''' Uses the configured browser only when a path is set, bUseAssociatedBrowser is False, the
	''' file exists and the name ends in ".exe". Otherwise it falls back to ShellX with this form's
	''' handle.
	''' </summary>
	Private Sub OpenBrowser(ByVal sURL As String)
        ' A VB string comparison treats Nothing as "", so an unset path also fails "> """ and goes
        ' to the fallback.
        If Opt.sBrowserExePath > "" And Opt.bUseAssociatedBrowser = False Then

            If IO.File.Exists(Opt.sBrowserExePath) Then
                ' The extension check ignores case: a path ending in "Browser.EXE" gives ".exe"
                ' after ToLower.
                If Strings.Right(Opt.sBrowserExePath, 4).ToLower = ".exe" Then
                    Process.Start(Opt.sBrowserExePath, sURL)
                    Exit Sub
                End If
            End If

        End If

        ShellX(Me.Handle, sURL)
	End Sub

    Private Sub chkAutoScroll_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkAutoScroll.CheckedChanged
        ' The pitch combo box and both of its labels follow the auto-scroll checkbox.
        cmbAutoScrollPitch.Enabled = chkAutoScroll.Checked
		Label47.Enabled = chkAutoScroll.Checked
		Label48.Enabled = chkAutoScroll.Checked
	End Sub
	
	
    Private Sub btnMkvextract_Click(sender As Object, e As System.EventArgs) Handles btnMkvextract.Click

        ' An empty label seeds the dialog with a default install location instead.
        Dim sMKVPath As String
        sMKVPath = lblMkvextract.Text
        If sMKVPath = "" Then sMKVPath = "C:\Program Files\MKVtoolnix\mkvextract.exe"
        ' GetDirectoryName throws on illegal path characters. Resume Next keeps the dialog usable
        ' with whatever folder and name were already set.
        On Error Resume Next
        OFD.InitialDirectory = IO.Path.GetDirectoryName(sMKVPath)
        OFD.FileName = "mkvextract.exe"
        On Error GoTo 0

        OFD.Filter = "mkvextract.exe|mkvextract.exe"
        OFD.Multiselect = False
        OFD.Title = "mkvextract.exe (mkvtoolnixに同梱) の場所を設定してください"
        OFD.CheckFileExists = True
        OFD.CheckPathExists = True
        OFD.ShowReadOnly = False

        ' Cancel keeps the old path; the label below changes only after a confirmed pick.
        If OFD.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' The offer to extend the extension filter comes only the first time a path is set (the
        ' label is still empty). Each extension is added only if it is missing, so a list that
        ' already has "mkv" gets only "mka" and no duplicates.
        If lblMkvextract.Text = "" And OFD.FileName > "" Then
            If lstExtFilter.Items.Contains("mkv") = False Or lstExtFilter.Items.Contains("mka") = False Then
                If MsgBox("拡張子フィルタにmkaとmkvを追加しますか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    If lstExtFilter.Items.Contains("mkv") = False Then lstExtFilter.Items.Add("mkv")
                    If lstExtFilter.Items.Contains("mka") = False Then lstExtFilter.Items.Add("mka")
                End If
            End If

        End If
        
        lblMkvextract.Text = OFD.FileName
	End Sub
	
	
	Private Sub lblMkvextract_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Label49.HelpRequested, btnMkvextract.HelpRequested, lblMkvextract.HelpRequested
		
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10112")
		
	End Sub
	
	
	Private Sub cmbCueCode_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cmbCueCode.HelpRequested, Label50.HelpRequested
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10113")
	End Sub
	
	
	Private Sub TVMenu_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TVMenu.AfterSelect
		
		Dim sSuffix As String
		
		' The node's Tag holds a page suffix, and the tab is found by name: a Tag of "Lyrics"
		' selects the page named "tbpgLyrics".
		sSuffix = CStr(e.Node.Tag)
		ChangePage(tabCont.TabPages.Item("tbpg" & sSuffix))

		' The node name is stored so the same page can be selected again later.
		Opt.sLastSettingPage = e.Node.Name
		
	End Sub
	
	Private Sub ChangePage(ByVal Tab As TabPage)
		
		' bLoad is True only while SelectedTab changes, so any handler raised synchronously by
		' that change sees True. It is reset right after.
		bLoad = True
		tabCont.SelectedTab = Tab
		bLoad = False
		
	End Sub
	
	
	Private Sub cmbAutoScrollPitch_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cmbAutoScrollPitch.HelpRequested, Label47.HelpRequested, chkAutoScroll.HelpRequested, Label54.HelpRequested, cmbConnectTimeTimeTag.HelpRequested, Label53.HelpRequested, cmbConnectTimeNormal.HelpRequested
		
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10111")
		
	End Sub
	
	
	Private Sub chkUseProxy_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseProxy.CheckedChanged
		
		' All four proxy fields follow the checkbox together.
		lblProxyAddress.Enabled = chkUseProxy.Checked
		lblProxyPort.Enabled = chkUseProxy.Checked
		txtProxyAddress.Enabled = chkUseProxy.Checked
		txtProxyPort.Enabled = chkUseProxy.Checked
		
	End Sub
	
	
	Private Sub GroupBox12_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles GroupBox12.HelpRequested
		
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10123")
		
	End Sub
	
	
	Private Sub GroupBox19_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles GroupBox19.HelpRequested
		
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10124")
		
	End Sub
	
	
	Private Sub GroupBox20_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles GroupBox20.HelpRequested
		
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10125")
		
	End Sub
	
	
	Private Sub GroupBox21_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles GroupBox21.HelpRequested
		
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10122")
		
	End Sub
	
	
	Private Sub mnAutoSortByPoint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnAutoSortByPoint.Click
		
		' The two sort items exclude each other only when one is checked: unchecking either leaves
		' both off.
		mnAutoSortByPoint.Checked = Not mnAutoSortByPoint.Checked
		
		If mnAutoSortByPoint.Checked = True Then mnAutoSortByScore.Checked = False
		
	End Sub
	
	
	Private Sub mnAutoSortByScore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnAutoSortByScore.Click
		
		mnAutoSortByScore.Checked = Not mnAutoSortByScore.Checked
		
		If mnAutoSortByScore.Checked = True Then mnAutoSortByPoint.Checked = False
		
	End Sub
	
	
    Private Sub lnkCheckNewVersion_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCheckNewVersion.LinkClicked

        If MsgBox("現在の設定を適用してから、チェックします。" & vbCrLf & "よろしいですか？", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' The flag is set before SaveToOpt so it is already in place when Close runs. If SaveToOpt
        ' returns False the form stays open and the flag is cleared so it does not carry over.
        bShowCheckNewVersion = True
        If SaveToOpt() Then
            Me.Close()
        Else
            bShowCheckNewVersion = False
        End If

    End Sub
	
	
	Private Sub cmbEngine_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cmbEngine.HelpRequested, Label58.HelpRequested
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10129")
	End Sub
	
    Private Sub optKeyword_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optKeyword1.CheckedChanged, optKeyword2.CheckedChanged, optKeyword3.CheckedChanged, optKeyword4.CheckedChanged
        ' Error trapping is active only around this one assignment.
        On Error Resume Next
        ' The keyword panel is editable only for the fourth option; the other three disable it.
        pnlKeyword.Enabled = optKeyword4.Checked
        On Error GoTo 0
    End Sub
	
	Private Sub chkNoSaveAtMissingIncluding_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoSaveAtMissingIncluding.CheckedChanged
		' The two boxes exclude each other. Clearing one raises the other's handler, but by then
		' its condition is False, so the two handlers do not loop.
		If chkBothSave.Checked And chkNoSaveAtMissingIncluding.Checked Then
			chkBothSave.Checked = False
		End If
	End Sub
	
	Private Sub chkBothSave_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBothSave.CheckedChanged
		If chkBothSave.Checked And chkNoSaveAtMissingIncluding.Checked Then
			chkNoSaveAtMissingIncluding.Checked = False
		End If
	End Sub
	
	Private Sub btnTransparent_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTransparent.Click
		' Only the stored ARGB key changes here. Nothing is applied to a form.
		CLD.Color = Drawing.Color.FromArgb(Opt.iTransparencyKey)
		If CLD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			Opt.iTransparencyKey = CLD.Color.ToArgb
		End If
	End Sub
	
	
	Private Sub chkFilter_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFilter.CheckedChanged
		pnlFilter.Enabled = chkFilter.Checked
	End Sub
	
	
	
	Private Sub chkUseLyricz_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseLyricz.CheckedChanged
		chkUseLyriczAlbum.Enabled = chkUseLyricz.Checked
	End Sub
	
	
	
	''' <summary>
	''' Re-registering runs Regsvr32 twice: first with False and the result ignored, then after a
	''' 500 ms pause with True. Only the second call decides which message is shown.
	''' </summary>
	Private Sub btnREGSVRwmpuice_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnREGSVRwmpuice.Click
		
		Dim sMsg As String
		
		sMsg = ""
		sMsg = sMsg & "Windows Media Player との連携ができなくなったり、" & vbCrLf
		sMsg = sMsg & "プレイリストが読み込めなくなった場合に、" & vbCrLf
		sMsg = sMsg & "wmpuice.dllを再登録すると、直る可能性があります。" & vbCrLf
		sMsg = sMsg & vbCrLf
		sMsg = sMsg & "試してみますか？" & vbCrLf
		sMsg = sMsg & vbCrLf
		sMsg = sMsg & "(Windows Media Player を起動した状態で、" & vbCrLf
		sMsg = sMsg & " または起動していない状態で、などいろいろ試してみてください。)" & vbCrLf
		sMsg = sMsg & "(それでも直らない場合は、wmpuice.dllの制作者へお問い合わせ下さい。"
		
		If MsgBox(sMsg, MsgBoxStyle.Question + MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
			
			Dim sDllPath As String
			Dim sSystem32DIR As String
			Dim bRet As Boolean
			
			' The DLL is looked up only in the Windows system directory. If it is missing, the
			' method stops before anything runs.
			sSystem32DIR = Environment.SystemDirectory
			sDllPath = IO.Path.Combine(sSystem32DIR, "wmpuice.dll")
			
			If IO.File.Exists(sDllPath) = False Then
				MsgBox(sSystem32DIR & " に wmpuice.dllが見つかりません。", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
			
			' The form is disabled and given a wait cursor, and DoEvents lets it repaint before
			' the blocking calls start.
			Me.Enabled = False
			Me.Cursor = Cursors.WaitCursor
			System.Windows.Forms.Application.DoEvents()
			
			Me.Cursor = Cursors.WaitCursor
			bRet = False
			Call Regsvr32(sDllPath, False)
			System.Threading.Thread.Sleep(500)
			If Regsvr32(sDllPath, True) = True Then
				bRet = True
			End If
			
			' Input and the cursor are restored on both the success and the failure path before
			' the result message appears.
			Me.Enabled = True
			Me.Cursor = System.Windows.Forms.Cursors.Default
			
			If bRet = False Then
				MsgBox("登録に失敗しました。" & vbCrLf & vbCrLf & sDllPath & " が壊れている可能性があります。" & vbCrLf & vbCrLf & "再インストールしてください。", MsgBoxStyle.Exclamation)
			Else
				MsgBox("再登録しました。", MsgBoxStyle.Information)
			End If
			
		End If
		
	End Sub
	
	
	Private Sub chkExecuteOnSaved_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExecuteOnSaved.CheckedChanged
		pnlExecuteOnSaved.Enabled = chkExecuteOnSaved.Checked
		
	End Sub
	
	
	Private Sub grpExecuteOnSaved_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles grpExecuteOnSaved.HelpRequested
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10131")
	End Sub
	
	Private Sub txtMaxHit_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles lblMaxHitB.HelpRequested, txtMaxHit.HelpRequested, lblMaxHitA.HelpRequested
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10132")
	End Sub
	
	
	Private Sub chkUseAssociatedBrowser_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUseAssociatedBrowser.CheckedChanged
		' The browser button and path label are enabled exactly when the checkbox is checked.
		btnBrowser.Enabled = chkUseAssociatedBrowser.Checked
		lblBrowserExePath.Enabled = chkUseAssociatedBrowser.Checked
	End Sub
	
	Private Sub btnBrowser_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBrowser.Click
		Dim sDirectory As String
		sDirectory = ""
		' The initial folder comes from the current path when it parses. If GetDirectoryName
		' throws, or returns Nothing for a root such as "C:\", it falls back to the startup
		' folder, because Nothing compares equal to "".
		If lblBrowserExePath.Text > "" Then
			Try 
				sDirectory = IO.Path.GetDirectoryName(lblBrowserExePath.Text)
			Catch ex As Exception
				sDirectory = ""
			End Try
		End If
		If sDirectory = "" Then
			sDirectory = Application.StartupPath
		End If
		OFD.InitialDirectory = sDirectory
		OFD.Filter = "*.exe|*.exe"
		OFD.FileName = lblBrowserExePath.Text
		OFD.DefaultExt = "exe"
		' With AddExtension and DefaultExt set, a name typed without an extension gets ".exe"
		' appended.
		OFD.AddExtension = True
		OFD.CheckFileExists = True
		OFD.CheckPathExists = True
		OFD.Multiselect = False
		If OFD.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			lblBrowserExePath.Text = OFD.FileName
		End If
	End Sub
	
	
	Private Sub grpBrowser_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles grpBrowser.HelpRequested
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10133")
	End Sub
	
	Private Sub chkAllSearchOnOpenFiles_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkAllSearchOnOpenFiles.HelpRequested
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10134")
	End Sub
	
	
	Private Sub mnRegistMySelectName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnRegistMySelectName1.Click, mnRegistMySelectName2.Click, mnRegistMySelectName3.Click
		Dim sInputText As String
		
		sInputText = ""
		
		' The late-bound .name access works only because Option Strict is Off. Each case renames
		' the matching menu item.
		Select Case eventSender.name
			Case "mnRegistMySelectName1"
				sInputText = InputBox("「" & mnMySelect1.Text & "」の名前を入力してください。", "", mnMySelect1.Text)
				' InputBox returns "" on Cancel, so Cancel and whitespace-only input both leave
				' the name unchanged. Otherwise the trimmed text is used.
				If sInputText.Trim > "" Then
					mnMySelect1.Text = sInputText.Trim
				End If
			Case "mnRegistMySelectName2"
				sInputText = InputBox("「" & mnMySelect2.Text & "」の名前を入力してください。", "", mnMySelect2.Text)
				If sInputText.Trim > "" Then
					mnMySelect2.Text = sInputText.Trim
				End If
			Case "mnRegistMySelectName3"
				sInputText = InputBox("「" & mnMySelect3.Text & "」の名前を入力してください。", "", mnMySelect3.Text)
				If sInputText.Trim > "" Then
					mnMySelect3.Text = sInputText.Trim
				End If
		End Select
		
		' ChangeMySelectName runs even when no name changed.
		ChangeMySelectName()
		
	End Sub
	
	Private Sub btnVersionInformation_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnVersionInformation.Click
		' Opens modally, so this form waits until FormVersion closes.
		FormVersion.ShowDialog()
	End Sub
	
	
	Private Sub IncludingComLyr_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles grpComLyr.HelpRequested, chkIncludingLyricist.HelpRequested, chkIncludingComposer.HelpRequested, lblComLyr.HelpRequested
		
		Help.ShowHelp(New System.Windows.Forms.Control, sHelp, HelpNavigator.TopicId, "10136")
		
	End Sub
	
	''' <summary>
	''' ItemSelectionChanged fires for every deselect and select, so the handler reads SelectedItems
	''' instead of e.Item. The edit boxes always show the first selected row, or clear when nothing
	''' is selected.
	''' </summary>
	Private Sub LVReplace_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles LVReplace.ItemSelectionChanged
		Dim item As ListViewItem
		
		If LVReplace.SelectedItems.Count = 0 Then
			txtReplaceOld.Text = ""
			txtReplaceNew.Text = ""
		Else
			item = LVReplace.SelectedItems.Item(0)
			txtReplaceOld.Text = item.Text
			' The second column (SubItems index 1) holds the replacement text that goes into
			' txtReplaceNew.
			txtReplaceNew.Text = item.SubItems(1).Text
		End If
		
	End Sub
	
	
End Class
