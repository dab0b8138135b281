Partial Class FormAlbumArt
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAlbumArt))
        Me.SStrip = New System.Windows.Forms.StatusStrip
        Me.ssMes = New System.Windows.Forms.ToolStripStatusLabel
        Me.TStrip = New System.Windows.Forms.ToolStrip
        Me.tbAllSearch = New System.Windows.Forms.ToolStripButton
        Me.tbAllStop = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tbcmbSetting = New System.Windows.Forms.ToolStripComboBox
        Me.tbSetting = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tbHelp = New System.Windows.Forms.ToolStripButton
        Me.SC1 = New System.Windows.Forms.SplitContainer
        Me.SC2 = New System.Windows.Forms.SplitContainer
        Me.LV = New System.Windows.Forms.ListView
        Me.clmAlbum = New System.Windows.Forms.ColumnHeader
        Me.clmArtist = New System.Windows.Forms.ColumnHeader
        Me.clmFiles = New System.Windows.Forms.ColumnHeader
        Me.TLPSearchWord = New System.Windows.Forms.TableLayoutPanel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnCutArtist = New System.Windows.Forms.Button
        Me.txtArtist = New System.Windows.Forms.TextBox
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnCutAlbum = New System.Windows.Forms.Button
        Me.txtAlbum = New System.Windows.Forms.TextBox
        Me.PicPreview = New System.Windows.Forms.PictureBox
        Me.tsPicPreview = New System.Windows.Forms.ToolStrip
        Me.tbPicPreviewReload = New System.Windows.Forms.ToolStripButton
        Me.tbPicPreviewDelete = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.tbPicPreviewSize = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.tbPicPreviewFormat = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.tbPicPreviewFileName = New System.Windows.Forms.ToolStripLabel
        Me.SC3 = New System.Windows.Forms.SplitContainer
        Me.SC4 = New System.Windows.Forms.SplitContainer
        Me.LVWeb = New System.Windows.Forms.ListView
        Me.clmWebName = New System.Windows.Forms.ColumnHeader
        Me.clmWebAlbum = New System.Windows.Forms.ColumnHeader
        Me.clmWebArtist = New System.Windows.Forms.ColumnHeader
        Me.clmWebPoint = New System.Windows.Forms.ColumnHeader
        Me.clmWebRelaseDate = New System.Windows.Forms.ColumnHeader
        Me.picExpand = New System.Windows.Forms.PictureBox
        Me.LVInfo = New System.Windows.Forms.ListView
        Me.clmInfo1 = New System.Windows.Forms.ColumnHeader
        Me.clmInfo2 = New System.Windows.Forms.ColumnHeader
        Me.TSWeb = New System.Windows.Forms.ToolStrip
        Me.tbSearch = New System.Windows.Forms.ToolStripSplitButton
        Me.tbSearchAlbum = New System.Windows.Forms.ToolStripMenuItem
        Me.tbSearchArtist = New System.Windows.Forms.ToolStripMenuItem
        Me.tbStop = New System.Windows.Forms.ToolStripButton
        Me.tbSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.tbSave = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tbImgExpand = New System.Windows.Forms.ToolStripButton
        Me.tbSort = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tbOuterExe = New System.Windows.Forms.ToolStripButton
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.conSort = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnSortPoint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSortAlbum = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSortArtist = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSortReleaseDate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnSortSize = New System.Windows.Forms.ToolStripMenuItem
        Me.conSave = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tbSaveAutoName = New System.Windows.Forms.ToolStripMenuItem
        Me.tbSaveA = New System.Windows.Forms.ToolStripMenuItem
        Me.SFD = New System.Windows.Forms.SaveFileDialog
        Me.ImageList16 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPicRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.conLVRight = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnRemoveImageAlbum = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnExtractImageAlbum = New System.Windows.Forms.ToolStripMenuItem
        Me.mnExtractFoundAlbum = New System.Windows.Forms.ToolStripMenuItem
        Me.mnExtractNotFoundAlbum = New System.Windows.Forms.ToolStripMenuItem
        Me.conLVWebRight = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnWebCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnWebSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnWebSaveA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnWebBrowser = New System.Windows.Forms.ToolStripMenuItem
        Me.conInfoCopy = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnInfoCopyChecked = New System.Windows.Forms.ToolStripMenuItem
        Me.mnInfoCopySelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnInfoSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnInfoSaveA = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnInfoCopyIncludeName = New System.Windows.Forms.ToolStripMenuItem
        Me.mnInfoCopyIncludeNoInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.SStrip.SuspendLayout()
        Me.TStrip.SuspendLayout()
        Me.SC1.Panel1.SuspendLayout()
        Me.SC1.Panel2.SuspendLayout()
        Me.SC1.SuspendLayout()
        Me.SC2.Panel1.SuspendLayout()
        Me.SC2.Panel2.SuspendLayout()
        Me.SC2.SuspendLayout()
        Me.TLPSearchWord.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsPicPreview.SuspendLayout()
        Me.SC3.Panel1.SuspendLayout()
        Me.SC3.Panel2.SuspendLayout()
        Me.SC3.SuspendLayout()
        Me.SC4.Panel1.SuspendLayout()
        Me.SC4.Panel2.SuspendLayout()
        Me.SC4.SuspendLayout()
        CType(Me.picExpand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TSWeb.SuspendLayout()
        Me.conSort.SuspendLayout()
        Me.conSave.SuspendLayout()
        Me.conLVRight.SuspendLayout()
        Me.conLVWebRight.SuspendLayout()
        Me.conInfoCopy.SuspendLayout()
        Me.SuspendLayout()
        '
        'SStrip
        '
        Me.SStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssMes})
        Me.SStrip.Location = New System.Drawing.Point(0, 339)
        Me.SStrip.Name = "SStrip"
        Me.SStrip.Size = New System.Drawing.Size(461, 22)
        Me.SStrip.TabIndex = 0
        Me.SStrip.Text = "StatusStrip1"
        '
        'ssMes
        '
        Me.ssMes.Name = "ssMes"
        Me.ssMes.Size = New System.Drawing.Size(0, 17)
        '
        'TStrip
        '
        Me.TStrip.AllowMerge = False
        Me.TStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.TStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbAllSearch, Me.tbAllStop, Me.ToolStripSeparator1, Me.tbcmbSetting, Me.tbSetting, Me.ToolStripSeparator2, Me.tbHelp})
        Me.TStrip.Location = New System.Drawing.Point(0, 0)
        Me.TStrip.Name = "TStrip"
        Me.TStrip.Size = New System.Drawing.Size(461, 32)
        Me.TStrip.TabIndex = 1
        '
        'tbAllSearch
        '
        Me.tbAllSearch.Image = My.Resources.Resources.tbImgSearchAll24
        Me.tbAllSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbAllSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAllSearch.Name = "tbAllSearch"
        Me.tbAllSearch.Size = New System.Drawing.Size(72, 29)
        Me.tbAllSearch.Text = "全検索"
        '
        'tbAllStop
        '
        Me.tbAllStop.Enabled = False
        Me.tbAllStop.Image = My.Resources.Resources.netStop24
        Me.tbAllStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbAllStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbAllStop.Name = "tbAllStop"
        Me.tbAllStop.Size = New System.Drawing.Size(72, 29)
        Me.tbAllStop.Text = "全停止"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 32)
        '
        'tbcmbSetting
        '
        Me.tbcmbSetting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tbcmbSetting.DropDownWidth = 75
        Me.tbcmbSetting.Margin = New System.Windows.Forms.Padding(3)
        Me.tbcmbSetting.Name = "tbcmbSetting"
        Me.tbcmbSetting.Size = New System.Drawing.Size(75, 26)
        '
        'tbSetting
        '
        Me.tbSetting.Image = My.Resources.Resources.tb_Setting24
        Me.tbSetting.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSetting.Name = "tbSetting"
        Me.tbSetting.Size = New System.Drawing.Size(60, 29)
        Me.tbSetting.Text = "設定"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 32)
        '
        'tbHelp
        '
        Me.tbHelp.Image = My.Resources.Resources.tb_Help24
        Me.tbHelp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbHelp.Name = "tbHelp"
        Me.tbHelp.Size = New System.Drawing.Size(72, 29)
        Me.tbHelp.Text = "ヘルプ"
        '
        'SC1
        '
        Me.SC1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC1.Location = New System.Drawing.Point(0, 32)
        Me.SC1.Margin = New System.Windows.Forms.Padding(0)
        Me.SC1.Name = "SC1"
        Me.SC1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SC1.Panel1
        '
        Me.SC1.Panel1.Controls.Add(Me.SC2)
        '
        'SC1.Panel2
        '
        Me.SC1.Panel2.Controls.Add(Me.SC3)
        Me.SC1.Panel2.Controls.Add(Me.TSWeb)
        Me.SC1.Size = New System.Drawing.Size(461, 307)
        Me.SC1.SplitterDistance = 146
        Me.SC1.TabIndex = 2
        '
        'SC2
        '
        Me.SC2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC2.Location = New System.Drawing.Point(0, 0)
        Me.SC2.Margin = New System.Windows.Forms.Padding(0)
        Me.SC2.Name = "SC2"
        '
        'SC2.Panel1
        '
        Me.SC2.Panel1.Controls.Add(Me.LV)
        Me.SC2.Panel1.Controls.Add(Me.TLPSearchWord)
        '
        'SC2.Panel2
        '
        Me.SC2.Panel2.Controls.Add(Me.PicPreview)
        Me.SC2.Panel2.Controls.Add(Me.tsPicPreview)
        Me.SC2.Size = New System.Drawing.Size(461, 146)
        Me.SC2.SplitterDistance = 98
        Me.SC2.TabIndex = 0
        '
        'LV
        '
        Me.LV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmAlbum, Me.clmArtist, Me.clmFiles})
        Me.LV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV.FullRowSelect = True
        Me.LV.GridLines = True
        Me.LV.HideSelection = False
        Me.LV.Location = New System.Drawing.Point(0, 0)
        Me.LV.MultiSelect = False
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(98, 56)
        Me.LV.TabIndex = 0
        Me.LV.UseCompatibleStateImageBehavior = False
        Me.LV.View = System.Windows.Forms.View.Details
        '
        'clmAlbum
        '
        Me.clmAlbum.Text = "Album"
        Me.clmAlbum.Width = 180
        '
        'clmArtist
        '
        Me.clmArtist.Text = "Artist"
        Me.clmArtist.Width = 180
        '
        'clmFiles
        '
        Me.clmFiles.Text = "Files"
        Me.clmFiles.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clmFiles.Width = 40
        '
        'TLPSearchWord
        '
        Me.TLPSearchWord.ColumnCount = 2
        Me.TLPSearchWord.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TLPSearchWord.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TLPSearchWord.Controls.Add(Me.Panel2, 1, 1)
        Me.TLPSearchWord.Controls.Add(Me.txtPath, 1, 2)
        Me.TLPSearchWord.Controls.Add(Me.Label3, 0, 2)
        Me.TLPSearchWord.Controls.Add(Me.Label2, 0, 1)
        Me.TLPSearchWord.Controls.Add(Me.Label1, 0, 0)
        Me.TLPSearchWord.Controls.Add(Me.Panel1, 1, 0)
        Me.TLPSearchWord.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TLPSearchWord.Location = New System.Drawing.Point(0, 56)
        Me.TLPSearchWord.Margin = New System.Windows.Forms.Padding(0)
        Me.TLPSearchWord.Name = "TLPSearchWord"
        Me.TLPSearchWord.RowCount = 3
        Me.TLPSearchWord.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33!))
        Me.TLPSearchWord.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33!))
        Me.TLPSearchWord.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.34!))
        Me.TLPSearchWord.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TLPSearchWord.Size = New System.Drawing.Size(98, 90)
        Me.TLPSearchWord.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnCutArtist)
        Me.Panel2.Controls.Add(Me.txtArtist)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(50, 29)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(91, 29)
        Me.Panel2.TabIndex = 8
        '
        'btnCutArtist
        '
        Me.btnCutArtist.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCutArtist.Image = My.Resources.Resources.cut16
        Me.btnCutArtist.Location = New System.Drawing.Point(61, 0)
        Me.btnCutArtist.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCutArtist.Name = "btnCutArtist"
        Me.btnCutArtist.Size = New System.Drawing.Size(30, 29)
        Me.btnCutArtist.TabIndex = 4
        Me.btnCutArtist.UseVisualStyleBackColor = True
        '
        'txtArtist
        '
        Me.txtArtist.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtArtist.Location = New System.Drawing.Point(0, 3)
        Me.txtArtist.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.txtArtist.Name = "txtArtist"
        Me.txtArtist.Size = New System.Drawing.Size(24, 22)
        Me.txtArtist.TabIndex = 3
        '
        'txtPath
        '
        Me.txtPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPath.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPath.Location = New System.Drawing.Point(50, 62)
        Me.txtPath.Margin = New System.Windows.Forms.Padding(0, 4, 0, 3)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(91, 22)
        Me.txtPath.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 32)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Path:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(3, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 29)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Artist:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 29)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Album:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCutAlbum)
        Me.Panel1.Controls.Add(Me.txtAlbum)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(50, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(91, 29)
        Me.Panel1.TabIndex = 7
        '
        'btnCutAlbum
        '
        Me.btnCutAlbum.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCutAlbum.Image = My.Resources.Resources.cut16
        Me.btnCutAlbum.Location = New System.Drawing.Point(61, 0)
        Me.btnCutAlbum.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCutAlbum.Name = "btnCutAlbum"
        Me.btnCutAlbum.Size = New System.Drawing.Size(30, 29)
        Me.btnCutAlbum.TabIndex = 2
        Me.btnCutAlbum.UseVisualStyleBackColor = True
        '
        'txtAlbum
        '
        Me.txtAlbum.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtAlbum.Location = New System.Drawing.Point(0, 3)
        Me.txtAlbum.Margin = New System.Windows.Forms.Padding(0, 5, 0, 3)
        Me.txtAlbum.Name = "txtAlbum"
        Me.txtAlbum.Size = New System.Drawing.Size(24, 22)
        Me.txtAlbum.TabIndex = 1
        '
        'PicPreview
        '
        Me.PicPreview.BackColor = System.Drawing.Color.White
        Me.PicPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicPreview.InitialImage = My.Resources.Resources.loader
        Me.PicPreview.Location = New System.Drawing.Point(0, 0)
        Me.PicPreview.Name = "PicPreview"
        Me.PicPreview.Size = New System.Drawing.Size(359, 123)
        Me.PicPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicPreview.TabIndex = 7
        Me.PicPreview.TabStop = False
        '
        'tsPicPreview
        '
        Me.tsPicPreview.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tsPicPreview.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsPicPreview.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbPicPreviewReload, Me.tbPicPreviewDelete, Me.ToolStripSeparator9, Me.tbPicPreviewSize, Me.ToolStripSeparator10, Me.tbPicPreviewFormat, Me.ToolStripSeparator11, Me.tbPicPreviewFileName})
        Me.tsPicPreview.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsPicPreview.Location = New System.Drawing.Point(0, 123)
        Me.tsPicPreview.Name = "tsPicPreview"
        Me.tsPicPreview.Size = New System.Drawing.Size(359, 23)
        Me.tsPicPreview.TabIndex = 6
        '
        'tbPicPreviewReload
        '
        Me.tbPicPreviewReload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbPicPreviewReload.Image = My.Resources.Resources.arrow_refresh
        Me.tbPicPreviewReload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPicPreviewReload.Name = "tbPicPreviewReload"
        Me.tbPicPreviewReload.Size = New System.Drawing.Size(23, 20)
        Me.tbPicPreviewReload.Text = "リロード"
        '
        'tbPicPreviewDelete
        '
        Me.tbPicPreviewDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbPicPreviewDelete.Image = My.Resources.Resources.delete16
        Me.tbPicPreviewDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbPicPreviewDelete.Name = "tbPicPreviewDelete"
        Me.tbPicPreviewDelete.Size = New System.Drawing.Size(23, 20)
        Me.tbPicPreviewDelete.Text = "削除"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 23)
        '
        'tbPicPreviewSize
        '
        Me.tbPicPreviewSize.Name = "tbPicPreviewSize"
        Me.tbPicPreviewSize.Size = New System.Drawing.Size(0, 0)
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 23)
        '
        'tbPicPreviewFormat
        '
        Me.tbPicPreviewFormat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbPicPreviewFormat.Name = "tbPicPreviewFormat"
        Me.tbPicPreviewFormat.Size = New System.Drawing.Size(0, 0)
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 23)
        '
        'tbPicPreviewFileName
        '
        Me.tbPicPreviewFileName.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tbPicPreviewFileName.Name = "tbPicPreviewFileName"
        Me.tbPicPreviewFileName.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.tbPicPreviewFileName.Size = New System.Drawing.Size(0, 0)
        '
        'SC3
        '
        Me.SC3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC3.Location = New System.Drawing.Point(0, 31)
        Me.SC3.Name = "SC3"
        '
        'SC3.Panel1
        '
        Me.SC3.Panel1.Controls.Add(Me.SC4)
        '
        'SC3.Panel2
        '
        Me.SC3.Panel2.Controls.Add(Me.LVInfo)
        Me.SC3.Size = New System.Drawing.Size(461, 126)
        Me.SC3.SplitterDistance = 302
        Me.SC3.TabIndex = 1
        '
        'SC4
        '
        Me.SC4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SC4.IsSplitterFixed = True
        Me.SC4.Location = New System.Drawing.Point(0, 0)
        Me.SC4.Margin = New System.Windows.Forms.Padding(0)
        Me.SC4.Name = "SC4"
        Me.SC4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SC4.Panel1
        '
        Me.SC4.Panel1.Controls.Add(Me.LVWeb)
        '
        'SC4.Panel2
        '
        Me.SC4.Panel2.Controls.Add(Me.picExpand)
        Me.SC4.Size = New System.Drawing.Size(302, 126)
        Me.SC4.SplitterDistance = 44
        Me.SC4.TabIndex = 2
        '
        'LVWeb
        '
        Me.LVWeb.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmWebName, Me.clmWebAlbum, Me.clmWebArtist, Me.clmWebPoint, Me.clmWebRelaseDate})
        Me.LVWeb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVWeb.FullRowSelect = True
        Me.LVWeb.HideSelection = False
        Me.LVWeb.Location = New System.Drawing.Point(0, 0)
        Me.LVWeb.MultiSelect = False
        Me.LVWeb.Name = "LVWeb"
        Me.LVWeb.Size = New System.Drawing.Size(302, 44)
        Me.LVWeb.TabIndex = 5
        Me.LVWeb.UseCompatibleStateImageBehavior = False
        '
        'picExpand
        '
        Me.picExpand.BackColor = System.Drawing.Color.White
        Me.picExpand.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picExpand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picExpand.InitialImage = My.Resources.Resources.loader
        Me.picExpand.Location = New System.Drawing.Point(0, 0)
        Me.picExpand.Name = "picExpand"
        Me.picExpand.Size = New System.Drawing.Size(302, 78)
        Me.picExpand.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picExpand.TabIndex = 2
        Me.picExpand.TabStop = False
        '
        'LVInfo
        '
        Me.LVInfo.CheckBoxes = True
        Me.LVInfo.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmInfo1, Me.clmInfo2})
        Me.LVInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LVInfo.FullRowSelect = True
        Me.LVInfo.GridLines = True
        Me.LVInfo.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LVInfo.HideSelection = False
        Me.LVInfo.Location = New System.Drawing.Point(0, 0)
        Me.LVInfo.Margin = New System.Windows.Forms.Padding(0)
        Me.LVInfo.MultiSelect = False
        Me.LVInfo.Name = "LVInfo"
        Me.LVInfo.Size = New System.Drawing.Size(155, 126)
        Me.LVInfo.TabIndex = 0
        Me.LVInfo.UseCompatibleStateImageBehavior = False
        Me.LVInfo.View = System.Windows.Forms.View.Details
        '
        'clmInfo1
        '
        Me.clmInfo1.Width = 80
        '
        'TSWeb
        '
        Me.TSWeb.AllowMerge = False
        Me.TSWeb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TSWeb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbSearch, Me.tbStop, Me.tbSep1, Me.tbSave, Me.ToolStripSeparator3, Me.tbImgExpand, Me.tbSort, Me.ToolStripSeparator4, Me.tbOuterExe})
        Me.TSWeb.Location = New System.Drawing.Point(0, 0)
        Me.TSWeb.Name = "TSWeb"
        Me.TSWeb.Size = New System.Drawing.Size(461, 31)
        Me.TSWeb.TabIndex = 0
        '
        'tbSearch
        '
        Me.tbSearch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbSearchAlbum, Me.tbSearchArtist})
        Me.tbSearch.Image = My.Resources.Resources.tb_AlbumArt24
        Me.tbSearch.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSearch.Name = "tbSearch"
        Me.tbSearch.Size = New System.Drawing.Size(72, 28)
        Me.tbSearch.Text = "検索"
        '
        'tbSearchAlbum
        '
        Me.tbSearchAlbum.Image = My.Resources.Resources.tb_AlbumArt24
        Me.tbSearchAlbum.Name = "tbSearchAlbum"
        Me.tbSearchAlbum.Size = New System.Drawing.Size(220, 22)
        Me.tbSearchAlbum.Text = "アルバム名だけで検索"
        '
        'tbSearchArtist
        '
        Me.tbSearchArtist.Image = My.Resources.Resources.tb_AlbumArt24
        Me.tbSearchArtist.Name = "tbSearchArtist"
        Me.tbSearchArtist.Size = New System.Drawing.Size(220, 22)
        Me.tbSearchArtist.Text = "アーティスト名だけで検索"
        '
        'tbStop
        '
        Me.tbStop.Enabled = False
        Me.tbStop.Image = My.Resources.Resources.netStop24
        Me.tbStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbStop.Name = "tbStop"
        Me.tbStop.Size = New System.Drawing.Size(60, 28)
        Me.tbStop.Text = "停止"
        '
        'tbSep1
        '
        Me.tbSep1.Name = "tbSep1"
        Me.tbSep1.Size = New System.Drawing.Size(6, 31)
        '
        'tbSave
        '
        Me.tbSave.Enabled = False
        Me.tbSave.Image = My.Resources.Resources.tb_Save24
        Me.tbSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSave.Name = "tbSave"
        Me.tbSave.Size = New System.Drawing.Size(72, 28)
        Me.tbSave.Text = "保存"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'tbImgExpand
        '
        Me.tbImgExpand.CheckOnClick = True
        Me.tbImgExpand.Image = My.Resources.Resources.tbImgExpand24
        Me.tbImgExpand.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbImgExpand.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbImgExpand.Name = "tbImgExpand"
        Me.tbImgExpand.Size = New System.Drawing.Size(60, 28)
        Me.tbImgExpand.Text = "拡大"
        '
        'tbSort
        '
        Me.tbSort.Image = My.Resources.Resources.tbImgSort24
        Me.tbSort.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbSort.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSort.Name = "tbSort"
        Me.tbSort.Size = New System.Drawing.Size(84, 28)
        Me.tbSort.Text = "並べ替え"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'tbOuterExe
        '
        Me.tbOuterExe.Image = My.Resources.Resources.tbOuterExe24
        Me.tbOuterExe.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbOuterExe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbOuterExe.Name = "tbOuterExe"
        Me.tbOuterExe.Size = New System.Drawing.Size(96, 28)
        Me.tbOuterExe.Text = "外部アプリ"
        '
        'imgList
        '
        Me.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'conSort
        '
        Me.conSort.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnSortPoint, Me.mnSortAlbum, Me.mnSortArtist, Me.mnSortReleaseDate, Me.mnSortSize})
        Me.conSort.Name = "conSort"
        Me.conSort.ShowCheckMargin = True
        Me.conSort.ShowImageMargin = False
        Me.conSort.Size = New System.Drawing.Size(185, 114)
        '
        'mnSortPoint
        '
        Me.mnSortPoint.Name = "mnSortPoint"
        Me.mnSortPoint.Size = New System.Drawing.Size(184, 22)
        Me.mnSortPoint.Text = "一致度"
        '
        'mnSortAlbum
        '
        Me.mnSortAlbum.Name = "mnSortAlbum"
        Me.mnSortAlbum.Size = New System.Drawing.Size(184, 22)
        Me.mnSortAlbum.Text = "アルバム"
        '
        'mnSortArtist
        '
        Me.mnSortArtist.Name = "mnSortArtist"
        Me.mnSortArtist.Size = New System.Drawing.Size(184, 22)
        Me.mnSortArtist.Text = "アーティスト"
        '
        'mnSortReleaseDate
        '
        Me.mnSortReleaseDate.Name = "mnSortReleaseDate"
        Me.mnSortReleaseDate.Size = New System.Drawing.Size(184, 22)
        Me.mnSortReleaseDate.Text = "発売日（新しい順）"
        '
        'mnSortSize
        '
        Me.mnSortSize.Name = "mnSortSize"
        Me.mnSortSize.Size = New System.Drawing.Size(184, 22)
        Me.mnSortSize.Text = "サイズ（大きい順）"
        '
        'conSave
        '
        Me.conSave.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbSaveAutoName, Me.tbSaveA})
        Me.conSave.Name = "conSave"
        Me.conSave.Size = New System.Drawing.Size(173, 48)
        '
        'tbSaveAutoName
        '
        Me.tbSaveAutoName.Image = My.Resources.Resources.tb_Save24
        Me.tbSaveAutoName.Name = "tbSaveAutoName"
        Me.tbSaveAutoName.Size = New System.Drawing.Size(172, 22)
        Me.tbSaveAutoName.Text = "保存"
        '
        'tbSaveA
        '
        Me.tbSaveA.Image = My.Resources.Resources.tb_SaveA24
        Me.tbSaveA.Name = "tbSaveA"
        Me.tbSaveA.Size = New System.Drawing.Size(172, 22)
        Me.tbSaveA.Text = "名前を付けて保存"
        '
        'ImageList16
        '
        Me.ImageList16.ImageStream = CType(resources.GetObject("ImageList16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList16.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList16.Images.SetKeyName(0, "file16")
        Me.ImageList16.Images.SetKeyName(1, "found16")
        Me.ImageList16.Images.SetKeyName(2, "uslt16")
        '
        'Timer1
        '
        Me.Timer1.Interval = 200
        '
        'conLVRight
        '
        Me.conLVRight.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnRemoveImageAlbum, Me.ToolStripSeparator5, Me.mnExtractImageAlbum, Me.mnExtractFoundAlbum, Me.mnExtractNotFoundAlbum})
        Me.conLVRight.Name = "comLVRight"
        Me.conLVRight.Size = New System.Drawing.Size(221, 98)
        '
        'mnRemoveImageAlbum
        '
        Me.mnRemoveImageAlbum.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mnRemoveImageAlbum.Image = CType(resources.GetObject("mnRemoveImageAlbum.Image"), System.Drawing.Image)
        Me.mnRemoveImageAlbum.Name = "mnRemoveImageAlbum"
        Me.mnRemoveImageAlbum.Size = New System.Drawing.Size(220, 22)
        Me.mnRemoveImageAlbum.Text = "画像付きアルバムを取り除く"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(217, 6)
        '
        'mnExtractImageAlbum
        '
        Me.mnExtractImageAlbum.Image = CType(resources.GetObject("mnExtractImageAlbum.Image"), System.Drawing.Image)
        Me.mnExtractImageAlbum.Name = "mnExtractImageAlbum"
        Me.mnExtractImageAlbum.Size = New System.Drawing.Size(220, 22)
        Me.mnExtractImageAlbum.Text = "画像付きアルバムだけ残す"
        '
        'mnExtractFoundAlbum
        '
        Me.mnExtractFoundAlbum.ForeColor = System.Drawing.Color.Red
        Me.mnExtractFoundAlbum.Image = CType(resources.GetObject("mnExtractFoundAlbum.Image"), System.Drawing.Image)
        Me.mnExtractFoundAlbum.Name = "mnExtractFoundAlbum"
        Me.mnExtractFoundAlbum.Size = New System.Drawing.Size(220, 22)
        Me.mnExtractFoundAlbum.Text = "候補付きアルバムだけ残す"
        '
        'mnExtractNotFoundAlbum
        '
        Me.mnExtractNotFoundAlbum.Image = CType(resources.GetObject("mnExtractNotFoundAlbum.Image"), System.Drawing.Image)
        Me.mnExtractNotFoundAlbum.Name = "mnExtractNotFoundAlbum"
        Me.mnExtractNotFoundAlbum.Size = New System.Drawing.Size(220, 22)
        Me.mnExtractNotFoundAlbum.Text = "候補なしアルバムだけ残す"
        '
        'conLVWebRight
        '
        Me.conLVWebRight.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnWebCopy, Me.ToolStripSeparator6, Me.mnWebSave, Me.mnWebSaveA, Me.ToolStripSeparator12, Me.mnWebBrowser})
        Me.conLVWebRight.Name = "conLVWebRight"
        Me.conLVWebRight.Size = New System.Drawing.Size(161, 104)
        '
        'mnWebCopy
        '
        Me.mnWebCopy.Image = My.Resources.Resources.copy16
        Me.mnWebCopy.Name = "mnWebCopy"
        Me.mnWebCopy.Size = New System.Drawing.Size(160, 22)
        Me.mnWebCopy.Text = "画像のコピー"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(157, 6)
        '
        'mnWebSave
        '
        Me.mnWebSave.Image = My.Resources.Resources.save16
        Me.mnWebSave.Name = "mnWebSave"
        Me.mnWebSave.Size = New System.Drawing.Size(160, 22)
        Me.mnWebSave.Text = "画像の保存"
        '
        'mnWebSaveA
        '
        Me.mnWebSaveA.Image = My.Resources.Resources.SaveA16
        Me.mnWebSaveA.Name = "mnWebSaveA"
        Me.mnWebSaveA.Size = New System.Drawing.Size(160, 22)
        Me.mnWebSaveA.Text = "別名で保存"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(157, 6)
        '
        'mnWebBrowser
        '
        Me.mnWebBrowser.Image = CType(resources.GetObject("mnWebBrowser.Image"), System.Drawing.Image)
        Me.mnWebBrowser.Name = "mnWebBrowser"
        Me.mnWebBrowser.Size = New System.Drawing.Size(160, 22)
        Me.mnWebBrowser.Text = "ブラウザで開く"
        '
        'conInfoCopy
        '
        Me.conInfoCopy.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnInfoCopyChecked, Me.mnInfoCopySelected, Me.ToolStripSeparator7, Me.mnInfoSave, Me.mnInfoSaveA, Me.ToolStripSeparator8, Me.mnInfoCopyIncludeName, Me.mnInfoCopyIncludeNoInfo})
        Me.conInfoCopy.Name = "conInfoCopy"
        Me.conInfoCopy.ShowCheckMargin = True
        Me.conInfoCopy.Size = New System.Drawing.Size(219, 148)
        '
        'mnInfoCopyChecked
        '
        Me.mnInfoCopyChecked.Image = My.Resources.Resources.copy16
        Me.mnInfoCopyChecked.Name = "mnInfoCopyChecked"
        Me.mnInfoCopyChecked.Size = New System.Drawing.Size(218, 22)
        Me.mnInfoCopyChecked.Text = "チェックをコピー"
        '
        'mnInfoCopySelected
        '
        Me.mnInfoCopySelected.Image = My.Resources.Resources.copy16
        Me.mnInfoCopySelected.Name = "mnInfoCopySelected"
        Me.mnInfoCopySelected.Size = New System.Drawing.Size(218, 22)
        Me.mnInfoCopySelected.Text = "選択をコピー"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(215, 6)
        '
        'mnInfoSave
        '
        Me.mnInfoSave.Image = My.Resources.Resources.save16
        Me.mnInfoSave.Name = "mnInfoSave"
        Me.mnInfoSave.Size = New System.Drawing.Size(218, 22)
        Me.mnInfoSave.Text = "チェックを保存"
        '
        'mnInfoSaveA
        '
        Me.mnInfoSaveA.Image = My.Resources.Resources.SaveA16
        Me.mnInfoSaveA.Name = "mnInfoSaveA"
        Me.mnInfoSaveA.Size = New System.Drawing.Size(218, 22)
        Me.mnInfoSaveA.Text = "チェックを別名で保存"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(215, 6)
        '
        'mnInfoCopyIncludeName
        '
        Me.mnInfoCopyIncludeName.Name = "mnInfoCopyIncludeName"
        Me.mnInfoCopyIncludeName.Size = New System.Drawing.Size(218, 22)
        Me.mnInfoCopyIncludeName.Text = "項目名を含む"
        '
        'mnInfoCopyIncludeNoInfo
        '
        Me.mnInfoCopyIncludeNoInfo.Name = "mnInfoCopyIncludeNoInfo"
        Me.mnInfoCopyIncludeNoInfo.Size = New System.Drawing.Size(218, 22)
        Me.mnInfoCopyIncludeNoInfo.Text = "空の情報も含む"
        '
        'FormAlbumArt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(461, 361)
        Me.Controls.Add(Me.SC1)
        Me.Controls.Add(Me.TStrip)
        Me.Controls.Add(Me.SStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "FormAlbumArt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cassini - ジャケット検索"
        Me.SStrip.ResumeLayout(False)
        Me.SStrip.PerformLayout()
        Me.TStrip.ResumeLayout(False)
        Me.TStrip.PerformLayout()
        Me.SC1.Panel1.ResumeLayout(False)
        Me.SC1.Panel2.ResumeLayout(False)
        Me.SC1.Panel2.PerformLayout()
        Me.SC1.ResumeLayout(False)
        Me.SC2.Panel1.ResumeLayout(False)
        Me.SC2.Panel2.ResumeLayout(False)
        Me.SC2.Panel2.PerformLayout()
        Me.SC2.ResumeLayout(False)
        Me.TLPSearchWord.ResumeLayout(False)
        Me.TLPSearchWord.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsPicPreview.ResumeLayout(False)
        Me.tsPicPreview.PerformLayout()
        Me.SC3.Panel1.ResumeLayout(False)
        Me.SC3.Panel2.ResumeLayout(False)
        Me.SC3.ResumeLayout(False)
        Me.SC4.Panel1.ResumeLayout(False)
        Me.SC4.Panel2.ResumeLayout(False)
        Me.SC4.ResumeLayout(False)
        CType(Me.picExpand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TSWeb.ResumeLayout(False)
        Me.TSWeb.PerformLayout()
        Me.conSort.ResumeLayout(False)
        Me.conSave.ResumeLayout(False)
        Me.conLVRight.ResumeLayout(False)
        Me.conLVWebRight.ResumeLayout(False)
        Me.conInfoCopy.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
