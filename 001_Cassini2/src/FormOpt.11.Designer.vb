' The settings dialog's layout: the designer part that creates and places the controls declared
' in FormOpt*.Designer.vb (the first commit has their declarations only). Captions are the
' controls' own names; the tree and tab pages follow the node names and Tags the code reads.
Partial Public Class FormOpt

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.tabCont = New System.Windows.Forms.TabControl()
        Me.tbpgSite = New System.Windows.Forms.TabPage()
        Me.tbpgSongFile = New System.Windows.Forms.TabPage()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.LVSite = New System.Windows.Forms.ListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbpgLyricsFile = New System.Windows.Forms.TabPage()
        Me.clmSiteName = New System.Windows.Forms.ColumnHeader()
        Me.clmSearchMode = New System.Windows.Forms.ColumnHeader()
        Me.clmScore = New System.Windows.Forms.ColumnHeader()
        Me.clmTime = New System.Windows.Forms.ColumnHeader()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkFilter = New System.Windows.Forms.CheckBox()
        Me.cmdExtNormal = New System.Windows.Forms.Button()
        Me.cmdExtDel = New System.Windows.Forms.Button()
        Me.cmdExtAdd = New System.Windows.Forms.Button()
        Me.lstExtFilter = New System.Windows.Forms.ListBox()
        Me.chkExtFilter = New System.Windows.Forms.CheckBox()
        Me.chkOpenFolder = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optAllSubFolder = New System.Windows.Forms.RadioButton()
        Me.opt1SubFolder = New System.Windows.Forms.RadioButton()
        Me.chkSubFolder = New System.Windows.Forms.CheckBox()
        Me.chkDblClkPlay = New System.Windows.Forms.CheckBox()
        Me.chkDblClkSearch = New System.Windows.Forms.CheckBox()
        Me.grpLyricsFile = New System.Windows.Forms.GroupBox()
        Me.chkSameTimeStamp = New System.Windows.Forms.CheckBox()
        Me.txtLyricsFolder = New System.Windows.Forms.TextBox()
        Me.cmdAnyFolder = New System.Windows.Forms.Button()
        Me.optLyricsFolder = New System.Windows.Forms.RadioButton()
        Me.optSameFolder = New System.Windows.Forms.RadioButton()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkSaveDialog = New System.Windows.Forms.CheckBox()
        Me.MNU = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnMesureTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnClearScore = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnSortTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnSortScore = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.clmTotal = New System.Windows.Forms.ColumnHeader()
        Me.mnSortTotal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbpgSearch = New System.Windows.Forms.TabPage()
        Me.chkAutoSave = New System.Windows.Forms.CheckBox()
        Me.chkAutoStop = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.optKeyword3 = New System.Windows.Forms.RadioButton()
        Me.optKeyword2 = New System.Windows.Forms.RadioButton()
        Me.optKeyword1 = New System.Windows.Forms.RadioButton()
        Me.chkRestrictMaxPage = New System.Windows.Forms.CheckBox()
        Me.lblMaxPage = New System.Windows.Forms.Label()
        Me.txtMaxPage = New System.Windows.Forms.MaskedTextBox()
        Me.tbpgGetLyrics = New System.Windows.Forms.TabPage()
        Me.cmdFormatTitle = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkCutCode = New System.Windows.Forms.CheckBox()
        Me.txtLyricsFormat = New System.Windows.Forms.TextBox()
        Me.cmdFormatMusic = New System.Windows.Forms.Button()
        Me.cmdFormatLyrics = New System.Windows.Forms.Button()
        Me.cmdFormatArtist = New System.Windows.Forms.Button()
        Me.cmdFormatSentence = New System.Windows.Forms.Button()
        Me.cmdFormatNormal = New System.Windows.Forms.Button()
        Me.cmdFormatURL = New System.Windows.Forms.Button()
        Me.cmdFormatSite = New System.Windows.Forms.Button()
        Me.chkRepeatTreat = New System.Windows.Forms.CheckBox()
        Me.MNF = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnAddFutaiKeyword = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnDelFutaiKeyword = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnUpFutaiKeyword = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnDownFutaiKeyword = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnNormalFutaiKeyword = New System.Windows.Forms.ToolStripMenuItem()
        Me.tbpgFutai = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lstFutaiKeyword = New System.Windows.Forms.ListBox()
        Me.txtFutaiCharacter = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmdFutaiCharacterNormal = New System.Windows.Forms.Button()
        Me.cmdFutaiKeyword = New System.Windows.Forms.Button()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.cmbFButtonMethod = New System.Windows.Forms.ComboBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbFPrevMethod = New System.Windows.Forms.ComboBox()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.cmbFAllPrevMethod = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbFAfterMethodArtist = New System.Windows.Forms.ComboBox()
        Me.cmbFAfterMethod = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbFButtonMethodArtist = New System.Windows.Forms.ComboBox()
        Me.cmbFPrevMethodArtist = New System.Windows.Forms.ComboBox()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.cmbFAllPrevMethodArtist = New System.Windows.Forms.ComboBox()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.cmbFAllAfterMethod = New System.Windows.Forms.ComboBox()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.cmbFAllAfterMethodArtist = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtFutaiCharacterArtist = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cmdFutaiCut = New System.Windows.Forms.Button()
        Me.MNC = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnFutaiCutNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnFutaiCutNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnFutaiCutAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkAllAutoStopSave = New System.Windows.Forms.CheckBox()
        Me.mnCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNUse = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnCheckAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnCheckJPOP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnCheckAbroard = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtTimeOut = New System.Windows.Forms.MaskedTextBox()
        Me.rdoDblClkAssociated = New System.Windows.Forms.RadioButton()
        Me.rdoDblClkMediaPlayer = New System.Windows.Forms.RadioButton()
        Me.tbpgConnect = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.rdoConnectMethodAllAuto = New System.Windows.Forms.RadioButton()
        Me.rdoConnectMethodNormal = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btniKararenkei = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.chkConnectKBM = New System.Windows.Forms.CheckBox()
        Me.chkConnectITN = New System.Windows.Forms.CheckBox()
        Me.chkConnectAMP = New System.Windows.Forms.CheckBox()
        Me.chkConnectWMP = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.chkPlusPath = New System.Windows.Forms.CheckBox()
        Me.chkGetUSLT = New System.Windows.Forms.CheckBox()
        Me.chkIncludingLyrics = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cmbLyricsFileName = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmbTxtExt = New System.Windows.Forms.ComboBox()
        Me.lblSaveExt = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkIncludeSameTimeStamp = New System.Windows.Forms.CheckBox()
        Me.lblLinkToHelp = New System.Windows.Forms.LinkLabel()
        Me.lblIncludingMethod = New System.Windows.Forms.Label()
        Me.cmbIncludingMethod = New System.Windows.Forms.ComboBox()
        Me.mnMySelect1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnMySelect2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnMySelect3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnRegistMySelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.MNRegist = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnRegistMySelect1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnRegistMySelect2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnRegistMySelect3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnCheckOneSite = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkFirstSearchLastSite = New System.Windows.Forms.CheckBox()
        Me.cmbSaveCharType = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.chkReadUSLTAtFirst = New System.Windows.Forms.CheckBox()
        Me.grpAllAutoMode = New System.Windows.Forms.GroupBox()
        Me.chkReSearchLyrics = New System.Windows.Forms.CheckBox()
        Me.chkTaskTrayinAllAutoMode = New System.Windows.Forms.CheckBox()
        Me.chkTaskTrayinSearchENd = New System.Windows.Forms.CheckBox()
        Me.tbpgGetInformation = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.TV = New System.Windows.Forms.TreeView()
        Me.cmbm3uArtistTitle = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.tbpgGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.rdoIni = New System.Windows.Forms.RadioButton()
        Me.rdoRegistry = New System.Windows.Forms.RadioButton()
        Me.btnIniSave = New System.Windows.Forms.Button()
        Me.btnIniLoad = New System.Windows.Forms.Button()
        Me.lblIniFile = New System.Windows.Forms.Label()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.btnfb2k = New System.Windows.Forms.Button()
        Me.btnEazyWizard = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtTitleTopCutLength = New System.Windows.Forms.MaskedTextBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.cmbTitleTopCutTiming = New System.Windows.Forms.ComboBox()
        Me.chkTitleTopCutNumeric = New System.Windows.Forms.CheckBox()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.chkToolBarText = New System.Windows.Forms.CheckBox()
        Me.cmbCNTDisplayStart = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cmbCNTDisplayUndecided = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.cmbCNTDisplayNotFound = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.cmbCNTDisplayConnectEnd = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.btnLyricsVerticalPosition = New System.Windows.Forms.Button()
        Me.btnLyricsBackColor = New System.Windows.Forms.Button()
        Me.btnLyricsColor = New System.Windows.Forms.Button()
        Me.btnLyricsFont = New System.Windows.Forms.Button()
        Me.FND = New System.Windows.Forms.FontDialog()
        Me.CLD = New System.Windows.Forms.ColorDialog()
        Me.MNLF = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnLyricsLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnLyricsCenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnLyricsRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkNotExpandWidth = New System.Windows.Forms.CheckBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.chkEraseToolBar = New System.Windows.Forms.CheckBox()
        Me.tbpgViewLyrics = New System.Windows.Forms.TabPage()
        Me.txtLyricsFileNameFormat = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtLyricsFolderPlusPath = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.lblEditMode = New System.Windows.Forms.Label()
        Me.btnViewVerticalPosition = New System.Windows.Forms.Button()
        Me.btnViewBackColor = New System.Windows.Forms.Button()
        Me.btnViewForeColor = New System.Windows.Forms.Button()
        Me.btnViewFont = New System.Windows.Forms.Button()
        Me.lblViewMode1 = New System.Windows.Forms.Label()
        Me.MNLF2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnViewLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnViewCenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnViewRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel21 = New System.Windows.Forms.Panel()
        Me.Panel20 = New System.Windows.Forms.Panel()
        Me.btnTagBackColor = New System.Windows.Forms.Button()
        Me.btnTagForeColor = New System.Windows.Forms.Button()
        Me.lblViewMode3 = New System.Windows.Forms.Label()
        Me.lblViewMode2 = New System.Windows.Forms.Label()
        Me.lblTest = New System.Windows.Forms.Label()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.lblOffset = New System.Windows.Forms.Label()
        Me.chkWinampTimePlayer = New System.Windows.Forms.CheckBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtOffset = New System.Windows.Forms.TextBox()
        Me.chkToolBarMiniIcon = New System.Windows.Forms.CheckBox()
        Me.btnInitialize = New System.Windows.Forms.Button()
        Me.tbpgSHOUTcast = New System.Windows.Forms.TabPage()
        Me.chkSHOUTcast = New System.Windows.Forms.CheckBox()
        Me.chkSHOUTget = New System.Windows.Forms.CheckBox()
        Me.chkSHOUTKana = New System.Windows.Forms.CheckBox()
        Me.cmbSHOUTSites = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.chkSHOUTInverseFamilyName = New System.Windows.Forms.CheckBox()
        Me.chkfb2kAutoCheck = New System.Windows.Forms.CheckBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtSHOUTscrollspeed = New System.Windows.Forms.MaskedTextBox()
        Me.chkDeleteNoInfoLine = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.cmbOverWriteAnnounce = New System.Windows.Forms.ComboBox()
        Me.chkLyricsWordWrap = New System.Windows.Forms.CheckBox()
        Me.rdoLyricsViewAutoNone = New System.Windows.Forms.RadioButton()
        Me.rdoLyricsViewAutoWordWrap = New System.Windows.Forms.RadioButton()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.rdoLyricsViewAutoShrink = New System.Windows.Forms.RadioButton()
        Me.chkUseExcelGetPhonetic = New System.Windows.Forms.CheckBox()
        Me.chkNoSaveAtMissingIncluding = New System.Windows.Forms.CheckBox()
        Me.chkGetSaveOnDoubleClick = New System.Windows.Forms.CheckBox()
        Me.chkSkipAtIncludingKeyword = New System.Windows.Forms.CheckBox()
        Me.btnDeleteRegistry = New System.Windows.Forms.Button()
        Me.cmdFormatTracknumber = New System.Windows.Forms.Button()
        Me.cmdFormatAlbum = New System.Windows.Forms.Button()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.lnkCassiniHP = New System.Windows.Forms.LinkLabel()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.cmbAutoScrollPitch = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.chkAutoScroll = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.btnMkvextract = New System.Windows.Forms.Button()
        Me.lblMkvextract = New System.Windows.Forms.Label()
        Me.OFD2 = New System.Windows.Forms.OpenFileDialog()
        Me.cmbCueCode = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.chkConnectFTL = New System.Windows.Forms.CheckBox()
        Me.chkConnectJet = New System.Windows.Forms.CheckBox()
        Me.TVMenu = New System.Windows.Forms.TreeView()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.cmbConnectTimeTimeTag = New System.Windows.Forms.ComboBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.cmbConnectTimeNormal = New System.Windows.Forms.ComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.cmbViewMode = New System.Windows.Forms.ComboBox()
        Me.chkConnectLlt = New System.Windows.Forms.CheckBox()
        Me.cmdFormatArtistTag = New System.Windows.Forms.Button()
        Me.cmdFormatTitleTag = New System.Windows.Forms.Button()
        Me.chkHanZen = New System.Windows.Forms.CheckBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.chkTopMost = New System.Windows.Forms.CheckBox()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.lblProxyPort = New System.Windows.Forms.Label()
        Me.lblProxyAddress = New System.Windows.Forms.Label()
        Me.chkUseProxy = New System.Windows.Forms.CheckBox()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.txtProxyPort = New System.Windows.Forms.TextBox()
        Me.txtProxyAddress = New System.Windows.Forms.TextBox()
        Me.chkConnectFhy = New System.Windows.Forms.CheckBox()
        Me.txtLyricsExt = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.chkUseUtasuki = New System.Windows.Forms.CheckBox()
        Me.chkUseNavi = New System.Windows.Forms.CheckBox()
        Me.chkVersionCheck = New System.Windows.Forms.CheckBox()
        Me.chkUseLyricz = New System.Windows.Forms.CheckBox()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnAutoSortByScore = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnAutoSortByPoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.lnkCheckNewVersion = New System.Windows.Forms.LinkLabel()
        Me.cmbEngine = New System.Windows.Forms.ComboBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.optKeyword4 = New System.Windows.Forms.RadioButton()
        Me.pnlKeyword = New System.Windows.Forms.Panel()
        Me.cmbKeyword3 = New System.Windows.Forms.ComboBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.cmbKeyword2 = New System.Windows.Forms.ComboBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.cmbKeyword1 = New System.Windows.Forms.ComboBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.cmbKeyword4 = New System.Windows.Forms.ComboBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.chkBothSave = New System.Windows.Forms.CheckBox()
        Me.chkTransparent = New System.Windows.Forms.CheckBox()
        Me.btnTransparent = New System.Windows.Forms.Button()
        Me.chkFilterReg = New System.Windows.Forms.CheckBox()
        Me.pnlFilter = New System.Windows.Forms.Panel()
        Me.chkUseLyriczAlbum = New System.Windows.Forms.CheckBox()
        Me.btnREGSVRwmpuice = New System.Windows.Forms.Button()
        Me.pnlSaveLyricsFile = New System.Windows.Forms.Panel()
        Me.pnlIncludingLyrics = New System.Windows.Forms.Panel()
        Me.grpExecuteOnSaved = New System.Windows.Forms.GroupBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.chkExecuteOnSaved = New System.Windows.Forms.CheckBox()
        Me.txtCommandLineOnSaved = New System.Windows.Forms.TextBox()
        Me.txtExecutePathOnSaved = New System.Windows.Forms.TextBox()
        Me.pnlExecuteOnSaved = New System.Windows.Forms.Panel()
        Me.cmbTiming2OnSaved = New System.Windows.Forms.ComboBox()
        Me.cmbTiming1OnSaved = New System.Windows.Forms.ComboBox()
        Me.lblMaxHitB = New System.Windows.Forms.Label()
        Me.txtMaxHit = New System.Windows.Forms.MaskedTextBox()
        Me.lblMaxHitA = New System.Windows.Forms.Label()
        Me.chkAllSearchOnOpenFiles = New System.Windows.Forms.CheckBox()
        Me.grpBrowser = New System.Windows.Forms.GroupBox()
        Me.lblBrowserExePath = New System.Windows.Forms.Label()
        Me.chkUseAssociatedBrowser = New System.Windows.Forms.CheckBox()
        Me.btnBrowser = New System.Windows.Forms.Button()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnRegistMySelectName1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnRegistMySelectName2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnRegistMySelectName3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVersionInformation = New System.Windows.Forms.Button()
        Me.grpComLyr = New System.Windows.Forms.GroupBox()
        Me.chkIncludingLyricist = New System.Windows.Forms.CheckBox()
        Me.chkIncludingComposer = New System.Windows.Forms.CheckBox()
        Me.lblComLyr = New System.Windows.Forms.Label()
        Me.chkReplaceString = New System.Windows.Forms.CheckBox()
        Me.grpReplaceString = New System.Windows.Forms.GroupBox()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.LVReplace = New System.Windows.Forms.ListView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoReplaceAlphabet2 = New System.Windows.Forms.RadioButton()
        Me.rdoReplaceAlphabet1 = New System.Windows.Forms.RadioButton()
        Me.rdoReplaceAlphabet0 = New System.Windows.Forms.RadioButton()
        Me.btnReplaceNormalNarrow = New System.Windows.Forms.Button()
        Me.btnReplaceDelete = New System.Windows.Forms.Button()
        Me.btnReplaceChange = New System.Windows.Forms.Button()
        Me.btnReplaceAdd = New System.Windows.Forms.Button()
        Me.txtReplaceNew = New System.Windows.Forms.TextBox()
        Me.txtReplaceOld = New System.Windows.Forms.TextBox()
        Me.clmOld = New System.Windows.Forms.ColumnHeader()
        Me.clmNew = New System.Windows.Forms.ColumnHeader()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.btnReplaceDeleteAll = New System.Windows.Forms.Button()
        Me.btnReplaceNormalWide = New System.Windows.Forms.Button()
        Me.tbpgAlbumArt = New System.Windows.Forms.TabPage()
        Me.btnAlbumArt = New System.Windows.Forms.Button()
        Me.grpAlbumArtPreview = New System.Windows.Forms.GroupBox()
        Me.LVPicPath = New System.Windows.Forms.ListView()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txtPicPath = New System.Windows.Forms.TextBox()
        Me.btnPicPathUp = New System.Windows.Forms.Button()
        Me.btnPicPathDown = New System.Windows.Forms.Button()
        Me.chkAlbumArtPreview = New System.Windows.Forms.CheckBox()
        Me.btnPicPathCode = New System.Windows.Forms.Button()
        Me.Panel22 = New System.Windows.Forms.Panel()
        Me.pnlImageFileExt = New System.Windows.Forms.Panel()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.LVPicExt = New System.Windows.Forms.ListView()
        Me.clmExt = New System.Windows.Forms.ColumnHeader()
        Me.btnPicExtUp = New System.Windows.Forms.Button()
        Me.btnPicExtDown = New System.Windows.Forms.Button()
        Me.btnPicPathAdd = New System.Windows.Forms.Button()
        Me.btnPicPathDelete = New System.Windows.Forms.Button()
        Me.Panel23 = New System.Windows.Forms.Panel()
        Me.rdoPicPreviewHide = New System.Windows.Forms.RadioButton()
        Me.rdoPicPreviewAlways = New System.Windows.Forms.RadioButton()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.btnPicPreviewBackGroundColor = New System.Windows.Forms.Button()
        Me.Panel24 = New System.Windows.Forms.Panel()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.txtPicPreviewNextPicSec = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.btnPicPathModify = New System.Windows.Forms.Button()
        Me.conTag = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnSongEachFolderPath = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnSongFileName = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnAlbum = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnArtist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnWMAlbumArtist = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.chkInvisibleAtMinimized = New System.Windows.Forms.CheckBox()
        Me.chkTaskTrayAtMinimized = New System.Windows.Forms.CheckBox()
        Me.chkTaskTrayAlways = New System.Windows.Forms.CheckBox()
        Me.mnTitle = New System.Windows.Forms.ToolStripMenuItem()
        Me.LVReadInfo = New System.Windows.Forms.ListView()
        Me.clmReadInfo = New System.Windows.Forms.ColumnHeader()
        Me.btnReadInfoDown = New System.Windows.Forms.Button()
        Me.btnReadInfoUp = New System.Windows.Forms.Button()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnSongFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkConnectMM = New System.Windows.Forms.CheckBox()
        Me.chkTitleForNoAlbum = New System.Windows.Forms.CheckBox()
        Me.mnCheckNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkSelectNewSearchResult = New System.Windows.Forms.CheckBox()
        Me.pnlTitleTopCutB = New System.Windows.Forms.Panel()
        Me.rdoTitleTopCutA = New System.Windows.Forms.RadioButton()
        Me.pnlTitleTopCutA = New System.Windows.Forms.Panel()
        Me.rdoTitleTopCutB = New System.Windows.Forms.RadioButton()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.txtTitleTopCutEndChar = New System.Windows.Forms.TextBox()
        Me.txtTitleTopCutStartChar = New System.Windows.Forms.TextBox()
        Me.rdoXml = New System.Windows.Forms.RadioButton()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.chkVersionCheckWeek = New System.Windows.Forms.CheckBox()
        Me.rdoNoSearchAtConnectMode = New System.Windows.Forms.RadioButton()
        Me.chkAllowBadSpell = New System.Windows.Forms.CheckBox()
        Me.chkRemoveSymbol = New System.Windows.Forms.CheckBox()
        Me.chkAutoMultiSave = New System.Windows.Forms.CheckBox()
        Me.cmbAutoMultiSave = New System.Windows.Forms.ComboBox()
        Me.cmbAutoMultiSaveAll = New System.Windows.Forms.ComboBox()
        Me.chkAutoMultiSaveAll = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreApe = New System.Windows.Forms.CheckBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.pnlPerfectHitStringNum = New System.Windows.Forms.Panel()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.numPerfectHitStringNum = New System.Windows.Forms.NumericUpDown()
        Me.chkPerfectHitStringNum = New System.Windows.Forms.CheckBox()
        Me.btnUtasuki = New System.Windows.Forms.Button()
        Me.mnSort.Text = "mnSort"
        Me.mnMesureTime.Text = "mnMesureTime"
        Me.mnClearScore.Text = "mnClearScore"
        Me.mnSortTime.Text = "mnSortTime"
        Me.mnSortScore.Text = "mnSortScore"
        Me.mnSortTotal.Text = "mnSortTotal"
        Me.mnAddFutaiKeyword.Text = "mnAddFutaiKeyword"
        Me.mnDelFutaiKeyword.Text = "mnDelFutaiKeyword"
        Me.mnUpFutaiKeyword.Text = "mnUpFutaiKeyword"
        Me.mnDownFutaiKeyword.Text = "mnDownFutaiKeyword"
        Me.mnNormalFutaiKeyword.Text = "mnNormalFutaiKeyword"
        Me.mnFutaiCutNone.Text = "mnFutaiCutNone"
        Me.mnFutaiCutNormal.Text = "mnFutaiCutNormal"
        Me.mnFutaiCutAll.Text = "mnFutaiCutAll"
        Me.mnCheck.Text = "mnCheck"
        Me.mnCheckAll.Text = "mnCheckAll"
        Me.mnCheckJPOP.Text = "mnCheckJPOP"
        Me.mnCheckAbroard.Text = "mnCheckAbroard"
        Me.mnMySelect1.Text = "mnMySelect1"
        Me.mnMySelect2.Text = "mnMySelect2"
        Me.mnMySelect3.Text = "mnMySelect3"
        Me.mnRegistMySelect.Text = "mnRegistMySelect"
        Me.mnRegistMySelect1.Text = "mnRegistMySelect1"
        Me.mnRegistMySelect2.Text = "mnRegistMySelect2"
        Me.mnRegistMySelect3.Text = "mnRegistMySelect3"
        Me.mnCheckOneSite.Text = "mnCheckOneSite"
        Me.mnLyricsLeft.Text = "mnLyricsLeft"
        Me.mnLyricsCenter.Text = "mnLyricsCenter"
        Me.mnLyricsRight.Text = "mnLyricsRight"
        Me.mnViewLeft.Text = "mnViewLeft"
        Me.mnViewCenter.Text = "mnViewCenter"
        Me.mnViewRight.Text = "mnViewRight"
        Me.mnAutoSortByScore.Text = "mnAutoSortByScore"
        Me.mnAutoSortByPoint.Text = "mnAutoSortByPoint"
        Me.mnRegistMySelectName1.Text = "mnRegistMySelectName1"
        Me.mnRegistMySelectName2.Text = "mnRegistMySelectName2"
        Me.mnRegistMySelectName3.Text = "mnRegistMySelectName3"
        Me.mnSongEachFolderPath.Text = "mnSongEachFolderPath"
        Me.mnSongFileName.Text = "mnSongFileName"
        Me.mnAlbum.Text = "mnAlbum"
        Me.mnArtist.Text = "mnArtist"
        Me.mnWMAlbumArtist.Text = "mnWMAlbumArtist"
        Me.mnTitle.Text = "mnTitle"
        Me.mnSongFile.Text = "mnSongFile"
        Me.mnCheckNone.Text = "mnCheckNone"
        Me.MNU.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSort, Me.ToolStripSeparator1, Me.mnMesureTime, Me.ToolStripSeparator2, Me.mnClearScore, Me.mnCheck, Me.ToolStripSeparator3, Me.mnMySelect1, Me.mnMySelect2, Me.mnMySelect3, Me.mnRegistMySelect, Me.ToolStripSeparator7, Me.mnAutoSortByScore, Me.mnAutoSortByPoint})
        Me.MNS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSortTime, Me.mnSortScore, Me.mnSortTotal})
        Me.MNUse.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnCheckAll, Me.mnCheckNone, Me.mnCheckJPOP, Me.mnCheckAbroard, Me.ToolStripSeparator6, Me.mnCheckOneSite})
        Me.MNRegist.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnRegistMySelect1, Me.mnRegistMySelect2, Me.mnRegistMySelect3, Me.ToolStripSeparator8, Me.mnRegistMySelectName1, Me.mnRegistMySelectName2, Me.mnRegistMySelectName3})
        Me.MNF.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnAddFutaiKeyword, Me.ToolStripSeparator4, Me.mnDelFutaiKeyword, Me.mnUpFutaiKeyword, Me.mnDownFutaiKeyword, Me.ToolStripSeparator5, Me.mnNormalFutaiKeyword})
        Me.MNC.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnFutaiCutNone, Me.mnFutaiCutNormal, Me.mnFutaiCutAll})
        Me.MNLF.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnLyricsLeft, Me.mnLyricsCenter, Me.mnLyricsRight})
        Me.MNLF2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnViewLeft, Me.mnViewCenter, Me.mnViewRight})
        Me.conTag.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSongEachFolderPath, Me.mnSongFileName, Me.mnSongFile, Me.ToolStripSeparator9, Me.mnTitle, Me.mnArtist, Me.mnAlbum, Me.mnWMAlbumArtist, Me.ToolStripSeparator10})
        Me.tbpgSite.Name = "tbpgSite"
        Me.tbpgSite.Text = "Site"
        Me.tbpgSite.AutoScroll = True
        Me.LVSite.Location = New System.Drawing.Point(8, 8)
        Me.LVSite.Size = New System.Drawing.Size(560, 330)
        Me.tbpgSite.Controls.Add(Me.LVSite)
        Me.cmdUp.Location = New System.Drawing.Point(8, 342)
        Me.cmdUp.Size = New System.Drawing.Size(110, 24)
        Me.cmdUp.Text = "cmdUp"
        Me.tbpgSite.Controls.Add(Me.cmdUp)
        Me.cmdDown.Location = New System.Drawing.Point(124, 342)
        Me.cmdDown.Size = New System.Drawing.Size(110, 24)
        Me.cmdDown.Text = "cmdDown"
        Me.tbpgSite.Controls.Add(Me.cmdDown)
        Me.tabCont.TabPages.Add(Me.tbpgSite)
        Me.tbpgSearch.Name = "tbpgSearch"
        Me.tbpgSearch.Text = "Search"
        Me.tbpgSearch.AutoScroll = True
        Me.chkAutoStop.AutoSize = True
        Me.chkAutoStop.Location = New System.Drawing.Point(8, 8)
        Me.chkAutoStop.Text = "chkAutoStop"
        Me.tbpgSearch.Controls.Add(Me.chkAutoStop)
        Me.chkAutoSave.AutoSize = True
        Me.chkAutoSave.Location = New System.Drawing.Point(153, 8)
        Me.chkAutoSave.Text = "chkAutoSave"
        Me.tbpgSearch.Controls.Add(Me.chkAutoSave)
        Me.chkAllAutoStopSave.AutoSize = True
        Me.chkAllAutoStopSave.Location = New System.Drawing.Point(8, 34)
        Me.chkAllAutoStopSave.Text = "chkAllAutoStopSave"
        Me.tbpgSearch.Controls.Add(Me.chkAllAutoStopSave)
        Me.chkSelectNewSearchResult.AutoSize = True
        Me.chkSelectNewSearchResult.Location = New System.Drawing.Point(8, 60)
        Me.chkSelectNewSearchResult.Text = "chkSelectNewSearchResult"
        Me.tbpgSearch.Controls.Add(Me.chkSelectNewSearchResult)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 20)
        Me.Label4.Text = "Label4"
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.optKeyword1.AutoSize = True
        Me.optKeyword1.Location = New System.Drawing.Point(8, 44)
        Me.optKeyword1.Text = "optKeyword1"
        Me.GroupBox2.Controls.Add(Me.optKeyword1)
        Me.optKeyword2.AutoSize = True
        Me.optKeyword2.Location = New System.Drawing.Point(8, 70)
        Me.optKeyword2.Text = "optKeyword2"
        Me.GroupBox2.Controls.Add(Me.optKeyword2)
        Me.optKeyword3.AutoSize = True
        Me.optKeyword3.Location = New System.Drawing.Point(8, 96)
        Me.optKeyword3.Text = "optKeyword3"
        Me.GroupBox2.Controls.Add(Me.optKeyword3)
        Me.optKeyword4.AutoSize = True
        Me.optKeyword4.Location = New System.Drawing.Point(8, 122)
        Me.optKeyword4.Text = "optKeyword4"
        Me.GroupBox2.Controls.Add(Me.optKeyword4)
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(8, 4)
        Me.Label59.Text = "Label59"
        Me.pnlKeyword.Controls.Add(Me.Label59)
        Me.cmbKeyword1.Location = New System.Drawing.Point(117, 4)
        Me.cmbKeyword1.Size = New System.Drawing.Size(170, 24)
        Me.cmbKeyword1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKeyword1.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.pnlKeyword.Controls.Add(Me.cmbKeyword1)
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(8, 32)
        Me.Label60.Text = "Label60"
        Me.pnlKeyword.Controls.Add(Me.Label60)
        Me.cmbKeyword2.Location = New System.Drawing.Point(117, 32)
        Me.cmbKeyword2.Size = New System.Drawing.Size(170, 24)
        Me.cmbKeyword2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKeyword2.Items.AddRange(New Object() {"1文字", "2文字", "3文字", "4文字"})
        Me.pnlKeyword.Controls.Add(Me.cmbKeyword2)
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(8, 60)
        Me.Label61.Text = "Label61"
        Me.pnlKeyword.Controls.Add(Me.Label61)
        Me.cmbKeyword3.Location = New System.Drawing.Point(117, 60)
        Me.cmbKeyword3.Size = New System.Drawing.Size(170, 24)
        Me.cmbKeyword3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKeyword3.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.pnlKeyword.Controls.Add(Me.cmbKeyword3)
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(8, 88)
        Me.Label62.Text = "Label62"
        Me.pnlKeyword.Controls.Add(Me.Label62)
        Me.cmbKeyword4.Location = New System.Drawing.Point(117, 88)
        Me.cmbKeyword4.Size = New System.Drawing.Size(170, 24)
        Me.cmbKeyword4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKeyword4.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.pnlKeyword.Controls.Add(Me.cmbKeyword4)
        Me.pnlKeyword.Location = New System.Drawing.Point(8, 148)
        Me.pnlKeyword.Size = New System.Drawing.Size(584, 120)
        Me.GroupBox2.Controls.Add(Me.pnlKeyword)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 86)
        Me.GroupBox2.Size = New System.Drawing.Size(600, 276)
        Me.GroupBox2.Text = "GroupBox2"
        Me.tbpgSearch.Controls.Add(Me.GroupBox2)
        Me.chkRestrictMaxPage.AutoSize = True
        Me.chkRestrictMaxPage.Location = New System.Drawing.Point(8, 366)
        Me.chkRestrictMaxPage.Text = "chkRestrictMaxPage"
        Me.tbpgSearch.Controls.Add(Me.chkRestrictMaxPage)
        Me.txtMaxPage.Location = New System.Drawing.Point(216, 366)
        Me.txtMaxPage.Size = New System.Drawing.Size(60, 22)
        Me.tbpgSearch.Controls.Add(Me.txtMaxPage)
        Me.lblMaxPage.AutoSize = True
        Me.lblMaxPage.Location = New System.Drawing.Point(282, 366)
        Me.lblMaxPage.Text = "lblMaxPage"
        Me.tbpgSearch.Controls.Add(Me.lblMaxPage)
        Me.lblMaxHitA.AutoSize = True
        Me.lblMaxHitA.Location = New System.Drawing.Point(8, 392)
        Me.lblMaxHitA.Text = "lblMaxHitA"
        Me.tbpgSearch.Controls.Add(Me.lblMaxHitA)
        Me.txtMaxHit.Location = New System.Drawing.Point(144, 392)
        Me.txtMaxHit.Size = New System.Drawing.Size(60, 22)
        Me.tbpgSearch.Controls.Add(Me.txtMaxHit)
        Me.lblMaxHitB.AutoSize = True
        Me.lblMaxHitB.Location = New System.Drawing.Point(210, 392)
        Me.lblMaxHitB.Text = "lblMaxHitB"
        Me.tbpgSearch.Controls.Add(Me.lblMaxHitB)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(8, 418)
        Me.Label22.Text = "Label22"
        Me.tbpgSearch.Controls.Add(Me.Label22)
        Me.txtTimeOut.Location = New System.Drawing.Point(117, 418)
        Me.txtTimeOut.Size = New System.Drawing.Size(60, 22)
        Me.tbpgSearch.Controls.Add(Me.txtTimeOut)
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(183, 418)
        Me.Label23.Text = "Label23"
        Me.tbpgSearch.Controls.Add(Me.Label23)
        Me.chkFirstSearchLastSite.AutoSize = True
        Me.chkFirstSearchLastSite.Location = New System.Drawing.Point(8, 444)
        Me.chkFirstSearchLastSite.Text = "chkFirstSearchLastSite"
        Me.tbpgSearch.Controls.Add(Me.chkFirstSearchLastSite)
        Me.chkReSearchLyrics.AutoSize = True
        Me.chkReSearchLyrics.Location = New System.Drawing.Point(8, 470)
        Me.chkReSearchLyrics.Text = "chkReSearchLyrics"
        Me.tbpgSearch.Controls.Add(Me.chkReSearchLyrics)
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(207, 470)
        Me.Label44.Text = "Label44"
        Me.tbpgSearch.Controls.Add(Me.Label44)
        Me.cmbOverWriteAnnounce.Location = New System.Drawing.Point(316, 470)
        Me.cmbOverWriteAnnounce.Size = New System.Drawing.Size(170, 24)
        Me.cmbOverWriteAnnounce.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOverWriteAnnounce.Items.AddRange(New Object() {"毎回確認する", "起動中に一度だけ確認する", "確認しない"})
        Me.tbpgSearch.Controls.Add(Me.cmbOverWriteAnnounce)
        Me.chkAllowBadSpell.AutoSize = True
        Me.chkAllowBadSpell.Location = New System.Drawing.Point(8, 498)
        Me.chkAllowBadSpell.Text = "chkAllowBadSpell"
        Me.tbpgSearch.Controls.Add(Me.chkAllowBadSpell)
        Me.chkRemoveSymbol.AutoSize = True
        Me.chkRemoveSymbol.Location = New System.Drawing.Point(8, 524)
        Me.chkRemoveSymbol.Text = "chkRemoveSymbol"
        Me.tbpgSearch.Controls.Add(Me.chkRemoveSymbol)
        Me.chkIgnoreApe.AutoSize = True
        Me.chkIgnoreApe.Location = New System.Drawing.Point(8, 550)
        Me.chkIgnoreApe.Text = "chkIgnoreApe"
        Me.tbpgSearch.Controls.Add(Me.chkIgnoreApe)
        Me.chkPerfectHitStringNum.AutoSize = True
        Me.chkPerfectHitStringNum.Location = New System.Drawing.Point(8, 576)
        Me.chkPerfectHitStringNum.Text = "chkPerfectHitStringNum"
        Me.tbpgSearch.Controls.Add(Me.chkPerfectHitStringNum)
        Me.numPerfectHitStringNum.Location = New System.Drawing.Point(8, 4)
        Me.numPerfectHitStringNum.Size = New System.Drawing.Size(60, 22)
        Me.pnlPerfectHitStringNum.Controls.Add(Me.numPerfectHitStringNum)
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(74, 4)
        Me.Label76.Text = "Label76"
        Me.pnlPerfectHitStringNum.Controls.Add(Me.Label76)
        Me.pnlPerfectHitStringNum.Location = New System.Drawing.Point(8, 602)
        Me.pnlPerfectHitStringNum.Size = New System.Drawing.Size(600, 34)
        Me.tbpgSearch.Controls.Add(Me.pnlPerfectHitStringNum)
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(8, 640)
        Me.Label58.Text = "Label58"
        Me.tbpgSearch.Controls.Add(Me.Label58)
        Me.cmbEngine.Location = New System.Drawing.Point(117, 640)
        Me.cmbEngine.Size = New System.Drawing.Size(170, 24)
        Me.cmbEngine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEngine.Items.AddRange(New Object() {"Doubleエンジン", "Singleエンジン"})
        Me.tbpgSearch.Controls.Add(Me.cmbEngine)
        Me.chkTaskTrayinAllAutoMode.AutoSize = True
        Me.chkTaskTrayinAllAutoMode.Location = New System.Drawing.Point(8, 20)
        Me.chkTaskTrayinAllAutoMode.Text = "chkTaskTrayinAllAutoMode"
        Me.grpAllAutoMode.Controls.Add(Me.chkTaskTrayinAllAutoMode)
        Me.chkTaskTrayinSearchENd.AutoSize = True
        Me.chkTaskTrayinSearchENd.Location = New System.Drawing.Point(8, 46)
        Me.chkTaskTrayinSearchENd.Text = "chkTaskTrayinSearchENd"
        Me.grpAllAutoMode.Controls.Add(Me.chkTaskTrayinSearchENd)
        Me.chkAutoMultiSave.AutoSize = True
        Me.chkAutoMultiSave.Location = New System.Drawing.Point(8, 72)
        Me.chkAutoMultiSave.Text = "chkAutoMultiSave"
        Me.grpAllAutoMode.Controls.Add(Me.chkAutoMultiSave)
        Me.cmbAutoMultiSave.Location = New System.Drawing.Point(198, 72)
        Me.cmbAutoMultiSave.Size = New System.Drawing.Size(170, 24)
        Me.cmbAutoMultiSave.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoMultiSave.Items.AddRange(New Object() {"**のみ", "A以上", "B以上", "C以上", "すべて"})
        Me.grpAllAutoMode.Controls.Add(Me.cmbAutoMultiSave)
        Me.chkAutoMultiSaveAll.AutoSize = True
        Me.chkAutoMultiSaveAll.Location = New System.Drawing.Point(8, 100)
        Me.chkAutoMultiSaveAll.Text = "chkAutoMultiSaveAll"
        Me.grpAllAutoMode.Controls.Add(Me.chkAutoMultiSaveAll)
        Me.cmbAutoMultiSaveAll.Location = New System.Drawing.Point(225, 100)
        Me.cmbAutoMultiSaveAll.Size = New System.Drawing.Size(170, 24)
        Me.cmbAutoMultiSaveAll.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoMultiSaveAll.Items.AddRange(New Object() {"**のみ", "A以上", "B以上", "C以上", "すべて"})
        Me.grpAllAutoMode.Controls.Add(Me.cmbAutoMultiSaveAll)
        Me.grpAllAutoMode.Location = New System.Drawing.Point(8, 668)
        Me.grpAllAutoMode.Size = New System.Drawing.Size(600, 132)
        Me.grpAllAutoMode.Text = "grpAllAutoMode"
        Me.tbpgSearch.Controls.Add(Me.grpAllAutoMode)
        Me.tabCont.TabPages.Add(Me.tbpgSearch)
        Me.tbpgGetLyrics.Name = "tbpgGetLyrics"
        Me.tbpgGetLyrics.Text = "GetLyrics"
        Me.tbpgGetLyrics.AutoScroll = True
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Text = "Label5"
        Me.tbpgGetLyrics.Controls.Add(Me.Label5)
        Me.txtLyricsFormat.Location = New System.Drawing.Point(8, 32)
        Me.txtLyricsFormat.Size = New System.Drawing.Size(560, 140)
        Me.txtLyricsFormat.Multiline = True
        Me.tbpgGetLyrics.Controls.Add(Me.txtLyricsFormat)
        Me.cmdFormatNormal.Location = New System.Drawing.Point(8, 176)
        Me.cmdFormatNormal.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatNormal.Text = "cmdFormatNormal"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatNormal)
        Me.cmdFormatSite.Location = New System.Drawing.Point(124, 176)
        Me.cmdFormatSite.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatSite.Text = "cmdFormatSite"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatSite)
        Me.cmdFormatURL.Location = New System.Drawing.Point(240, 176)
        Me.cmdFormatURL.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatURL.Text = "cmdFormatURL"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatURL)
        Me.cmdFormatTitle.Location = New System.Drawing.Point(356, 176)
        Me.cmdFormatTitle.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatTitle.Text = "cmdFormatTitle"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatTitle)
        Me.cmdFormatArtist.Location = New System.Drawing.Point(472, 176)
        Me.cmdFormatArtist.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatArtist.Text = "cmdFormatArtist"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatArtist)
        Me.cmdFormatLyrics.Location = New System.Drawing.Point(8, 204)
        Me.cmdFormatLyrics.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatLyrics.Text = "cmdFormatLyrics"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatLyrics)
        Me.cmdFormatMusic.Location = New System.Drawing.Point(124, 204)
        Me.cmdFormatMusic.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatMusic.Text = "cmdFormatMusic"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatMusic)
        Me.cmdFormatSentence.Location = New System.Drawing.Point(240, 204)
        Me.cmdFormatSentence.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatSentence.Text = "cmdFormatSentence"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatSentence)
        Me.cmdFormatAlbum.Location = New System.Drawing.Point(356, 204)
        Me.cmdFormatAlbum.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatAlbum.Text = "cmdFormatAlbum"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatAlbum)
        Me.cmdFormatTracknumber.Location = New System.Drawing.Point(472, 204)
        Me.cmdFormatTracknumber.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatTracknumber.Text = "cmdFormatTracknumber"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatTracknumber)
        Me.cmdFormatTitleTag.Location = New System.Drawing.Point(8, 232)
        Me.cmdFormatTitleTag.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatTitleTag.Text = "cmdFormatTitleTag"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatTitleTag)
        Me.cmdFormatArtistTag.Location = New System.Drawing.Point(124, 232)
        Me.cmdFormatArtistTag.Size = New System.Drawing.Size(110, 24)
        Me.cmdFormatArtistTag.Text = "cmdFormatArtistTag"
        Me.tbpgGetLyrics.Controls.Add(Me.cmdFormatArtistTag)
        Me.chkCutCode.AutoSize = True
        Me.chkCutCode.Location = New System.Drawing.Point(8, 260)
        Me.chkCutCode.Text = "chkCutCode"
        Me.tbpgGetLyrics.Controls.Add(Me.chkCutCode)
        Me.chkRepeatTreat.AutoSize = True
        Me.chkRepeatTreat.Location = New System.Drawing.Point(8, 286)
        Me.chkRepeatTreat.Text = "chkRepeatTreat"
        Me.tbpgGetLyrics.Controls.Add(Me.chkRepeatTreat)
        Me.chkDeleteNoInfoLine.AutoSize = True
        Me.chkDeleteNoInfoLine.Location = New System.Drawing.Point(8, 312)
        Me.chkDeleteNoInfoLine.Text = "chkDeleteNoInfoLine"
        Me.tbpgGetLyrics.Controls.Add(Me.chkDeleteNoInfoLine)
        Me.chkGetSaveOnDoubleClick.AutoSize = True
        Me.chkGetSaveOnDoubleClick.Location = New System.Drawing.Point(8, 338)
        Me.chkGetSaveOnDoubleClick.Text = "chkGetSaveOnDoubleClick"
        Me.tbpgGetLyrics.Controls.Add(Me.chkGetSaveOnDoubleClick)
        Me.chkUseExcelGetPhonetic.AutoSize = True
        Me.chkUseExcelGetPhonetic.Location = New System.Drawing.Point(8, 364)
        Me.chkUseExcelGetPhonetic.Text = "chkUseExcelGetPhonetic"
        Me.tbpgGetLyrics.Controls.Add(Me.chkUseExcelGetPhonetic)
        Me.chkHanZen.AutoSize = True
        Me.chkHanZen.Location = New System.Drawing.Point(8, 390)
        Me.chkHanZen.Text = "chkHanZen"
        Me.tbpgGetLyrics.Controls.Add(Me.chkHanZen)
        Me.chkReplaceString.AutoSize = True
        Me.chkReplaceString.Location = New System.Drawing.Point(8, 416)
        Me.chkReplaceString.Text = "chkReplaceString"
        Me.tbpgGetLyrics.Controls.Add(Me.chkReplaceString)
        Me.LVReplace.Location = New System.Drawing.Point(8, 20)
        Me.LVReplace.Size = New System.Drawing.Size(460, 120)
        Me.grpReplaceString.Controls.Add(Me.LVReplace)
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(8, 144)
        Me.Label64.Text = "Label64"
        Me.grpReplaceString.Controls.Add(Me.Label64)
        Me.txtReplaceOld.Location = New System.Drawing.Point(117, 144)
        Me.txtReplaceOld.Size = New System.Drawing.Size(200, 22)
        Me.grpReplaceString.Controls.Add(Me.txtReplaceOld)
        Me.txtReplaceNew.Location = New System.Drawing.Point(323, 144)
        Me.txtReplaceNew.Size = New System.Drawing.Size(200, 22)
        Me.grpReplaceString.Controls.Add(Me.txtReplaceNew)
        Me.btnReplaceAdd.Location = New System.Drawing.Point(8, 170)
        Me.btnReplaceAdd.Size = New System.Drawing.Size(110, 24)
        Me.btnReplaceAdd.Text = "btnReplaceAdd"
        Me.grpReplaceString.Controls.Add(Me.btnReplaceAdd)
        Me.btnReplaceChange.Location = New System.Drawing.Point(124, 170)
        Me.btnReplaceChange.Size = New System.Drawing.Size(110, 24)
        Me.btnReplaceChange.Text = "btnReplaceChange"
        Me.grpReplaceString.Controls.Add(Me.btnReplaceChange)
        Me.btnReplaceDelete.Location = New System.Drawing.Point(240, 170)
        Me.btnReplaceDelete.Size = New System.Drawing.Size(110, 24)
        Me.btnReplaceDelete.Text = "btnReplaceDelete"
        Me.grpReplaceString.Controls.Add(Me.btnReplaceDelete)
        Me.btnReplaceDeleteAll.Location = New System.Drawing.Point(356, 170)
        Me.btnReplaceDeleteAll.Size = New System.Drawing.Size(110, 24)
        Me.btnReplaceDeleteAll.Text = "btnReplaceDeleteAll"
        Me.grpReplaceString.Controls.Add(Me.btnReplaceDeleteAll)
        Me.btnReplaceNormalNarrow.Location = New System.Drawing.Point(8, 198)
        Me.btnReplaceNormalNarrow.Size = New System.Drawing.Size(110, 24)
        Me.btnReplaceNormalNarrow.Text = "btnReplaceNormalNarrow"
        Me.grpReplaceString.Controls.Add(Me.btnReplaceNormalNarrow)
        Me.btnReplaceNormalWide.Location = New System.Drawing.Point(124, 198)
        Me.btnReplaceNormalWide.Size = New System.Drawing.Size(110, 24)
        Me.btnReplaceNormalWide.Text = "btnReplaceNormalWide"
        Me.grpReplaceString.Controls.Add(Me.btnReplaceNormalWide)
        Me.rdoReplaceAlphabet0.AutoSize = True
        Me.rdoReplaceAlphabet0.Location = New System.Drawing.Point(8, 20)
        Me.rdoReplaceAlphabet0.Text = "rdoReplaceAlphabet0"
        Me.GroupBox1.Controls.Add(Me.rdoReplaceAlphabet0)
        Me.rdoReplaceAlphabet1.AutoSize = True
        Me.rdoReplaceAlphabet1.Location = New System.Drawing.Point(225, 20)
        Me.rdoReplaceAlphabet1.Text = "rdoReplaceAlphabet1"
        Me.GroupBox1.Controls.Add(Me.rdoReplaceAlphabet1)
        Me.rdoReplaceAlphabet2.AutoSize = True
        Me.rdoReplaceAlphabet2.Location = New System.Drawing.Point(436, 20)
        Me.rdoReplaceAlphabet2.Text = "rdoReplaceAlphabet2"
        Me.GroupBox1.Controls.Add(Me.rdoReplaceAlphabet2)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 226)
        Me.GroupBox1.Size = New System.Drawing.Size(584, 50)
        Me.GroupBox1.Text = "GroupBox1"
        Me.grpReplaceString.Controls.Add(Me.GroupBox1)
        Me.grpReplaceString.Location = New System.Drawing.Point(8, 442)
        Me.grpReplaceString.Size = New System.Drawing.Size(600, 284)
        Me.grpReplaceString.Text = "grpReplaceString"
        Me.tbpgGetLyrics.Controls.Add(Me.grpReplaceString)
        Me.tabCont.TabPages.Add(Me.tbpgGetLyrics)
        Me.tbpgLyricsFile.Name = "tbpgLyricsFile"
        Me.tbpgLyricsFile.Text = "LyricsFile"
        Me.tbpgLyricsFile.AutoScroll = True
        Me.optSameFolder.AutoSize = True
        Me.optSameFolder.Location = New System.Drawing.Point(8, 20)
        Me.optSameFolder.Text = "optSameFolder"
        Me.grpLyricsFile.Controls.Add(Me.optSameFolder)
        Me.optLyricsFolder.AutoSize = True
        Me.optLyricsFolder.Location = New System.Drawing.Point(8, 46)
        Me.optLyricsFolder.Text = "optLyricsFolder"
        Me.grpLyricsFile.Controls.Add(Me.optLyricsFolder)
        Me.txtLyricsFolder.Location = New System.Drawing.Point(189, 46)
        Me.txtLyricsFolder.Size = New System.Drawing.Size(200, 22)
        Me.grpLyricsFile.Controls.Add(Me.txtLyricsFolder)
        Me.cmdAnyFolder.Location = New System.Drawing.Point(395, 46)
        Me.cmdAnyFolder.Size = New System.Drawing.Size(110, 24)
        Me.cmdAnyFolder.Text = "cmdAnyFolder"
        Me.grpLyricsFile.Controls.Add(Me.cmdAnyFolder)
        Me.chkPlusPath.AutoSize = True
        Me.chkPlusPath.Location = New System.Drawing.Point(8, 74)
        Me.chkPlusPath.Text = "chkPlusPath"
        Me.grpLyricsFile.Controls.Add(Me.chkPlusPath)
        Me.txtLyricsFolderPlusPath.Location = New System.Drawing.Point(153, 74)
        Me.txtLyricsFolderPlusPath.Size = New System.Drawing.Size(200, 22)
        Me.grpLyricsFile.Controls.Add(Me.txtLyricsFolderPlusPath)
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(359, 74)
        Me.Label38.Text = "Label38"
        Me.grpLyricsFile.Controls.Add(Me.Label38)
        Me.grpLyricsFile.Location = New System.Drawing.Point(8, 8)
        Me.grpLyricsFile.Size = New System.Drawing.Size(600, 104)
        Me.grpLyricsFile.Text = "grpLyricsFile"
        Me.tbpgLyricsFile.Controls.Add(Me.grpLyricsFile)
        Me.chkSameTimeStamp.AutoSize = True
        Me.chkSameTimeStamp.Location = New System.Drawing.Point(8, 116)
        Me.chkSameTimeStamp.Text = "chkSameTimeStamp"
        Me.tbpgLyricsFile.Controls.Add(Me.chkSameTimeStamp)
        Me.chkSaveDialog.AutoSize = True
        Me.chkSaveDialog.Location = New System.Drawing.Point(8, 142)
        Me.chkSaveDialog.Text = "chkSaveDialog"
        Me.tbpgLyricsFile.Controls.Add(Me.chkSaveDialog)
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(8, 168)
        Me.Label57.Text = "Label57"
        Me.tbpgLyricsFile.Controls.Add(Me.Label57)
        Me.txtLyricsExt.Location = New System.Drawing.Point(117, 168)
        Me.txtLyricsExt.Size = New System.Drawing.Size(200, 22)
        Me.tbpgLyricsFile.Controls.Add(Me.txtLyricsExt)
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(8, 194)
        Me.Label50.Text = "Label50"
        Me.tbpgLyricsFile.Controls.Add(Me.Label50)
        Me.cmbCueCode.Location = New System.Drawing.Point(117, 194)
        Me.cmbCueCode.Size = New System.Drawing.Size(170, 24)
        Me.cmbCueCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCueCode.Items.AddRange(New Object() {"自動判別", "Shift_JIS", "UTF-16", "UTF-8"})
        Me.tbpgLyricsFile.Controls.Add(Me.cmbCueCode)
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(8, 222)
        Me.Label49.Text = "Label49"
        Me.tbpgLyricsFile.Controls.Add(Me.Label49)
        Me.btnMkvextract.Location = New System.Drawing.Point(117, 222)
        Me.btnMkvextract.Size = New System.Drawing.Size(110, 24)
        Me.btnMkvextract.Text = "btnMkvextract"
        Me.tbpgLyricsFile.Controls.Add(Me.btnMkvextract)
        Me.lblMkvextract.AutoSize = True
        Me.lblMkvextract.Location = New System.Drawing.Point(233, 222)
        Me.lblMkvextract.Text = "lblMkvextract"
        Me.tbpgLyricsFile.Controls.Add(Me.lblMkvextract)
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(8, 4)
        Me.Label28.Text = "Label28"
        Me.pnlSaveLyricsFile.Controls.Add(Me.Label28)
        Me.cmbLyricsFileName.Location = New System.Drawing.Point(117, 4)
        Me.cmbLyricsFileName.Size = New System.Drawing.Size(170, 24)
        Me.cmbLyricsFileName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLyricsFileName.Items.AddRange(New Object() {"オーディオファイル名に準拠", "タイトル", "アーティスト - タイトル", "オプション設定"})
        Me.pnlSaveLyricsFile.Controls.Add(Me.cmbLyricsFileName)
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(8, 32)
        Me.Label37.Text = "Label37"
        Me.pnlSaveLyricsFile.Controls.Add(Me.Label37)
        Me.txtLyricsFileNameFormat.Location = New System.Drawing.Point(117, 32)
        Me.txtLyricsFileNameFormat.Size = New System.Drawing.Size(200, 22)
        Me.pnlSaveLyricsFile.Controls.Add(Me.txtLyricsFileNameFormat)
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(8, 58)
        Me.Label25.Text = "Label25"
        Me.pnlSaveLyricsFile.Controls.Add(Me.Label25)
        Me.cmbTxtExt.Location = New System.Drawing.Point(117, 58)
        Me.cmbTxtExt.Size = New System.Drawing.Size(170, 24)
        Me.cmbTxtExt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cmbTxtExt.Items.AddRange(New Object() {"txt", "lrc", "kra"})
        Me.pnlSaveLyricsFile.Controls.Add(Me.cmbTxtExt)
        Me.lblSaveExt.AutoSize = True
        Me.lblSaveExt.Location = New System.Drawing.Point(293, 58)
        Me.lblSaveExt.Text = "lblSaveExt"
        Me.pnlSaveLyricsFile.Controls.Add(Me.lblSaveExt)
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(8, 86)
        Me.Label29.Text = "Label29"
        Me.pnlSaveLyricsFile.Controls.Add(Me.Label29)
        Me.cmbSaveCharType.Location = New System.Drawing.Point(117, 86)
        Me.cmbSaveCharType.Size = New System.Drawing.Size(170, 24)
        Me.cmbSaveCharType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSaveCharType.Items.AddRange(New Object() {"Shift_JIS", "UTF-16", "UTF-8", "UTF-16 (BOMなし)", "UTF-8 (BOMなし)"})
        Me.pnlSaveLyricsFile.Controls.Add(Me.cmbSaveCharType)
        Me.pnlSaveLyricsFile.Location = New System.Drawing.Point(8, 250)
        Me.pnlSaveLyricsFile.Size = New System.Drawing.Size(600, 118)
        Me.tbpgLyricsFile.Controls.Add(Me.pnlSaveLyricsFile)
        Me.chkGetUSLT.AutoSize = True
        Me.chkGetUSLT.Location = New System.Drawing.Point(8, 20)
        Me.chkGetUSLT.Text = "chkGetUSLT"
        Me.GroupBox7.Controls.Add(Me.chkGetUSLT)
        Me.chkReadUSLTAtFirst.AutoSize = True
        Me.chkReadUSLTAtFirst.Location = New System.Drawing.Point(8, 46)
        Me.chkReadUSLTAtFirst.Text = "chkReadUSLTAtFirst"
        Me.GroupBox7.Controls.Add(Me.chkReadUSLTAtFirst)
        Me.chkIncludingLyrics.AutoSize = True
        Me.chkIncludingLyrics.Location = New System.Drawing.Point(8, 4)
        Me.chkIncludingLyrics.Text = "chkIncludingLyrics"
        Me.pnlIncludingLyrics.Controls.Add(Me.chkIncludingLyrics)
        Me.lblLinkToHelp.AutoSize = True
        Me.lblLinkToHelp.Location = New System.Drawing.Point(216, 4)
        Me.lblLinkToHelp.Text = "lblLinkToHelp"
        Me.pnlIncludingLyrics.Controls.Add(Me.lblLinkToHelp)
        Me.chkIncludeSameTimeStamp.AutoSize = True
        Me.chkIncludeSameTimeStamp.Location = New System.Drawing.Point(8, 30)
        Me.chkIncludeSameTimeStamp.Text = "chkIncludeSameTimeStamp"
        Me.pnlIncludingLyrics.Controls.Add(Me.chkIncludeSameTimeStamp)
        Me.lblIncludingMethod.AutoSize = True
        Me.lblIncludingMethod.Location = New System.Drawing.Point(8, 56)
        Me.lblIncludingMethod.Text = "lblIncludingMethod"
        Me.pnlIncludingLyrics.Controls.Add(Me.lblIncludingMethod)
        Me.cmbIncludingMethod.Location = New System.Drawing.Point(216, 56)
        Me.cmbIncludingMethod.Size = New System.Drawing.Size(170, 24)
        Me.cmbIncludingMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIncludingMethod.Items.AddRange(New Object() {"0", "1"})
        Me.pnlIncludingLyrics.Controls.Add(Me.cmbIncludingMethod)
        Me.btnREGSVRwmpuice.Location = New System.Drawing.Point(392, 56)
        Me.btnREGSVRwmpuice.Size = New System.Drawing.Size(110, 24)
        Me.btnREGSVRwmpuice.Text = "btnREGSVRwmpuice"
        Me.pnlIncludingLyrics.Controls.Add(Me.btnREGSVRwmpuice)
        Me.chkNoSaveAtMissingIncluding.AutoSize = True
        Me.chkNoSaveAtMissingIncluding.Location = New System.Drawing.Point(8, 84)
        Me.chkNoSaveAtMissingIncluding.Text = "chkNoSaveAtMissingIncluding"
        Me.pnlIncludingLyrics.Controls.Add(Me.chkNoSaveAtMissingIncluding)
        Me.chkBothSave.AutoSize = True
        Me.chkBothSave.Location = New System.Drawing.Point(8, 110)
        Me.chkBothSave.Text = "chkBothSave"
        Me.pnlIncludingLyrics.Controls.Add(Me.chkBothSave)
        Me.pnlIncludingLyrics.Location = New System.Drawing.Point(8, 72)
        Me.pnlIncludingLyrics.Size = New System.Drawing.Size(584, 140)
        Me.GroupBox7.Controls.Add(Me.pnlIncludingLyrics)
        Me.lblComLyr.AutoSize = True
        Me.lblComLyr.Location = New System.Drawing.Point(8, 20)
        Me.lblComLyr.Text = "lblComLyr"
        Me.grpComLyr.Controls.Add(Me.lblComLyr)
        Me.chkIncludingComposer.AutoSize = True
        Me.chkIncludingComposer.Location = New System.Drawing.Point(8, 44)
        Me.chkIncludingComposer.Text = "chkIncludingComposer"
        Me.grpComLyr.Controls.Add(Me.chkIncludingComposer)
        Me.chkIncludingLyricist.AutoSize = True
        Me.chkIncludingLyricist.Location = New System.Drawing.Point(234, 44)
        Me.chkIncludingLyricist.Text = "chkIncludingLyricist"
        Me.grpComLyr.Controls.Add(Me.chkIncludingLyricist)
        Me.grpComLyr.Location = New System.Drawing.Point(8, 216)
        Me.grpComLyr.Size = New System.Drawing.Size(584, 74)
        Me.grpComLyr.Text = "grpComLyr"
        Me.GroupBox7.Controls.Add(Me.grpComLyr)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 372)
        Me.GroupBox7.Size = New System.Drawing.Size(600, 298)
        Me.GroupBox7.Text = "GroupBox7"
        Me.tbpgLyricsFile.Controls.Add(Me.GroupBox7)
        Me.chkExecuteOnSaved.AutoSize = True
        Me.chkExecuteOnSaved.Location = New System.Drawing.Point(8, 20)
        Me.chkExecuteOnSaved.Text = "chkExecuteOnSaved"
        Me.grpExecuteOnSaved.Controls.Add(Me.chkExecuteOnSaved)
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(8, 4)
        Me.Label24.Text = "Label24"
        Me.pnlExecuteOnSaved.Controls.Add(Me.Label24)
        Me.txtExecutePathOnSaved.Location = New System.Drawing.Point(117, 4)
        Me.txtExecutePathOnSaved.Size = New System.Drawing.Size(200, 22)
        Me.pnlExecuteOnSaved.Controls.Add(Me.txtExecutePathOnSaved)
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(8, 30)
        Me.Label63.Text = "Label63"
        Me.pnlExecuteOnSaved.Controls.Add(Me.Label63)
        Me.txtCommandLineOnSaved.Location = New System.Drawing.Point(117, 30)
        Me.txtCommandLineOnSaved.Size = New System.Drawing.Size(200, 22)
        Me.pnlExecuteOnSaved.Controls.Add(Me.txtCommandLineOnSaved)
        Me.cmbTiming1OnSaved.Location = New System.Drawing.Point(8, 56)
        Me.cmbTiming1OnSaved.Size = New System.Drawing.Size(170, 24)
        Me.cmbTiming1OnSaved.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTiming1OnSaved.Items.AddRange(New Object() {"保存時・埋め込み時", "歌詞ファイル保存時", "歌詞埋め込み時"})
        Me.pnlExecuteOnSaved.Controls.Add(Me.cmbTiming1OnSaved)
        Me.cmbTiming2OnSaved.Location = New System.Drawing.Point(184, 56)
        Me.cmbTiming2OnSaved.Size = New System.Drawing.Size(170, 24)
        Me.cmbTiming2OnSaved.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTiming2OnSaved.Items.AddRange(New Object() {"常に", "連携モード時のみ"})
        Me.pnlExecuteOnSaved.Controls.Add(Me.cmbTiming2OnSaved)
        Me.pnlExecuteOnSaved.Location = New System.Drawing.Point(8, 46)
        Me.pnlExecuteOnSaved.Size = New System.Drawing.Size(584, 88)
        Me.grpExecuteOnSaved.Controls.Add(Me.pnlExecuteOnSaved)
        Me.grpExecuteOnSaved.Location = New System.Drawing.Point(8, 674)
        Me.grpExecuteOnSaved.Size = New System.Drawing.Size(600, 142)
        Me.grpExecuteOnSaved.Text = "grpExecuteOnSaved"
        Me.tbpgLyricsFile.Controls.Add(Me.grpExecuteOnSaved)
        Me.tabCont.TabPages.Add(Me.tbpgLyricsFile)
        Me.tbpgSongFile.Name = "tbpgSongFile"
        Me.tbpgSongFile.Text = "SongFile"
        Me.tbpgSongFile.AutoScroll = True
        Me.chkFilter.AutoSize = True
        Me.chkFilter.Location = New System.Drawing.Point(8, 8)
        Me.chkFilter.Text = "chkFilter"
        Me.tbpgSongFile.Controls.Add(Me.chkFilter)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 4)
        Me.Label2.Text = "Label2"
        Me.pnlFilter.Controls.Add(Me.Label2)
        Me.txtFilter.Location = New System.Drawing.Point(108, 4)
        Me.txtFilter.Size = New System.Drawing.Size(200, 22)
        Me.pnlFilter.Controls.Add(Me.txtFilter)
        Me.chkFilterReg.AutoSize = True
        Me.chkFilterReg.Location = New System.Drawing.Point(314, 4)
        Me.chkFilterReg.Text = "chkFilterReg"
        Me.pnlFilter.Controls.Add(Me.chkFilterReg)
        Me.pnlFilter.Location = New System.Drawing.Point(8, 34)
        Me.pnlFilter.Size = New System.Drawing.Size(600, 34)
        Me.tbpgSongFile.Controls.Add(Me.pnlFilter)
        Me.chkExtFilter.AutoSize = True
        Me.chkExtFilter.Location = New System.Drawing.Point(8, 72)
        Me.chkExtFilter.Text = "chkExtFilter"
        Me.tbpgSongFile.Controls.Add(Me.chkExtFilter)
        Me.lstExtFilter.Location = New System.Drawing.Point(8, 98)
        Me.lstExtFilter.Size = New System.Drawing.Size(120, 90)
        Me.tbpgSongFile.Controls.Add(Me.lstExtFilter)
        Me.cmdExtAdd.Location = New System.Drawing.Point(134, 98)
        Me.cmdExtAdd.Size = New System.Drawing.Size(110, 24)
        Me.cmdExtAdd.Text = "cmdExtAdd"
        Me.tbpgSongFile.Controls.Add(Me.cmdExtAdd)
        Me.cmdExtDel.Location = New System.Drawing.Point(250, 98)
        Me.cmdExtDel.Size = New System.Drawing.Size(110, 24)
        Me.cmdExtDel.Text = "cmdExtDel"
        Me.tbpgSongFile.Controls.Add(Me.cmdExtDel)
        Me.cmdExtNormal.Location = New System.Drawing.Point(366, 98)
        Me.cmdExtNormal.Size = New System.Drawing.Size(110, 24)
        Me.cmdExtNormal.Text = "cmdExtNormal"
        Me.tbpgSongFile.Controls.Add(Me.cmdExtNormal)
        Me.chkSubFolder.AutoSize = True
        Me.chkSubFolder.Location = New System.Drawing.Point(8, 192)
        Me.chkSubFolder.Text = "chkSubFolder"
        Me.tbpgSongFile.Controls.Add(Me.chkSubFolder)
        Me.opt1SubFolder.AutoSize = True
        Me.opt1SubFolder.Location = New System.Drawing.Point(8, 4)
        Me.opt1SubFolder.Text = "opt1SubFolder"
        Me.Panel1.Controls.Add(Me.opt1SubFolder)
        Me.optAllSubFolder.AutoSize = True
        Me.optAllSubFolder.Location = New System.Drawing.Point(171, 4)
        Me.optAllSubFolder.Text = "optAllSubFolder"
        Me.Panel1.Controls.Add(Me.optAllSubFolder)
        Me.Panel1.Location = New System.Drawing.Point(8, 218)
        Me.Panel1.Size = New System.Drawing.Size(600, 34)
        Me.tbpgSongFile.Controls.Add(Me.Panel1)
        Me.chkOpenFolder.AutoSize = True
        Me.chkOpenFolder.Location = New System.Drawing.Point(8, 256)
        Me.chkOpenFolder.Text = "chkOpenFolder"
        Me.tbpgSongFile.Controls.Add(Me.chkOpenFolder)
        Me.chkAllSearchOnOpenFiles.AutoSize = True
        Me.chkAllSearchOnOpenFiles.Location = New System.Drawing.Point(8, 282)
        Me.chkAllSearchOnOpenFiles.Text = "chkAllSearchOnOpenFiles"
        Me.tbpgSongFile.Controls.Add(Me.chkAllSearchOnOpenFiles)
        Me.chkDblClkSearch.AutoSize = True
        Me.chkDblClkSearch.Location = New System.Drawing.Point(8, 308)
        Me.chkDblClkSearch.Text = "chkDblClkSearch"
        Me.tbpgSongFile.Controls.Add(Me.chkDblClkSearch)
        Me.chkDblClkPlay.AutoSize = True
        Me.chkDblClkPlay.Location = New System.Drawing.Point(189, 308)
        Me.chkDblClkPlay.Text = "chkDblClkPlay"
        Me.tbpgSongFile.Controls.Add(Me.chkDblClkPlay)
        Me.rdoDblClkMediaPlayer.AutoSize = True
        Me.rdoDblClkMediaPlayer.Location = New System.Drawing.Point(8, 4)
        Me.rdoDblClkMediaPlayer.Text = "rdoDblClkMediaPlayer"
        Me.Panel19.Controls.Add(Me.rdoDblClkMediaPlayer)
        Me.rdoDblClkAssociated.AutoSize = True
        Me.rdoDblClkAssociated.Location = New System.Drawing.Point(234, 4)
        Me.rdoDblClkAssociated.Text = "rdoDblClkAssociated"
        Me.Panel19.Controls.Add(Me.rdoDblClkAssociated)
        Me.Panel19.Location = New System.Drawing.Point(8, 334)
        Me.Panel19.Size = New System.Drawing.Size(600, 34)
        Me.tbpgSongFile.Controls.Add(Me.Panel19)
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(8, 372)
        Me.Label30.Text = "Label30"
        Me.tbpgSongFile.Controls.Add(Me.Label30)
        Me.cmbm3uArtistTitle.Location = New System.Drawing.Point(117, 372)
        Me.cmbm3uArtistTitle.Size = New System.Drawing.Size(170, 24)
        Me.cmbm3uArtistTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbm3uArtistTitle.Items.AddRange(New Object() {"アーティスト - タイトル", "タイトル - アーティスト"})
        Me.tbpgSongFile.Controls.Add(Me.cmbm3uArtistTitle)
        Me.tabCont.TabPages.Add(Me.tbpgSongFile)
        Me.tbpgFutai.Name = "tbpgFutai"
        Me.tbpgFutai.Text = "Futai"
        Me.tbpgFutai.AutoScroll = True
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 8)
        Me.Label6.Text = "Label6"
        Me.tbpgFutai.Controls.Add(Me.Label6)
        Me.lstFutaiKeyword.Location = New System.Drawing.Point(108, 8)
        Me.lstFutaiKeyword.Size = New System.Drawing.Size(200, 90)
        Me.tbpgFutai.Controls.Add(Me.lstFutaiKeyword)
        Me.cmdFutaiKeyword.Location = New System.Drawing.Point(314, 8)
        Me.cmdFutaiKeyword.Size = New System.Drawing.Size(110, 24)
        Me.cmdFutaiKeyword.Text = "cmdFutaiKeyword"
        Me.tbpgFutai.Controls.Add(Me.cmdFutaiKeyword)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 102)
        Me.Label7.Text = "Label7"
        Me.tbpgFutai.Controls.Add(Me.Label7)
        Me.txtFutaiCharacter.Location = New System.Drawing.Point(108, 102)
        Me.txtFutaiCharacter.Size = New System.Drawing.Size(200, 22)
        Me.tbpgFutai.Controls.Add(Me.txtFutaiCharacter)
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(314, 102)
        Me.Label18.Text = "Label18"
        Me.tbpgFutai.Controls.Add(Me.Label18)
        Me.txtFutaiCharacterArtist.Location = New System.Drawing.Point(423, 102)
        Me.txtFutaiCharacterArtist.Size = New System.Drawing.Size(190, 22)
        Me.tbpgFutai.Controls.Add(Me.txtFutaiCharacterArtist)
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(314, 130)
        Me.Label19.Text = "Label19"
        Me.tbpgFutai.Controls.Add(Me.Label19)
        Me.cmdFutaiCharacterNormal.Location = New System.Drawing.Point(423, 128)
        Me.cmdFutaiCharacterNormal.Size = New System.Drawing.Size(110, 24)
        Me.cmdFutaiCharacterNormal.Text = "cmdFutaiCharacterNormal"
        Me.tbpgFutai.Controls.Add(Me.cmdFutaiCharacterNormal)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 130)
        Me.Label8.Text = "Label8"
        Me.tbpgFutai.Controls.Add(Me.Label8)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 154)
        Me.Label9.Text = "Label9"
        Me.tbpgFutai.Controls.Add(Me.Label9)
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(108, 154)
        Me.Label10.Text = "Label10"
        Me.tbpgFutai.Controls.Add(Me.Label10)
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(217, 154)
        Me.Label20.Text = "Label20"
        Me.tbpgFutai.Controls.Add(Me.Label20)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 178)
        Me.Label11.Text = "Label11"
        Me.tbpgFutai.Controls.Add(Me.Label11)
        Me.cmbFButtonMethod.Location = New System.Drawing.Point(117, 178)
        Me.cmbFButtonMethod.Size = New System.Drawing.Size(170, 24)
        Me.cmbFButtonMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFButtonMethod.Items.AddRange(New Object() {"簡易処理", "本格処理"})
        Me.tbpgFutai.Controls.Add(Me.cmbFButtonMethod)
        Me.cmbFButtonMethodArtist.Location = New System.Drawing.Point(293, 178)
        Me.cmbFButtonMethodArtist.Size = New System.Drawing.Size(170, 24)
        Me.cmbFButtonMethodArtist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFButtonMethodArtist.Items.AddRange(New Object() {"簡易処理", "本格処理"})
        Me.tbpgFutai.Controls.Add(Me.cmbFButtonMethodArtist)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 206)
        Me.Label12.Text = "Label12"
        Me.tbpgFutai.Controls.Add(Me.Label12)
        Me.cmbFPrevMethod.Location = New System.Drawing.Point(117, 206)
        Me.cmbFPrevMethod.Size = New System.Drawing.Size(170, 24)
        Me.cmbFPrevMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFPrevMethod.Items.AddRange(New Object() {"カットしない", "簡易処理", "本格処理"})
        Me.tbpgFutai.Controls.Add(Me.cmbFPrevMethod)
        Me.cmbFPrevMethodArtist.Location = New System.Drawing.Point(293, 206)
        Me.cmbFPrevMethodArtist.Size = New System.Drawing.Size(170, 24)
        Me.cmbFPrevMethodArtist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFPrevMethodArtist.Items.AddRange(New Object() {"カットしない", "簡易処理", "本格処理"})
        Me.tbpgFutai.Controls.Add(Me.cmbFPrevMethodArtist)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 234)
        Me.Label13.Text = "Label13"
        Me.tbpgFutai.Controls.Add(Me.Label13)
        Me.cmbFAfterMethod.Location = New System.Drawing.Point(117, 234)
        Me.cmbFAfterMethod.Size = New System.Drawing.Size(170, 24)
        Me.cmbFAfterMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFAfterMethod.Items.AddRange(New Object() {"カットしない", "簡易処理", "本格処理", "すべてカット"})
        Me.tbpgFutai.Controls.Add(Me.cmbFAfterMethod)
        Me.cmbFAfterMethodArtist.Location = New System.Drawing.Point(293, 234)
        Me.cmbFAfterMethodArtist.Size = New System.Drawing.Size(170, 24)
        Me.cmbFAfterMethodArtist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFAfterMethodArtist.Items.AddRange(New Object() {"カットしない", "簡易処理", "本格処理", "すべてカット"})
        Me.tbpgFutai.Controls.Add(Me.cmbFAfterMethodArtist)
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 262)
        Me.Label14.Text = "Label14"
        Me.tbpgFutai.Controls.Add(Me.Label14)
        Me.cmbFAllPrevMethod.Location = New System.Drawing.Point(117, 262)
        Me.cmbFAllPrevMethod.Size = New System.Drawing.Size(170, 24)
        Me.cmbFAllPrevMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFAllPrevMethod.Items.AddRange(New Object() {"カットしない", "簡易処理", "本格処理"})
        Me.tbpgFutai.Controls.Add(Me.cmbFAllPrevMethod)
        Me.cmbFAllPrevMethodArtist.Location = New System.Drawing.Point(293, 262)
        Me.cmbFAllPrevMethodArtist.Size = New System.Drawing.Size(170, 24)
        Me.cmbFAllPrevMethodArtist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFAllPrevMethodArtist.Items.AddRange(New Object() {"カットしない", "簡易処理", "本格処理"})
        Me.tbpgFutai.Controls.Add(Me.cmbFAllPrevMethodArtist)
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 290)
        Me.Label15.Text = "Label15"
        Me.tbpgFutai.Controls.Add(Me.Label15)
        Me.cmbFAllAfterMethod.Location = New System.Drawing.Point(117, 290)
        Me.cmbFAllAfterMethod.Size = New System.Drawing.Size(170, 24)
        Me.cmbFAllAfterMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFAllAfterMethod.Items.AddRange(New Object() {"カットしない", "簡易処理", "本格処理", "すべてカット"})
        Me.tbpgFutai.Controls.Add(Me.cmbFAllAfterMethod)
        Me.cmbFAllAfterMethodArtist.Location = New System.Drawing.Point(293, 290)
        Me.cmbFAllAfterMethodArtist.Size = New System.Drawing.Size(170, 24)
        Me.cmbFAllAfterMethodArtist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFAllAfterMethodArtist.Items.AddRange(New Object() {"カットしない", "簡易処理", "本格処理", "すべてカット"})
        Me.tbpgFutai.Controls.Add(Me.cmbFAllAfterMethodArtist)
        Me.cmdFutaiCut.Location = New System.Drawing.Point(8, 318)
        Me.cmdFutaiCut.Size = New System.Drawing.Size(110, 24)
        Me.cmdFutaiCut.Text = "cmdFutaiCut"
        Me.tbpgFutai.Controls.Add(Me.cmdFutaiCut)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(124, 318)
        Me.Label21.Text = "Label21"
        Me.tbpgFutai.Controls.Add(Me.Label21)
        Me.chkSkipAtIncludingKeyword.AutoSize = True
        Me.chkSkipAtIncludingKeyword.Location = New System.Drawing.Point(8, 346)
        Me.chkSkipAtIncludingKeyword.Text = "chkSkipAtIncludingKeyword"
        Me.tbpgFutai.Controls.Add(Me.chkSkipAtIncludingKeyword)
        Me.cmbTitleTopCutTiming.Location = New System.Drawing.Point(8, 20)
        Me.cmbTitleTopCutTiming.Size = New System.Drawing.Size(170, 24)
        Me.cmbTitleTopCutTiming.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTitleTopCutTiming.Items.AddRange(New Object() {"しない", "簡易処理時", "本格処理時"})
        Me.GroupBox13.Controls.Add(Me.cmbTitleTopCutTiming)
        Me.rdoTitleTopCutA.AutoSize = True
        Me.rdoTitleTopCutA.Location = New System.Drawing.Point(8, 48)
        Me.rdoTitleTopCutA.Text = "rdoTitleTopCutA"
        Me.GroupBox13.Controls.Add(Me.rdoTitleTopCutA)
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(8, 4)
        Me.Label33.Text = "Label33"
        Me.pnlTitleTopCutA.Controls.Add(Me.Label33)
        Me.txtTitleTopCutLength.Location = New System.Drawing.Point(117, 4)
        Me.txtTitleTopCutLength.Size = New System.Drawing.Size(60, 22)
        Me.pnlTitleTopCutA.Controls.Add(Me.txtTitleTopCutLength)
        Me.chkTitleTopCutNumeric.AutoSize = True
        Me.chkTitleTopCutNumeric.Location = New System.Drawing.Point(183, 4)
        Me.chkTitleTopCutNumeric.Text = "chkTitleTopCutNumeric"
        Me.pnlTitleTopCutA.Controls.Add(Me.chkTitleTopCutNumeric)
        Me.pnlTitleTopCutA.Location = New System.Drawing.Point(8, 74)
        Me.pnlTitleTopCutA.Size = New System.Drawing.Size(584, 34)
        Me.GroupBox13.Controls.Add(Me.pnlTitleTopCutA)
        Me.rdoTitleTopCutB.AutoSize = True
        Me.rdoTitleTopCutB.Location = New System.Drawing.Point(8, 112)
        Me.rdoTitleTopCutB.Text = "rdoTitleTopCutB"
        Me.GroupBox13.Controls.Add(Me.rdoTitleTopCutB)
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(8, 4)
        Me.Label72.Text = "Label72"
        Me.pnlTitleTopCutB.Controls.Add(Me.Label72)
        Me.txtTitleTopCutStartChar.Location = New System.Drawing.Point(117, 4)
        Me.txtTitleTopCutStartChar.Size = New System.Drawing.Size(200, 22)
        Me.pnlTitleTopCutB.Controls.Add(Me.txtTitleTopCutStartChar)
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(323, 4)
        Me.Label73.Text = "Label73"
        Me.pnlTitleTopCutB.Controls.Add(Me.Label73)
        Me.txtTitleTopCutEndChar.Location = New System.Drawing.Point(432, 4)
        Me.txtTitleTopCutEndChar.Size = New System.Drawing.Size(140, 22)
        Me.pnlTitleTopCutB.Controls.Add(Me.txtTitleTopCutEndChar)
        Me.pnlTitleTopCutB.Location = New System.Drawing.Point(8, 138)
        Me.pnlTitleTopCutB.Size = New System.Drawing.Size(584, 34)
        Me.GroupBox13.Controls.Add(Me.pnlTitleTopCutB)
        Me.GroupBox13.Location = New System.Drawing.Point(8, 372)
        Me.GroupBox13.Size = New System.Drawing.Size(600, 180)
        Me.GroupBox13.Text = "GroupBox13"
        Me.tbpgFutai.Controls.Add(Me.GroupBox13)
        Me.tabCont.TabPages.Add(Me.tbpgFutai)
        Me.tbpgGetInformation.Name = "tbpgGetInformation"
        Me.tbpgGetInformation.Text = "GetInformation"
        Me.tbpgGetInformation.AutoScroll = True
        Me.TV.Location = New System.Drawing.Point(8, 20)
        Me.TV.Size = New System.Drawing.Size(420, 300)
        Me.GroupBox10.Controls.Add(Me.TV)
        Me.chkfb2kAutoCheck.AutoSize = True
        Me.chkfb2kAutoCheck.Location = New System.Drawing.Point(8, 324)
        Me.chkfb2kAutoCheck.Text = "chkfb2kAutoCheck"
        Me.GroupBox10.Controls.Add(Me.chkfb2kAutoCheck)
        Me.GroupBox10.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox10.Size = New System.Drawing.Size(600, 354)
        Me.GroupBox10.Text = "GroupBox10"
        Me.tbpgGetInformation.Controls.Add(Me.GroupBox10)
        Me.LVReadInfo.Location = New System.Drawing.Point(8, 20)
        Me.LVReadInfo.Size = New System.Drawing.Size(200, 70)
        Me.GroupBox11.Controls.Add(Me.LVReadInfo)
        Me.btnReadInfoUp.Location = New System.Drawing.Point(214, 20)
        Me.btnReadInfoUp.Size = New System.Drawing.Size(110, 24)
        Me.btnReadInfoUp.Text = "btnReadInfoUp"
        Me.GroupBox11.Controls.Add(Me.btnReadInfoUp)
        Me.btnReadInfoDown.Location = New System.Drawing.Point(330, 20)
        Me.btnReadInfoDown.Size = New System.Drawing.Size(110, 24)
        Me.btnReadInfoDown.Text = "btnReadInfoDown"
        Me.GroupBox11.Controls.Add(Me.btnReadInfoDown)
        Me.GroupBox11.Location = New System.Drawing.Point(8, 366)
        Me.GroupBox11.Size = New System.Drawing.Size(600, 98)
        Me.GroupBox11.Text = "GroupBox11"
        Me.tbpgGetInformation.Controls.Add(Me.GroupBox11)
        Me.tabCont.TabPages.Add(Me.tbpgGetInformation)
        Me.tbpgConnect.Name = "tbpgConnect"
        Me.tbpgConnect.Text = "Connect"
        Me.tbpgConnect.AutoScroll = True
        Me.rdoConnectMethodNormal.AutoSize = True
        Me.rdoConnectMethodNormal.Location = New System.Drawing.Point(8, 20)
        Me.rdoConnectMethodNormal.Text = "rdoConnectMethodNormal"
        Me.GroupBox6.Controls.Add(Me.rdoConnectMethodNormal)
        Me.rdoConnectMethodAllAuto.AutoSize = True
        Me.rdoConnectMethodAllAuto.Location = New System.Drawing.Point(8, 46)
        Me.rdoConnectMethodAllAuto.Text = "rdoConnectMethodAllAuto"
        Me.GroupBox6.Controls.Add(Me.rdoConnectMethodAllAuto)
        Me.rdoNoSearchAtConnectMode.AutoSize = True
        Me.rdoNoSearchAtConnectMode.Location = New System.Drawing.Point(8, 72)
        Me.rdoNoSearchAtConnectMode.Text = "rdoNoSearchAtConnectMode"
        Me.GroupBox6.Controls.Add(Me.rdoNoSearchAtConnectMode)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox6.Size = New System.Drawing.Size(600, 102)
        Me.GroupBox6.Text = "GroupBox6"
        Me.tbpgConnect.Controls.Add(Me.GroupBox6)
        Me.chkConnectWMP.AutoSize = True
        Me.chkConnectWMP.Location = New System.Drawing.Point(8, 20)
        Me.chkConnectWMP.Text = "chkConnectWMP"
        Me.GroupBox5.Controls.Add(Me.chkConnectWMP)
        Me.chkConnectAMP.AutoSize = True
        Me.chkConnectAMP.Location = New System.Drawing.Point(126, 20)
        Me.chkConnectAMP.Text = "chkConnectAMP"
        Me.GroupBox5.Controls.Add(Me.chkConnectAMP)
        Me.chkConnectITN.AutoSize = True
        Me.chkConnectITN.Location = New System.Drawing.Point(244, 20)
        Me.chkConnectITN.Text = "chkConnectITN"
        Me.GroupBox5.Controls.Add(Me.chkConnectITN)
        Me.chkConnectKBM.AutoSize = True
        Me.chkConnectKBM.Location = New System.Drawing.Point(362, 20)
        Me.chkConnectKBM.Text = "chkConnectKBM"
        Me.GroupBox5.Controls.Add(Me.chkConnectKBM)
        Me.chkConnectMM.AutoSize = True
        Me.chkConnectMM.Location = New System.Drawing.Point(480, 20)
        Me.chkConnectMM.Text = "chkConnectMM"
        Me.GroupBox5.Controls.Add(Me.chkConnectMM)
        Me.chkConnectFTL.AutoSize = True
        Me.chkConnectFTL.Location = New System.Drawing.Point(8, 46)
        Me.chkConnectFTL.Text = "chkConnectFTL"
        Me.GroupBox5.Controls.Add(Me.chkConnectFTL)
        Me.chkConnectJet.AutoSize = True
        Me.chkConnectJet.Location = New System.Drawing.Point(126, 46)
        Me.chkConnectJet.Text = "chkConnectJet"
        Me.GroupBox5.Controls.Add(Me.chkConnectJet)
        Me.chkConnectLlt.AutoSize = True
        Me.chkConnectLlt.Location = New System.Drawing.Point(244, 46)
        Me.chkConnectLlt.Text = "chkConnectLlt"
        Me.GroupBox5.Controls.Add(Me.chkConnectLlt)
        Me.chkConnectFhy.AutoSize = True
        Me.chkConnectFhy.Location = New System.Drawing.Point(362, 46)
        Me.chkConnectFhy.Text = "chkConnectFhy"
        Me.GroupBox5.Controls.Add(Me.chkConnectFhy)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 114)
        Me.GroupBox5.Size = New System.Drawing.Size(600, 76)
        Me.GroupBox5.Text = "GroupBox5"
        Me.tbpgConnect.Controls.Add(Me.GroupBox5)
        Me.btniKararenkei.Location = New System.Drawing.Point(8, 20)
        Me.btniKararenkei.Size = New System.Drawing.Size(110, 24)
        Me.btniKararenkei.Text = "btniKararenkei"
        Me.GroupBox3.Controls.Add(Me.btniKararenkei)
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(124, 20)
        Me.Label26.Text = "Label26"
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(233, 20)
        Me.Label27.Text = "Label27"
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 194)
        Me.GroupBox3.Size = New System.Drawing.Size(600, 52)
        Me.GroupBox3.Text = "GroupBox3"
        Me.tbpgConnect.Controls.Add(Me.GroupBox3)
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(8, 20)
        Me.Label32.Text = "Label32"
        Me.GroupBox4.Controls.Add(Me.Label32)
        Me.cmbCNTDisplayStart.Location = New System.Drawing.Point(117, 20)
        Me.cmbCNTDisplayStart.Size = New System.Drawing.Size(170, 24)
        Me.cmbCNTDisplayStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCNTDisplayStart.Items.AddRange(New Object() {"そのまま", "タスクトレイへ格納", "拡大表示", "縮小表示"})
        Me.GroupBox4.Controls.Add(Me.cmbCNTDisplayStart)
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(8, 48)
        Me.Label34.Text = "Label34"
        Me.GroupBox4.Controls.Add(Me.Label34)
        Me.cmbCNTDisplayUndecided.Location = New System.Drawing.Point(117, 48)
        Me.cmbCNTDisplayUndecided.Size = New System.Drawing.Size(170, 24)
        Me.cmbCNTDisplayUndecided.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCNTDisplayUndecided.Items.AddRange(New Object() {"そのまま", "ウィンドウを表示"})
        Me.GroupBox4.Controls.Add(Me.cmbCNTDisplayUndecided)
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(8, 76)
        Me.Label35.Text = "Label35"
        Me.GroupBox4.Controls.Add(Me.Label35)
        Me.cmbCNTDisplayNotFound.Location = New System.Drawing.Point(117, 76)
        Me.cmbCNTDisplayNotFound.Size = New System.Drawing.Size(170, 24)
        Me.cmbCNTDisplayNotFound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCNTDisplayNotFound.Items.AddRange(New Object() {"そのまま", "ウィンドウを表示"})
        Me.GroupBox4.Controls.Add(Me.cmbCNTDisplayNotFound)
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(8, 104)
        Me.Label36.Text = "Label36"
        Me.GroupBox4.Controls.Add(Me.Label36)
        Me.cmbCNTDisplayConnectEnd.Location = New System.Drawing.Point(117, 104)
        Me.cmbCNTDisplayConnectEnd.Size = New System.Drawing.Size(170, 24)
        Me.cmbCNTDisplayConnectEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCNTDisplayConnectEnd.Items.AddRange(New Object() {"そのまま", "ウィンドウを表示"})
        Me.GroupBox4.Controls.Add(Me.cmbCNTDisplayConnectEnd)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 250)
        Me.GroupBox4.Size = New System.Drawing.Size(600, 136)
        Me.GroupBox4.Text = "GroupBox4"
        Me.tbpgConnect.Controls.Add(Me.GroupBox4)
        Me.chkAutoScroll.AutoSize = True
        Me.chkAutoScroll.Location = New System.Drawing.Point(8, 20)
        Me.chkAutoScroll.Text = "chkAutoScroll"
        Me.GroupBox17.Controls.Add(Me.chkAutoScroll)
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(171, 20)
        Me.Label47.Text = "Label47"
        Me.GroupBox17.Controls.Add(Me.Label47)
        Me.cmbAutoScrollPitch.Location = New System.Drawing.Point(280, 20)
        Me.cmbAutoScrollPitch.Size = New System.Drawing.Size(170, 24)
        Me.cmbAutoScrollPitch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAutoScrollPitch.Items.AddRange(New Object() {"1", "2", "5", "10", "20"})
        Me.GroupBox17.Controls.Add(Me.cmbAutoScrollPitch)
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(456, 20)
        Me.Label48.Text = "Label48"
        Me.GroupBox17.Controls.Add(Me.Label48)
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(8, 48)
        Me.Label51.Text = "Label51"
        Me.GroupBox17.Controls.Add(Me.Label51)
        Me.cmbConnectTimeNormal.Location = New System.Drawing.Point(117, 48)
        Me.cmbConnectTimeNormal.Size = New System.Drawing.Size(170, 24)
        Me.cmbConnectTimeNormal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConnectTimeNormal.Items.AddRange(New Object() {"50", "100", "250", "500"})
        Me.GroupBox17.Controls.Add(Me.cmbConnectTimeNormal)
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(293, 48)
        Me.Label52.Text = "Label52"
        Me.GroupBox17.Controls.Add(Me.Label52)
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(8, 76)
        Me.Label53.Text = "Label53"
        Me.GroupBox17.Controls.Add(Me.Label53)
        Me.cmbConnectTimeTimeTag.Location = New System.Drawing.Point(117, 76)
        Me.cmbConnectTimeTimeTag.Size = New System.Drawing.Size(170, 24)
        Me.cmbConnectTimeTimeTag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConnectTimeTimeTag.Items.AddRange(New Object() {"50", "100", "250", "500"})
        Me.GroupBox17.Controls.Add(Me.cmbConnectTimeTimeTag)
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(293, 76)
        Me.Label54.Text = "Label54"
        Me.GroupBox17.Controls.Add(Me.Label54)
        Me.GroupBox17.Location = New System.Drawing.Point(8, 390)
        Me.GroupBox17.Size = New System.Drawing.Size(600, 108)
        Me.GroupBox17.Text = "GroupBox17"
        Me.tbpgConnect.Controls.Add(Me.GroupBox17)
        Me.chkWinampTimePlayer.AutoSize = True
        Me.chkWinampTimePlayer.Location = New System.Drawing.Point(8, 20)
        Me.chkWinampTimePlayer.Text = "chkWinampTimePlayer"
        Me.GroupBox16.Controls.Add(Me.chkWinampTimePlayer)
        Me.lblOffset.AutoSize = True
        Me.lblOffset.Location = New System.Drawing.Point(8, 46)
        Me.lblOffset.Text = "lblOffset"
        Me.GroupBox16.Controls.Add(Me.lblOffset)
        Me.txtOffset.Location = New System.Drawing.Point(135, 46)
        Me.txtOffset.Size = New System.Drawing.Size(200, 22)
        Me.GroupBox16.Controls.Add(Me.txtOffset)
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(341, 46)
        Me.Label40.Text = "Label40"
        Me.GroupBox16.Controls.Add(Me.Label40)
        Me.GroupBox16.Location = New System.Drawing.Point(8, 502)
        Me.GroupBox16.Size = New System.Drawing.Size(600, 76)
        Me.GroupBox16.Text = "GroupBox16"
        Me.tbpgConnect.Controls.Add(Me.GroupBox16)
        Me.tabCont.TabPages.Add(Me.tbpgConnect)
        Me.tbpgSHOUTcast.Name = "tbpgSHOUTcast"
        Me.tbpgSHOUTcast.Text = "SHOUTcast"
        Me.tbpgSHOUTcast.AutoScroll = True
        Me.chkSHOUTcast.AutoSize = True
        Me.chkSHOUTcast.Location = New System.Drawing.Point(8, 8)
        Me.chkSHOUTcast.Text = "chkSHOUTcast"
        Me.tbpgSHOUTcast.Controls.Add(Me.chkSHOUTcast)
        Me.chkSHOUTget.AutoSize = True
        Me.chkSHOUTget.Location = New System.Drawing.Point(8, 34)
        Me.chkSHOUTget.Text = "chkSHOUTget"
        Me.tbpgSHOUTcast.Controls.Add(Me.chkSHOUTget)
        Me.chkSHOUTKana.AutoSize = True
        Me.chkSHOUTKana.Location = New System.Drawing.Point(8, 60)
        Me.chkSHOUTKana.Text = "chkSHOUTKana"
        Me.tbpgSHOUTcast.Controls.Add(Me.chkSHOUTKana)
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(162, 60)
        Me.Label41.Text = "Label41"
        Me.tbpgSHOUTcast.Controls.Add(Me.Label41)
        Me.cmbSHOUTSites.Location = New System.Drawing.Point(271, 60)
        Me.cmbSHOUTSites.Size = New System.Drawing.Size(170, 24)
        Me.cmbSHOUTSites.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSHOUTSites.Items.AddRange(New Object() {"変更しない", "マイセレクト1", "マイセレクト2", "マイセレクト3", "読み変換が必要なサイト", "洋楽サイトすべて"})
        Me.tbpgSHOUTcast.Controls.Add(Me.cmbSHOUTSites)
        Me.chkSHOUTInverseFamilyName.AutoSize = True
        Me.chkSHOUTInverseFamilyName.Location = New System.Drawing.Point(8, 88)
        Me.chkSHOUTInverseFamilyName.Text = "chkSHOUTInverseFamilyName"
        Me.tbpgSHOUTcast.Controls.Add(Me.chkSHOUTInverseFamilyName)
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(8, 114)
        Me.Label42.Text = "Label42"
        Me.tbpgSHOUTcast.Controls.Add(Me.Label42)
        Me.txtSHOUTscrollspeed.Location = New System.Drawing.Point(117, 114)
        Me.txtSHOUTscrollspeed.Size = New System.Drawing.Size(60, 22)
        Me.tbpgSHOUTcast.Controls.Add(Me.txtSHOUTscrollspeed)
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(183, 114)
        Me.Label43.Text = "Label43"
        Me.tbpgSHOUTcast.Controls.Add(Me.Label43)
        Me.tabCont.TabPages.Add(Me.tbpgSHOUTcast)
        Me.tbpgViewLyrics.Name = "tbpgViewLyrics"
        Me.tbpgViewLyrics.Text = "ViewLyrics"
        Me.tbpgViewLyrics.AutoScroll = True
        Me.lblEditMode.AutoSize = True
        Me.lblEditMode.Location = New System.Drawing.Point(0, 14)
        Me.lblEditMode.Text = "lblEditMode"
        Me.Panel20.Controls.Add(Me.lblEditMode)
        Me.Panel20.Location = New System.Drawing.Point(8, 18)
        Me.Panel20.Size = New System.Drawing.Size(584, 44)
        Me.GroupBox14.Controls.Add(Me.Panel20)
        Me.btnLyricsFont.Location = New System.Drawing.Point(8, 66)
        Me.btnLyricsFont.Size = New System.Drawing.Size(110, 24)
        Me.btnLyricsFont.Text = "btnLyricsFont"
        Me.GroupBox14.Controls.Add(Me.btnLyricsFont)
        Me.btnLyricsColor.Location = New System.Drawing.Point(124, 66)
        Me.btnLyricsColor.Size = New System.Drawing.Size(110, 24)
        Me.btnLyricsColor.Text = "btnLyricsColor"
        Me.GroupBox14.Controls.Add(Me.btnLyricsColor)
        Me.btnLyricsBackColor.Location = New System.Drawing.Point(240, 66)
        Me.btnLyricsBackColor.Size = New System.Drawing.Size(110, 24)
        Me.btnLyricsBackColor.Text = "btnLyricsBackColor"
        Me.GroupBox14.Controls.Add(Me.btnLyricsBackColor)
        Me.btnLyricsVerticalPosition.Location = New System.Drawing.Point(356, 66)
        Me.btnLyricsVerticalPosition.Size = New System.Drawing.Size(110, 24)
        Me.btnLyricsVerticalPosition.Text = "btnLyricsVerticalPosition"
        Me.GroupBox14.Controls.Add(Me.btnLyricsVerticalPosition)
        Me.chkLyricsWordWrap.AutoSize = True
        Me.chkLyricsWordWrap.Location = New System.Drawing.Point(8, 94)
        Me.chkLyricsWordWrap.Text = "chkLyricsWordWrap"
        Me.GroupBox14.Controls.Add(Me.chkLyricsWordWrap)
        Me.GroupBox14.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox14.Size = New System.Drawing.Size(600, 126)
        Me.GroupBox14.Text = "GroupBox14"
        Me.tbpgViewLyrics.Controls.Add(Me.GroupBox14)
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(8, 20)
        Me.Label39.Text = "Label39"
        Me.GroupBox15.Controls.Add(Me.Label39)
        Me.cmbViewMode.Location = New System.Drawing.Point(117, 20)
        Me.cmbViewMode.Size = New System.Drawing.Size(170, 24)
        Me.cmbViewMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbViewMode.Items.AddRange(New Object() {"連携中・タイムタグ付き", "表示しない"})
        Me.GroupBox15.Controls.Add(Me.cmbViewMode)
        Me.lblViewMode1.AutoSize = True
        Me.lblViewMode1.Location = New System.Drawing.Point(0, 0)
        Me.lblViewMode1.Text = "lblViewMode1"
        Me.Panel21.Controls.Add(Me.lblViewMode1)
        Me.lblViewMode2.AutoSize = True
        Me.lblViewMode2.Location = New System.Drawing.Point(0, 28)
        Me.lblViewMode2.Text = "lblViewMode2"
        Me.Panel21.Controls.Add(Me.lblViewMode2)
        Me.lblViewMode3.AutoSize = True
        Me.lblViewMode3.Location = New System.Drawing.Point(0, 56)
        Me.lblViewMode3.Text = "lblViewMode3"
        Me.Panel21.Controls.Add(Me.lblViewMode3)
        Me.lblTest.AutoSize = True
        Me.lblTest.Location = New System.Drawing.Point(0, 0)
        Me.lblTest.Text = "lblTest"
        Me.lblTest.Visible = False
        Me.Panel21.Controls.Add(Me.lblTest)
        Me.Panel21.Location = New System.Drawing.Point(8, 48)
        Me.Panel21.Size = New System.Drawing.Size(584, 96)
        Me.GroupBox15.Controls.Add(Me.Panel21)
        Me.btnViewFont.Location = New System.Drawing.Point(8, 148)
        Me.btnViewFont.Size = New System.Drawing.Size(110, 24)
        Me.btnViewFont.Text = "btnViewFont"
        Me.GroupBox15.Controls.Add(Me.btnViewFont)
        Me.btnViewForeColor.Location = New System.Drawing.Point(124, 148)
        Me.btnViewForeColor.Size = New System.Drawing.Size(110, 24)
        Me.btnViewForeColor.Text = "btnViewForeColor"
        Me.GroupBox15.Controls.Add(Me.btnViewForeColor)
        Me.btnViewBackColor.Location = New System.Drawing.Point(240, 148)
        Me.btnViewBackColor.Size = New System.Drawing.Size(110, 24)
        Me.btnViewBackColor.Text = "btnViewBackColor"
        Me.GroupBox15.Controls.Add(Me.btnViewBackColor)
        Me.btnViewVerticalPosition.Location = New System.Drawing.Point(356, 148)
        Me.btnViewVerticalPosition.Size = New System.Drawing.Size(110, 24)
        Me.btnViewVerticalPosition.Text = "btnViewVerticalPosition"
        Me.GroupBox15.Controls.Add(Me.btnViewVerticalPosition)
        Me.btnTagForeColor.Location = New System.Drawing.Point(8, 176)
        Me.btnTagForeColor.Size = New System.Drawing.Size(110, 24)
        Me.btnTagForeColor.Text = "btnTagForeColor"
        Me.GroupBox15.Controls.Add(Me.btnTagForeColor)
        Me.btnTagBackColor.Location = New System.Drawing.Point(124, 176)
        Me.btnTagBackColor.Size = New System.Drawing.Size(110, 24)
        Me.btnTagBackColor.Text = "btnTagBackColor"
        Me.GroupBox15.Controls.Add(Me.btnTagBackColor)
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(8, 220)
        Me.Label45.Text = "Label45"
        Me.GroupBox15.Controls.Add(Me.Label45)
        Me.rdoLyricsViewAutoNone.AutoSize = True
        Me.rdoLyricsViewAutoNone.Location = New System.Drawing.Point(117, 220)
        Me.rdoLyricsViewAutoNone.Text = "rdoLyricsViewAutoNone"
        Me.GroupBox15.Controls.Add(Me.rdoLyricsViewAutoNone)
        Me.rdoLyricsViewAutoWordWrap.AutoSize = True
        Me.rdoLyricsViewAutoWordWrap.Location = New System.Drawing.Point(352, 220)
        Me.rdoLyricsViewAutoWordWrap.Text = "rdoLyricsViewAutoWordWrap"
        Me.GroupBox15.Controls.Add(Me.rdoLyricsViewAutoWordWrap)
        Me.rdoLyricsViewAutoShrink.AutoSize = True
        Me.rdoLyricsViewAutoShrink.Location = New System.Drawing.Point(117, 246)
        Me.rdoLyricsViewAutoShrink.Text = "rdoLyricsViewAutoShrink"
        Me.GroupBox15.Controls.Add(Me.rdoLyricsViewAutoShrink)
        Me.GroupBox15.Location = New System.Drawing.Point(8, 138)
        Me.GroupBox15.Size = New System.Drawing.Size(600, 278)
        Me.GroupBox15.Text = "GroupBox15"
        Me.tbpgViewLyrics.Controls.Add(Me.GroupBox15)
        Me.chkNotExpandWidth.AutoSize = True
        Me.chkNotExpandWidth.Location = New System.Drawing.Point(8, 420)
        Me.chkNotExpandWidth.Text = "chkNotExpandWidth"
        Me.tbpgViewLyrics.Controls.Add(Me.chkNotExpandWidth)
        Me.chkEraseToolBar.AutoSize = True
        Me.chkEraseToolBar.Location = New System.Drawing.Point(8, 446)
        Me.chkEraseToolBar.Text = "chkEraseToolBar"
        Me.tbpgViewLyrics.Controls.Add(Me.chkEraseToolBar)
        Me.chkToolBarText.AutoSize = True
        Me.chkToolBarText.Location = New System.Drawing.Point(8, 472)
        Me.chkToolBarText.Text = "chkToolBarText"
        Me.tbpgViewLyrics.Controls.Add(Me.chkToolBarText)
        Me.chkToolBarMiniIcon.AutoSize = True
        Me.chkToolBarMiniIcon.Location = New System.Drawing.Point(8, 498)
        Me.chkToolBarMiniIcon.Text = "chkToolBarMiniIcon"
        Me.tbpgViewLyrics.Controls.Add(Me.chkToolBarMiniIcon)
        Me.chkTopMost.AutoSize = True
        Me.chkTopMost.Location = New System.Drawing.Point(8, 524)
        Me.chkTopMost.Text = "chkTopMost"
        Me.tbpgViewLyrics.Controls.Add(Me.chkTopMost)
        Me.chkTransparent.AutoSize = True
        Me.chkTransparent.Location = New System.Drawing.Point(8, 550)
        Me.chkTransparent.Text = "chkTransparent"
        Me.tbpgViewLyrics.Controls.Add(Me.chkTransparent)
        Me.btnTransparent.Location = New System.Drawing.Point(180, 550)
        Me.btnTransparent.Size = New System.Drawing.Size(110, 24)
        Me.btnTransparent.Text = "btnTransparent"
        Me.tbpgViewLyrics.Controls.Add(Me.btnTransparent)
        Me.chkTaskTrayAlways.AutoSize = True
        Me.chkTaskTrayAlways.Location = New System.Drawing.Point(8, 20)
        Me.chkTaskTrayAlways.Text = "chkTaskTrayAlways"
        Me.GroupBox18.Controls.Add(Me.chkTaskTrayAlways)
        Me.chkTaskTrayAtMinimized.AutoSize = True
        Me.chkTaskTrayAtMinimized.Location = New System.Drawing.Point(8, 46)
        Me.chkTaskTrayAtMinimized.Text = "chkTaskTrayAtMinimized"
        Me.GroupBox18.Controls.Add(Me.chkTaskTrayAtMinimized)
        Me.chkInvisibleAtMinimized.AutoSize = True
        Me.chkInvisibleAtMinimized.Location = New System.Drawing.Point(8, 72)
        Me.chkInvisibleAtMinimized.Text = "chkInvisibleAtMinimized"
        Me.GroupBox18.Controls.Add(Me.chkInvisibleAtMinimized)
        Me.GroupBox18.Location = New System.Drawing.Point(8, 578)
        Me.GroupBox18.Size = New System.Drawing.Size(600, 102)
        Me.GroupBox18.Text = "GroupBox18"
        Me.tbpgViewLyrics.Controls.Add(Me.GroupBox18)
        Me.tabCont.TabPages.Add(Me.tbpgViewLyrics)
        Me.tbpgAlbumArt.Name = "tbpgAlbumArt"
        Me.tbpgAlbumArt.Text = "AlbumArt"
        Me.tbpgAlbumArt.AutoScroll = True
        Me.btnAlbumArt.Location = New System.Drawing.Point(8, 8)
        Me.btnAlbumArt.Size = New System.Drawing.Size(110, 24)
        Me.btnAlbumArt.Text = "btnAlbumArt"
        Me.tbpgAlbumArt.Controls.Add(Me.btnAlbumArt)
        Me.chkAlbumArtPreview.AutoSize = True
        Me.chkAlbumArtPreview.Location = New System.Drawing.Point(8, 36)
        Me.chkAlbumArtPreview.Text = "chkAlbumArtPreview"
        Me.tbpgAlbumArt.Controls.Add(Me.chkAlbumArtPreview)
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(8, 4)
        Me.Label65.Text = "Label65"
        Me.Panel22.Controls.Add(Me.Label65)
        Me.LVPicPath.Location = New System.Drawing.Point(8, 28)
        Me.LVPicPath.Size = New System.Drawing.Size(360, 90)
        Me.Panel22.Controls.Add(Me.LVPicPath)
        Me.btnPicPathUp.Location = New System.Drawing.Point(374, 28)
        Me.btnPicPathUp.Size = New System.Drawing.Size(110, 24)
        Me.btnPicPathUp.Text = "btnPicPathUp"
        Me.Panel22.Controls.Add(Me.btnPicPathUp)
        Me.btnPicPathDown.Location = New System.Drawing.Point(374, 56)
        Me.btnPicPathDown.Size = New System.Drawing.Size(110, 24)
        Me.btnPicPathDown.Text = "btnPicPathDown"
        Me.Panel22.Controls.Add(Me.btnPicPathDown)
        Me.txtPicPath.Location = New System.Drawing.Point(8, 122)
        Me.txtPicPath.Size = New System.Drawing.Size(200, 22)
        Me.Panel22.Controls.Add(Me.txtPicPath)
        Me.btnPicPathCode.Location = New System.Drawing.Point(214, 122)
        Me.btnPicPathCode.Size = New System.Drawing.Size(110, 24)
        Me.btnPicPathCode.Text = "btnPicPathCode"
        Me.Panel22.Controls.Add(Me.btnPicPathCode)
        Me.btnPicPathAdd.Location = New System.Drawing.Point(8, 150)
        Me.btnPicPathAdd.Size = New System.Drawing.Size(110, 24)
        Me.btnPicPathAdd.Text = "btnPicPathAdd"
        Me.Panel22.Controls.Add(Me.btnPicPathAdd)
        Me.btnPicPathModify.Location = New System.Drawing.Point(124, 150)
        Me.btnPicPathModify.Size = New System.Drawing.Size(110, 24)
        Me.btnPicPathModify.Text = "btnPicPathModify"
        Me.Panel22.Controls.Add(Me.btnPicPathModify)
        Me.btnPicPathDelete.Location = New System.Drawing.Point(240, 150)
        Me.btnPicPathDelete.Size = New System.Drawing.Size(110, 24)
        Me.btnPicPathDelete.Text = "btnPicPathDelete"
        Me.Panel22.Controls.Add(Me.btnPicPathDelete)
        Me.Panel22.Location = New System.Drawing.Point(8, 20)
        Me.Panel22.Size = New System.Drawing.Size(584, 182)
        Me.grpAlbumArtPreview.Controls.Add(Me.Panel22)
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(8, 4)
        Me.Label66.Text = "Label66"
        Me.pnlImageFileExt.Controls.Add(Me.Label66)
        Me.LVPicExt.Location = New System.Drawing.Point(8, 28)
        Me.LVPicExt.Size = New System.Drawing.Size(160, 90)
        Me.pnlImageFileExt.Controls.Add(Me.LVPicExt)
        Me.btnPicExtUp.Location = New System.Drawing.Point(174, 28)
        Me.btnPicExtUp.Size = New System.Drawing.Size(110, 24)
        Me.btnPicExtUp.Text = "btnPicExtUp"
        Me.pnlImageFileExt.Controls.Add(Me.btnPicExtUp)
        Me.btnPicExtDown.Location = New System.Drawing.Point(290, 28)
        Me.btnPicExtDown.Size = New System.Drawing.Size(110, 24)
        Me.btnPicExtDown.Text = "btnPicExtDown"
        Me.pnlImageFileExt.Controls.Add(Me.btnPicExtDown)
        Me.pnlImageFileExt.Location = New System.Drawing.Point(8, 206)
        Me.pnlImageFileExt.Size = New System.Drawing.Size(584, 126)
        Me.grpAlbumArtPreview.Controls.Add(Me.pnlImageFileExt)
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(8, 4)
        Me.Label67.Text = "Label67"
        Me.Panel23.Controls.Add(Me.Label67)
        Me.rdoPicPreviewAlways.AutoSize = True
        Me.rdoPicPreviewAlways.Location = New System.Drawing.Point(117, 4)
        Me.rdoPicPreviewAlways.Text = "rdoPicPreviewAlways"
        Me.Panel23.Controls.Add(Me.rdoPicPreviewAlways)
        Me.rdoPicPreviewHide.AutoSize = True
        Me.rdoPicPreviewHide.Location = New System.Drawing.Point(334, 4)
        Me.rdoPicPreviewHide.Text = "rdoPicPreviewHide"
        Me.Panel23.Controls.Add(Me.rdoPicPreviewHide)
        Me.btnPicPreviewBackGroundColor.Location = New System.Drawing.Point(470, 4)
        Me.btnPicPreviewBackGroundColor.Size = New System.Drawing.Size(110, 24)
        Me.btnPicPreviewBackGroundColor.Text = "btnPicPreviewBackGroundColor"
        Me.Panel23.Controls.Add(Me.btnPicPreviewBackGroundColor)
        Me.Panel23.Location = New System.Drawing.Point(8, 336)
        Me.Panel23.Size = New System.Drawing.Size(584, 36)
        Me.grpAlbumArtPreview.Controls.Add(Me.Panel23)
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(8, 4)
        Me.Label68.Text = "Label68"
        Me.Panel24.Controls.Add(Me.Label68)
        Me.txtPicPreviewNextPicSec.Location = New System.Drawing.Point(117, 4)
        Me.txtPicPreviewNextPicSec.Size = New System.Drawing.Size(200, 22)
        Me.Panel24.Controls.Add(Me.txtPicPreviewNextPicSec)
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(323, 4)
        Me.Label69.Text = "Label69"
        Me.Panel24.Controls.Add(Me.Label69)
        Me.Panel24.Location = New System.Drawing.Point(8, 376)
        Me.Panel24.Size = New System.Drawing.Size(584, 34)
        Me.grpAlbumArtPreview.Controls.Add(Me.Panel24)
        Me.chkTitleForNoAlbum.AutoSize = True
        Me.chkTitleForNoAlbum.Location = New System.Drawing.Point(8, 414)
        Me.chkTitleForNoAlbum.Text = "chkTitleForNoAlbum"
        Me.grpAlbumArtPreview.Controls.Add(Me.chkTitleForNoAlbum)
        Me.grpAlbumArtPreview.Location = New System.Drawing.Point(8, 62)
        Me.grpAlbumArtPreview.Size = New System.Drawing.Size(600, 444)
        Me.grpAlbumArtPreview.Text = "grpAlbumArtPreview"
        Me.tbpgAlbumArt.Controls.Add(Me.grpAlbumArtPreview)
        Me.tabCont.TabPages.Add(Me.tbpgAlbumArt)
        Me.tbpgGeneral.Name = "tbpgGeneral"
        Me.tbpgGeneral.Text = "General"
        Me.tbpgGeneral.AutoScroll = True
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(8, 20)
        Me.Label31.Text = "Label31"
        Me.GroupBox12.Controls.Add(Me.Label31)
        Me.rdoRegistry.AutoSize = True
        Me.rdoRegistry.Location = New System.Drawing.Point(8, 44)
        Me.rdoRegistry.Text = "rdoRegistry"
        Me.GroupBox12.Controls.Add(Me.rdoRegistry)
        Me.rdoIni.AutoSize = True
        Me.rdoIni.Location = New System.Drawing.Point(153, 44)
        Me.rdoIni.Text = "rdoIni"
        Me.GroupBox12.Controls.Add(Me.rdoIni)
        Me.rdoXml.AutoSize = True
        Me.rdoXml.Location = New System.Drawing.Point(263, 44)
        Me.rdoXml.Text = "rdoXml"
        Me.GroupBox12.Controls.Add(Me.rdoXml)
        Me.btnIniSave.Location = New System.Drawing.Point(8, 70)
        Me.btnIniSave.Size = New System.Drawing.Size(110, 24)
        Me.btnIniSave.Text = "btnIniSave"
        Me.GroupBox12.Controls.Add(Me.btnIniSave)
        Me.btnIniLoad.Location = New System.Drawing.Point(124, 70)
        Me.btnIniLoad.Size = New System.Drawing.Size(110, 24)
        Me.btnIniLoad.Text = "btnIniLoad"
        Me.GroupBox12.Controls.Add(Me.btnIniLoad)
        Me.lblIniFile.AutoSize = True
        Me.lblIniFile.Location = New System.Drawing.Point(240, 70)
        Me.lblIniFile.Text = "lblIniFile"
        Me.GroupBox12.Controls.Add(Me.lblIniFile)
        Me.btnDeleteRegistry.Location = New System.Drawing.Point(8, 98)
        Me.btnDeleteRegistry.Size = New System.Drawing.Size(110, 24)
        Me.btnDeleteRegistry.Text = "btnDeleteRegistry"
        Me.GroupBox12.Controls.Add(Me.btnDeleteRegistry)
        Me.btnInitialize.Location = New System.Drawing.Point(8, 126)
        Me.btnInitialize.Size = New System.Drawing.Size(110, 24)
        Me.btnInitialize.Text = "btnInitialize"
        Me.GroupBox12.Controls.Add(Me.btnInitialize)
        Me.GroupBox12.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox12.Size = New System.Drawing.Size(600, 158)
        Me.GroupBox12.Text = "GroupBox12"
        Me.tbpgGeneral.Controls.Add(Me.GroupBox12)
        Me.chkUseProxy.AutoSize = True
        Me.chkUseProxy.Location = New System.Drawing.Point(8, 20)
        Me.chkUseProxy.Text = "chkUseProxy"
        Me.GroupBox19.Controls.Add(Me.chkUseProxy)
        Me.lblProxyAddress.AutoSize = True
        Me.lblProxyAddress.Location = New System.Drawing.Point(8, 46)
        Me.lblProxyAddress.Text = "lblProxyAddress"
        Me.GroupBox19.Controls.Add(Me.lblProxyAddress)
        Me.txtProxyAddress.Location = New System.Drawing.Point(189, 46)
        Me.txtProxyAddress.Size = New System.Drawing.Size(200, 22)
        Me.GroupBox19.Controls.Add(Me.txtProxyAddress)
        Me.lblProxyPort.AutoSize = True
        Me.lblProxyPort.Location = New System.Drawing.Point(395, 46)
        Me.lblProxyPort.Text = "lblProxyPort"
        Me.GroupBox19.Controls.Add(Me.lblProxyPort)
        Me.txtProxyPort.Location = New System.Drawing.Point(476, 46)
        Me.txtProxyPort.Size = New System.Drawing.Size(60, 22)
        Me.GroupBox19.Controls.Add(Me.txtProxyPort)
        Me.GroupBox19.Location = New System.Drawing.Point(8, 170)
        Me.GroupBox19.Size = New System.Drawing.Size(600, 76)
        Me.GroupBox19.Text = "GroupBox19"
        Me.tbpgGeneral.Controls.Add(Me.GroupBox19)
        Me.chkUseNavi.AutoSize = True
        Me.chkUseNavi.Location = New System.Drawing.Point(8, 20)
        Me.chkUseNavi.Text = "chkUseNavi"
        Me.GroupBox20.Controls.Add(Me.chkUseNavi)
        Me.chkUseLyricz.AutoSize = True
        Me.chkUseLyricz.Location = New System.Drawing.Point(144, 20)
        Me.chkUseLyricz.Text = "chkUseLyricz"
        Me.GroupBox20.Controls.Add(Me.chkUseLyricz)
        Me.chkUseLyriczAlbum.AutoSize = True
        Me.chkUseLyriczAlbum.Location = New System.Drawing.Point(298, 20)
        Me.chkUseLyriczAlbum.Text = "chkUseLyriczAlbum"
        Me.GroupBox20.Controls.Add(Me.chkUseLyriczAlbum)
        Me.chkUseUtasuki.AutoSize = True
        Me.chkUseUtasuki.Location = New System.Drawing.Point(8, 46)
        Me.chkUseUtasuki.Text = "chkUseUtasuki"
        Me.GroupBox20.Controls.Add(Me.chkUseUtasuki)
        Me.btnUtasuki.Location = New System.Drawing.Point(171, 46)
        Me.btnUtasuki.Size = New System.Drawing.Size(110, 24)
        Me.btnUtasuki.Text = "btnUtasuki"
        Me.GroupBox20.Controls.Add(Me.btnUtasuki)
        Me.GroupBox20.Location = New System.Drawing.Point(8, 250)
        Me.GroupBox20.Size = New System.Drawing.Size(600, 78)
        Me.GroupBox20.Text = "GroupBox20"
        Me.tbpgGeneral.Controls.Add(Me.GroupBox20)
        Me.chkVersionCheck.AutoSize = True
        Me.chkVersionCheck.Location = New System.Drawing.Point(8, 20)
        Me.chkVersionCheck.Text = "chkVersionCheck"
        Me.GroupBox21.Controls.Add(Me.chkVersionCheck)
        Me.chkVersionCheckWeek.AutoSize = True
        Me.chkVersionCheckWeek.Location = New System.Drawing.Point(189, 20)
        Me.chkVersionCheckWeek.Text = "chkVersionCheckWeek"
        Me.GroupBox21.Controls.Add(Me.chkVersionCheckWeek)
        Me.lnkCheckNewVersion.AutoSize = True
        Me.lnkCheckNewVersion.Location = New System.Drawing.Point(406, 20)
        Me.lnkCheckNewVersion.Text = "lnkCheckNewVersion"
        Me.GroupBox21.Controls.Add(Me.lnkCheckNewVersion)
        Me.btnVersionInformation.Location = New System.Drawing.Point(8, 46)
        Me.btnVersionInformation.Size = New System.Drawing.Size(110, 24)
        Me.btnVersionInformation.Text = "btnVersionInformation"
        Me.GroupBox21.Controls.Add(Me.btnVersionInformation)
        Me.lnkCassiniHP.AutoSize = True
        Me.lnkCassiniHP.Location = New System.Drawing.Point(124, 46)
        Me.lnkCassiniHP.Text = "lnkCassiniHP"
        Me.GroupBox21.Controls.Add(Me.lnkCassiniHP)
        Me.GroupBox21.Location = New System.Drawing.Point(8, 332)
        Me.GroupBox21.Size = New System.Drawing.Size(600, 78)
        Me.GroupBox21.Text = "GroupBox21"
        Me.tbpgGeneral.Controls.Add(Me.GroupBox21)
        Me.chkUseAssociatedBrowser.AutoSize = True
        Me.chkUseAssociatedBrowser.Location = New System.Drawing.Point(8, 20)
        Me.chkUseAssociatedBrowser.Text = "chkUseAssociatedBrowser"
        Me.grpBrowser.Controls.Add(Me.chkUseAssociatedBrowser)
        Me.lblBrowserExePath.AutoSize = True
        Me.lblBrowserExePath.Location = New System.Drawing.Point(8, 46)
        Me.lblBrowserExePath.Text = "lblBrowserExePath"
        Me.grpBrowser.Controls.Add(Me.lblBrowserExePath)
        Me.btnBrowser.Location = New System.Drawing.Point(207, 46)
        Me.btnBrowser.Size = New System.Drawing.Size(110, 24)
        Me.btnBrowser.Text = "btnBrowser"
        Me.grpBrowser.Controls.Add(Me.btnBrowser)
        Me.grpBrowser.Location = New System.Drawing.Point(8, 414)
        Me.grpBrowser.Size = New System.Drawing.Size(600, 78)
        Me.grpBrowser.Text = "grpBrowser"
        Me.tbpgGeneral.Controls.Add(Me.grpBrowser)
        Me.btnEazyWizard.Location = New System.Drawing.Point(8, 496)
        Me.btnEazyWizard.Size = New System.Drawing.Size(110, 24)
        Me.btnEazyWizard.Text = "btnEazyWizard"
        Me.tbpgGeneral.Controls.Add(Me.btnEazyWizard)
        Me.btnfb2k.Location = New System.Drawing.Point(124, 496)
        Me.btnfb2k.Size = New System.Drawing.Size(110, 24)
        Me.btnfb2k.Text = "btnfb2k"
        Me.tbpgGeneral.Controls.Add(Me.btnfb2k)
        Me.tabCont.TabPages.Add(Me.tbpgGeneral)
        Me.LVSite.View = System.Windows.Forms.View.Details
        Me.LVSite.CheckBoxes = True
        Me.LVSite.FullRowSelect = True
        Me.LVSite.ContextMenuStrip = Me.MNU
        Me.clmSiteName.Text = "SiteName"
        Me.clmSiteName.Width = 180
        Me.clmSearchMode.Text = "SearchMode"
        Me.clmSearchMode.Width = 60
        Me.clmScore.Text = "Score"
        Me.clmScore.Width = 80
        Me.clmTime.Text = "Time"
        Me.clmTime.Width = 70
        Me.clmTotal.Text = "Total"
        Me.clmTotal.Width = 70
        Me.LVSite.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmSiteName, Me.clmSearchMode, Me.clmScore, Me.clmTime, Me.clmTotal})
        Me.LVReplace.View = System.Windows.Forms.View.Details
        Me.LVReplace.FullRowSelect = True
        Me.clmOld.Text = "clmOld"
        Me.clmOld.Width = 226
        Me.clmNew.Text = "clmNew"
        Me.clmNew.Width = 226
        Me.LVReplace.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmOld, Me.clmNew})
        Me.LVPicPath.View = System.Windows.Forms.View.Details
        Me.LVPicPath.FullRowSelect = True
        Me.ColumnHeader1.Text = "ColumnHeader1"
        Me.ColumnHeader1.Width = 356
        Me.LVPicPath.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.LVPicExt.View = System.Windows.Forms.View.Details
        Me.LVPicExt.FullRowSelect = True
        Me.clmExt.Text = "clmExt"
        Me.clmExt.Width = 156
        Me.LVPicExt.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmExt})
        Me.LVReadInfo.View = System.Windows.Forms.View.Details
        Me.LVReadInfo.FullRowSelect = True
        Me.clmReadInfo.Text = "clmReadInfo"
        Me.clmReadInfo.Width = 196
        Me.LVReadInfo.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmReadInfo})
        Me.LVReadInfo.CheckBoxes = True
        Me.LVPicExt.CheckBoxes = True
        Me.cmdFutaiKeyword.ContextMenuStrip = Me.MNF
        Me.cmdFutaiCut.ContextMenuStrip = Me.MNC
        Me.TV.CheckBoxes = True
        With Me.TV.Nodes.Add("ndPLF", "ndPLF")
            .Nodes.Add("ndPLFkbm", "kbm")
            .Nodes.Add("ndPLFxml", "xml")
            .Nodes.Add("ndPLFm3u", "m3u")
        End With
        With Me.TV.Nodes.Add("ndCPL", "ndCPL")
            .Nodes.Add("ndCPLamp", "amp")
            .Nodes.Add("ndCPLwmp", "wmp")
            .Nodes.Add("ndCPLitunes", "itunes")
        End With
        With Me.TV.Nodes.Add("ndCNT", "ndCNT")
            .Nodes.Add("ndCNTamp", "amp")
            .Nodes.Add("ndCNTwmp", "wmp")
            .Nodes.Add("ndCNTitunes", "itunes")
            .Nodes.Add("ndCNTikara", "ikara")
            .Nodes.Add("ndCNTfb2k", "fb2k")
            .Nodes.Add("ndCNTFittle", "Fittle")
            .Nodes.Add("ndCNTlilith", "lilith")
            .Nodes.Add("ndCNTfhy", "fhy")
            .Nodes.Add("ndCNTAIMP", "AIMP")
            .Nodes.Add("ndCNTQCD", "QCD")
            .Nodes.Add("ndCNTMM", "MM")
        End With
        With Me.TVMenu.Nodes.Add("ndmnSite", "歌詞サイト")
            .Tag = "Site"
        End With
        With Me.TVMenu.Nodes.Add("ndmnSearch", "検索")
            .Tag = "Search"
        End With
        With Me.TVMenu.Nodes.Add("ndmnGetLyrics", "歌詞の取得")
            .Tag = "GetLyrics"
        End With
        With Me.TVMenu.Nodes.Add("ndmnLyricsFile", "歌詞ファイル")
            .Tag = "LyricsFile"
        End With
        With Me.TVMenu.Nodes.Add("ndmnSongFile", "曲ファイル一覧")
            .Tag = "SongFile"
            .Nodes.Add("ndmnFutai", "文中キーワード").Tag = "Futai"
            .Nodes.Add("ndmnGetInformation", "曲情報の読み込み").Tag = "GetInformation"
        End With
        With Me.TVMenu.Nodes.Add("ndmnConnect", "連携")
            .Tag = "Connect"
            .Nodes.Add("ndmnSHOUTcast", "SHOUTcast").Tag = "SHOUTcast"
        End With
        With Me.TVMenu.Nodes.Add("ndmnViewLyrics", "表示")
            .Tag = "ViewLyrics"
        End With
        With Me.TVMenu.Nodes.Add("ndmnAlbumArt", "ジャケット")
            .Tag = "AlbumArt"
        End With
        With Me.TVMenu.Nodes.Add("ndmnGeneral", "全般")
            .Tag = "General"
        End With
        Me.TVMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.TVMenu.Width = 170
        Me.TVMenu.HideSelection = False
        Me.tabCont.Multiline = True
        Me.tabCont.Location = New System.Drawing.Point(176, 0)
        Me.tabCont.Size = New System.Drawing.Size(644, 535)
        Me.OK_Button.Text = "OK"
        Me.OK_Button.Size = New System.Drawing.Size(90, 26)
        Me.Cancel_Button.Text = "キャンセル"
        Me.Cancel_Button.Size = New System.Drawing.Size(90, 26)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(200, 34)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(820, 526)
        Me.Controls.Add(Me.tabCont)
        Me.Controls.Add(Me.TVMenu)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormOpt"
        Me.Text = "設定"
    End Sub

End Class
