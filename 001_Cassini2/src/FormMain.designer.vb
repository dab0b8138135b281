Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.TB1 = New System.Windows.Forms.ToolStrip
        Me.tbFavorite = New System.Windows.Forms.ToolStripDropDownButton
        Me.tbOpen = New System.Windows.Forms.ToolStripDropDownButton
        Me.conOpen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tbFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.tbFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlaylist = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tbWMP = New System.Windows.Forms.ToolStripMenuItem
        Me.tbWinamp = New System.Windows.Forms.ToolStripMenuItem
        Me.tbiTunes = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.tbCheckClearList = New System.Windows.Forms.ToolStripMenuItem
        Me.tbClearList = New System.Windows.Forms.ToolStripMenuItem
        Me.tbConnect = New System.Windows.Forms.ToolStripButton
        Me.tbConnectPlayer = New System.Windows.Forms.ToolStripDropDownButton
        Me.tbAllAutoMode = New System.Windows.Forms.ToolStripButton
        Me.tbSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tbAlbumArt = New System.Windows.Forms.ToolStripButton
        Me.tbTimeTag = New System.Windows.Forms.ToolStripButton
        Me.tbSave = New System.Windows.Forms.ToolStripSplitButton
        Me.tbSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.tbSettings = New System.Windows.Forms.ToolStripButton
        Me.tbHelp = New System.Windows.Forms.ToolStripDropDownButton
        Me.SB = New System.Windows.Forms.StatusStrip
        Me.PB = New System.Windows.Forms.ToolStripProgressBar
        Me.sbLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.sbLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.sbLabelMain = New System.Windows.Forms.ToolStripStatusLabel
        Me.SC1 = New System.Windows.Forms.SplitContainer
        Me.SC2 = New System.Windows.Forms.SplitContainer
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.lblPath = New System.Windows.Forms.Label
        Me.ctlWMP = New AxWMPLib.AxWindowsMediaPlayer
        Me.LV = New System.Windows.Forms.ListView
        Me.clmFilename = New System.Windows.Forms.ColumnHeader
        Me.clmSize = New System.Windows.Forms.ColumnHeader
        Me.clmDatetime = New System.Windows.Forms.ColumnHeader
        Me.clmLVTitle = New System.Windows.Forms.ColumnHeader
        Me.clmLVArtist = New System.Windows.Forms.ColumnHeader
        Me.clmLVAlbum = New System.Windows.Forms.ColumnHeader
        Me.clmLVTrack = New System.Windows.Forms.ColumnHeader
        Me.clmLVLyricsFilePath = New System.Windows.Forms.ColumnHeader
        Me.clmLVArtistKeyword = New System.Windows.Forms.ColumnHeader
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.TLP = New System.Windows.Forms.TableLayoutPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.txtArtist = New System.Windows.Forms.TextBox
        Me.cmdCutTitle = New System.Windows.Forms.Button
        Me.cmdCutArtist = New System.Windows.Forms.Button
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.PicLogo = New System.Windows.Forms.PictureBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdSkipThisSearch = New System.Windows.Forms.Button
        Me.cmdSkipThisSong = New System.Windows.Forms.Button
        Me.cmdSpecialSearch = New System.Windows.Forms.Button
        Me.LVLyrics = New System.Windows.Forms.ListView
        Me.clmNo = New System.Windows.Forms.ColumnHeader
        Me.clmTitle = New System.Windows.Forms.ColumnHeader
        Me.clmArtist = New System.Windows.Forms.ColumnHeader
        Me.clmLyrics = New System.Windows.Forms.ColumnHeader
        Me.clmSite = New System.Windows.Forms.ColumnHeader
        Me.clmLunk = New System.Windows.Forms.ColumnHeader
        Me.clmLyricsUrl = New System.Windows.Forms.ColumnHeader
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel
        Me.lblTxtFileName = New System.Windows.Forms.Label
        Me.chkEditLyrics = New System.Windows.Forms.CheckBox
        Me.PicBitIcon = New System.Windows.Forms.PictureBox
        Me.chkExpand = New System.Windows.Forms.CheckBox
        Me.SC4 = New System.Windows.Forms.SplitContainer
        Me.SC3 = New System.Windows.Forms.SplitContainer
        Me.txtLyrics = New Cassini2.NoCopyTextBox
        Me.pnlLyricsViewBase = New System.Windows.Forms.Panel
        Me.lblLyricsTest = New System.Windows.Forms.Label
        Me.pnlLyricsView = New System.Windows.Forms.Panel
        Me.picPreview = New System.Windows.Forms.PictureBox
        Me.conMenu2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnGetCassini = New System.Windows.Forms.ToolStripMenuItem
        Me.mnGetCassiniCharType = New System.Windows.Forms.ToolStripMenuItem
        Me.mnGetIE = New System.Windows.Forms.ToolStripMenuItem
        Me.tss2_1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnLVLyricsSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnLVLyricsSaveAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnLVLyricsSelectRank = New System.Windows.Forms.ToolStripMenuItem
        Me.mnLVLyricsMultiSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.tss2_2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnClearLyrics = New System.Windows.Forms.ToolStripMenuItem
        Me.tss2_3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnLVLyricsOption = New System.Windows.Forms.ToolStripMenuItem
        Me.conMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnPlay2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnFileProperty = New System.Windows.Forms.ToolStripMenuItem
        Me.mnOutputPlayList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnEditor = New System.Windows.Forms.ToolStripMenuItem
        Me.mnReload = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnAllAutoMode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnAllAutoMode2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnCopyLyrics = New System.Windows.Forms.ToolStripMenuItem
        Me.mnPasteLyrics = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnChangeArtist = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.mnExtract = New System.Windows.Forms.ToolStripMenuItem
        Me.mnExtractNoLyricsOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.mnExtractAllLyricsOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.mnExtractTextLyricsOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.mnExtractUSLTLyricsOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.mnMultiSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnMultiSelectNoLyricsOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.mnMultiSelectAllLyricsOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.mnMultiSelectTextLyricsOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.mnMultiSelectUSLTLyricsOnly = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.mnMultiSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnMultiSelectNone = New System.Windows.Forms.ToolStripMenuItem
        Me.mnMultiSelectInverse = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnDeleteLyrics = New System.Windows.Forms.ToolStripMenuItem
        Me.mnDeleteTextLyrics = New System.Windows.Forms.ToolStripMenuItem
        Me.mnDeleteUSLTLyrics = New System.Windows.Forms.ToolStripMenuItem
        Me.mnRemoveFileFromLV = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mnMultiSelectMode = New System.Windows.Forms.ToolStripMenuItem
        Me.ilBitIcon = New System.Windows.Forms.ImageList(Me.components)
        Me.conFavorite = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.conFavorite2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnSelectMySelectSites1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSelectMySelectSites2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSelectMySelectSites3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnSelectAllJapaneseSites = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSelectAllAbroadSites = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSelectAllSites = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnDirectLink = New System.Windows.Forms.ToolStripMenuItem
        Me.mnDirectLink1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnDirectLink2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog
        Me.BGW = New System.ComponentModel.BackgroundWorker
        Me.BGW2 = New System.ComponentModel.BackgroundWorker
        Me.SFD = New System.Windows.Forms.SaveFileDialog
        Me.ILFavicon = New System.Windows.Forms.ImageList(Me.components)
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.NI = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.conNI = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsNIOpenWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.tsNIStopConnectMode = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsNIStopSearching = New System.Windows.Forms.ToolStripMenuItem
        Me.WMP2 = New AxWMPLib.AxWindowsMediaPlayer
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.conMenu2_1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnLLOptCutJTotal = New System.Windows.Forms.ToolStripMenuItem
        Me.mnLLOptRepeatTreat = New System.Windows.Forms.ToolStripMenuItem
        Me.mnLLOptDeleteNoInfoLine = New System.Windows.Forms.ToolStripMenuItem
        Me.conMenu2_2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnLVLyricsCharTypeUTF8 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnLVLyricsCharTypeEurope = New System.Windows.Forms.ToolStripMenuItem
        Me.conFavorite2_1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.conFavorite2_2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.conPlayers = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tbPlayerWMP = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayeriTunes = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerfooHuygens = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerFb2k = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerXMPlay = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerWinamp = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerQCDQMP = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerApollo = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerKMPlayer = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerAIMP = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerMediaMonkey = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerkbMedia = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerFittle = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerJetAudio = New System.Windows.Forms.ToolStripMenuItem
        Me.tbPlayerLilith = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.conHelps = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnVersionInformation = New System.Windows.Forms.ToolStripMenuItem
        Me.TimerPicRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPicRefresh2 = New System.Windows.Forms.Timer(Me.components)
        Me.conPicPreview = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnPicPreviewInfo1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnPicPreviewInfo2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.mnPicPreviewNext = New System.Windows.Forms.ToolStripMenuItem
        Me.mnPicPreviewBack = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.mnPicPreviewHide = New System.Windows.Forms.ToolStripMenuItem
        Me.NIMain = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.conNIMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnNIMainDisplayWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnNIMainQuit = New System.Windows.Forms.ToolStripMenuItem
        Me.conSave = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnSaveLyrics = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSaveLyricsA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.mnCopyLyricsA = New System.Windows.Forms.ToolStripMenuItem
        Me.mnCopyLyricsB = New System.Windows.Forms.ToolStripMenuItem
        Me.conPlayersSubMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnRunPlayer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnPlayerPath = New System.Windows.Forms.ToolStripMenuItem
        Me.OFDP = New System.Windows.Forms.OpenFileDialog
        Me.conMenu_2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnMenu2_Select = New System.Windows.Forms.ToolStripMenuItem
        Me.mnMenu2_All = New System.Windows.Forms.ToolStripMenuItem
        Me.mnMenu2_Sep = New System.Windows.Forms.ToolStripSeparator
        Me.mnMenu2_TagEditorPath = New System.Windows.Forms.ToolStripMenuItem
        Me.conMenu2_3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnSelectRankS = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSelectRankA = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSelectRankB = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSelectRankC = New System.Windows.Forms.ToolStripMenuItem
        Me.TB1.SuspendLayout()
        Me.conOpen.SuspendLayout()
        Me.SB.SuspendLayout()
        Me.SC1.Panel1.SuspendLayout()
        Me.SC1.Panel2.SuspendLayout()
        Me.SC1.SuspendLayout()
        Me.SC2.Panel1.SuspendLayout()
        Me.SC2.Panel2.SuspendLayout()
        Me.SC2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.ctlWMP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TLP.SuspendLayout()
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        CType(Me.PicBitIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SC4.Panel1.SuspendLayout()
        Me.SC4.Panel2.SuspendLayout()
        Me.SC4.SuspendLayout()
        Me.SC3.Panel1.SuspendLayout()
        Me.SC3.Panel2.SuspendLayout()
        Me.SC3.SuspendLayout()
        Me.pnlLyricsViewBase.SuspendLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conMenu2.SuspendLayout()
        Me.conMenu.SuspendLayout()
        Me.conFavorite.SuspendLayout()
        Me.conFavorite2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conNI.SuspendLayout()
        CType(Me.WMP2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.conMenu2_1.SuspendLayout()
        Me.conMenu2_2.SuspendLayout()
        Me.conPlayers.SuspendLayout()
        Me.conHelps.SuspendLayout()
        Me.conPicPreview.SuspendLayout()
        Me.conNIMain.SuspendLayout()
        Me.conSave.SuspendLayout()
        Me.conPlayersSubMenu.SuspendLayout()
        Me.conMenu_2.SuspendLayout()
        Me.conMenu2_3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TB1
        '
        Me.TB1.AllowMerge = False
        Me.TB1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TB1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.TB1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbFavorite, Me.tbOpen, Me.tbConnect, Me.tbConnectPlayer, Me.tbAllAutoMode, Me.tbSep1, Me.tbAlbumArt, Me.tbTimeTag, Me.tbSave, Me.tbSep2, Me.tbSettings, Me.tbHelp})
        Me.TB1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.TB1.Location = New System.Drawing.Point(0, 0)
        Me.TB1.Name = "TB1"
        Me.TB1.Size = New System.Drawing.Size(598, 39)
        Me.TB1.TabIndex = 10
        Me.TB1.Text = "ToolStrip1"
        '
        'tbFavorite
        '
        Me.tbFavorite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbFavorite.Image = My.Resources.Resources.tb_Favourite32
        Me.tbFavorite.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbFavorite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbFavorite.Name = "tbFavorite"
        Me.tbFavorite.Size = New System.Drawing.Size(45, 36)
        Me.tbFavorite.Text = "歌詞サイト"
        '
        'tbOpen
        '
        Me.tbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbOpen.DropDown = Me.conOpen
        Me.tbOpen.Image = My.Resources.Resources.tb_Open32
        Me.tbOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOpen.Name = "tbOpen"
        Me.tbOpen.Size = New System.Drawing.Size(45, 36)
        Me.tbOpen.Text = "開く"
        '
        'conOpen
        '
        Me.conOpen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbFolder, Me.tbFile, Me.tbPlaylist, Me.ToolStripSeparator7, Me.tbWMP, Me.tbWinamp, Me.tbiTunes, Me.ToolStripSeparator8, Me.tbCheckClearList, Me.tbClearList})
        Me.conOpen.Name = "conOpen"
        Me.conOpen.OwnerItem = Me.tbOpen
        Me.conOpen.Size = New System.Drawing.Size(295, 192)
        '
        'tbFolder
        '
        Me.tbFolder.Image = My.Resources.Resources.folder16
        Me.tbFolder.Name = "tbFolder"
        Me.tbFolder.Size = New System.Drawing.Size(294, 22)
        Me.tbFolder.Text = "フォルダ"
        '
        'tbFile
        '
        Me.tbFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tbFile.Image = My.Resources.Resources.musicfile
        Me.tbFile.Name = "tbFile"
        Me.tbFile.Size = New System.Drawing.Size(294, 22)
        Me.tbFile.Text = "曲ファイル"
        '
        'tbPlaylist
        '
        Me.tbPlaylist.Image = My.Resources.Resources.playlist
        Me.tbPlaylist.Name = "tbPlaylist"
        Me.tbPlaylist.Size = New System.Drawing.Size(294, 22)
        Me.tbPlaylist.Text = "プレイリストファイル"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(291, 6)
        '
        'tbWMP
        '
        Me.tbWMP.Image = My.Resources.Resources.play16
        Me.tbWMP.Name = "tbWMP"
        Me.tbWMP.Size = New System.Drawing.Size(294, 22)
        Me.tbWMP.Text = "Windows Media Player のプレイリスト"
        '
        'tbWinamp
        '
        Me.tbWinamp.Image = My.Resources.Resources.winamp
        Me.tbWinamp.Name = "tbWinamp"
        Me.tbWinamp.Size = New System.Drawing.Size(294, 22)
        Me.tbWinamp.Text = "Winamp のプレイリスト"
        '
        'tbiTunes
        '
        Me.tbiTunes.Image = My.Resources.Resources.iTunes
        Me.tbiTunes.Name = "tbiTunes"
        Me.tbiTunes.Size = New System.Drawing.Size(294, 22)
        Me.tbiTunes.Text = "iTunes のプレイリスト"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(291, 6)
        '
        'tbCheckClearList
        '
        Me.tbCheckClearList.Checked = True
        Me.tbCheckClearList.CheckOnClick = True
        Me.tbCheckClearList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbCheckClearList.Name = "tbCheckClearList"
        Me.tbCheckClearList.Size = New System.Drawing.Size(294, 22)
        Me.tbCheckClearList.Text = "開く前にリストをクリアする"
        '
        'tbClearList
        '
        Me.tbClearList.Image = My.Resources.Resources.clear16
        Me.tbClearList.Name = "tbClearList"
        Me.tbClearList.Size = New System.Drawing.Size(294, 22)
        Me.tbClearList.Text = "リストクリア"
        '
        'tbConnect
        '
        Me.tbConnect.CheckOnClick = True
        Me.tbConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbConnect.Image = My.Resources.Resources.tb_plugblue32
        Me.tbConnect.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbConnect.Name = "tbConnect"
        Me.tbConnect.Size = New System.Drawing.Size(36, 36)
        Me.tbConnect.Text = "連携モード"
        '
        'tbConnectPlayer
        '
        Me.tbConnectPlayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbConnectPlayer.Image = My.Resources.Resources.tb_space32
        Me.tbConnectPlayer.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbConnectPlayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbConnectPlayer.Name = "tbConnectPlayer"
        Me.tbConnectPlayer.Size = New System.Drawing.Size(14, 36)
        Me.tbConnectPlayer.Text = "連携プレイヤー"
        '
        'tbAllAutoMode
        '
        Me.tbAllAutoMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAllAutoMode.Image = My.Resources.Resources.tb_AllAuto32
        Me.tbAllAutoMode.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbAllAutoMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAllAutoMode.Name = "tbAllAutoMode"
        Me.tbAllAutoMode.Size = New System.Drawing.Size(36, 36)
        Me.tbAllAutoMode.Text = "全自動モード"
        '
        'tbSep1
        '
        Me.tbSep1.AutoSize = False
        Me.tbSep1.Name = "tbSep1"
        Me.tbSep1.Size = New System.Drawing.Size(6, 36)
        '
        'tbAlbumArt
        '
        Me.tbAlbumArt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbAlbumArt.Image = My.Resources.Resources.tb_AlbumArt32
        Me.tbAlbumArt.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbAlbumArt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAlbumArt.Name = "tbAlbumArt"
        Me.tbAlbumArt.Size = New System.Drawing.Size(36, 36)
        Me.tbAlbumArt.Text = "ジャケット検索"
        '
        'tbTimeTag
        '
        Me.tbTimeTag.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbTimeTag.Image = My.Resources.Resources.tb_TimeTag32
        Me.tbTimeTag.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbTimeTag.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbTimeTag.Name = "tbTimeTag"
        Me.tbTimeTag.Size = New System.Drawing.Size(36, 36)
        Me.tbTimeTag.Text = "タイムタグ"
        '
        'tbSave
        '
        Me.tbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSave.Image = My.Resources.Resources.tb_Save32
        Me.tbSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSave.Name = "tbSave"
        Me.tbSave.Size = New System.Drawing.Size(48, 36)
        Me.tbSave.Text = "歌詞の保存"
        '
        'tbSep2
        '
        Me.tbSep2.AutoSize = False
        Me.tbSep2.Name = "tbSep2"
        Me.tbSep2.Size = New System.Drawing.Size(6, 36)
        '
        'tbSettings
        '
        Me.tbSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbSettings.Image = My.Resources.Resources.tb_Setting32
        Me.tbSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSettings.Name = "tbSettings"
        Me.tbSettings.Size = New System.Drawing.Size(36, 36)
        Me.tbSettings.Text = "設定"
        '
        'tbHelp
        '
        Me.tbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbHelp.Image = My.Resources.Resources.tb_Help32
        Me.tbHelp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbHelp.Name = "tbHelp"
        Me.tbHelp.Size = New System.Drawing.Size(45, 36)
        Me.tbHelp.Text = "ヘルプ"
        '
        'SB
        '
        Me.SB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PB, Me.sbLabel1, Me.sbLabel2, Me.sbLabelMain})
        Me.SB.Location = New System.Drawing.Point(0, 384)
        Me.SB.Name = "SB"
        Me.SB.Size = New System.Drawing.Size(598, 22)
        Me.SB.TabIndex = 0
        Me.SB.Text = "StatusStrip1"
        '
        'PB
        '
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(126, 16)
        '
        'sbLabel1
        '
        Me.sbLabel1.AutoSize = False
        Me.sbLabel1.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.sbLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.sbLabel1.Name = "sbLabel1"
        Me.sbLabel1.Size = New System.Drawing.Size(126, 17)
        Me.sbLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sbLabel2
        '
        Me.sbLabel2.AutoSize = False
        Me.sbLabel2.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.sbLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.sbLabel2.Name = "sbLabel2"
        Me.sbLabel2.Size = New System.Drawing.Size(126, 17)
        Me.sbLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sbLabelMain
        '
        Me.sbLabelMain.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.sbLabelMain.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.sbLabelMain.Name = "sbLabelMain"
        Me.sbLabelMain.Size = New System.Drawing.Size(203, 17)
        Me.sbLabelMain.Spring = True
        Me.sbLabelMain.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SC1
        '
        Me.SC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC1.Location = New System.Drawing.Point(0, 39)
        Me.SC1.Name = "SC1"
        '
        'SC1.Panel1
        '
        Me.SC1.Panel1.Controls.Add(Me.SC2)
        '
        'SC1.Panel2
        '
        Me.SC1.Panel2.Controls.Add(Me.TableLayoutPanel4)
        Me.SC1.Size = New System.Drawing.Size(598, 345)
        Me.SC1.SplitterDistance = 427
        Me.SC1.TabIndex = 1
        '
        'SC2
        '
        Me.SC2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC2.Location = New System.Drawing.Point(0, 0)
        Me.SC2.Name = "SC2"
        Me.SC2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SC2.Panel1
        '
        Me.SC2.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.SC2.Panel1MinSize = 38
        '
        'SC2.Panel2
        '
        Me.SC2.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.SC2.Size = New System.Drawing.Size(427, 345)
        Me.SC2.SplitterDistance = 201
        Me.SC2.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblPath, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ctlWMP, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LV, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(427, 201)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPath.Location = New System.Drawing.Point(0, 0)
        Me.lblPath.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(427, 20)
        Me.lblPath.TabIndex = 2
        Me.lblPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPath.UseMnemonic = False
        '
        'ctlWMP
        '
        Me.ctlWMP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlWMP.Enabled = True
        Me.ctlWMP.Location = New System.Drawing.Point(0, 113)
        Me.ctlWMP.Margin = New System.Windows.Forms.Padding(0)
        Me.ctlWMP.Name = "ctlWMP"
        Me.ctlWMP.OcxState = CType(resources.GetObject("ctlWMP.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ctlWMP.Size = New System.Drawing.Size(427, 88)
        Me.ctlWMP.TabIndex = 1
        '
        'LV
        '
        Me.LV.AllowColumnReorder = True
        Me.LV.AllowDrop = True
        Me.LV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmFilename, Me.clmSize, Me.clmDatetime, Me.clmLVTitle, Me.clmLVArtist, Me.clmLVAlbum, Me.clmLVTrack, Me.clmLVLyricsFilePath, Me.clmLVArtistKeyword})
        Me.LV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LV.FullRowSelect = True
        Me.LV.GridLines = True
        Me.LV.HideSelection = False
        Me.LV.Location = New System.Drawing.Point(0, 20)
        Me.LV.Margin = New System.Windows.Forms.Padding(0)
        Me.LV.MultiSelect = False
        Me.LV.Name = "LV"
        Me.LV.ShowGroups = False
        Me.LV.Size = New System.Drawing.Size(427, 93)
        Me.LV.SmallImageList = Me.ImageList16
        Me.LV.TabIndex = 0
        Me.LV.UseCompatibleStateImageBehavior = False
        Me.LV.View = System.Windows.Forms.View.Details
        '
        'clmFilename
        '
        Me.clmFilename.Text = "FileName"
        Me.clmFilename.Width = 250
        '
        'clmSize
        '
        Me.clmSize.DisplayIndex = 7
        Me.clmSize.Text = "Size"
        Me.clmSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clmSize.Width = 80
        '
        'clmDatetime
        '
        Me.clmDatetime.DisplayIndex = 8
        Me.clmDatetime.Text = "DateTime"
        Me.clmDatetime.Width = 120
        '
        'clmLVTitle
        '
        Me.clmLVTitle.DisplayIndex = 1
        Me.clmLVTitle.Text = "Title"
        Me.clmLVTitle.Width = 100
        '
        'clmLVArtist
        '
        Me.clmLVArtist.DisplayIndex = 2
        Me.clmLVArtist.Text = "Artist"
        Me.clmLVArtist.Width = 100
        '
        'clmLVAlbum
        '
        Me.clmLVAlbum.DisplayIndex = 4
        Me.clmLVAlbum.Text = "Album"
        Me.clmLVAlbum.Width = 100
        '
        'clmLVTrack
        '
        Me.clmLVTrack.DisplayIndex = 5
        Me.clmLVTrack.Text = "Track"
        Me.clmLVTrack.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clmLVTrack.Width = 50
        '
        'clmLVLyricsFilePath
        '
        Me.clmLVLyricsFilePath.DisplayIndex = 6
        Me.clmLVLyricsFilePath.Text = "LyricsFile"
        Me.clmLVLyricsFilePath.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clmLVLyricsFilePath.Width = 0
        '
        'clmLVArtistKeyword
        '
        Me.clmLVArtistKeyword.DisplayIndex = 3
        Me.clmLVArtistKeyword.Text = "Artist(SearchKeyword)"
        Me.clmLVArtistKeyword.Width = 100
        '
        'ImageList16
        '
        Me.ImageList16.ImageStream = CType(resources.GetObject("ImageList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList16.Images.SetKeyName(0, "file16")
        Me.ImageList16.Images.SetKeyName(1, "text16")
        Me.ImageList16.Images.SetKeyName(2, "uslt16")
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TLP, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LVLyrics, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(427, 140)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'TLP
        '
        Me.TLP.BackColor = System.Drawing.SystemColors.Control
        Me.TLP.ColumnCount = 6
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TLP.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TLP.Controls.Add(Me.Label1, 0, 0)
        Me.TLP.Controls.Add(Me.Label2, 0, 1)
        Me.TLP.Controls.Add(Me.txtTitle, 1, 0)
        Me.TLP.Controls.Add(Me.txtArtist, 1, 1)
        Me.TLP.Controls.Add(Me.cmdCutTitle, 2, 0)
        Me.TLP.Controls.Add(Me.cmdCutArtist, 2, 1)
        Me.TLP.Controls.Add(Me.cmdSearch, 3, 0)
        Me.TLP.Controls.Add(Me.PicLogo, 5, 0)
        Me.TLP.Controls.Add(Me.TableLayoutPanel3, 4, 0)
        Me.TLP.Dock = System.Windows.Forms.DockStyle.Top
        Me.TLP.Location = New System.Drawing.Point(0, 0)
        Me.TLP.Margin = New System.Windows.Forms.Padding(0)
        Me.TLP.Name = "TLP"
        Me.TLP.RowCount = 2
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TLP.Size = New System.Drawing.Size(427, 60)
        Me.TLP.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Title:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(0, 30)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 30)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Artist:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTitle.Location = New System.Drawing.Point(50, 5)
        Me.txtTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(202, 20)
        Me.txtTitle.TabIndex = 2
        '
        'txtArtist
        '
        Me.txtArtist.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtArtist.Location = New System.Drawing.Point(50, 35)
        Me.txtArtist.Margin = New System.Windows.Forms.Padding(0)
        Me.txtArtist.Name = "txtArtist"
        Me.txtArtist.Size = New System.Drawing.Size(202, 19)
        Me.txtArtist.TabIndex = 3
        '
        'cmdCutTitle
        '
        Me.cmdCutTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCutTitle.Image = My.Resources.Resources.cut16
        Me.cmdCutTitle.Location = New System.Drawing.Point(252, 0)
        Me.cmdCutTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdCutTitle.Name = "cmdCutTitle"
        Me.cmdCutTitle.Size = New System.Drawing.Size(30, 30)
        Me.cmdCutTitle.TabIndex = 4
        Me.ToolTip.SetToolTip(Me.cmdCutTitle, "選択部分のカット／" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "付帯情報のカット（タイトル）")
        Me.cmdCutTitle.UseVisualStyleBackColor = True
        '
        'cmdCutArtist
        '
        Me.cmdCutArtist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCutArtist.Image = My.Resources.Resources.cut16
        Me.cmdCutArtist.Location = New System.Drawing.Point(252, 30)
        Me.cmdCutArtist.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdCutArtist.Name = "cmdCutArtist"
        Me.cmdCutArtist.Size = New System.Drawing.Size(30, 30)
        Me.cmdCutArtist.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.cmdCutArtist, "選択部分のカット／" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "付帯情報のカット（アーティスト）")
        Me.cmdCutArtist.UseVisualStyleBackColor = True
        '
        'cmdSearch
        '
        Me.cmdSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSearch.Image = My.Resources.Resources.netsearch
        Me.cmdSearch.Location = New System.Drawing.Point(282, 0)
        Me.cmdSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSearch.Name = "cmdSearch"
        Me.TLP.SetRowSpan(Me.cmdSearch, 2)
        Me.cmdSearch.Size = New System.Drawing.Size(60, 60)
        Me.cmdSearch.TabIndex = 6
        Me.ToolTip.SetToolTip(Me.cmdSearch, "歌詞の検索/停止")
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'PicLogo
        '
        Me.PicLogo.BackColor = System.Drawing.Color.Black
        Me.PicLogo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicLogo.Image = My.Resources.Resources.Cassini
        Me.PicLogo.Location = New System.Drawing.Point(367, 0)
        Me.PicLogo.Margin = New System.Windows.Forms.Padding(0)
        Me.PicLogo.Name = "PicLogo"
        Me.TLP.SetRowSpan(Me.PicLogo, 2)
        Me.PicLogo.Size = New System.Drawing.Size(60, 60)
        Me.PicLogo.TabIndex = 8
        Me.PicLogo.TabStop = False
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.cmdSkipThisSearch, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdSkipThisSong, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.cmdSpecialSearch, 0, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(342, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TLP.SetRowSpan(Me.TableLayoutPanel3, 2)
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(25, 60)
        Me.TableLayoutPanel3.TabIndex = 9
        '
        'cmdSkipThisSearch
        '
        Me.cmdSkipThisSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSkipThisSearch.Enabled = False
        Me.cmdSkipThisSearch.Image = My.Resources.Resources.skip1
        Me.cmdSkipThisSearch.Location = New System.Drawing.Point(0, 0)
        Me.cmdSkipThisSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSkipThisSearch.Name = "cmdSkipThisSearch"
        Me.cmdSkipThisSearch.Size = New System.Drawing.Size(25, 20)
        Me.cmdSkipThisSearch.TabIndex = 0
        Me.ToolTip.SetToolTip(Me.cmdSkipThisSearch, "この検索をスキップ")
        Me.cmdSkipThisSearch.UseVisualStyleBackColor = True
        '
        'cmdSkipThisSong
        '
        Me.cmdSkipThisSong.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSkipThisSong.Enabled = False
        Me.cmdSkipThisSong.Image = My.Resources.Resources.skip2
        Me.cmdSkipThisSong.Location = New System.Drawing.Point(0, 20)
        Me.cmdSkipThisSong.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSkipThisSong.Name = "cmdSkipThisSong"
        Me.cmdSkipThisSong.Size = New System.Drawing.Size(25, 20)
        Me.cmdSkipThisSong.TabIndex = 1
        Me.ToolTip.SetToolTip(Me.cmdSkipThisSong, "この曲をスキップ")
        Me.cmdSkipThisSong.UseVisualStyleBackColor = True
        '
        'cmdSpecialSearch
        '
        Me.cmdSpecialSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSpecialSearch.Image = My.Resources.Resources.search2_16
        Me.cmdSpecialSearch.Location = New System.Drawing.Point(0, 40)
        Me.cmdSpecialSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSpecialSearch.Name = "cmdSpecialSearch"
        Me.cmdSpecialSearch.Size = New System.Drawing.Size(25, 20)
        Me.cmdSpecialSearch.TabIndex = 2
        Me.ToolTip.SetToolTip(Me.cmdSpecialSearch, "特殊検索")
        Me.cmdSpecialSearch.UseVisualStyleBackColor = True
        '
        'LVLyrics
        '
        Me.LVLyrics.BackColor = System.Drawing.SystemColors.Window
        Me.LVLyrics.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmNo, Me.clmTitle, Me.clmArtist, Me.clmLyrics, Me.clmSite, Me.clmLunk, Me.clmLyricsUrl})
        Me.LVLyrics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVLyrics.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LVLyrics.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LVLyrics.FullRowSelect = True
        Me.LVLyrics.GridLines = True
        Me.LVLyrics.HideSelection = False
        Me.LVLyrics.Location = New System.Drawing.Point(0, 60)
        Me.LVLyrics.Margin = New System.Windows.Forms.Padding(0)
        Me.LVLyrics.Name = "LVLyrics"
        Me.LVLyrics.Size = New System.Drawing.Size(427, 80)
        Me.LVLyrics.TabIndex = 6
        Me.LVLyrics.UseCompatibleStateImageBehavior = False
        Me.LVLyrics.View = System.Windows.Forms.View.Details
        '
        'clmNo
        '
        Me.clmNo.Text = "No"
        Me.clmNo.Width = 40
        '
        'clmTitle
        '
        Me.clmTitle.Text = "Title"
        Me.clmTitle.Width = 150
        '
        'clmArtist
        '
        Me.clmArtist.Text = "Artist"
        Me.clmArtist.Width = 162
        '
        'clmLyrics
        '
        Me.clmLyrics.Text = "Lyrics"
        Me.clmLyrics.Width = 150
        '
        'clmSite
        '
        Me.clmSite.Text = "Site"
        '
        'clmLunk
        '
        Me.clmLunk.Text = "Rank"
        Me.clmLunk.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'clmLyricsUrl
        '
        Me.clmLyricsUrl.Text = "URL"
        Me.clmLyricsUrl.Width = 0
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.BackColor = System.Drawing.SystemColors.Control
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel7, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.SC4, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(167, 345)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.BackColor = System.Drawing.SystemColors.Control
        Me.TableLayoutPanel7.ColumnCount = 4
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.lblTxtFileName, 2, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.chkEditLyrics, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.PicBitIcon, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.chkExpand, 3, 0)
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel7.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(104, 20)
        Me.TableLayoutPanel7.TabIndex = 6
        '
        'lblTxtFileName
        '
        Me.lblTxtFileName.BackColor = System.Drawing.SystemColors.Control
        Me.lblTxtFileName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTxtFileName.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTxtFileName.ImageKey = "(なし)"
        Me.lblTxtFileName.Location = New System.Drawing.Point(40, 0)
        Me.lblTxtFileName.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTxtFileName.Name = "lblTxtFileName"
        Me.lblTxtFileName.Size = New System.Drawing.Size(100, 20)
        Me.lblTxtFileName.TabIndex = 7
        Me.lblTxtFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTxtFileName.UseMnemonic = False
        '
        'chkEditLyrics
        '
        Me.chkEditLyrics.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkEditLyrics.AutoSize = True
        Me.chkEditLyrics.Checked = True
        Me.chkEditLyrics.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEditLyrics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkEditLyrics.Location = New System.Drawing.Point(0, 0)
        Me.chkEditLyrics.Margin = New System.Windows.Forms.Padding(0)
        Me.chkEditLyrics.Name = "chkEditLyrics"
        Me.chkEditLyrics.Size = New System.Drawing.Size(20, 20)
        Me.chkEditLyrics.TabIndex = 5
        Me.ToolTip.SetToolTip(Me.chkEditLyrics, "編集・閲覧切り替え")
        Me.chkEditLyrics.UseVisualStyleBackColor = True
        '
        'PicBitIcon
        '
        Me.PicBitIcon.Location = New System.Drawing.Point(22, 2)
        Me.PicBitIcon.Margin = New System.Windows.Forms.Padding(2)
        Me.PicBitIcon.Name = "PicBitIcon"
        Me.PicBitIcon.Size = New System.Drawing.Size(16, 16)
        Me.PicBitIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicBitIcon.TabIndex = 6
        Me.PicBitIcon.TabStop = False
        '
        'chkExpand
        '
        Me.chkExpand.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkExpand.AutoSize = True
        Me.chkExpand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkExpand.Image = My.Resources.Resources.side_expand
        Me.chkExpand.Location = New System.Drawing.Point(140, 0)
        Me.chkExpand.Margin = New System.Windows.Forms.Padding(0)
        Me.chkExpand.Name = "chkExpand"
        Me.chkExpand.Size = New System.Drawing.Size(22, 20)
        Me.chkExpand.TabIndex = 8
        Me.ToolTip.SetToolTip(Me.chkExpand, "歌詞表示最大化")
        Me.chkExpand.UseVisualStyleBackColor = True
        '
        'SC4
        '
        Me.SC4.BackColor = System.Drawing.Color.White
        Me.SC4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC4.Location = New System.Drawing.Point(0, 20)
        Me.SC4.Margin = New System.Windows.Forms.Padding(0)
        Me.SC4.Name = "SC4"
        Me.SC4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SC4.Panel1
        '
        Me.SC4.Panel1.Controls.Add(Me.SC3)
        '
        'SC4.Panel2
        '
        Me.SC4.Panel2.Controls.Add(Me.picPreview)
        Me.SC4.Size = New System.Drawing.Size(167, 325)
        Me.SC4.SplitterDistance = 168
        Me.SC4.TabIndex = 7
        '
        'SC3
        '
        Me.SC3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC3.Location = New System.Drawing.Point(0, 0)
        Me.SC3.Margin = New System.Windows.Forms.Padding(0)
        Me.SC3.Name = "SC3"
        '
        'SC3.Panel1
        '
        Me.SC3.Panel1.Controls.Add(Me.txtLyrics)
        Me.SC3.Panel1MinSize = 0
        '
        'SC3.Panel2
        '
        Me.SC3.Panel2.Controls.Add(Me.pnlLyricsViewBase)
        Me.SC3.Panel2MinSize = 0
        Me.SC3.Size = New System.Drawing.Size(167, 168)
        Me.SC3.SplitterDistance = 62
        Me.SC3.SplitterWidth = 1
        Me.SC3.TabIndex = 7
        '
        'txtLyrics
        '
        Me.txtLyrics.AllowDrop = True
        Me.txtLyrics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLyrics.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtLyrics.Location = New System.Drawing.Point(0, 0)
        Me.txtLyrics.Margin = New System.Windows.Forms.Padding(0)
        Me.txtLyrics.Multiline = True
        Me.txtLyrics.Name = "txtLyrics"
        Me.txtLyrics.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLyrics.Size = New System.Drawing.Size(62, 168)
        Me.txtLyrics.TabIndex = 7
        Me.txtLyrics.WordWrap = False
        '
        'pnlLyricsViewBase
        '
        Me.pnlLyricsViewBase.Controls.Add(Me.lblLyricsTest)
        Me.pnlLyricsViewBase.Controls.Add(Me.pnlLyricsView)
        Me.pnlLyricsViewBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLyricsViewBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlLyricsViewBase.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLyricsViewBase.Name = "pnlLyricsViewBase"
        Me.pnlLyricsViewBase.Size = New System.Drawing.Size(104, 168)
        Me.pnlLyricsViewBase.TabIndex = 0
        '
        'lblLyricsTest
        '
        Me.lblLyricsTest.AutoSize = True
        Me.lblLyricsTest.Location = New System.Drawing.Point(10, 16)
        Me.lblLyricsTest.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLyricsTest.Name = "lblLyricsTest"
        Me.lblLyricsTest.Size = New System.Drawing.Size(71, 17)
        Me.lblLyricsTest.TabIndex = 1
        Me.lblLyricsTest.Text = "lblLyricsTest"
        Me.lblLyricsTest.UseCompatibleTextRendering = True
        Me.lblLyricsTest.UseMnemonic = False
        Me.lblLyricsTest.Visible = False
        '
        'pnlLyricsView
        '
        Me.pnlLyricsView.Location = New System.Drawing.Point(10, 55)
        Me.pnlLyricsView.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlLyricsView.Name = "pnlLyricsView"
        Me.pnlLyricsView.Size = New System.Drawing.Size(44, 55)
        Me.pnlLyricsView.TabIndex = 0
        '
        'picPreview
        '
        Me.picPreview.BackColor = System.Drawing.Color.White
        Me.picPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPreview.InitialImage = My.Resources.Resources.loader
        Me.picPreview.Location = New System.Drawing.Point(0, 0)
        Me.picPreview.Margin = New System.Windows.Forms.Padding(0)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(167, 153)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview.TabIndex = 0
        Me.picPreview.TabStop = False
        '
        'conMenu2
        '
        Me.conMenu2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnGetCassini, Me.mnGetCassiniCharType, Me.mnGetIE, Me.tss2_1, Me.mnLVLyricsSave, Me.mnLVLyricsSaveAll, Me.mnLVLyricsSelectRank, Me.mnLVLyricsMultiSelect, Me.tss2_2, Me.mnClearLyrics, Me.tss2_3, Me.mnLVLyricsOption})
        Me.conMenu2.Name = "conMenu2"
        Me.conMenu2.Size = New System.Drawing.Size(233, 220)
        '
        'mnGetCassini
        '
        Me.mnGetCassini.Image = My.Resources.Resources.cassini16
        Me.mnGetCassini.Name = "mnGetCassini"
        Me.mnGetCassini.Size = New System.Drawing.Size(232, 22)
        Me.mnGetCassini.Text = "Cassiniで取得表示"
        '
        'mnGetCassiniCharType
        '
        Me.mnGetCassiniCharType.Image = My.Resources.Resources.cassini16
        Me.mnGetCassiniCharType.Name = "mnGetCassiniCharType"
        Me.mnGetCassiniCharType.Size = New System.Drawing.Size(232, 22)
        Me.mnGetCassiniCharType.Text = "文字コード指定取得"
        '
        'mnGetIE
        '
        Me.mnGetIE.Image = CType(resources.GetObject("mnGetIE.Image"), System.Drawing.Image)
        Me.mnGetIE.Name = "mnGetIE"
        Me.mnGetIE.Size = New System.Drawing.Size(232, 22)
        Me.mnGetIE.Text = "ブラウザで表示"
        '
        'tss2_1
        '
        Me.tss2_1.Name = "tss2_1"
        Me.tss2_1.Size = New System.Drawing.Size(229, 6)
        '
        'mnLVLyricsSave
        '
        Me.mnLVLyricsSave.Image = My.Resources.Resources.save16
        Me.mnLVLyricsSave.Name = "mnLVLyricsSave"
        Me.mnLVLyricsSave.Size = New System.Drawing.Size(232, 22)
        Me.mnLVLyricsSave.Text = "選択を取得＆保存する"
        '
        'mnLVLyricsSaveAll
        '
        Me.mnLVLyricsSaveAll.Enabled = False
        Me.mnLVLyricsSaveAll.Image = CType(resources.GetObject("mnLVLyricsSaveAll.Image"), System.Drawing.Image)
        Me.mnLVLyricsSaveAll.Name = "mnLVLyricsSaveAll"
        Me.mnLVLyricsSaveAll.Size = New System.Drawing.Size(232, 22)
        Me.mnLVLyricsSaveAll.Text = "全てを連番で取得＆保存する"
        '
        'mnLVLyricsSelectRank
        '
        Me.mnLVLyricsSelectRank.Name = "mnLVLyricsSelectRank"
        Me.mnLVLyricsSelectRank.Size = New System.Drawing.Size(232, 22)
        Me.mnLVLyricsSelectRank.Text = "ランクごとに選択する"
        '
        'mnLVLyricsMultiSelect
        '
        Me.mnLVLyricsMultiSelect.CheckOnClick = True
        Me.mnLVLyricsMultiSelect.Name = "mnLVLyricsMultiSelect"
        Me.mnLVLyricsMultiSelect.Size = New System.Drawing.Size(232, 22)
        Me.mnLVLyricsMultiSelect.Text = "複数選択モード"
        '
        'tss2_2
        '
        Me.tss2_2.Name = "tss2_2"
        Me.tss2_2.Size = New System.Drawing.Size(229, 6)
        '
        'mnClearLyrics
        '
        Me.mnClearLyrics.Image = My.Resources.Resources.clear16
        Me.mnClearLyrics.Name = "mnClearLyrics"
        Me.mnClearLyrics.Size = New System.Drawing.Size(232, 22)
        Me.mnClearLyrics.Text = "リストをクリア"
        '
        'tss2_3
        '
        Me.tss2_3.Name = "tss2_3"
        Me.tss2_3.Size = New System.Drawing.Size(229, 6)
        '
        'mnLVLyricsOption
        '
        Me.mnLVLyricsOption.Image = My.Resources.Resources.settins16
        Me.mnLVLyricsOption.Name = "mnLVLyricsOption"
        Me.mnLVLyricsOption.Size = New System.Drawing.Size(232, 22)
        Me.mnLVLyricsOption.Text = "取得オプション..."
        '
        'conMenu
        '
        Me.conMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSearch, Me.mnPlay, Me.mnPlay2, Me.mnFileProperty, Me.mnOutputPlayList, Me.mnEditor, Me.mnReload, Me.ToolStripSeparator5, Me.mnAllAutoMode, Me.mnAllAutoMode2, Me.ToolStripMenuItem1, Me.mnCopyLyrics, Me.mnPasteLyrics, Me.ToolStripSeparator12, Me.mnChangeArtist, Me.ToolStripSeparator14, Me.mnExtract, Me.mnMultiSelect, Me.ToolStripSeparator6, Me.mnDeleteLyrics, Me.mnRemoveFileFromLV, Me.ToolStripSeparator10, Me.mnMultiSelectMode})
        Me.conMenu.Name = "conMenu"
        Me.conMenu.ShowCheckMargin = True
        Me.conMenu.ShowItemToolTips = False
        Me.conMenu.Size = New System.Drawing.Size(291, 414)
        '
        'mnSearch
        '
        Me.mnSearch.Image = My.Resources.Resources.netsearch16
        Me.mnSearch.Name = "mnSearch"
        Me.mnSearch.Size = New System.Drawing.Size(290, 22)
        Me.mnSearch.Text = "歌詞を検索する"
        '
        'mnPlay
        '
        Me.mnPlay.Image = My.Resources.Resources.play16
        Me.mnPlay.Name = "mnPlay"
        Me.mnPlay.Size = New System.Drawing.Size(290, 22)
        Me.mnPlay.Text = "曲を演奏する(内蔵MediaPlayer)"
        '
        'mnPlay2
        '
        Me.mnPlay2.Image = My.Resources.Resources.play2_16
        Me.mnPlay2.Name = "mnPlay2"
        Me.mnPlay2.Size = New System.Drawing.Size(290, 22)
        Me.mnPlay2.Text = "曲を演奏する(標準プレイヤー)"
        '
        'mnFileProperty
        '
        Me.mnFileProperty.Image = My.Resources.Resources.property16
        Me.mnFileProperty.Name = "mnFileProperty"
        Me.mnFileProperty.Size = New System.Drawing.Size(290, 22)
        Me.mnFileProperty.Text = "曲ファイルのプロパティ"
        '
        'mnOutputPlayList
        '
        Me.mnOutputPlayList.Image = My.Resources.Resources.save16
        Me.mnOutputPlayList.Name = "mnOutputPlayList"
        Me.mnOutputPlayList.Size = New System.Drawing.Size(290, 22)
        Me.mnOutputPlayList.Text = "プレイリストに保存する"
        '
        'mnEditor
        '
        Me.mnEditor.Image = My.Resources.Resources.table16
        Me.mnEditor.Name = "mnEditor"
        Me.mnEditor.Size = New System.Drawing.Size(290, 22)
        Me.mnEditor.Text = "外部タグエディタへ送る"
        '
        'mnReload
        '
        Me.mnReload.Image = My.Resources.Resources.reload16
        Me.mnReload.Name = "mnReload"
        Me.mnReload.Size = New System.Drawing.Size(290, 22)
        Me.mnReload.Text = "曲ファイル情報を再読込する"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(287, 6)
        '
        'mnAllAutoMode
        '
        Me.mnAllAutoMode.Image = My.Resources.Resources.AllSearch16
        Me.mnAllAutoMode.Name = "mnAllAutoMode"
        Me.mnAllAutoMode.Size = New System.Drawing.Size(290, 22)
        Me.mnAllAutoMode.Text = "全自動モード開始"
        '
        'mnAllAutoMode2
        '
        Me.mnAllAutoMode2.Image = My.Resources.Resources.AllSearch16
        Me.mnAllAutoMode2.Name = "mnAllAutoMode2"
        Me.mnAllAutoMode2.Size = New System.Drawing.Size(290, 22)
        Me.mnAllAutoMode2.Text = "この曲から全自動モード開始"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(287, 6)
        '
        'mnCopyLyrics
        '
        Me.mnCopyLyrics.Image = My.Resources.Resources.copy16
        Me.mnCopyLyrics.Name = "mnCopyLyrics"
        Me.mnCopyLyrics.Size = New System.Drawing.Size(290, 22)
        Me.mnCopyLyrics.Text = "歌詞をクリップボードへ送る"
        '
        'mnPasteLyrics
        '
        Me.mnPasteLyrics.Image = My.Resources.Resources.paste16
        Me.mnPasteLyrics.Name = "mnPasteLyrics"
        Me.mnPasteLyrics.Size = New System.Drawing.Size(290, 22)
        Me.mnPasteLyrics.Text = "クリップボードから歌詞保存"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(287, 6)
        '
        'mnChangeArtist
        '
        Me.mnChangeArtist.Image = My.Resources.Resources.Artist16
        Me.mnChangeArtist.Name = "mnChangeArtist"
        Me.mnChangeArtist.Size = New System.Drawing.Size(290, 22)
        Me.mnChangeArtist.Text = "アーティスト検索文字列の一括変更"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(287, 6)
        '
        'mnExtract
        '
        Me.mnExtract.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnExtractNoLyricsOnly, Me.mnExtractAllLyricsOnly, Me.mnExtractTextLyricsOnly, Me.mnExtractUSLTLyricsOnly})
        Me.mnExtract.Image = CType(resources.GetObject("mnExtract.Image"), System.Drawing.Image)
        Me.mnExtract.Name = "mnExtract"
        Me.mnExtract.Size = New System.Drawing.Size(290, 22)
        Me.mnExtract.Text = "ファイルの抽出"
        '
        'mnExtractNoLyricsOnly
        '
        Me.mnExtractNoLyricsOnly.Image = CType(resources.GetObject("mnExtractNoLyricsOnly.Image"), System.Drawing.Image)
        Me.mnExtractNoLyricsOnly.Name = "mnExtractNoLyricsOnly"
        Me.mnExtractNoLyricsOnly.Size = New System.Drawing.Size(220, 22)
        Me.mnExtractNoLyricsOnly.Text = "歌詞なしファイル"
        '
        'mnExtractAllLyricsOnly
        '
        Me.mnExtractAllLyricsOnly.Image = CType(resources.GetObject("mnExtractAllLyricsOnly.Image"), System.Drawing.Image)
        Me.mnExtractAllLyricsOnly.Name = "mnExtractAllLyricsOnly"
        Me.mnExtractAllLyricsOnly.Size = New System.Drawing.Size(220, 22)
        Me.mnExtractAllLyricsOnly.Text = "すべての歌詞付きファイル"
        '
        'mnExtractTextLyricsOnly
        '
        Me.mnExtractTextLyricsOnly.Image = CType(resources.GetObject("mnExtractTextLyricsOnly.Image"), System.Drawing.Image)
        Me.mnExtractTextLyricsOnly.Name = "mnExtractTextLyricsOnly"
        Me.mnExtractTextLyricsOnly.Size = New System.Drawing.Size(220, 22)
        Me.mnExtractTextLyricsOnly.Text = "歌詞テキスト付きファイル"
        '
        'mnExtractUSLTLyricsOnly
        '
        Me.mnExtractUSLTLyricsOnly.Image = CType(resources.GetObject("mnExtractUSLTLyricsOnly.Image"), System.Drawing.Image)
        Me.mnExtractUSLTLyricsOnly.Name = "mnExtractUSLTLyricsOnly"
        Me.mnExtractUSLTLyricsOnly.Size = New System.Drawing.Size(220, 22)
        Me.mnExtractUSLTLyricsOnly.Text = "内蔵歌詞付きファイル"
        '
        'mnMultiSelect
        '
        Me.mnMultiSelect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnMultiSelectNoLyricsOnly, Me.mnMultiSelectAllLyricsOnly, Me.mnMultiSelectTextLyricsOnly, Me.mnMultiSelectUSLTLyricsOnly, Me.ToolStripSeparator11, Me.mnMultiSelectAll, Me.mnMultiSelectNone, Me.mnMultiSelectInverse})
        Me.mnMultiSelect.Image = CType(resources.GetObject("mnMultiSelect.Image"), System.Drawing.Image)
        Me.mnMultiSelect.Name = "mnMultiSelect"
        Me.mnMultiSelect.Size = New System.Drawing.Size(290, 22)
        Me.mnMultiSelect.Text = "ファイルの選択"
        '
        'mnMultiSelectNoLyricsOnly
        '
        Me.mnMultiSelectNoLyricsOnly.Image = CType(resources.GetObject("mnMultiSelectNoLyricsOnly.Image"), System.Drawing.Image)
        Me.mnMultiSelectNoLyricsOnly.Name = "mnMultiSelectNoLyricsOnly"
        Me.mnMultiSelectNoLyricsOnly.Size = New System.Drawing.Size(220, 22)
        Me.mnMultiSelectNoLyricsOnly.Text = "歌詞なしファイル"
        '
        'mnMultiSelectAllLyricsOnly
        '
        Me.mnMultiSelectAllLyricsOnly.Image = CType(resources.GetObject("mnMultiSelectAllLyricsOnly.Image"), System.Drawing.Image)
        Me.mnMultiSelectAllLyricsOnly.Name = "mnMultiSelectAllLyricsOnly"
        Me.mnMultiSelectAllLyricsOnly.Size = New System.Drawing.Size(220, 22)
        Me.mnMultiSelectAllLyricsOnly.Text = "すべての歌詞付きファイル"
        '
        'mnMultiSelectTextLyricsOnly
        '
        Me.mnMultiSelectTextLyricsOnly.Image = CType(resources.GetObject("mnMultiSelectTextLyricsOnly.Image"), System.Drawing.Image)
        Me.mnMultiSelectTextLyricsOnly.Name = "mnMultiSelectTextLyricsOnly"
        Me.mnMultiSelectTextLyricsOnly.Size = New System.Drawing.Size(220, 22)
        Me.mnMultiSelectTextLyricsOnly.Text = "歌詞テキスト付きファイル"
        '
        'mnMultiSelectUSLTLyricsOnly
        '
        Me.mnMultiSelectUSLTLyricsOnly.Image = CType(resources.GetObject("mnMultiSelectUSLTLyricsOnly.Image"), System.Drawing.Image)
        Me.mnMultiSelectUSLTLyricsOnly.Name = "mnMultiSelectUSLTLyricsOnly"
        Me.mnMultiSelectUSLTLyricsOnly.Size = New System.Drawing.Size(220, 22)
        Me.mnMultiSelectUSLTLyricsOnly.Text = "内蔵歌詞付きファイル"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(217, 6)
        '
        'mnMultiSelectAll
        '
        Me.mnMultiSelectAll.Name = "mnMultiSelectAll"
        Me.mnMultiSelectAll.Size = New System.Drawing.Size(220, 22)
        Me.mnMultiSelectAll.Text = "すべてを選択"
        '
        'mnMultiSelectNone
        '
        Me.mnMultiSelectNone.Name = "mnMultiSelectNone"
        Me.mnMultiSelectNone.Size = New System.Drawing.Size(220, 22)
        Me.mnMultiSelectNone.Text = "すべてを選択解除"
        '
        'mnMultiSelectInverse
        '
        Me.mnMultiSelectInverse.Name = "mnMultiSelectInverse"
        Me.mnMultiSelectInverse.Size = New System.Drawing.Size(220, 22)
        Me.mnMultiSelectInverse.Text = "選択の反転"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(287, 6)
        '
        'mnDeleteLyrics
        '
        Me.mnDeleteLyrics.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnDeleteTextLyrics, Me.mnDeleteUSLTLyrics})
        Me.mnDeleteLyrics.Image = My.Resources.Resources.delete16
        Me.mnDeleteLyrics.Name = "mnDeleteLyrics"
        Me.mnDeleteLyrics.Size = New System.Drawing.Size(290, 22)
        Me.mnDeleteLyrics.Text = "歌詞を削除する"
        '
        'mnDeleteTextLyrics
        '
        Me.mnDeleteTextLyrics.Image = CType(resources.GetObject("mnDeleteTextLyrics.Image"), System.Drawing.Image)
        Me.mnDeleteTextLyrics.Name = "mnDeleteTextLyrics"
        Me.mnDeleteTextLyrics.Size = New System.Drawing.Size(232, 22)
        Me.mnDeleteTextLyrics.Text = "歌詞テキストファイルを削除"
        '
        'mnDeleteUSLTLyrics
        '
        Me.mnDeleteUSLTLyrics.Image = CType(resources.GetObject("mnDeleteUSLTLyrics.Image"), System.Drawing.Image)
        Me.mnDeleteUSLTLyrics.Name = "mnDeleteUSLTLyrics"
        Me.mnDeleteUSLTLyrics.Size = New System.Drawing.Size(232, 22)
        Me.mnDeleteUSLTLyrics.Text = "内蔵歌詞を削除"
        '
        'mnRemoveFileFromLV
        '
        Me.mnRemoveFileFromLV.Image = CType(resources.GetObject("mnRemoveFileFromLV.Image"), System.Drawing.Image)
        Me.mnRemoveFileFromLV.Name = "mnRemoveFileFromLV"
        Me.mnRemoveFileFromLV.Size = New System.Drawing.Size(290, 22)
        Me.mnRemoveFileFromLV.Text = "曲ファイル一覧から取り除く"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(287, 6)
        '
        'mnMultiSelectMode
        '
        Me.mnMultiSelectMode.CheckOnClick = True
        Me.mnMultiSelectMode.Image = CType(resources.GetObject("mnMultiSelectMode.Image"), System.Drawing.Image)
        Me.mnMultiSelectMode.Name = "mnMultiSelectMode"
        Me.mnMultiSelectMode.Size = New System.Drawing.Size(290, 22)
        Me.mnMultiSelectMode.Text = "複数選択モード"
        '
        'ilBitIcon
        '
        Me.ilBitIcon.ImageStream = CType(resources.GetObject("ilBitIcon.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilBitIcon.TransparentColor = System.Drawing.Color.Transparent
        Me.ilBitIcon.Images.SetKeyName(0, "bitKaraoke")
        Me.ilBitIcon.Images.SetKeyName(1, "bitNone")
        Me.ilBitIcon.Images.SetKeyName(2, "bitTagged")
        Me.ilBitIcon.Images.SetKeyName(3, "Write.ico")
        Me.ilBitIcon.Images.SetKeyName(4, "bitText")
        '
        'conFavorite
        '
        Me.conFavorite.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSelect, Me.ToolStripSeparator2, Me.mnDirectLink, Me.mnDirectLink1, Me.mnDirectLink2})
        Me.conFavorite.Name = "conFavorite"
        Me.conFavorite.Size = New System.Drawing.Size(197, 98)
        '
        'mnSelect
        '
        Me.mnSelect.DropDown = Me.conFavorite2
        Me.mnSelect.Name = "mnSelect"
        Me.mnSelect.Size = New System.Drawing.Size(196, 22)
        Me.mnSelect.Text = "利用サイト切り替え"
        '
        'conFavorite2
        '
        Me.conFavorite2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSelectMySelectSites1, Me.mnSelectMySelectSites2, Me.mnSelectMySelectSites3, Me.ToolStripSeparator9, Me.mnSelectAllJapaneseSites, Me.mnSelectAllAbroadSites, Me.mnSelectAllSites})
        Me.conFavorite2.Name = "conFavorite2"
        Me.conFavorite2.OwnerItem = Me.mnSelect
        Me.conFavorite2.ShowCheckMargin = True
        Me.conFavorite2.ShowImageMargin = False
        Me.conFavorite2.Size = New System.Drawing.Size(173, 142)
        '
        'mnSelectMySelectSites1
        '
        Me.mnSelectMySelectSites1.Name = "mnSelectMySelectSites1"
        Me.mnSelectMySelectSites1.Size = New System.Drawing.Size(172, 22)
        Me.mnSelectMySelectSites1.Text = "マイセレクト1"
        '
        'mnSelectMySelectSites2
        '
        Me.mnSelectMySelectSites2.Name = "mnSelectMySelectSites2"
        Me.mnSelectMySelectSites2.Size = New System.Drawing.Size(172, 22)
        Me.mnSelectMySelectSites2.Text = "マイセレクト2"
        '
        'mnSelectMySelectSites3
        '
        Me.mnSelectMySelectSites3.Name = "mnSelectMySelectSites3"
        Me.mnSelectMySelectSites3.Size = New System.Drawing.Size(172, 22)
        Me.mnSelectMySelectSites3.Text = "マイセレクト3"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(169, 6)
        '
        'mnSelectAllJapaneseSites
        '
        Me.mnSelectAllJapaneseSites.Name = "mnSelectAllJapaneseSites"
        Me.mnSelectAllJapaneseSites.Size = New System.Drawing.Size(172, 22)
        Me.mnSelectAllJapaneseSites.Text = "邦楽サイトすべて"
        '
        'mnSelectAllAbroadSites
        '
        Me.mnSelectAllAbroadSites.Name = "mnSelectAllAbroadSites"
        Me.mnSelectAllAbroadSites.Size = New System.Drawing.Size(172, 22)
        Me.mnSelectAllAbroadSites.Text = "洋楽サイトすべて"
        '
        'mnSelectAllSites
        '
        Me.mnSelectAllSites.Name = "mnSelectAllSites"
        Me.mnSelectAllSites.Size = New System.Drawing.Size(172, 22)
        Me.mnSelectAllSites.Text = "全サイト"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(193, 6)
        '
        'mnDirectLink
        '
        Me.mnDirectLink.Enabled = False
        Me.mnDirectLink.Name = "mnDirectLink"
        Me.mnDirectLink.Size = New System.Drawing.Size(196, 22)
        Me.mnDirectLink.Text = "トップページブラウズ"
        '
        'mnDirectLink1
        '
        Me.mnDirectLink1.Name = "mnDirectLink1"
        Me.mnDirectLink1.Size = New System.Drawing.Size(196, 22)
        Me.mnDirectLink1.Text = "邦楽サイト"
        '
        'mnDirectLink2
        '
        Me.mnDirectLink2.Name = "mnDirectLink2"
        Me.mnDirectLink2.Size = New System.Drawing.Size(196, 22)
        Me.mnDirectLink2.Text = "洋楽サイト"
        '
        'FBD
        '
        Me.FBD.ShowNewFolderButton = False
        '
        'BGW
        '
        Me.BGW.WorkerSupportsCancellation = True
        '
        'BGW2
        '
        Me.BGW2.WorkerSupportsCancellation = True
        '
        'ILFavicon
        '
        Me.ILFavicon.ImageStream = CType(resources.GetObject("ILFavicon.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILFavicon.TransparentColor = System.Drawing.Color.Transparent
        Me.ILFavicon.Images.SetKeyName(0, "astra")
        Me.ILFavicon.Images.SetKeyName(1, "eve")
        Me.ILFavicon.Images.SetKeyName(2, "goo")
        Me.ILFavicon.Images.SetKeyName(3, "jtotal")
        Me.ILFavicon.Images.SetKeyName(4, "map")
        Me.ILFavicon.Images.SetKeyName(5, "mune")
        Me.ILFavicon.Images.SetKeyName(6, "navi")
        Me.ILFavicon.Images.SetKeyName(7, "net")
        Me.ILFavicon.Images.SetKeyName(8, "sing365")
        Me.ILFavicon.Images.SetKeyName(9, "ten")
        Me.ILFavicon.Images.SetKeyName(10, "usen")
        Me.ILFavicon.Images.SetKeyName(11, "yahoo")
        Me.ILFavicon.Images.SetKeyName(12, "time")
        Me.ILFavicon.Images.SetKeyName(13, "metro")
        Me.ILFavicon.Images.SetKeyName(14, "lod")
        Me.ILFavicon.Images.SetKeyName(15, "ani")
        Me.ILFavicon.Images.SetKeyName(16, "listen")
        Me.ILFavicon.Images.SetKeyName(17, "cassini")
        Me.ILFavicon.Images.SetKeyName(18, "mania")
        Me.ILFavicon.Images.SetKeyName(19, "leo")
        Me.ILFavicon.Images.SetKeyName(20, "dark")
        Me.ILFavicon.Images.SetKeyName(21, "oldie")
        Me.ILFavicon.Images.SetKeyName(22, "az")
        Me.ILFavicon.Images.SetKeyName(23, "freak")
        Me.ILFavicon.Images.SetKeyName(24, "lnet")
        Me.ILFavicon.Images.SetKeyName(25, "ldown")
        Me.ILFavicon.Images.SetKeyName(26, "lmode")
        Me.ILFavicon.Images.SetKeyName(27, "sln")
        Me.ILFavicon.Images.SetKeyName(28, "card")
        Me.ILFavicon.Images.SetKeyName(29, "daps")
        Me.ILFavicon.Images.SetKeyName(30, "lyricz")
        Me.ILFavicon.Images.SetKeyName(31, "get")
        Me.ILFavicon.Images.SetKeyName(32, "kashizo")
        Me.ILFavicon.Images.SetKeyName(33, "bakka")
        Me.ILFavicon.Images.SetKeyName(34, "tv")
        Me.ILFavicon.Images.SetKeyName(35, "jly")
        Me.ILFavicon.Images.SetKeyName(36, "house")
        Me.ILFavicon.Images.SetKeyName(37, "lets")
        Me.ILFavicon.Images.SetKeyName(38, "ask")
        Me.ILFavicon.Images.SetKeyName(39, "slc")
        Me.ILFavicon.Images.SetKeyName(40, "mp3lyr")
        Me.ILFavicon.Images.SetKeyName(41, "l007")
        Me.ILFavicon.Images.SetKeyName(42, "lyred")
        Me.ILFavicon.Images.SetKeyName(43, "dot")
        Me.ILFavicon.Images.SetKeyName(44, "musico")
        Me.ILFavicon.Images.SetKeyName(45, "wiki")
        Me.ILFavicon.Images.SetKeyName(46, "cherry")
        Me.ILFavicon.Images.SetKeyName(47, "mobm")
        Me.ILFavicon.Images.SetKeyName(48, "hmiku")
        Me.ILFavicon.Images.SetKeyName(49, "grace")
        Me.ILFavicon.Images.SetKeyName(50, "anison")
        Me.ILFavicon.Images.SetKeyName(51, "ism")
        Me.ILFavicon.Images.SetKeyName(52, "gakki")
        Me.ILFavicon.Images.SetKeyName(53, "abc")
        Me.ILFavicon.Images.SetKeyName(54, "gyao")
        Me.ILFavicon.Images.SetKeyName(55, "jpl")
        Me.ILFavicon.Images.SetKeyName(56, "oo")
        Me.ILFavicon.Images.SetKeyName(57, "petit")
        Me.ILFavicon.Images.SetKeyName(58, "utasuki")
        Me.ILFavicon.Images.SetKeyName(59, "rockjp")
        '
        'OFD
        '
        Me.OFD.Multiselect = True
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 2
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(200, 100)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 100)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'NI
        '
        Me.NI.ContextMenuStrip = Me.conNI
        Me.NI.Text = "Cassini2"
        '
        'conNI
        '
        Me.conNI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsNIOpenWindow, Me.tsNIStopConnectMode, Me.ToolStripSeparator1, Me.tsNIStopSearching})
        Me.conNI.Name = "conNI"
        Me.conNI.ShowImageMargin = False
        Me.conNI.Size = New System.Drawing.Size(164, 76)
        '
        'tsNIOpenWindow
        '
        Me.tsNIOpenWindow.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tsNIOpenWindow.Name = "tsNIOpenWindow"
        Me.tsNIOpenWindow.Size = New System.Drawing.Size(163, 22)
        Me.tsNIOpenWindow.Text = "メインウィンドウを表示"
        '
        'tsNIStopConnectMode
        '
        Me.tsNIStopConnectMode.Name = "tsNIStopConnectMode"
        Me.tsNIStopConnectMode.Size = New System.Drawing.Size(163, 22)
        Me.tsNIStopConnectMode.Text = "連携モード終了"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(160, 6)
        '
        'tsNIStopSearching
        '
        Me.tsNIStopSearching.Name = "tsNIStopSearching"
        Me.tsNIStopSearching.Size = New System.Drawing.Size(163, 22)
        Me.tsNIStopSearching.Text = "検索停止"
        '
        'WMP2
        '
        Me.WMP2.Enabled = True
        Me.WMP2.Location = New System.Drawing.Point(390, 61)
        Me.WMP2.Margin = New System.Windows.Forms.Padding(0)
        Me.WMP2.Name = "WMP2"
        Me.WMP2.OcxState = CType(resources.GetObject("WMP2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.WMP2.Size = New System.Drawing.Size(138, 44)
        Me.WMP2.TabIndex = 9
        Me.WMP2.Visible = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 2000
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(23, 23)
        '
        'conMenu2_1
        '
        Me.conMenu2_1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnLLOptCutJTotal, Me.mnLLOptRepeatTreat, Me.mnLLOptDeleteNoInfoLine})
        Me.conMenu2_1.Name = "conMenu2_1"
        Me.conMenu2_1.ShowCheckMargin = True
        Me.conMenu2_1.ShowImageMargin = False
        Me.conMenu2_1.Size = New System.Drawing.Size(233, 70)
        '
        'mnLLOptCutJTotal
        '
        Me.mnLLOptCutJTotal.CheckOnClick = True
        Me.mnLLOptCutJTotal.Name = "mnLLOptCutJTotal"
        Me.mnLLOptCutJTotal.Size = New System.Drawing.Size(232, 22)
        Me.mnLLOptCutJTotal.Text = "コードをカット(J-Total)"
        '
        'mnLLOptRepeatTreat
        '
        Me.mnLLOptRepeatTreat.CheckOnClick = True
        Me.mnLLOptRepeatTreat.Name = "mnLLOptRepeatTreat"
        Me.mnLLOptRepeatTreat.Size = New System.Drawing.Size(232, 22)
        Me.mnLLOptRepeatTreat.Text = "くり返しを展開"
        '
        'mnLLOptDeleteNoInfoLine
        '
        Me.mnLLOptDeleteNoInfoLine.CheckOnClick = True
        Me.mnLLOptDeleteNoInfoLine.Name = "mnLLOptDeleteNoInfoLine"
        Me.mnLLOptDeleteNoInfoLine.Size = New System.Drawing.Size(232, 22)
        Me.mnLLOptDeleteNoInfoLine.Text = "情報が空の場合は行ごと削除"
        '
        'conMenu2_2
        '
        Me.conMenu2_2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnLVLyricsCharTypeUTF8, Me.mnLVLyricsCharTypeEurope})
        Me.conMenu2_2.Name = "conMenu2_2"
        Me.conMenu2_2.ShowImageMargin = False
        Me.conMenu2_2.Size = New System.Drawing.Size(119, 48)
        '
        'mnLVLyricsCharTypeUTF8
        '
        Me.mnLVLyricsCharTypeUTF8.Name = "mnLVLyricsCharTypeUTF8"
        Me.mnLVLyricsCharTypeUTF8.Size = New System.Drawing.Size(118, 22)
        Me.mnLVLyricsCharTypeUTF8.Text = "UTF-8"
        '
        'mnLVLyricsCharTypeEurope
        '
        Me.mnLVLyricsCharTypeEurope.Name = "mnLVLyricsCharTypeEurope"
        Me.mnLVLyricsCharTypeEurope.Size = New System.Drawing.Size(118, 22)
        Me.mnLVLyricsCharTypeEurope.Text = "ISO-8859-1"
        '
        'conFavorite2_1
        '
        Me.conFavorite2_1.Name = "conFavorite2_1"
        Me.conFavorite2_1.Size = New System.Drawing.Size(61, 4)
        '
        'conFavorite2_2
        '
        Me.conFavorite2_2.Name = "conFavorite2_2"
        Me.conFavorite2_2.Size = New System.Drawing.Size(61, 4)
        '
        'conPlayers
        '
        Me.conPlayers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbPlayerWMP, Me.tbPlayeriTunes, Me.tbPlayerfooHuygens, Me.tbPlayerFb2k, Me.tbPlayerXMPlay, Me.tbPlayerWinamp, Me.tbPlayerQCDQMP, Me.tbPlayerApollo, Me.tbPlayerKMPlayer, Me.tbPlayerAIMP, Me.tbPlayerMediaMonkey, Me.tbPlayerkbMedia, Me.tbPlayerFittle, Me.tbPlayerJetAudio, Me.tbPlayerLilith})
        Me.conPlayers.Name = "conPlayers"
        Me.conPlayers.ShowCheckMargin = True
        Me.conPlayers.Size = New System.Drawing.Size(292, 334)
        '
        'tbPlayerWMP
        '
        Me.tbPlayerWMP.CheckOnClick = True
        Me.tbPlayerWMP.Image = My.Resources.Resources.wmp16
        Me.tbPlayerWMP.Name = "tbPlayerWMP"
        Me.tbPlayerWMP.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerWMP.Tag = "wmp"
        Me.tbPlayerWMP.Text = "Windows Media Player"
        '
        'tbPlayeriTunes
        '
        Me.tbPlayeriTunes.CheckOnClick = True
        Me.tbPlayeriTunes.Image = My.Resources.Resources.iTunes
        Me.tbPlayeriTunes.Name = "tbPlayeriTunes"
        Me.tbPlayeriTunes.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayeriTunes.Tag = "itn"
        Me.tbPlayeriTunes.Text = "iTunes"
        '
        'tbPlayerfooHuygens
        '
        Me.tbPlayerfooHuygens.CheckOnClick = True
        Me.tbPlayerfooHuygens.Image = My.Resources.Resources.fb2k16
        Me.tbPlayerfooHuygens.Name = "tbPlayerfooHuygens"
        Me.tbPlayerfooHuygens.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerfooHuygens.Tag = "fhy"
        Me.tbPlayerfooHuygens.Text = "foobar2000 + foo_huygens"
        '
        'tbPlayerFb2k
        '
        Me.tbPlayerFb2k.CheckOnClick = True
        Me.tbPlayerFb2k.Image = My.Resources.Resources.fb2k16
        Me.tbPlayerFb2k.Name = "tbPlayerFb2k"
        Me.tbPlayerFb2k.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerFb2k.Tag = "amp"
        Me.tbPlayerFb2k.Text = "foobar2000 + foo_winamp_spam"
        '
        'tbPlayerXMPlay
        '
        Me.tbPlayerXMPlay.CheckOnClick = True
        Me.tbPlayerXMPlay.Image = My.Resources.Resources.xmplay16
        Me.tbPlayerXMPlay.Name = "tbPlayerXMPlay"
        Me.tbPlayerXMPlay.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerXMPlay.Tag = "amp"
        Me.tbPlayerXMPlay.Text = "XMPlay"
        '
        'tbPlayerWinamp
        '
        Me.tbPlayerWinamp.CheckOnClick = True
        Me.tbPlayerWinamp.Image = My.Resources.Resources.winamp
        Me.tbPlayerWinamp.Name = "tbPlayerWinamp"
        Me.tbPlayerWinamp.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerWinamp.Tag = "amp"
        Me.tbPlayerWinamp.Text = "Winamp"
        '
        'tbPlayerQCDQMP
        '
        Me.tbPlayerQCDQMP.CheckOnClick = True
        Me.tbPlayerQCDQMP.Image = My.Resources.Resources.qcdqmp16
        Me.tbPlayerQCDQMP.Name = "tbPlayerQCDQMP"
        Me.tbPlayerQCDQMP.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerQCDQMP.Tag = "amp"
        Me.tbPlayerQCDQMP.Text = "QCD・QMP"
        '
        'tbPlayerApollo
        '
        Me.tbPlayerApollo.CheckOnClick = True
        Me.tbPlayerApollo.Image = My.Resources.Resources.apollo16
        Me.tbPlayerApollo.Name = "tbPlayerApollo"
        Me.tbPlayerApollo.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerApollo.Tag = "amp"
        Me.tbPlayerApollo.Text = "Apollo"
        '
        'tbPlayerKMPlayer
        '
        Me.tbPlayerKMPlayer.CheckOnClick = True
        Me.tbPlayerKMPlayer.Image = My.Resources.Resources.kmplayer16
        Me.tbPlayerKMPlayer.Name = "tbPlayerKMPlayer"
        Me.tbPlayerKMPlayer.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerKMPlayer.Tag = "amp"
        Me.tbPlayerKMPlayer.Text = "KMPlayer"
        '
        'tbPlayerAIMP
        '
        Me.tbPlayerAIMP.CheckOnClick = True
        Me.tbPlayerAIMP.Image = My.Resources.Resources.AIMP16
        Me.tbPlayerAIMP.Name = "tbPlayerAIMP"
        Me.tbPlayerAIMP.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerAIMP.Tag = "amp"
        Me.tbPlayerAIMP.Text = "AIMP2"
        '
        'tbPlayerMediaMonkey
        '
        Me.tbPlayerMediaMonkey.CheckOnClick = True
        Me.tbPlayerMediaMonkey.Image = My.Resources.Resources.monkey16
        Me.tbPlayerMediaMonkey.Name = "tbPlayerMediaMonkey"
        Me.tbPlayerMediaMonkey.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerMediaMonkey.Tag = "mm"
        Me.tbPlayerMediaMonkey.Text = "MediaMonkey"
        '
        'tbPlayerkbMedia
        '
        Me.tbPlayerkbMedia.CheckOnClick = True
        Me.tbPlayerkbMedia.Image = My.Resources.Resources.kbm16
        Me.tbPlayerkbMedia.Name = "tbPlayerkbMedia"
        Me.tbPlayerkbMedia.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerkbMedia.Tag = "kbm"
        Me.tbPlayerkbMedia.Text = "kbMedia Player"
        '
        'tbPlayerFittle
        '
        Me.tbPlayerFittle.CheckOnClick = True
        Me.tbPlayerFittle.Image = My.Resources.Resources.fittle
        Me.tbPlayerFittle.Name = "tbPlayerFittle"
        Me.tbPlayerFittle.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerFittle.Tag = "ftl"
        Me.tbPlayerFittle.Text = "Fittle"
        '
        'tbPlayerJetAudio
        '
        Me.tbPlayerJetAudio.CheckOnClick = True
        Me.tbPlayerJetAudio.Image = My.Resources.Resources.jet16
        Me.tbPlayerJetAudio.Name = "tbPlayerJetAudio"
        Me.tbPlayerJetAudio.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerJetAudio.Tag = "jet"
        Me.tbPlayerJetAudio.Text = "JetAudio"
        '
        'tbPlayerLilith
        '
        Me.tbPlayerLilith.CheckOnClick = True
        Me.tbPlayerLilith.Image = My.Resources.Resources.lilith16
        Me.tbPlayerLilith.Name = "tbPlayerLilith"
        Me.tbPlayerLilith.Size = New System.Drawing.Size(291, 22)
        Me.tbPlayerLilith.Tag = "llt"
        Me.tbPlayerLilith.Text = "Sound Player Lilith"
        '
        'Timer3
        '
        Me.Timer3.Interval = 60000
        '
        'conHelps
        '
        Me.conHelps.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnHelp, Me.mnVersionInformation})
        Me.conHelps.Name = "conHelps"
        Me.conHelps.ShowImageMargin = False
        Me.conHelps.Size = New System.Drawing.Size(244, 48)
        '
        'mnHelp
        '
        Me.mnHelp.Name = "mnHelp"
        Me.mnHelp.Size = New System.Drawing.Size(243, 22)
        Me.mnHelp.Text = "Cassiniのヘルプ"
        '
        'mnVersionInformation
        '
        Me.mnVersionInformation.Name = "mnVersionInformation"
        Me.mnVersionInformation.Size = New System.Drawing.Size(243, 22)
        Me.mnVersionInformation.Text = "関連ソフトウェア・バージョン情報"
        '
        'TimerPicRefresh2
        '
        Me.TimerPicRefresh2.Interval = 10000
        '
        'conPicPreview
        '
        Me.conPicPreview.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnPicPreviewInfo1, Me.mnPicPreviewInfo2, Me.ToolStripSeparator15, Me.mnPicPreviewNext, Me.mnPicPreviewBack, Me.ToolStripSeparator16, Me.mnPicPreviewHide})
        Me.conPicPreview.Name = "conPicPreview"
        Me.conPicPreview.ShowImageMargin = False
        Me.conPicPreview.Size = New System.Drawing.Size(171, 126)
        '
        'mnPicPreviewInfo1
        '
        Me.mnPicPreviewInfo1.Enabled = False
        Me.mnPicPreviewInfo1.Name = "mnPicPreviewInfo1"
        Me.mnPicPreviewInfo1.Size = New System.Drawing.Size(170, 22)
        Me.mnPicPreviewInfo1.Text = "ToolStripMenuItem2"
        '
        'mnPicPreviewInfo2
        '
        Me.mnPicPreviewInfo2.Enabled = False
        Me.mnPicPreviewInfo2.Name = "mnPicPreviewInfo2"
        Me.mnPicPreviewInfo2.Size = New System.Drawing.Size(170, 22)
        Me.mnPicPreviewInfo2.Text = "見つかった画像数："
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(167, 6)
        '
        'mnPicPreviewNext
        '
        Me.mnPicPreviewNext.Name = "mnPicPreviewNext"
        Me.mnPicPreviewNext.Size = New System.Drawing.Size(170, 22)
        Me.mnPicPreviewNext.Text = "次へ"
        '
        'mnPicPreviewBack
        '
        Me.mnPicPreviewBack.Name = "mnPicPreviewBack"
        Me.mnPicPreviewBack.Size = New System.Drawing.Size(170, 22)
        Me.mnPicPreviewBack.Text = "前へ"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(167, 6)
        '
        'mnPicPreviewHide
        '
        Me.mnPicPreviewHide.Name = "mnPicPreviewHide"
        Me.mnPicPreviewHide.Size = New System.Drawing.Size(170, 22)
        Me.mnPicPreviewHide.Text = "今だけ隠す"
        '
        'NIMain
        '
        Me.NIMain.Icon = CType(resources.GetObject("NIMain.Icon"), System.Drawing.Icon)
        Me.NIMain.Text = "Cassini2"
        '
        'conNIMain
        '
        Me.conNIMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnNIMainDisplayWindow, Me.mnNIMainQuit})
        Me.conNIMain.Name = "conNIMain"
        Me.conNIMain.ShowImageMargin = False
        Me.conNIMain.Size = New System.Drawing.Size(208, 48)
        '
        'mnNIMainDisplayWindow
        '
        Me.mnNIMainDisplayWindow.Name = "mnNIMainDisplayWindow"
        Me.mnNIMainDisplayWindow.Size = New System.Drawing.Size(207, 22)
        Me.mnNIMainDisplayWindow.Text = "メインウィンドウを表示する"
        '
        'mnNIMainQuit
        '
        Me.mnNIMainQuit.Name = "mnNIMainQuit"
        Me.mnNIMainQuit.Size = New System.Drawing.Size(207, 22)
        Me.mnNIMainQuit.Text = "Cassiniを終了する"
        '
        'conSave
        '
        Me.conSave.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSaveLyrics, Me.mnSaveLyricsA, Me.ToolStripSeparator17, Me.mnCopyLyricsA, Me.mnCopyLyricsB})
        Me.conSave.Name = "conSave"
        Me.conSave.Size = New System.Drawing.Size(257, 98)
        '
        'mnSaveLyrics
        '
        Me.mnSaveLyrics.Image = My.Resources.Resources.save16
        Me.mnSaveLyrics.Name = "mnSaveLyrics"
        Me.mnSaveLyrics.Size = New System.Drawing.Size(256, 22)
        Me.mnSaveLyrics.Text = "歌詞の保存"
        '
        'mnSaveLyricsA
        '
        Me.mnSaveLyricsA.Image = My.Resources.Resources.SaveA16
        Me.mnSaveLyricsA.Name = "mnSaveLyricsA"
        Me.mnSaveLyricsA.Size = New System.Drawing.Size(256, 22)
        Me.mnSaveLyricsA.Text = "別名で保存"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(253, 6)
        '
        'mnCopyLyricsA
        '
        Me.mnCopyLyricsA.Image = My.Resources.Resources.copy16
        Me.mnCopyLyricsA.Name = "mnCopyLyricsA"
        Me.mnCopyLyricsA.Size = New System.Drawing.Size(256, 22)
        Me.mnCopyLyricsA.Text = "歌詞のコピー"
        '
        'mnCopyLyricsB
        '
        Me.mnCopyLyricsB.Image = My.Resources.Resources.copy16
        Me.mnCopyLyricsB.Name = "mnCopyLyricsB"
        Me.mnCopyLyricsB.Size = New System.Drawing.Size(256, 22)
        Me.mnCopyLyricsB.Text = "歌詞のコピー（タイムタグ除去）"
        '
        'conPlayersSubMenu
        '
        Me.conPlayersSubMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnRunPlayer, Me.mnPlayerPath})
        Me.conPlayersSubMenu.Name = "conPlayersSubMenu"
        Me.conPlayersSubMenu.ShowImageMargin = False
        Me.conPlayersSubMenu.Size = New System.Drawing.Size(172, 48)
        '
        'mnRunPlayer
        '
        Me.mnRunPlayer.Name = "mnRunPlayer"
        Me.mnRunPlayer.Size = New System.Drawing.Size(171, 22)
        Me.mnRunPlayer.Text = "プレイヤー起動"
        '
        'mnPlayerPath
        '
        Me.mnPlayerPath.Name = "mnPlayerPath"
        Me.mnPlayerPath.Size = New System.Drawing.Size(171, 22)
        Me.mnPlayerPath.Text = "プレイヤーのパス設定"
        '
        'OFDP
        '
        Me.OFDP.Filter = "*.exe|*.exe"
        Me.OFDP.Title = "プレイヤーのパスを設定してください"
        '
        'conMenu_2
        '
        Me.conMenu_2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnMenu2_Select, Me.mnMenu2_All, Me.mnMenu2_Sep, Me.mnMenu2_TagEditorPath})
        Me.conMenu_2.Name = "conMenu_2"
        Me.conMenu_2.Size = New System.Drawing.Size(233, 76)
        '
        'mnMenu2_Select
        '
        Me.mnMenu2_Select.Image = CType(resources.GetObject("mnMenu2_Select.Image"), System.Drawing.Image)
        Me.mnMenu2_Select.Name = "mnMenu2_Select"
        Me.mnMenu2_Select.Size = New System.Drawing.Size(232, 22)
        Me.mnMenu2_Select.Text = "選択ファイル"
        '
        'mnMenu2_All
        '
        Me.mnMenu2_All.Image = CType(resources.GetObject("mnMenu2_All.Image"), System.Drawing.Image)
        Me.mnMenu2_All.Name = "mnMenu2_All"
        Me.mnMenu2_All.Size = New System.Drawing.Size(232, 22)
        Me.mnMenu2_All.Text = "すべてのファイル"
        '
        'mnMenu2_Sep
        '
        Me.mnMenu2_Sep.Name = "mnMenu2_Sep"
        Me.mnMenu2_Sep.Size = New System.Drawing.Size(229, 6)
        '
        'mnMenu2_TagEditorPath
        '
        Me.mnMenu2_TagEditorPath.Image = My.Resources.Resources.table16
        Me.mnMenu2_TagEditorPath.Name = "mnMenu2_TagEditorPath"
        Me.mnMenu2_TagEditorPath.Size = New System.Drawing.Size(232, 22)
        Me.mnMenu2_TagEditorPath.Text = "外部タグエディタのパス設定"
        '
        'conMenu2_3
        '
        Me.conMenu2_3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSelectRankS, Me.mnSelectRankA, Me.mnSelectRankB, Me.mnSelectRankC})
        Me.conMenu2_3.Name = "conMenu2_3"
        Me.conMenu2_3.ShowImageMargin = False
        Me.conMenu2_3.Size = New System.Drawing.Size(90, 92)
        '
        'mnSelectRankS
        '
        Me.mnSelectRankS.Name = "mnSelectRankS"
        Me.mnSelectRankS.Size = New System.Drawing.Size(89, 22)
        Me.mnSelectRankS.Tag = "s"
        Me.mnSelectRankS.Text = "**のみ"
        '
        'mnSelectRankA
        '
        Me.mnSelectRankA.Name = "mnSelectRankA"
        Me.mnSelectRankA.Size = New System.Drawing.Size(89, 22)
        Me.mnSelectRankA.Tag = "a"
        Me.mnSelectRankA.Text = "A以上"
        '
        'mnSelectRankB
        '
        Me.mnSelectRankB.Name = "mnSelectRankB"
        Me.mnSelectRankB.Size = New System.Drawing.Size(89, 22)
        Me.mnSelectRankB.Tag = "b"
        Me.mnSelectRankB.Text = "B以上"
        '
        'mnSelectRankC
        '
        Me.mnSelectRankC.Name = "mnSelectRankC"
        Me.mnSelectRankC.Size = New System.Drawing.Size(89, 22)
        Me.mnSelectRankC.Tag = "c"
        Me.mnSelectRankC.Text = "C以上"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(598, 406)
        Me.Controls.Add(Me.SC1)
        Me.Controls.Add(Me.TB1)
        Me.Controls.Add(Me.SB)
        Me.Controls.Add(Me.WMP2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FormMain"
        Me.Text = "Cassini"
        Me.TB1.ResumeLayout(False)
        Me.TB1.PerformLayout()
        Me.conOpen.ResumeLayout(False)
        Me.SB.ResumeLayout(False)
        Me.SB.PerformLayout()
        Me.SC1.Panel1.ResumeLayout(False)
        Me.SC1.Panel2.ResumeLayout(False)
        Me.SC1.ResumeLayout(False)
        Me.SC2.Panel1.ResumeLayout(False)
        Me.SC2.Panel1.PerformLayout()
        Me.SC2.Panel2.ResumeLayout(False)
        Me.SC2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.ctlWMP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TLP.ResumeLayout(False)
        Me.TLP.PerformLayout()
        CType(Me.PicLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        CType(Me.PicBitIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SC4.Panel1.ResumeLayout(False)
        Me.SC4.Panel2.ResumeLayout(False)
        Me.SC4.ResumeLayout(False)
        Me.SC3.Panel1.ResumeLayout(False)
        Me.SC3.Panel1.PerformLayout()
        Me.SC3.Panel2.ResumeLayout(False)
        Me.SC3.ResumeLayout(False)
        Me.pnlLyricsViewBase.ResumeLayout(False)
        Me.pnlLyricsViewBase.PerformLayout()
        CType(Me.picPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conMenu2.ResumeLayout(False)
        Me.conMenu.ResumeLayout(False)
        Me.conFavorite.ResumeLayout(False)
        Me.conFavorite2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conNI.ResumeLayout(False)
        CType(Me.WMP2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.conMenu2_1.ResumeLayout(False)
        Me.conMenu2_2.ResumeLayout(False)
        Me.conPlayers.ResumeLayout(False)
        Me.conHelps.ResumeLayout(False)
        Me.conPicPreview.ResumeLayout(False)
        Me.conNIMain.ResumeLayout(False)
        Me.conSave.ResumeLayout(False)
        Me.conPlayersSubMenu.ResumeLayout(False)
        Me.conMenu_2.ResumeLayout(False)
        Me.conMenu2_3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
