<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWizard
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.rdo10 = New System.Windows.Forms.RadioButton()
        Me.rdo9 = New System.Windows.Forms.RadioButton()
        Me.rdo8 = New System.Windows.Forms.RadioButton()
        Me.rdo7 = New System.Windows.Forms.RadioButton()
        Me.rdo6 = New System.Windows.Forms.RadioButton()
        Me.rdo5 = New System.Windows.Forms.RadioButton()
        Me.rdo4 = New System.Windows.Forms.RadioButton()
        Me.rdo3 = New System.Windows.Forms.RadioButton()
        Me.rdo1 = New System.Windows.Forms.RadioButton()
        Me.rdo2 = New System.Windows.Forms.RadioButton()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack2 = New System.Windows.Forms.Button()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PB)
        Me.GroupBox1.Controls.Add(Me.lblResult)
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox1.Controls.Add(Me.lblTitle)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.Size = New System.Drawing.Size(564, 435)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(-253, 144)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(461, 21)
        Me.PB.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PB.TabIndex = 6
        Me.PB.Visible = False
        '
        'lblResult
        '
        Me.lblResult.AutoEllipsis = True
        Me.lblResult.BackColor = System.Drawing.Color.Transparent
        Me.lblResult.Location = New System.Drawing.Point(30, 50)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(509, 350)
        Me.lblResult.TabIndex = 5
        Me.lblResult.Visible = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.rdo10, 0, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.rdo9, 0, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.rdo8, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.rdo7, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.rdo6, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.rdo5, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.rdo4, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.rdo3, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.rdo1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.rdo2, 0, 1)
        Me.TableLayoutPanel2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(41, 33)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 10
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(519, 398)
        Me.TableLayoutPanel2.TabIndex = 4
        '
        'rdo10
        '
        Me.rdo10.AutoSize = True
        Me.rdo10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdo10.Location = New System.Drawing.Point(3, 354)
        Me.rdo10.Name = "rdo10"
        Me.rdo10.Size = New System.Drawing.Size(513, 41)
        Me.rdo10.TabIndex = 10
        Me.rdo10.TabStop = True
        Me.rdo10.Tag = "9"
        Me.rdo10.Text = "主に海外の曲"
        Me.rdo10.UseVisualStyleBackColor = True
        '
        'rdo9
        '
        Me.rdo9.AutoSize = True
        Me.rdo9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdo9.Location = New System.Drawing.Point(3, 315)
        Me.rdo9.Name = "rdo9"
        Me.rdo9.Size = New System.Drawing.Size(513, 33)
        Me.rdo9.TabIndex = 9
        Me.rdo9.TabStop = True
        Me.rdo9.Tag = "8"
        Me.rdo9.Text = "主に海外の曲"
        Me.rdo9.UseVisualStyleBackColor = True
        '
        'rdo8
        '
        Me.rdo8.AutoSize = True
        Me.rdo8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdo8.Location = New System.Drawing.Point(3, 276)
        Me.rdo8.Name = "rdo8"
        Me.rdo8.Size = New System.Drawing.Size(513, 33)
        Me.rdo8.TabIndex = 8
        Me.rdo8.TabStop = True
        Me.rdo8.Tag = "7"
        Me.rdo8.Text = "主に海外の曲"
        Me.rdo8.UseVisualStyleBackColor = True
        '
        'rdo7
        '
        Me.rdo7.AutoSize = True
        Me.rdo7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdo7.Location = New System.Drawing.Point(3, 237)
        Me.rdo7.Name = "rdo7"
        Me.rdo7.Size = New System.Drawing.Size(513, 33)
        Me.rdo7.TabIndex = 7
        Me.rdo7.TabStop = True
        Me.rdo7.Tag = "6"
        Me.rdo7.Text = "主に海外の曲"
        Me.rdo7.UseVisualStyleBackColor = True
        '
        'rdo6
        '
        Me.rdo6.AutoSize = True
        Me.rdo6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdo6.Location = New System.Drawing.Point(3, 198)
        Me.rdo6.Name = "rdo6"
        Me.rdo6.Size = New System.Drawing.Size(513, 33)
        Me.rdo6.TabIndex = 6
        Me.rdo6.TabStop = True
        Me.rdo6.Tag = "5"
        Me.rdo6.Text = "主に海外の曲"
        Me.rdo6.UseVisualStyleBackColor = True
        '
        'rdo5
        '
        Me.rdo5.AutoSize = True
        Me.rdo5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdo5.Location = New System.Drawing.Point(3, 159)
        Me.rdo5.Name = "rdo5"
        Me.rdo5.Size = New System.Drawing.Size(513, 33)
        Me.rdo5.TabIndex = 5
        Me.rdo5.TabStop = True
        Me.rdo5.Tag = "4"
        Me.rdo5.Text = "主に海外の曲"
        Me.rdo5.UseVisualStyleBackColor = True
        '
        'rdo4
        '
        Me.rdo4.AutoSize = True
        Me.rdo4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdo4.Location = New System.Drawing.Point(3, 120)
        Me.rdo4.Name = "rdo4"
        Me.rdo4.Size = New System.Drawing.Size(513, 33)
        Me.rdo4.TabIndex = 4
        Me.rdo4.TabStop = True
        Me.rdo4.Tag = "3"
        Me.rdo4.Text = "主に海外の曲"
        Me.rdo4.UseVisualStyleBackColor = True
        '
        'rdo3
        '
        Me.rdo3.AutoSize = True
        Me.rdo3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdo3.Location = New System.Drawing.Point(3, 81)
        Me.rdo3.Name = "rdo3"
        Me.rdo3.Size = New System.Drawing.Size(513, 33)
        Me.rdo3.TabIndex = 3
        Me.rdo3.TabStop = True
        Me.rdo3.Tag = "2"
        Me.rdo3.Text = "主に海外の曲"
        Me.rdo3.UseVisualStyleBackColor = True
        '
        'rdo1
        '
        Me.rdo1.AutoSize = True
        Me.rdo1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdo1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdo1.Location = New System.Drawing.Point(3, 3)
        Me.rdo1.Name = "rdo1"
        Me.rdo1.Size = New System.Drawing.Size(513, 33)
        Me.rdo1.TabIndex = 1
        Me.rdo1.TabStop = True
        Me.rdo1.Tag = "0"
        Me.rdo1.Text = "主に日本の曲"
        Me.rdo1.UseVisualStyleBackColor = True
        '
        'rdo2
        '
        Me.rdo2.AutoSize = True
        Me.rdo2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rdo2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdo2.Location = New System.Drawing.Point(3, 42)
        Me.rdo2.Name = "rdo2"
        Me.rdo2.Size = New System.Drawing.Size(513, 33)
        Me.rdo2.TabIndex = 2
        Me.rdo2.TabStop = True
        Me.rdo2.Tag = "1"
        Me.rdo2.Text = "主に海外の曲"
        Me.rdo2.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.AutoEllipsis = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(13, 15)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(536, 310)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "歌詞を取得したい曲のジャンルは？"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.34!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnBack, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnNext, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnBack2, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(282, 439)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(290, 34)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'btnBack
        '
        Me.btnBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnBack.Location = New System.Drawing.Point(100, 4)
        Me.btnBack.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(88, 26)
        Me.btnBack.TabIndex = 2
        Me.btnBack.Text = "前へ"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnNext.Location = New System.Drawing.Point(196, 4)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(90, 26)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "次へ"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack2
        '
        Me.btnBack2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnBack2.Location = New System.Drawing.Point(4, 4)
        Me.btnBack2.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBack2.Name = "btnBack2"
        Me.btnBack2.Size = New System.Drawing.Size(88, 26)
        Me.btnBack2.TabIndex = 0
        Me.btnBack2.Text = "2"
        Me.btnBack2.UseVisualStyleBackColor = True
        Me.btnBack2.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-13, 171)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 15)
        Me.Label1.TabIndex = 7
        Me.Label1.Visible = False
        '
        'FormWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(582, 477)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cassini かんたん設定Wizard"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack2 As System.Windows.Forms.Button
    Friend WithEvents rdo2 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rdo4 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo3 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo6 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo5 As System.Windows.Forms.RadioButton
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents rdo7 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo8 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo10 As System.Windows.Forms.RadioButton
    Friend WithEvents rdo9 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
