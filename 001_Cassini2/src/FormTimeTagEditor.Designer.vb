<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTimeTagEditor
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTimeTagEditor))
        Me.SB = New System.Windows.Forms.StatusStrip()
        Me.sbStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TB = New System.Windows.Forms.ToolStrip()
        Me.tbSave = New System.Windows.Forms.ToolStripButton()
        Me.tbSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbClear = New System.Windows.Forms.ToolStripButton()
        Me.tbSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbTag = New System.Windows.Forms.ToolStripButton()
        Me.tbText = New System.Windows.Forms.ToolStripButton()
        Me.tbSetting = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.conHelp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnKeyboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.TBL1 = New System.Windows.Forms.TableLayoutPanel()
        Me.WMP = New AxWMPLib.AxWindowsMediaPlayer()
        Me.SPL = New System.Windows.Forms.SplitContainer()
        Me.LV = New System.Windows.Forms.ListView()
        Me.clmTime = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmLine = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.clmmSec = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.IL16 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tbBack5 = New System.Windows.Forms.ToolStripButton()
        Me.tbBack3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbTimeGo = New System.Windows.Forms.ToolStripButton()
        Me.tbTimeAdd = New System.Windows.Forms.ToolStripButton()
        Me.tbBackLineTimeGo = New System.Windows.Forms.ToolStripButton()
        Me.tbTimeDel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbNextLine = New System.Windows.Forms.ToolStripButton()
        Me.tbBackLine = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbForward3 = New System.Windows.Forms.ToolStripButton()
        Me.tbForward5 = New System.Windows.Forms.ToolStripButton()
        Me.SPL2 = New System.Windows.Forms.SplitContainer()
        Me.txtBox = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmbTimeTagFormat = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbSaveTimeRatio = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbReadTimeRatio = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkNoModifyInNullLine = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtModifymSec = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ILTB = New System.Windows.Forms.ImageList(Me.components)
        Me.SB.SuspendLayout()
        Me.TB.SuspendLayout()
        Me.conHelp.SuspendLayout()
        Me.TBL1.SuspendLayout()
        CType(Me.WMP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPL.Panel1.SuspendLayout()
        Me.SPL.Panel2.SuspendLayout()
        Me.SPL.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SPL2.Panel1.SuspendLayout()
        Me.SPL2.Panel2.SuspendLayout()
        Me.SPL2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SB
        '
        Me.SB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbStatus})
        Me.SB.Location = New System.Drawing.Point(0, 393)
        Me.SB.Name = "SB"
        Me.SB.Size = New System.Drawing.Size(555, 22)
        Me.SB.TabIndex = 1
        Me.SB.Text = "StatusStrip1"
        '
        'sbStatus
        '
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(0, 17)
        '
        'TB
        '
        Me.TB.AllowMerge = False
        Me.TB.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TB.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.TB.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbSave, Me.tbSep1, Me.tbClear, Me.tbSep2, Me.tbTag, Me.tbText, Me.tbSetting, Me.ToolStripSeparator2, Me.ToolStripDropDownButton1})
        Me.TB.Location = New System.Drawing.Point(0, 0)
        Me.TB.Name = "TB"
        Me.TB.Size = New System.Drawing.Size(555, 31)
        Me.TB.TabIndex = 3
        Me.TB.Text = "ToolStrip1"
        '
        'tbSave
        '
        Me.tbSave.Image = My.Resources.Resources.tb_Save24
        Me.tbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSave.Name = "tbSave"
        Me.tbSave.Size = New System.Drawing.Size(83, 28)
        Me.tbSave.Text = "保存終了"
        Me.tbSave.ToolTipText = "保存して閉じる"
        '
        'tbSep1
        '
        Me.tbSep1.Name = "tbSep1"
        Me.tbSep1.Size = New System.Drawing.Size(6, 31)
        '
        'tbClear
        '
        Me.tbClear.Image = CType(resources.GetObject("tbClear.Image"), System.Drawing.Image)
        Me.tbClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbClear.Name = "tbClear"
        Me.tbClear.Size = New System.Drawing.Size(59, 28)
        Me.tbClear.Text = "クリア"
        Me.tbClear.ToolTipText = "タイムタグのクリア"
        '
        'tbSep2
        '
        Me.tbSep2.Name = "tbSep2"
        Me.tbSep2.Size = New System.Drawing.Size(6, 31)
        '
        'tbTag
        '
        Me.tbTag.Checked = True
        Me.tbTag.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tbTag.Image = My.Resources.Resources.tb_TimeTag24
        Me.tbTag.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbTag.Name = "tbTag"
        Me.tbTag.Size = New System.Drawing.Size(79, 28)
        Me.tbTag.Text = "タイムタグ"
        '
        'tbText
        '
        Me.tbText.Image = CType(resources.GetObject("tbText.Image"), System.Drawing.Image)
        Me.tbText.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbText.Name = "tbText"
        Me.tbText.Size = New System.Drawing.Size(71, 28)
        Me.tbText.Text = "テキスト"
        '
        'tbSetting
        '
        Me.tbSetting.Image = My.Resources.Resources.tb_Setting24
        Me.tbSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbSetting.Name = "tbSetting"
        Me.tbSetting.Size = New System.Drawing.Size(59, 28)
        Me.tbSetting.Text = "設定"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDown = Me.conHelp
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.tb_Help24
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(73, 28)
        Me.ToolStripDropDownButton1.Text = "ヘルプ"
        '
        'conHelp
        '
        Me.conHelp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnHelp, Me.mnKeyboard})
        Me.conHelp.Name = "conHelp"
        Me.conHelp.OwnerItem = Me.ToolStripDropDownButton1
        Me.conHelp.ShowImageMargin = False
        Me.conHelp.Size = New System.Drawing.Size(110, 48)
        '
        'mnHelp
        '
        Me.mnHelp.Name = "mnHelp"
        Me.mnHelp.Size = New System.Drawing.Size(109, 22)
        Me.mnHelp.Text = "ヘルプ"
        '
        'mnKeyboard
        '
        Me.mnKeyboard.Name = "mnKeyboard"
        Me.mnKeyboard.Size = New System.Drawing.Size(109, 22)
        Me.mnKeyboard.Text = "操作方法"
        '
        'TBL1
        '
        Me.TBL1.ColumnCount = 1
        Me.TBL1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBL1.Controls.Add(Me.WMP, 0, 0)
        Me.TBL1.Controls.Add(Me.SPL, 0, 1)
        Me.TBL1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBL1.Location = New System.Drawing.Point(0, 31)
        Me.TBL1.Margin = New System.Windows.Forms.Padding(0)
        Me.TBL1.Name = "TBL1"
        Me.TBL1.RowCount = 2
        Me.TBL1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TBL1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TBL1.Size = New System.Drawing.Size(555, 362)
        Me.TBL1.TabIndex = 4
        '
        'WMP
        '
        Me.WMP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WMP.Enabled = True
        Me.WMP.Location = New System.Drawing.Point(0, 0)
        Me.WMP.Margin = New System.Windows.Forms.Padding(0)
        Me.WMP.Name = "WMP"
        Me.WMP.OcxState = CType(resources.GetObject("WMP.OcxState"), System.Windows.Forms.AxHost.State)
        Me.WMP.Size = New System.Drawing.Size(555, 45)
        Me.WMP.TabIndex = 2
        '
        'SPL
        '
        Me.SPL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPL.Location = New System.Drawing.Point(0, 45)
        Me.SPL.Margin = New System.Windows.Forms.Padding(0)
        Me.SPL.Name = "SPL"
        '
        'SPL.Panel1
        '
        Me.SPL.Panel1.Controls.Add(Me.LV)
        Me.SPL.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SPL.Panel1MinSize = 0
        '
        'SPL.Panel2
        '
        Me.SPL.Panel2.Controls.Add(Me.SPL2)
        Me.SPL.Panel2MinSize = 0
        Me.SPL.Size = New System.Drawing.Size(555, 317)
        Me.SPL.SplitterDistance = 290
        Me.SPL.TabIndex = 1
        '
        'LV
        '
        Me.LV.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmTime, Me.clmLine, Me.clmmSec})
        Me.LV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LV.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LV.FullRowSelect = True
        Me.LV.HideSelection = False
        Me.LV.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.LV.LabelWrap = False
        Me.LV.Location = New System.Drawing.Point(0, 25)
        Me.LV.Margin = New System.Windows.Forms.Padding(0)
        Me.LV.MultiSelect = False
        Me.LV.Name = "LV"
        Me.LV.Size = New System.Drawing.Size(290, 292)
        Me.LV.SmallImageList = Me.IL16
        Me.LV.TabIndex = 0
        Me.LV.UseCompatibleStateImageBehavior = False
        Me.LV.View = System.Windows.Forms.View.Details
        '
        'clmTime
        '
        Me.clmTime.Text = "タグ"
        Me.clmTime.Width = 104
        '
        'clmLine
        '
        Me.clmLine.Text = "歌詞"
        '
        'clmmSec
        '
        Me.clmmSec.Text = ""
        Me.clmmSec.Width = 0
        '
        'IL16
        '
        Me.IL16.ImageStream = CType(resources.GetObject("IL16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IL16.TransparentColor = System.Drawing.Color.Transparent
        Me.IL16.Images.SetKeyName(0, "arrow")
        Me.IL16.Images.SetKeyName(1, "no")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowMerge = False
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbBack5, Me.tbBack3, Me.ToolStripSeparator1, Me.tbTimeGo, Me.tbTimeAdd, Me.tbBackLineTimeGo, Me.tbTimeDel, Me.ToolStripSeparator3, Me.tbNextLine, Me.tbBackLine, Me.ToolStripSeparator4, Me.tbForward3, Me.tbForward5})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(290, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tbBack5
        '
        Me.tbBack5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBack5.Image = CType(resources.GetObject("tbBack5.Image"), System.Drawing.Image)
        Me.tbBack5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBack5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBack5.Name = "tbBack5"
        Me.tbBack5.Size = New System.Drawing.Size(23, 22)
        Me.tbBack5.Text = "5秒戻る"
        '
        'tbBack3
        '
        Me.tbBack3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBack3.Image = CType(resources.GetObject("tbBack3.Image"), System.Drawing.Image)
        Me.tbBack3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBack3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBack3.Name = "tbBack3"
        Me.tbBack3.Size = New System.Drawing.Size(23, 22)
        Me.tbBack3.Text = "3秒戻る"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tbTimeGo
        '
        Me.tbTimeGo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbTimeGo.Image = CType(resources.GetObject("tbTimeGo.Image"), System.Drawing.Image)
        Me.tbTimeGo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbTimeGo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbTimeGo.Name = "tbTimeGo"
        Me.tbTimeGo.Size = New System.Drawing.Size(23, 22)
        Me.tbTimeGo.Text = "タイムタグ3秒前へ移動"
        '
        'tbTimeAdd
        '
        Me.tbTimeAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbTimeAdd.Image = CType(resources.GetObject("tbTimeAdd.Image"), System.Drawing.Image)
        Me.tbTimeAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbTimeAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbTimeAdd.Name = "tbTimeAdd"
        Me.tbTimeAdd.Size = New System.Drawing.Size(36, 22)
        Me.tbTimeAdd.Text = "タイムタグ入力"
        '
        'tbBackLineTimeGo
        '
        Me.tbBackLineTimeGo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBackLineTimeGo.Image = CType(resources.GetObject("tbBackLineTimeGo.Image"), System.Drawing.Image)
        Me.tbBackLineTimeGo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBackLineTimeGo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBackLineTimeGo.Name = "tbBackLineTimeGo"
        Me.tbBackLineTimeGo.Size = New System.Drawing.Size(23, 22)
        Me.tbBackLineTimeGo.Text = "上移動＋タイムタグ3秒前へ移動"
        '
        'tbTimeDel
        '
        Me.tbTimeDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbTimeDel.Image = CType(resources.GetObject("tbTimeDel.Image"), System.Drawing.Image)
        Me.tbTimeDel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbTimeDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbTimeDel.Name = "tbTimeDel"
        Me.tbTimeDel.Size = New System.Drawing.Size(23, 22)
        Me.tbTimeDel.Text = "タイムタグ削除"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tbNextLine
        '
        Me.tbNextLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbNextLine.Image = CType(resources.GetObject("tbNextLine.Image"), System.Drawing.Image)
        Me.tbNextLine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbNextLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbNextLine.Name = "tbNextLine"
        Me.tbNextLine.Size = New System.Drawing.Size(23, 22)
        Me.tbNextLine.Text = "下の行へ移動"
        '
        'tbBackLine
        '
        Me.tbBackLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbBackLine.Image = CType(resources.GetObject("tbBackLine.Image"), System.Drawing.Image)
        Me.tbBackLine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbBackLine.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbBackLine.Name = "tbBackLine"
        Me.tbBackLine.Size = New System.Drawing.Size(23, 22)
        Me.tbBackLine.Text = "上の行へ移動"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'tbForward3
        '
        Me.tbForward3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbForward3.Image = CType(resources.GetObject("tbForward3.Image"), System.Drawing.Image)
        Me.tbForward3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbForward3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbForward3.Name = "tbForward3"
        Me.tbForward3.Size = New System.Drawing.Size(23, 22)
        Me.tbForward3.Text = "3秒進む"
        '
        'tbForward5
        '
        Me.tbForward5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbForward5.Image = CType(resources.GetObject("tbForward5.Image"), System.Drawing.Image)
        Me.tbForward5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tbForward5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tbForward5.Name = "tbForward5"
        Me.tbForward5.Size = New System.Drawing.Size(23, 22)
        Me.tbForward5.Text = "5秒進む"
        '
        'SPL2
        '
        Me.SPL2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPL2.Location = New System.Drawing.Point(0, 0)
        Me.SPL2.Name = "SPL2"
        '
        'SPL2.Panel1
        '
        Me.SPL2.Panel1.Controls.Add(Me.txtBox)
        Me.SPL2.Panel1MinSize = 0
        '
        'SPL2.Panel2
        '
        Me.SPL2.Panel2.Controls.Add(Me.Panel1)
        Me.SPL2.Panel2MinSize = 0
        Me.SPL2.Size = New System.Drawing.Size(261, 317)
        Me.SPL2.SplitterDistance = 45
        Me.SPL2.TabIndex = 0
        '
        'txtBox
        '
        Me.txtBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBox.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtBox.Location = New System.Drawing.Point(0, 0)
        Me.txtBox.Multiline = True
        Me.txtBox.Name = "txtBox"
        Me.txtBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtBox.Size = New System.Drawing.Size(45, 317)
        Me.txtBox.TabIndex = 2
        Me.txtBox.WordWrap = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(212, 317)
        Me.Panel1.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmbTimeTagFormat)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 249)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(275, 52)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "保存時タイムタグ形式："
        '
        'cmbTimeTagFormat
        '
        Me.cmbTimeTagFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTimeTagFormat.FormattingEnabled = True
        Me.cmbTimeTagFormat.Items.AddRange(New Object() {"[xx:yy:zz]", "[xx:yy.zz]", "[xx:yy]"})
        Me.cmbTimeTagFormat.Location = New System.Drawing.Point(75, 19)
        Me.cmbTimeTagFormat.Name = "cmbTimeTagFormat"
        Me.cmbTimeTagFormat.Size = New System.Drawing.Size(180, 21)
        Me.cmbTimeTagFormat.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbSaveTimeRatio)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cmbReadTimeRatio)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 106)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(275, 128)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "@TimeRatioズレ修正："
        '
        'cmbSaveTimeRatio
        '
        Me.cmbSaveTimeRatio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSaveTimeRatio.FormattingEnabled = True
        Me.cmbSaveTimeRatio.Items.AddRange(New Object() {"標準時間のまま", "Winamp時間に変換する"})
        Me.cmbSaveTimeRatio.Location = New System.Drawing.Point(75, 94)
        Me.cmbSaveTimeRatio.Name = "cmbSaveTimeRatio"
        Me.cmbSaveTimeRatio.Size = New System.Drawing.Size(180, 21)
        Me.cmbSaveTimeRatio.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "保存する時は、"
        '
        'cmbReadTimeRatio
        '
        Me.cmbReadTimeRatio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReadTimeRatio.FormattingEnabled = True
        Me.cmbReadTimeRatio.Items.AddRange(New Object() {"標準時間とする", "Winamp時間とする"})
        Me.cmbReadTimeRatio.Location = New System.Drawing.Point(75, 41)
        Me.cmbReadTimeRatio.Name = "cmbReadTimeRatio"
        Me.cmbReadTimeRatio.Size = New System.Drawing.Size(180, 21)
        Me.cmbReadTimeRatio.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(225, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "読み込み時に@TimeRatioがない場合は、"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkNoModifyInNullLine)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtModifymSec)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(275, 79)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "タイムタグ付け時修正："
        '
        'chkNoModifyInNullLine
        '
        Me.chkNoModifyInNullLine.AutoSize = True
        Me.chkNoModifyInNullLine.Location = New System.Drawing.Point(18, 47)
        Me.chkNoModifyInNullLine.Name = "chkNoModifyInNullLine"
        Me.chkNoModifyInNullLine.Size = New System.Drawing.Size(144, 17)
        Me.chkNoModifyInNullLine.TabIndex = 2
        Me.chkNoModifyInNullLine.Text = "空白行では修正しない"
        Me.chkNoModifyInNullLine.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(72, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ミリ秒修正する"
        '
        'txtModifymSec
        '
        Me.txtModifymSec.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtModifymSec.Location = New System.Drawing.Point(18, 21)
        Me.txtModifymSec.Name = "txtModifymSec"
        Me.txtModifymSec.Size = New System.Drawing.Size(48, 20)
        Me.txtModifymSec.TabIndex = 0
        Me.txtModifymSec.Text = "0"
        Me.txtModifymSec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'ILTB
        '
        Me.ILTB.ImageStream = CType(resources.GetObject("ILTB.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILTB.TransparentColor = System.Drawing.Color.Transparent
        Me.ILTB.Images.SetKeyName(0, "ic_back5")
        Me.ILTB.Images.SetKeyName(1, "ic_back3")
        Me.ILTB.Images.SetKeyName(2, "ic_forward3")
        Me.ILTB.Images.SetKeyName(3, "ic_forward5")
        Me.ILTB.Images.SetKeyName(4, "ic_timeadd")
        Me.ILTB.Images.SetKeyName(5, "ic_timedel")
        Me.ILTB.Images.SetKeyName(6, "ic_timego")
        '
        'FormTimeTagEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 415)
        Me.Controls.Add(Me.TBL1)
        Me.Controls.Add(Me.TB)
        Me.Controls.Add(Me.SB)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "FormTimeTagEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cassini タイムタグエディタ"
        Me.SB.ResumeLayout(False)
        Me.SB.PerformLayout()
        Me.TB.ResumeLayout(False)
        Me.TB.PerformLayout()
        Me.conHelp.ResumeLayout(False)
        Me.TBL1.ResumeLayout(False)
        CType(Me.WMP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPL.Panel1.ResumeLayout(False)
        Me.SPL.Panel1.PerformLayout()
        Me.SPL.Panel2.ResumeLayout(False)
        Me.SPL.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SPL2.Panel1.ResumeLayout(False)
        Me.SPL2.Panel1.PerformLayout()
        Me.SPL2.Panel2.ResumeLayout(False)
        Me.SPL2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SB As System.Windows.Forms.StatusStrip
    Friend WithEvents TB As System.Windows.Forms.ToolStrip
    Friend WithEvents tbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbTag As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbText As System.Windows.Forms.ToolStripButton
    Friend WithEvents TBL1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents WMP As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents SPL As System.Windows.Forms.SplitContainer
    Friend WithEvents LV As System.Windows.Forms.ListView
    Friend WithEvents clmTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLine As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmmSec As System.Windows.Forms.ColumnHeader
    Friend WithEvents IL16 As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents sbStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SPL2 As System.Windows.Forms.SplitContainer
    Friend WithEvents txtBox As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtModifymSec As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSaveTimeRatio As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbReadTimeRatio As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkNoModifyInNullLine As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents conHelp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnKeyboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ILTB As System.Windows.Forms.ImageList
    Friend WithEvents tbBack3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbTimeAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBack5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbTimeGo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbTimeDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbForward3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbForward5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbBackLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbNextLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbBackLineTimeGo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbTimeTagFormat As System.Windows.Forms.ComboBox
End Class
