<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAlbumArtSetting
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.chkAutoStart = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rdoDoubleClickSave = New System.Windows.Forms.RadioButton
        Me.rdoDoubleClickExpand = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbMaxHit = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkSkipAtExistImageOnAllAutoSearch = New System.Windows.Forms.CheckBox
        Me.chkNoConfirmAtAutoSave = New System.Windows.Forms.CheckBox
        Me.chkOnlyCD = New System.Windows.Forms.CheckBox
        Me.chkAutoSave = New System.Windows.Forms.CheckBox
        Me.chkResearchSimpleCut = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkHMV = New System.Windows.Forms.CheckBox
        Me.chkTower = New System.Windows.Forms.CheckBox
        Me.chkGoogle = New System.Windows.Forms.CheckBox
        Me.chkAmazonCom = New System.Windows.Forms.CheckBox
        Me.chkAmazonCoJp = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkNoConfirmOverWrite = New System.Windows.Forms.CheckBox
        Me.chkSameTimeStampByiTunes = New System.Windows.Forms.CheckBox
        Me.grpTimeStampToReleaseDate = New System.Windows.Forms.Panel
        Me.chkTSTRDFolder = New System.Windows.Forms.CheckBox
        Me.chkTSTRDLyrics = New System.Windows.Forms.CheckBox
        Me.chkTSTRDSong = New System.Windows.Forms.CheckBox
        Me.chkTSTRDAlbumArt = New System.Windows.Forms.CheckBox
        Me.chkTimeStampToReleaseDate = New System.Windows.Forms.CheckBox
        Me.pnlImageFileExt = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.LVExt = New System.Windows.Forms.ListView
        Me.clmExt = New System.Windows.Forms.ColumnHeader
        Me.btnExtUp = New System.Windows.Forms.Button
        Me.btnExtDown = New System.Windows.Forms.Button
        Me.pnlImageFilePath = New System.Windows.Forms.Panel
        Me.chkMediaMonkey = New System.Windows.Forms.CheckBox
        Me.chkiTunes = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtImagePath = New System.Windows.Forms.TextBox
        Me.btnImagePath = New System.Windows.Forms.Button
        Me.txtImagePath2 = New System.Windows.Forms.TextBox
        Me.chkSaveFormat = New System.Windows.Forms.CheckBox
        Me.grpSaveFormat = New System.Windows.Forms.GroupBox
        Me.pnlSaveFormatQuality = New System.Windows.Forms.Panel
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblSaveFormatQuality = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.trbSaveFormatQuality = New System.Windows.Forms.TrackBar
        Me.chkSaveFormatShrink = New System.Windows.Forms.CheckBox
        Me.chkSaveFormatExpand = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtSaveFormatSize = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblSaveFormat = New System.Windows.Forms.Label
        Me.chkSameTimeStamp = New System.Windows.Forms.CheckBox
        Me.grpOuter = New System.Windows.Forms.GroupBox
        Me.chkOuterExeSync = New System.Windows.Forms.CheckBox
        Me.btnOuterExeCommandLine = New System.Windows.Forms.Button
        Me.btnOuterExePath = New System.Windows.Forms.Button
        Me.txtOuterExeCommandLine = New System.Windows.Forms.TextBox
        Me.txtOuterExePath = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpBasic = New System.Windows.Forms.GroupBox
        Me.cmbSettingIndex = New System.Windows.Forms.ComboBox
        Me.btnSettingCopy = New System.Windows.Forms.Button
        Me.btnSettingName = New System.Windows.Forms.Button
        Me.conTag = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnSelectFolderPath = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSelectFolderPathSep = New System.Windows.Forms.ToolStripSeparator
        Me.mnSongFolderPath = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSongEachFolderPath = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSongFileName = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnAlbum = New System.Windows.Forms.ToolStripMenuItem
        Me.mnArtist = New System.Windows.Forms.ToolStripMenuItem
        Me.mnEachArtist = New System.Windows.Forms.ToolStripMenuItem
        Me.mnTitle = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnImageFile = New System.Windows.Forms.ToolStripMenuItem
        Me.conCopy = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.txtFixedArtist = New System.Windows.Forms.TextBox
        Me.grpOmnibus = New System.Windows.Forms.GroupBox
        Me.chkNoSearchByFixedArtistString = New System.Windows.Forms.CheckBox
        Me.lblOmnibusReadByWMP = New System.Windows.Forms.Label
        Me.chkOmnibusReadByWMP = New System.Windows.Forms.CheckBox
        Me.rdoPrefixArtist = New System.Windows.Forms.RadioButton
        Me.rdoFixedArtist = New System.Windows.Forms.RadioButton
        Me.rdoFirstArtist = New System.Windows.Forms.RadioButton
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.grpEtc = New System.Windows.Forms.GroupBox
        Me.chkInfoSave = New System.Windows.Forms.CheckBox
        Me.chkTitleForNoAlbum = New System.Windows.Forms.CheckBox
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog
        Me.chkAAOrg = New System.Windows.Forms.CheckBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.rdoNextAtAlways = New System.Windows.Forms.RadioButton
        Me.rdoNextAtUnperfect = New System.Windows.Forms.RadioButton
        Me.rdoNextAtNone = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpTimeStampToReleaseDate.SuspendLayout()
        Me.pnlImageFileExt.SuspendLayout()
        Me.pnlImageFilePath.SuspendLayout()
        Me.grpSaveFormat.SuspendLayout()
        Me.pnlSaveFormatQuality.SuspendLayout()
        CType(Me.trbSaveFormatQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOuter.SuspendLayout()
        Me.grpBasic.SuspendLayout()
        Me.conTag.SuspendLayout()
        Me.grpOmnibus.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grpEtc.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAutoStart
        '
        Me.chkAutoStart.AutoSize = True
        Me.chkAutoStart.Location = New System.Drawing.Point(191, 12)
        Me.chkAutoStart.Name = "chkAutoStart"
        Me.chkAutoStart.Size = New System.Drawing.Size(157, 16)
        Me.chkAutoStart.TabIndex = 3
        Me.chkAutoStart.Text = "自動的に全検索を開始する"
        Me.chkAutoStart.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.cmbMaxHit)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.chkSkipAtExistImageOnAllAutoSearch)
        Me.GroupBox1.Controls.Add(Me.chkNoConfirmAtAutoSave)
        Me.GroupBox1.Controls.Add(Me.chkOnlyCD)
        Me.GroupBox1.Controls.Add(Me.chkAutoSave)
        Me.GroupBox1.Controls.Add(Me.chkResearchSimpleCut)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.chkAutoStart)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 288)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(578, 170)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "内蔵検索エンジン"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rdoDoubleClickSave)
        Me.Panel1.Controls.Add(Me.rdoDoubleClickExpand)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Location = New System.Drawing.Point(191, 147)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(345, 25)
        Me.Panel1.TabIndex = 8
        '
        'rdoDoubleClickSave
        '
        Me.rdoDoubleClickSave.AutoSize = True
        Me.rdoDoubleClickSave.Location = New System.Drawing.Point(227, 4)
        Me.rdoDoubleClickSave.Name = "rdoDoubleClickSave"
        Me.rdoDoubleClickSave.Size = New System.Drawing.Size(47, 16)
        Me.rdoDoubleClickSave.TabIndex = 1
        Me.rdoDoubleClickSave.Text = "保存"
        Me.rdoDoubleClickSave.UseVisualStyleBackColor = True
        '
        'rdoDoubleClickExpand
        '
        Me.rdoDoubleClickExpand.AutoSize = True
        Me.rdoDoubleClickExpand.Checked = True
        Me.rdoDoubleClickExpand.Location = New System.Drawing.Point(174, 4)
        Me.rdoDoubleClickExpand.Name = "rdoDoubleClickExpand"
        Me.rdoDoubleClickExpand.Size = New System.Drawing.Size(47, 16)
        Me.rdoDoubleClickExpand.TabIndex = 0
        Me.rdoDoubleClickExpand.TabStop = True
        Me.rdoDoubleClickExpand.Text = "拡大"
        Me.rdoDoubleClickExpand.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(151, 12)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "検索結果一覧のダブルクリック："
        '
        'cmbMaxHit
        '
        Me.cmbMaxHit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMaxHit.FormattingEnabled = True
        Me.cmbMaxHit.Items.AddRange(New Object() {"10", "50", "100"})
        Me.cmbMaxHit.Location = New System.Drawing.Point(111, 112)
        Me.cmbMaxHit.Name = "cmbMaxHit"
        Me.cmbMaxHit.Size = New System.Drawing.Size(57, 20)
        Me.cmbMaxHit.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 115)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 12)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "最大ヒット数：　約"
        '
        'chkSkipAtExistImageOnAllAutoSearch
        '
        Me.chkSkipAtExistImageOnAllAutoSearch.AutoSize = True
        Me.chkSkipAtExistImageOnAllAutoSearch.Location = New System.Drawing.Point(191, 31)
        Me.chkSkipAtExistImageOnAllAutoSearch.Name = "chkSkipAtExistImageOnAllAutoSearch"
        Me.chkSkipAtExistImageOnAllAutoSearch.Size = New System.Drawing.Size(235, 16)
        Me.chkSkipAtExistImageOnAllAutoSearch.TabIndex = 4
        Me.chkSkipAtExistImageOnAllAutoSearch.Text = "全検索時、画像があるアルバムは検索しない"
        Me.chkSkipAtExistImageOnAllAutoSearch.UseVisualStyleBackColor = True
        '
        'chkNoConfirmAtAutoSave
        '
        Me.chkNoConfirmAtAutoSave.AutoSize = True
        Me.chkNoConfirmAtAutoSave.Location = New System.Drawing.Point(218, 130)
        Me.chkNoConfirmAtAutoSave.Name = "chkNoConfirmAtAutoSave"
        Me.chkNoConfirmAtAutoSave.Size = New System.Drawing.Size(180, 16)
        Me.chkNoConfirmAtAutoSave.TabIndex = 7
        Me.chkNoConfirmAtAutoSave.Text = "自動保存時は上書き確認しない"
        Me.chkNoConfirmAtAutoSave.UseVisualStyleBackColor = True
        '
        'chkOnlyCD
        '
        Me.chkOnlyCD.AutoSize = True
        Me.chkOnlyCD.Location = New System.Drawing.Point(48, 136)
        Me.chkOnlyCD.Name = "chkOnlyCD"
        Me.chkOnlyCD.Size = New System.Drawing.Size(91, 16)
        Me.chkOnlyCD.TabIndex = 2
        Me.chkOnlyCD.Text = "CD以外を省く"
        Me.chkOnlyCD.UseVisualStyleBackColor = True
        '
        'chkAutoSave
        '
        Me.chkAutoSave.AutoSize = True
        Me.chkAutoSave.Location = New System.Drawing.Point(191, 112)
        Me.chkAutoSave.Name = "chkAutoSave"
        Me.chkAutoSave.Size = New System.Drawing.Size(190, 16)
        Me.chkAutoSave.TabIndex = 6
        Me.chkAutoSave.Text = "完全一致した画像を自動保存する"
        Me.chkAutoSave.UseVisualStyleBackColor = True
        '
        'chkResearchSimpleCut
        '
        Me.chkResearchSimpleCut.AutoSize = True
        Me.chkResearchSimpleCut.Location = New System.Drawing.Point(191, 94)
        Me.chkResearchSimpleCut.Name = "chkResearchSimpleCut"
        Me.chkResearchSimpleCut.Size = New System.Drawing.Size(260, 16)
        Me.chkResearchSimpleCut.TabIndex = 5
        Me.chkResearchSimpleCut.Text = "見つからない場合は、シンプルカットして再検索する"
        Me.chkResearchSimpleCut.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkAAOrg)
        Me.GroupBox2.Controls.Add(Me.chkHMV)
        Me.GroupBox2.Controls.Add(Me.chkTower)
        Me.GroupBox2.Controls.Add(Me.chkGoogle)
        Me.GroupBox2.Controls.Add(Me.chkAmazonCom)
        Me.GroupBox2.Controls.Add(Me.chkAmazonCoJp)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 18)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(150, 88)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "検索サイト"
        '
        'chkHMV
        '
        Me.chkHMV.AutoSize = True
        Me.chkHMV.Location = New System.Drawing.Point(11, 38)
        Me.chkHMV.Name = "chkHMV"
        Me.chkHMV.Size = New System.Drawing.Size(49, 16)
        Me.chkHMV.TabIndex = 0
        Me.chkHMV.Text = "HMV"
        Me.chkHMV.UseVisualStyleBackColor = True
        '
        'chkTower
        '
        Me.chkTower.AutoSize = True
        Me.chkTower.Location = New System.Drawing.Point(11, 58)
        Me.chkTower.Name = "chkTower"
        Me.chkTower.Size = New System.Drawing.Size(58, 16)
        Me.chkTower.TabIndex = 1
        Me.chkTower.Text = "タワレコ"
        Me.chkTower.UseVisualStyleBackColor = True
        '
        'chkGoogle
        '
        Me.chkGoogle.AutoSize = True
        Me.chkGoogle.Location = New System.Drawing.Point(78, 58)
        Me.chkGoogle.Name = "chkGoogle"
        Me.chkGoogle.Size = New System.Drawing.Size(59, 16)
        Me.chkGoogle.TabIndex = 2
        Me.chkGoogle.Text = "Google"
        Me.chkGoogle.UseVisualStyleBackColor = True
        '
        'chkAmazonCom
        '
        Me.chkAmazonCom.AutoSize = True
        Me.chkAmazonCom.Location = New System.Drawing.Point(152, 36)
        Me.chkAmazonCom.Name = "chkAmazonCom"
        Me.chkAmazonCom.Size = New System.Drawing.Size(87, 16)
        Me.chkAmazonCom.TabIndex = 4
        Me.chkAmazonCom.Text = "Amazon.com"
        Me.chkAmazonCom.UseVisualStyleBackColor = True
        Me.chkAmazonCom.Visible = False
        '
        'chkAmazonCoJp
        '
        Me.chkAmazonCoJp.AutoSize = True
        Me.chkAmazonCoJp.Location = New System.Drawing.Point(152, 17)
        Me.chkAmazonCoJp.Name = "chkAmazonCoJp"
        Me.chkAmazonCoJp.Size = New System.Drawing.Size(89, 16)
        Me.chkAmazonCoJp.TabIndex = 3
        Me.chkAmazonCoJp.Text = "Amazon.co.jp"
        Me.chkAmazonCoJp.UseVisualStyleBackColor = True
        Me.chkAmazonCoJp.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkNoConfirmOverWrite)
        Me.GroupBox3.Controls.Add(Me.chkSameTimeStampByiTunes)
        Me.GroupBox3.Controls.Add(Me.grpTimeStampToReleaseDate)
        Me.GroupBox3.Controls.Add(Me.chkTimeStampToReleaseDate)
        Me.GroupBox3.Controls.Add(Me.pnlImageFileExt)
        Me.GroupBox3.Controls.Add(Me.pnlImageFilePath)
        Me.GroupBox3.Controls.Add(Me.chkSaveFormat)
        Me.GroupBox3.Controls.Add(Me.grpSaveFormat)
        Me.GroupBox3.Controls.Add(Me.chkSameTimeStamp)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 32)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(577, 250)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "画像ファイル"
        '
        'chkNoConfirmOverWrite
        '
        Me.chkNoConfirmOverWrite.AutoSize = True
        Me.chkNoConfirmOverWrite.Location = New System.Drawing.Point(410, 227)
        Me.chkNoConfirmOverWrite.Name = "chkNoConfirmOverWrite"
        Me.chkNoConfirmOverWrite.Size = New System.Drawing.Size(110, 16)
        Me.chkNoConfirmOverWrite.TabIndex = 8
        Me.chkNoConfirmOverWrite.Text = "上書き確認しない"
        Me.chkNoConfirmOverWrite.UseVisualStyleBackColor = True
        '
        'chkSameTimeStampByiTunes
        '
        Me.chkSameTimeStampByiTunes.AutoSize = True
        Me.chkSameTimeStampByiTunes.Enabled = False
        Me.chkSameTimeStampByiTunes.Location = New System.Drawing.Point(408, 18)
        Me.chkSameTimeStampByiTunes.Name = "chkSameTimeStampByiTunes"
        Me.chkSameTimeStampByiTunes.Size = New System.Drawing.Size(157, 28)
        Me.chkSameTimeStampByiTunes.TabIndex = 7
        Me.chkSameTimeStampByiTunes.Text = "iTunes/MMで書き込み時に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "タイムスタンプを変えない"
        Me.chkSameTimeStampByiTunes.UseVisualStyleBackColor = True
        '
        'grpTimeStampToReleaseDate
        '
        Me.grpTimeStampToReleaseDate.Controls.Add(Me.chkTSTRDFolder)
        Me.grpTimeStampToReleaseDate.Controls.Add(Me.chkTSTRDLyrics)
        Me.grpTimeStampToReleaseDate.Controls.Add(Me.chkTSTRDSong)
        Me.grpTimeStampToReleaseDate.Controls.Add(Me.chkTSTRDAlbumArt)
        Me.grpTimeStampToReleaseDate.Enabled = False
        Me.grpTimeStampToReleaseDate.Location = New System.Drawing.Point(410, 124)
        Me.grpTimeStampToReleaseDate.Name = "grpTimeStampToReleaseDate"
        Me.grpTimeStampToReleaseDate.Size = New System.Drawing.Size(141, 90)
        Me.grpTimeStampToReleaseDate.TabIndex = 6
        '
        'chkTSTRDFolder
        '
        Me.chkTSTRDFolder.AutoSize = True
        Me.chkTSTRDFolder.Location = New System.Drawing.Point(19, 69)
        Me.chkTSTRDFolder.Name = "chkTSTRDFolder"
        Me.chkTSTRDFolder.Size = New System.Drawing.Size(83, 16)
        Me.chkTSTRDFolder.TabIndex = 3
        Me.chkTSTRDFolder.Text = "収録フォルダ"
        Me.chkTSTRDFolder.UseVisualStyleBackColor = True
        '
        'chkTSTRDLyrics
        '
        Me.chkTSTRDLyrics.AutoSize = True
        Me.chkTSTRDLyrics.Location = New System.Drawing.Point(19, 47)
        Me.chkTSTRDLyrics.Name = "chkTSTRDLyrics"
        Me.chkTSTRDLyrics.Size = New System.Drawing.Size(82, 16)
        Me.chkTSTRDLyrics.TabIndex = 2
        Me.chkTSTRDLyrics.Text = "歌詞ファイル"
        Me.chkTSTRDLyrics.UseVisualStyleBackColor = True
        '
        'chkTSTRDSong
        '
        Me.chkTSTRDSong.AutoSize = True
        Me.chkTSTRDSong.Location = New System.Drawing.Point(19, 25)
        Me.chkTSTRDSong.Name = "chkTSTRDSong"
        Me.chkTSTRDSong.Size = New System.Drawing.Size(70, 16)
        Me.chkTSTRDSong.TabIndex = 1
        Me.chkTSTRDSong.Text = "曲ファイル"
        Me.chkTSTRDSong.UseVisualStyleBackColor = True
        '
        'chkTSTRDAlbumArt
        '
        Me.chkTSTRDAlbumArt.AutoSize = True
        Me.chkTSTRDAlbumArt.Location = New System.Drawing.Point(19, 4)
        Me.chkTSTRDAlbumArt.Name = "chkTSTRDAlbumArt"
        Me.chkTSTRDAlbumArt.Size = New System.Drawing.Size(100, 16)
        Me.chkTSTRDAlbumArt.TabIndex = 0
        Me.chkTSTRDAlbumArt.Text = "ジャケットファイル"
        Me.chkTSTRDAlbumArt.UseVisualStyleBackColor = True
        '
        'chkTimeStampToReleaseDate
        '
        Me.chkTimeStampToReleaseDate.AutoSize = True
        Me.chkTimeStampToReleaseDate.Location = New System.Drawing.Point(410, 94)
        Me.chkTimeStampToReleaseDate.Name = "chkTimeStampToReleaseDate"
        Me.chkTimeStampToReleaseDate.Size = New System.Drawing.Size(114, 28)
        Me.chkTimeStampToReleaseDate.TabIndex = 5
        Me.chkTimeStampToReleaseDate.Text = "発売日を" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "タイムスタンプにする"
        Me.chkTimeStampToReleaseDate.UseVisualStyleBackColor = True
        '
        'pnlImageFileExt
        '
        Me.pnlImageFileExt.Controls.Add(Me.Label4)
        Me.pnlImageFileExt.Controls.Add(Me.LVExt)
        Me.pnlImageFileExt.Controls.Add(Me.btnExtUp)
        Me.pnlImageFileExt.Controls.Add(Me.btnExtDown)
        Me.pnlImageFileExt.Location = New System.Drawing.Point(5, 127)
        Me.pnlImageFileExt.Name = "pnlImageFileExt"
        Me.pnlImageFileExt.Size = New System.Drawing.Size(111, 103)
        Me.pnlImageFileExt.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(0, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(105, 12)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "表示時の優先順位："
        '
        'LVExt
        '
        Me.LVExt.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmExt})
        Me.LVExt.FullRowSelect = True
        Me.LVExt.GridLines = True
        Me.LVExt.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LVExt.HideSelection = False
        Me.LVExt.Location = New System.Drawing.Point(11, 17)
        Me.LVExt.MultiSelect = False
        Me.LVExt.Name = "LVExt"
        Me.LVExt.Size = New System.Drawing.Size(72, 81)
        Me.LVExt.TabIndex = 6
        Me.LVExt.UseCompatibleStateImageBehavior = False
        Me.LVExt.View = System.Windows.Forms.View.Details
        '
        'btnExtUp
        '
        Me.btnExtUp.Font = New System.Drawing.Font("Marlett", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnExtUp.Location = New System.Drawing.Point(85, 17)
        Me.btnExtUp.Name = "btnExtUp"
        Me.btnExtUp.Size = New System.Drawing.Size(24, 21)
        Me.btnExtUp.TabIndex = 3
        Me.btnExtUp.Text = "5"
        Me.btnExtUp.UseVisualStyleBackColor = True
        '
        'btnExtDown
        '
        Me.btnExtDown.Font = New System.Drawing.Font("Marlett", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnExtDown.Location = New System.Drawing.Point(85, 39)
        Me.btnExtDown.Name = "btnExtDown"
        Me.btnExtDown.Size = New System.Drawing.Size(24, 21)
        Me.btnExtDown.TabIndex = 4
        Me.btnExtDown.Text = "6"
        Me.btnExtDown.UseVisualStyleBackColor = True
        '
        'pnlImageFilePath
        '
        Me.pnlImageFilePath.Controls.Add(Me.chkMediaMonkey)
        Me.pnlImageFilePath.Controls.Add(Me.chkiTunes)
        Me.pnlImageFilePath.Controls.Add(Me.Label3)
        Me.pnlImageFilePath.Controls.Add(Me.txtImagePath)
        Me.pnlImageFilePath.Controls.Add(Me.btnImagePath)
        Me.pnlImageFilePath.Controls.Add(Me.txtImagePath2)
        Me.pnlImageFilePath.Location = New System.Drawing.Point(4, 18)
        Me.pnlImageFilePath.Name = "pnlImageFilePath"
        Me.pnlImageFilePath.Size = New System.Drawing.Size(399, 98)
        Me.pnlImageFilePath.TabIndex = 0
        '
        'chkMediaMonkey
        '
        Me.chkMediaMonkey.AutoSize = True
        Me.chkMediaMonkey.Location = New System.Drawing.Point(125, 31)
        Me.chkMediaMonkey.Name = "chkMediaMonkey"
        Me.chkMediaMonkey.Size = New System.Drawing.Size(270, 16)
        Me.chkMediaMonkey.TabIndex = 9
        Me.chkMediaMonkey.Text = "MediaMonkeyを利用してアートワークを読み書きする"
        Me.chkMediaMonkey.UseVisualStyleBackColor = True
        '
        'chkiTunes
        '
        Me.chkiTunes.AutoSize = True
        Me.chkiTunes.Location = New System.Drawing.Point(125, 9)
        Me.chkiTunes.Name = "chkiTunes"
        Me.chkiTunes.Size = New System.Drawing.Size(235, 16)
        Me.chkiTunes.TabIndex = 8
        Me.chkiTunes.Text = "iTunesを利用してアートワークを読み書きする"
        Me.chkiTunes.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "パス（.拡張子は除く）："
        '
        'txtImagePath
        '
        Me.txtImagePath.Location = New System.Drawing.Point(5, 55)
        Me.txtImagePath.Name = "txtImagePath"
        Me.txtImagePath.Size = New System.Drawing.Size(372, 19)
        Me.txtImagePath.TabIndex = 0
        '
        'btnImagePath
        '
        Me.btnImagePath.Font = New System.Drawing.Font("Marlett", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnImagePath.Location = New System.Drawing.Point(375, 55)
        Me.btnImagePath.Name = "btnImagePath"
        Me.btnImagePath.Size = New System.Drawing.Size(24, 21)
        Me.btnImagePath.TabIndex = 1
        Me.btnImagePath.Text = "3"
        Me.btnImagePath.UseVisualStyleBackColor = True
        '
        'txtImagePath2
        '
        Me.txtImagePath2.Location = New System.Drawing.Point(5, 75)
        Me.txtImagePath2.Name = "txtImagePath2"
        Me.txtImagePath2.ReadOnly = True
        Me.txtImagePath2.Size = New System.Drawing.Size(372, 19)
        Me.txtImagePath2.TabIndex = 4
        '
        'chkSaveFormat
        '
        Me.chkSaveFormat.AutoSize = True
        Me.chkSaveFormat.Location = New System.Drawing.Point(129, 122)
        Me.chkSaveFormat.Name = "chkSaveFormat"
        Me.chkSaveFormat.Size = New System.Drawing.Size(169, 16)
        Me.chkSaveFormat.TabIndex = 2
        Me.chkSaveFormat.Text = "保存時に形式を強制変換する"
        Me.chkSaveFormat.UseVisualStyleBackColor = True
        '
        'grpSaveFormat
        '
        Me.grpSaveFormat.Controls.Add(Me.pnlSaveFormatQuality)
        Me.grpSaveFormat.Controls.Add(Me.chkSaveFormatShrink)
        Me.grpSaveFormat.Controls.Add(Me.chkSaveFormatExpand)
        Me.grpSaveFormat.Controls.Add(Me.Label9)
        Me.grpSaveFormat.Controls.Add(Me.txtSaveFormatSize)
        Me.grpSaveFormat.Controls.Add(Me.Label8)
        Me.grpSaveFormat.Controls.Add(Me.lblSaveFormat)
        Me.grpSaveFormat.Enabled = False
        Me.grpSaveFormat.Location = New System.Drawing.Point(121, 122)
        Me.grpSaveFormat.Margin = New System.Windows.Forms.Padding(0)
        Me.grpSaveFormat.Name = "grpSaveFormat"
        Me.grpSaveFormat.Size = New System.Drawing.Size(283, 108)
        Me.grpSaveFormat.TabIndex = 3
        Me.grpSaveFormat.TabStop = False
        '
        'pnlSaveFormatQuality
        '
        Me.pnlSaveFormatQuality.Controls.Add(Me.Label11)
        Me.pnlSaveFormatQuality.Controls.Add(Me.lblSaveFormatQuality)
        Me.pnlSaveFormatQuality.Controls.Add(Me.Label10)
        Me.pnlSaveFormatQuality.Controls.Add(Me.Label12)
        Me.pnlSaveFormatQuality.Controls.Add(Me.trbSaveFormatQuality)
        Me.pnlSaveFormatQuality.Location = New System.Drawing.Point(3, 38)
        Me.pnlSaveFormatQuality.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlSaveFormatQuality.Name = "pnlSaveFormatQuality"
        Me.pnlSaveFormatQuality.Size = New System.Drawing.Size(277, 25)
        Me.pnlSaveFormatQuality.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 4)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 12)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "jpg時の品質："
        '
        'lblSaveFormatQuality
        '
        Me.lblSaveFormatQuality.BackColor = System.Drawing.Color.Transparent
        Me.lblSaveFormatQuality.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSaveFormatQuality.Location = New System.Drawing.Point(79, 1)
        Me.lblSaveFormatQuality.Name = "lblSaveFormatQuality"
        Me.lblSaveFormatQuality.Size = New System.Drawing.Size(35, 18)
        Me.lblSaveFormatQuality.TabIndex = 11
        Me.lblSaveFormatQuality.Text = "80"
        Me.lblSaveFormatQuality.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(257, 4)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "高"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(117, 4)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 12)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "低"
        '
        'trbSaveFormatQuality
        '
        Me.trbSaveFormatQuality.BackColor = System.Drawing.SystemColors.Control
        Me.trbSaveFormatQuality.Location = New System.Drawing.Point(128, -2)
        Me.trbSaveFormatQuality.Margin = New System.Windows.Forms.Padding(0)
        Me.trbSaveFormatQuality.Maximum = 100
        Me.trbSaveFormatQuality.Name = "trbSaveFormatQuality"
        Me.trbSaveFormatQuality.Size = New System.Drawing.Size(135, 45)
        Me.trbSaveFormatQuality.SmallChange = 5
        Me.trbSaveFormatQuality.TabIndex = 0
        Me.trbSaveFormatQuality.TickFrequency = 10
        Me.trbSaveFormatQuality.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trbSaveFormatQuality.Value = 80
        '
        'chkSaveFormatShrink
        '
        Me.chkSaveFormatShrink.AutoSize = True
        Me.chkSaveFormatShrink.Location = New System.Drawing.Point(207, 86)
        Me.chkSaveFormatShrink.Name = "chkSaveFormatShrink"
        Me.chkSaveFormatShrink.Size = New System.Drawing.Size(67, 16)
        Me.chkSaveFormatShrink.TabIndex = 3
        Me.chkSaveFormatShrink.Text = "縮小する"
        Me.chkSaveFormatShrink.UseVisualStyleBackColor = True
        '
        'chkSaveFormatExpand
        '
        Me.chkSaveFormatExpand.AutoSize = True
        Me.chkSaveFormatExpand.Location = New System.Drawing.Point(131, 86)
        Me.chkSaveFormatExpand.Name = "chkSaveFormatExpand"
        Me.chkSaveFormatExpand.Size = New System.Drawing.Size(67, 16)
        Me.chkSaveFormatExpand.TabIndex = 2
        Me.chkSaveFormatExpand.Text = "拡大する"
        Me.chkSaveFormatExpand.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(129, 68)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(106, 12)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "ピクセルに収まるように"
        '
        'txtSaveFormatSize
        '
        Me.txtSaveFormatSize.Location = New System.Drawing.Point(82, 65)
        Me.txtSaveFormatSize.Name = "txtSaveFormatSize"
        Me.txtSaveFormatSize.Size = New System.Drawing.Size(44, 19)
        Me.txtSaveFormatSize.TabIndex = 1
        Me.txtSaveFormatSize.Text = "500"
        Me.txtSaveFormatSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(38, 68)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 12)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "サイズ："
        '
        'lblSaveFormat
        '
        Me.lblSaveFormat.AutoSize = True
        Me.lblSaveFormat.Location = New System.Drawing.Point(17, 22)
        Me.lblSaveFormat.Name = "lblSaveFormat"
        Me.lblSaveFormat.Size = New System.Drawing.Size(201, 12)
        Me.lblSaveFormat.TabIndex = 0
        Me.lblSaveFormat.Text = "フォーマット：　表示時の最優先フォーマット"
        '
        'chkSameTimeStamp
        '
        Me.chkSameTimeStamp.AutoSize = True
        Me.chkSameTimeStamp.Location = New System.Drawing.Point(408, 56)
        Me.chkSameTimeStamp.Name = "chkSameTimeStamp"
        Me.chkSameTimeStamp.Size = New System.Drawing.Size(147, 28)
        Me.chkSameTimeStamp.TabIndex = 4
        Me.chkSameTimeStamp.Text = "ジャケットのタイムスタンプを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "１曲目に合わせる"
        Me.chkSameTimeStamp.UseVisualStyleBackColor = True
        '
        'grpOuter
        '
        Me.grpOuter.Controls.Add(Me.chkOuterExeSync)
        Me.grpOuter.Controls.Add(Me.btnOuterExeCommandLine)
        Me.grpOuter.Controls.Add(Me.btnOuterExePath)
        Me.grpOuter.Controls.Add(Me.txtOuterExeCommandLine)
        Me.grpOuter.Controls.Add(Me.txtOuterExePath)
        Me.grpOuter.Controls.Add(Me.Label2)
        Me.grpOuter.Controls.Add(Me.Label1)
        Me.grpOuter.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpOuter.Location = New System.Drawing.Point(6, 16)
        Me.grpOuter.Name = "grpOuter"
        Me.grpOuter.Size = New System.Drawing.Size(590, 100)
        Me.grpOuter.TabIndex = 2
        Me.grpOuter.TabStop = False
        Me.grpOuter.Text = "外部検索アプリケーション："
        '
        'chkOuterExeSync
        '
        Me.chkOuterExeSync.AutoSize = True
        Me.chkOuterExeSync.Location = New System.Drawing.Point(108, 74)
        Me.chkOuterExeSync.Name = "chkOuterExeSync"
        Me.chkOuterExeSync.Size = New System.Drawing.Size(167, 16)
        Me.chkOuterExeSync.TabIndex = 4
        Me.chkOuterExeSync.Text = "終了するまで待つ（同期実行）"
        Me.chkOuterExeSync.UseVisualStyleBackColor = True
        '
        'btnOuterExeCommandLine
        '
        Me.btnOuterExeCommandLine.Font = New System.Drawing.Font("Marlett", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnOuterExeCommandLine.Location = New System.Drawing.Point(485, 48)
        Me.btnOuterExeCommandLine.Name = "btnOuterExeCommandLine"
        Me.btnOuterExeCommandLine.Size = New System.Drawing.Size(24, 21)
        Me.btnOuterExeCommandLine.TabIndex = 3
        Me.btnOuterExeCommandLine.Text = "3"
        Me.btnOuterExeCommandLine.UseVisualStyleBackColor = True
        '
        'btnOuterExePath
        '
        Me.btnOuterExePath.Location = New System.Drawing.Point(485, 27)
        Me.btnOuterExePath.Name = "btnOuterExePath"
        Me.btnOuterExePath.Size = New System.Drawing.Size(24, 21)
        Me.btnOuterExePath.TabIndex = 1
        Me.btnOuterExePath.Text = "..."
        Me.btnOuterExePath.UseVisualStyleBackColor = True
        '
        'txtOuterExeCommandLine
        '
        Me.txtOuterExeCommandLine.Location = New System.Drawing.Point(110, 49)
        Me.txtOuterExeCommandLine.Name = "txtOuterExeCommandLine"
        Me.txtOuterExeCommandLine.Size = New System.Drawing.Size(374, 19)
        Me.txtOuterExeCommandLine.TabIndex = 2
        '
        'txtOuterExePath
        '
        Me.txtOuterExePath.Location = New System.Drawing.Point(110, 28)
        Me.txtOuterExePath.Name = "txtOuterExePath"
        Me.txtOuterExePath.Size = New System.Drawing.Size(374, 19)
        Me.txtOuterExePath.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "コマンドライン："
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "実行ファイルパス："
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(410, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(79, 30)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(504, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(69, 30)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpBasic
        '
        Me.grpBasic.Controls.Add(Me.cmbSettingIndex)
        Me.grpBasic.Controls.Add(Me.GroupBox1)
        Me.grpBasic.Controls.Add(Me.GroupBox3)
        Me.grpBasic.Controls.Add(Me.btnSettingCopy)
        Me.grpBasic.Controls.Add(Me.btnSettingName)
        Me.grpBasic.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpBasic.Location = New System.Drawing.Point(6, 16)
        Me.grpBasic.Name = "grpBasic"
        Me.grpBasic.Size = New System.Drawing.Size(590, 461)
        Me.grpBasic.TabIndex = 0
        Me.grpBasic.TabStop = False
        '
        'cmbSettingIndex
        '
        Me.cmbSettingIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSettingIndex.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbSettingIndex.FormattingEnabled = True
        Me.cmbSettingIndex.Location = New System.Drawing.Point(14, 0)
        Me.cmbSettingIndex.Name = "cmbSettingIndex"
        Me.cmbSettingIndex.Size = New System.Drawing.Size(121, 20)
        Me.cmbSettingIndex.TabIndex = 0
        '
        'btnSettingCopy
        '
        Me.btnSettingCopy.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSettingCopy.Location = New System.Drawing.Point(233, 0)
        Me.btnSettingCopy.Name = "btnSettingCopy"
        Me.btnSettingCopy.Size = New System.Drawing.Size(84, 23)
        Me.btnSettingCopy.TabIndex = 2
        Me.btnSettingCopy.Text = "設定複写"
        Me.btnSettingCopy.UseVisualStyleBackColor = True
        '
        'btnSettingName
        '
        Me.btnSettingName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSettingName.Location = New System.Drawing.Point(143, 0)
        Me.btnSettingName.Name = "btnSettingName"
        Me.btnSettingName.Size = New System.Drawing.Size(84, 23)
        Me.btnSettingName.TabIndex = 1
        Me.btnSettingName.Text = "設定名変更"
        Me.btnSettingName.UseVisualStyleBackColor = True
        '
        'conTag
        '
        Me.conTag.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSelectFolderPath, Me.mnSelectFolderPathSep, Me.mnSongFolderPath, Me.mnSongEachFolderPath, Me.mnSongFileName, Me.ToolStripSeparator1, Me.mnAlbum, Me.mnArtist, Me.mnEachArtist, Me.mnTitle, Me.mnSep2, Me.mnImageFile})
        Me.conTag.Name = "conTag"
        Me.conTag.ShowImageMargin = False
        Me.conTag.Size = New System.Drawing.Size(220, 220)
        '
        'mnSelectFolderPath
        '
        Me.mnSelectFolderPath.Name = "mnSelectFolderPath"
        Me.mnSelectFolderPath.Size = New System.Drawing.Size(219, 22)
        Me.mnSelectFolderPath.Text = "任意のフォルダを選択する"
        '
        'mnSelectFolderPathSep
        '
        Me.mnSelectFolderPathSep.Name = "mnSelectFolderPathSep"
        Me.mnSelectFolderPathSep.Size = New System.Drawing.Size(216, 6)
        '
        'mnSongFolderPath
        '
        Me.mnSongFolderPath.Name = "mnSongFolderPath"
        Me.mnSongFolderPath.Size = New System.Drawing.Size(219, 22)
        Me.mnSongFolderPath.Text = "曲ファイルのフォルダ（共通親フォルダ）"
        '
        'mnSongEachFolderPath
        '
        Me.mnSongEachFolderPath.Name = "mnSongEachFolderPath"
        Me.mnSongEachFolderPath.Size = New System.Drawing.Size(219, 22)
        Me.mnSongEachFolderPath.Text = "曲ファイルのフォルダ（それぞれ）"
        '
        'mnSongFileName
        '
        Me.mnSongFileName.Name = "mnSongFileName"
        Me.mnSongFileName.Size = New System.Drawing.Size(219, 22)
        Me.mnSongFileName.Text = "曲ファイル名（拡張子除く）"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(216, 6)
        '
        'mnAlbum
        '
        Me.mnAlbum.Name = "mnAlbum"
        Me.mnAlbum.Size = New System.Drawing.Size(219, 22)
        Me.mnAlbum.Text = "アルバム"
        '
        'mnArtist
        '
        Me.mnArtist.Name = "mnArtist"
        Me.mnArtist.Size = New System.Drawing.Size(219, 22)
        Me.mnArtist.Text = "アーティスト"
        '
        'mnEachArtist
        '
        Me.mnEachArtist.Name = "mnEachArtist"
        Me.mnEachArtist.Size = New System.Drawing.Size(219, 22)
        Me.mnEachArtist.Text = "アーティスト（それぞれ）"
        '
        'mnTitle
        '
        Me.mnTitle.Name = "mnTitle"
        Me.mnTitle.Size = New System.Drawing.Size(219, 22)
        Me.mnTitle.Text = "タイトル（それぞれ）"
        '
        'mnSep2
        '
        Me.mnSep2.Name = "mnSep2"
        Me.mnSep2.Size = New System.Drawing.Size(216, 6)
        '
        'mnImageFile
        '
        Me.mnImageFile.Name = "mnImageFile"
        Me.mnImageFile.Size = New System.Drawing.Size(219, 22)
        Me.mnImageFile.Text = "画像ファイルのフルパス(拡張子除く)"
        '
        'conCopy
        '
        Me.conCopy.Name = "conCopy"
        Me.conCopy.ShowImageMargin = False
        Me.conCopy.Size = New System.Drawing.Size(36, 4)
        '
        'txtFixedArtist
        '
        Me.txtFixedArtist.Location = New System.Drawing.Point(191, 75)
        Me.txtFixedArtist.Name = "txtFixedArtist"
        Me.txtFixedArtist.Size = New System.Drawing.Size(135, 19)
        Me.txtFixedArtist.TabIndex = 3
        '
        'grpOmnibus
        '
        Me.grpOmnibus.Controls.Add(Me.chkNoSearchByFixedArtistString)
        Me.grpOmnibus.Controls.Add(Me.lblOmnibusReadByWMP)
        Me.grpOmnibus.Controls.Add(Me.chkOmnibusReadByWMP)
        Me.grpOmnibus.Controls.Add(Me.rdoPrefixArtist)
        Me.grpOmnibus.Controls.Add(Me.rdoFixedArtist)
        Me.grpOmnibus.Controls.Add(Me.rdoFirstArtist)
        Me.grpOmnibus.Controls.Add(Me.txtFixedArtist)
        Me.grpOmnibus.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpOmnibus.Location = New System.Drawing.Point(6, 136)
        Me.grpOmnibus.Name = "grpOmnibus"
        Me.grpOmnibus.Size = New System.Drawing.Size(590, 128)
        Me.grpOmnibus.TabIndex = 3
        Me.grpOmnibus.TabStop = False
        Me.grpOmnibus.Text = "オムニバスアルバムでのアーティスト名："
        '
        'chkNoSearchByFixedArtistString
        '
        Me.chkNoSearchByFixedArtistString.AutoSize = True
        Me.chkNoSearchByFixedArtistString.Location = New System.Drawing.Point(342, 77)
        Me.chkNoSearchByFixedArtistString.Name = "chkNoSearchByFixedArtistString"
        Me.chkNoSearchByFixedArtistString.Size = New System.Drawing.Size(205, 16)
        Me.chkNoSearchByFixedArtistString.TabIndex = 4
        Me.chkNoSearchByFixedArtistString.Text = "指定文字は検索キーワードに含めない"
        Me.chkNoSearchByFixedArtistString.UseVisualStyleBackColor = True
        '
        'lblOmnibusReadByWMP
        '
        Me.lblOmnibusReadByWMP.AutoSize = True
        Me.lblOmnibusReadByWMP.BackColor = System.Drawing.Color.Transparent
        Me.lblOmnibusReadByWMP.Location = New System.Drawing.Point(14, 60)
        Me.lblOmnibusReadByWMP.Name = "lblOmnibusReadByWMP"
        Me.lblOmnibusReadByWMP.Size = New System.Drawing.Size(97, 12)
        Me.lblOmnibusReadByWMP.TabIndex = 21
        Me.lblOmnibusReadByWMP.Text = "失敗・未設定なら、"
        '
        'chkOmnibusReadByWMP
        '
        Me.chkOmnibusReadByWMP.AutoSize = True
        Me.chkOmnibusReadByWMP.Location = New System.Drawing.Point(18, 35)
        Me.chkOmnibusReadByWMP.Name = "chkOmnibusReadByWMP"
        Me.chkOmnibusReadByWMP.Size = New System.Drawing.Size(348, 16)
        Me.chkOmnibusReadByWMP.TabIndex = 0
        Me.chkOmnibusReadByWMP.Text = "1曲目のアルバムアーティストを読み込んでみる  （MediaInfo.Dll利用）"
        Me.chkOmnibusReadByWMP.UseVisualStyleBackColor = True
        '
        'rdoPrefixArtist
        '
        Me.rdoPrefixArtist.AutoSize = True
        Me.rdoPrefixArtist.Location = New System.Drawing.Point(113, 100)
        Me.rdoPrefixArtist.Name = "rdoPrefixArtist"
        Me.rdoPrefixArtist.Size = New System.Drawing.Size(379, 16)
        Me.rdoPrefixArtist.TabIndex = 5
        Me.rdoPrefixArtist.TabStop = True
        Me.rdoPrefixArtist.Text = "前方一致文字列　（前方一致しなかった場合は、上の指定文字になります）"
        Me.rdoPrefixArtist.UseVisualStyleBackColor = True
        '
        'rdoFixedArtist
        '
        Me.rdoFixedArtist.AutoSize = True
        Me.rdoFixedArtist.Location = New System.Drawing.Point(113, 78)
        Me.rdoFixedArtist.Name = "rdoFixedArtist"
        Me.rdoFixedArtist.Size = New System.Drawing.Size(77, 16)
        Me.rdoFixedArtist.TabIndex = 2
        Me.rdoFixedArtist.TabStop = True
        Me.rdoFixedArtist.Text = "指定文字："
        Me.rdoFixedArtist.UseVisualStyleBackColor = True
        '
        'rdoFirstArtist
        '
        Me.rdoFirstArtist.AutoSize = True
        Me.rdoFirstArtist.Location = New System.Drawing.Point(113, 58)
        Me.rdoFirstArtist.Name = "rdoFirstArtist"
        Me.rdoFirstArtist.Size = New System.Drawing.Size(156, 16)
        Me.rdoFirstArtist.TabIndex = 1
        Me.rdoFirstArtist.TabStop = True
        Me.rdoFirstArtist.Text = "１曲目のアーティスト名とする"
        Me.rdoFirstArtist.UseVisualStyleBackColor = True
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnOK)
        Me.pnlButtons.Controls.Add(Me.btnCancel)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 512)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(612, 39)
        Me.pnlButtons.TabIndex = 6
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabControl1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TabControl1.Location = New System.Drawing.Point(0, 1)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(612, 508)
        Me.TabControl1.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpBasic)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(604, 480)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "基本設定"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpEtc)
        Me.TabPage2.Controls.Add(Me.grpOuter)
        Me.TabPage2.Controls.Add(Me.grpOmnibus)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(604, 469)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "その他設定"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpEtc
        '
        Me.grpEtc.Controls.Add(Me.chkInfoSave)
        Me.grpEtc.Controls.Add(Me.chkTitleForNoAlbum)
        Me.grpEtc.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpEtc.Location = New System.Drawing.Point(8, 289)
        Me.grpEtc.Name = "grpEtc"
        Me.grpEtc.Size = New System.Drawing.Size(588, 100)
        Me.grpEtc.TabIndex = 4
        Me.grpEtc.TabStop = False
        Me.grpEtc.Text = "その他"
        '
        'chkInfoSave
        '
        Me.chkInfoSave.AutoSize = True
        Me.chkInfoSave.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkInfoSave.Location = New System.Drawing.Point(16, 47)
        Me.chkInfoSave.Name = "chkInfoSave"
        Me.chkInfoSave.Size = New System.Drawing.Size(334, 16)
        Me.chkInfoSave.TabIndex = 1
        Me.chkInfoSave.Text = "ジャケット保存時に、詳細情報表示欄もテキストファイルに保存する"
        Me.chkInfoSave.UseVisualStyleBackColor = True
        '
        'chkTitleForNoAlbum
        '
        Me.chkTitleForNoAlbum.AutoSize = True
        Me.chkTitleForNoAlbum.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkTitleForNoAlbum.Location = New System.Drawing.Point(16, 25)
        Me.chkTitleForNoAlbum.Name = "chkTitleForNoAlbum"
        Me.chkTitleForNoAlbum.Size = New System.Drawing.Size(243, 16)
        Me.chkTitleForNoAlbum.TabIndex = 0
        Me.chkTitleForNoAlbum.Text = "アルバム名未設定の場合はタイトルで代用する"
        Me.chkTitleForNoAlbum.UseVisualStyleBackColor = True
        '
        'chkAAOrg
        '
        Me.chkAAOrg.AutoSize = True
        Me.chkAAOrg.Location = New System.Drawing.Point(11, 19)
        Me.chkAAOrg.Name = "chkAAOrg"
        Me.chkAAOrg.Size = New System.Drawing.Size(90, 16)
        Me.chkAAOrg.TabIndex = 5
        Me.chkAAOrg.Text = "AlbumArt.org"
        Me.chkAAOrg.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rdoNextAtNone)
        Me.Panel2.Controls.Add(Me.rdoNextAtUnperfect)
        Me.Panel2.Controls.Add(Me.rdoNextAtAlways)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Location = New System.Drawing.Point(191, 48)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(375, 44)
        Me.Panel2.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 12)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "次の検索サイト："
        '
        'rdoNextAtAlways
        '
        Me.rdoNextAtAlways.AutoSize = True
        Me.rdoNextAtAlways.Checked = True
        Me.rdoNextAtAlways.Location = New System.Drawing.Point(93, 3)
        Me.rdoNextAtAlways.Name = "rdoNextAtAlways"
        Me.rdoNextAtAlways.Size = New System.Drawing.Size(45, 16)
        Me.rdoNextAtAlways.TabIndex = 1
        Me.rdoNextAtAlways.TabStop = True
        Me.rdoNextAtAlways.Text = "必ず"
        Me.rdoNextAtAlways.UseVisualStyleBackColor = True
        '
        'rdoNextAtUnperfect
        '
        Me.rdoNextAtUnperfect.AutoSize = True
        Me.rdoNextAtUnperfect.Location = New System.Drawing.Point(174, 3)
        Me.rdoNextAtUnperfect.Name = "rdoNextAtUnperfect"
        Me.rdoNextAtUnperfect.Size = New System.Drawing.Size(118, 16)
        Me.rdoNextAtUnperfect.TabIndex = 2
        Me.rdoNextAtUnperfect.Text = "完全一致がないとき"
        Me.rdoNextAtUnperfect.UseVisualStyleBackColor = True
        '
        'rdoNextAtNone
        '
        Me.rdoNextAtNone.AutoSize = True
        Me.rdoNextAtNone.Location = New System.Drawing.Point(93, 24)
        Me.rdoNextAtNone.Name = "rdoNextAtNone"
        Me.rdoNextAtNone.Size = New System.Drawing.Size(121, 16)
        Me.rdoNextAtNone.TabIndex = 3
        Me.rdoNextAtNone.Text = "１件もヒットしないとき"
        Me.rdoNextAtNone.UseVisualStyleBackColor = True
        '
        'FormAlbumArtSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(612, 551)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.pnlButtons)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAlbumArtSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cassini - ジャケット検索設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.grpTimeStampToReleaseDate.ResumeLayout(False)
        Me.grpTimeStampToReleaseDate.PerformLayout()
        Me.pnlImageFileExt.ResumeLayout(False)
        Me.pnlImageFileExt.PerformLayout()
        Me.pnlImageFilePath.ResumeLayout(False)
        Me.pnlImageFilePath.PerformLayout()
        Me.grpSaveFormat.ResumeLayout(False)
        Me.grpSaveFormat.PerformLayout()
        Me.pnlSaveFormatQuality.ResumeLayout(False)
        Me.pnlSaveFormatQuality.PerformLayout()
        CType(Me.trbSaveFormatQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOuter.ResumeLayout(False)
        Me.grpOuter.PerformLayout()
        Me.grpBasic.ResumeLayout(False)
        Me.conTag.ResumeLayout(False)
        Me.grpOmnibus.ResumeLayout(False)
        Me.grpOmnibus.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.grpEtc.ResumeLayout(False)
        Me.grpEtc.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkAutoStart As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkAmazonCom As System.Windows.Forms.CheckBox
    Friend WithEvents chkAmazonCoJp As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtImagePath As System.Windows.Forms.TextBox
    Friend WithEvents grpOuter As System.Windows.Forms.GroupBox
    Friend WithEvents btnOuterExePath As System.Windows.Forms.Button
    Friend WithEvents txtOuterExeCommandLine As System.Windows.Forms.TextBox
    Friend WithEvents txtOuterExePath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnImagePath As System.Windows.Forms.Button
    Friend WithEvents btnOuterExeCommandLine As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpBasic As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSettingIndex As System.Windows.Forms.ComboBox
    Friend WithEvents chkResearchSimpleCut As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents conTag As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnSongFolderPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSongFileName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnAlbum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnArtist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSettingName As System.Windows.Forms.Button
    Friend WithEvents chkOnlyCD As System.Windows.Forms.CheckBox
    Friend WithEvents LVExt As System.Windows.Forms.ListView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnExtDown As System.Windows.Forms.Button
    Friend WithEvents btnExtUp As System.Windows.Forms.Button
    Friend WithEvents clmExt As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSettingCopy As System.Windows.Forms.Button
    Friend WithEvents conCopy As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents chkNoConfirmAtAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents chkSkipAtExistImageOnAllAutoSearch As System.Windows.Forms.CheckBox
    Friend WithEvents txtFixedArtist As System.Windows.Forms.TextBox
    Friend WithEvents grpOmnibus As System.Windows.Forms.GroupBox
    Friend WithEvents rdoPrefixArtist As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFixedArtist As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFirstArtist As System.Windows.Forms.RadioButton
    Friend WithEvents chkOmnibusReadByWMP As System.Windows.Forms.CheckBox
    Friend WithEvents lblOmnibusReadByWMP As System.Windows.Forms.Label
    Friend WithEvents mnSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnImageFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkNoSearchByFixedArtistString As System.Windows.Forms.CheckBox
    Friend WithEvents cmbMaxHit As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkOuterExeSync As System.Windows.Forms.CheckBox
    Friend WithEvents mnSongEachFolderPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rdoDoubleClickExpand As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents rdoDoubleClickSave As System.Windows.Forms.RadioButton
    Friend WithEvents mnEachArtist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkSameTimeStamp As System.Windows.Forms.CheckBox
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents txtImagePath2 As System.Windows.Forms.TextBox
    Friend WithEvents chkGoogle As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveFormat As System.Windows.Forms.CheckBox
    Friend WithEvents grpSaveFormat As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblSaveFormat As System.Windows.Forms.Label
    Friend WithEvents chkSaveFormatShrink As System.Windows.Forms.CheckBox
    Friend WithEvents chkSaveFormatExpand As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSaveFormatSize As System.Windows.Forms.TextBox
    Friend WithEvents trbSaveFormatQuality As System.Windows.Forms.TrackBar
    Friend WithEvents lblSaveFormatQuality As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents pnlSaveFormatQuality As System.Windows.Forms.Panel
    Friend WithEvents pnlImageFilePath As System.Windows.Forms.Panel
    Friend WithEvents pnlImageFileExt As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkTimeStampToReleaseDate As System.Windows.Forms.CheckBox
    Friend WithEvents grpTimeStampToReleaseDate As System.Windows.Forms.Panel
    Friend WithEvents chkTSTRDFolder As System.Windows.Forms.CheckBox
    Friend WithEvents chkTSTRDLyrics As System.Windows.Forms.CheckBox
    Friend WithEvents chkTSTRDSong As System.Windows.Forms.CheckBox
    Friend WithEvents chkTSTRDAlbumArt As System.Windows.Forms.CheckBox
    Friend WithEvents mnTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkiTunes As System.Windows.Forms.CheckBox
    Friend WithEvents chkSameTimeStampByiTunes As System.Windows.Forms.CheckBox
    Friend WithEvents mnSelectFolderPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSelectFolderPathSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents grpEtc As System.Windows.Forms.GroupBox
    Friend WithEvents chkTitleForNoAlbum As System.Windows.Forms.CheckBox
    Friend WithEvents chkInfoSave As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoConfirmOverWrite As System.Windows.Forms.CheckBox
    Friend WithEvents chkMediaMonkey As System.Windows.Forms.CheckBox
    Friend WithEvents chkTower As System.Windows.Forms.CheckBox
    Friend WithEvents chkHMV As System.Windows.Forms.CheckBox
    Friend WithEvents chkAAOrg As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rdoNextAtNone As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNextAtUnperfect As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNextAtAlways As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
