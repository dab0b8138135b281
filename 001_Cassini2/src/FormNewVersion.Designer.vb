<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNewVersion
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblNewVersion = New System.Windows.Forms.Label
        Me.lblNowVersion = New System.Windows.Forms.Label
        Me.txtRireki = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.rdoDownload = New System.Windows.Forms.RadioButton
        Me.rdoNowVersion = New System.Windows.Forms.RadioButton
        Me.chkCancelVersionCheck = New System.Windows.Forms.CheckBox
        Me.cmbCancelVersionCheckPeriod = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.rdoOpenURL = New System.Windows.Forms.RadioButton
        Me.rdoAutoUpdate = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(306, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Cassiniは新しいバージョンがリリースされました。"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "最新バージョン："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(40, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 30)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "現在お使いの" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "バージョン："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNewVersion
        '
        Me.lblNewVersion.AutoSize = True
        Me.lblNewVersion.Location = New System.Drawing.Point(134, 45)
        Me.lblNewVersion.Name = "lblNewVersion"
        Me.lblNewVersion.Size = New System.Drawing.Size(0, 15)
        Me.lblNewVersion.TabIndex = 3
        '
        'lblNowVersion
        '
        Me.lblNowVersion.AutoSize = True
        Me.lblNowVersion.Location = New System.Drawing.Point(134, 80)
        Me.lblNowVersion.Name = "lblNowVersion"
        Me.lblNowVersion.Size = New System.Drawing.Size(0, 15)
        Me.lblNowVersion.TabIndex = 4
        '
        'txtRireki
        '
        Me.txtRireki.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRireki.Location = New System.Drawing.Point(21, 134)
        Me.txtRireki.Multiline = True
        Me.txtRireki.Name = "txtRireki"
        Me.txtRireki.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRireki.Size = New System.Drawing.Size(540, 136)
        Me.txtRireki.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 15)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "変更履歴："
        '
        'rdoDownload
        '
        Me.rdoDownload.AutoSize = True
        Me.rdoDownload.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoDownload.Location = New System.Drawing.Point(210, 310)
        Me.rdoDownload.Name = "rdoDownload"
        Me.rdoDownload.Size = New System.Drawing.Size(190, 17)
        Me.rdoDownload.TabIndex = 2
        Me.rdoDownload.Text = "最新バージョンをダウンロードする"
        Me.rdoDownload.UseVisualStyleBackColor = True
        '
        'rdoNowVersion
        '
        Me.rdoNowVersion.AutoSize = True
        Me.rdoNowVersion.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoNowVersion.Location = New System.Drawing.Point(210, 356)
        Me.rdoNowVersion.Name = "rdoNowVersion"
        Me.rdoNowVersion.Size = New System.Drawing.Size(203, 17)
        Me.rdoNowVersion.TabIndex = 3
        Me.rdoNowVersion.Text = "今は、現在のバージョンで使用する"
        Me.rdoNowVersion.UseVisualStyleBackColor = True
        '
        'chkCancelVersionCheck
        '
        Me.chkCancelVersionCheck.AutoSize = True
        Me.chkCancelVersionCheck.Enabled = False
        Me.chkCancelVersionCheck.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkCancelVersionCheck.Location = New System.Drawing.Point(230, 379)
        Me.chkCancelVersionCheck.Name = "chkCancelVersionCheck"
        Me.chkCancelVersionCheck.Size = New System.Drawing.Size(203, 17)
        Me.chkCancelVersionCheck.TabIndex = 4
        Me.chkCancelVersionCheck.Text = "次の期間はバージョンチェックしない"
        Me.chkCancelVersionCheck.UseVisualStyleBackColor = True
        '
        'cmbCancelVersionCheckPeriod
        '
        Me.cmbCancelVersionCheckPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCancelVersionCheckPeriod.Enabled = False
        Me.cmbCancelVersionCheckPeriod.FormattingEnabled = True
        Me.cmbCancelVersionCheckPeriod.Items.AddRange(New Object() {"今日", "７日間", "１ヶ月間"})
        Me.cmbCancelVersionCheckPeriod.Location = New System.Drawing.Point(438, 375)
        Me.cmbCancelVersionCheckPeriod.Name = "cmbCancelVersionCheckPeriod"
        Me.cmbCancelVersionCheckPeriod.Size = New System.Drawing.Size(121, 23)
        Me.cmbCancelVersionCheckPeriod.TabIndex = 5
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(479, 325)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 31)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'rdoOpenURL
        '
        Me.rdoOpenURL.AutoSize = True
        Me.rdoOpenURL.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoOpenURL.Location = New System.Drawing.Point(210, 333)
        Me.rdoOpenURL.Name = "rdoOpenURL"
        Me.rdoOpenURL.Size = New System.Drawing.Size(110, 17)
        Me.rdoOpenURL.TabIndex = 2
        Me.rdoOpenURL.Text = "配布サイトを開く"
        Me.rdoOpenURL.UseVisualStyleBackColor = True
        '
        'rdoAutoUpdate
        '
        Me.rdoAutoUpdate.AutoSize = True
        Me.rdoAutoUpdate.Checked = True
        Me.rdoAutoUpdate.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoAutoUpdate.Location = New System.Drawing.Point(210, 287)
        Me.rdoAutoUpdate.Name = "rdoAutoUpdate"
        Me.rdoAutoUpdate.Size = New System.Drawing.Size(131, 17)
        Me.rdoAutoUpdate.TabIndex = 1
        Me.rdoAutoUpdate.Text = "自動アップデートする"
        Me.rdoAutoUpdate.UseVisualStyleBackColor = True
        '
        'FormNewVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(581, 420)
        Me.ControlBox = False
        Me.Controls.Add(Me.rdoAutoUpdate)
        Me.Controls.Add(Me.rdoOpenURL)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cmbCancelVersionCheckPeriod)
        Me.Controls.Add(Me.chkCancelVersionCheck)
        Me.Controls.Add(Me.rdoNowVersion)
        Me.Controls.Add(Me.rdoDownload)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtRireki)
        Me.Controls.Add(Me.lblNowVersion)
        Me.Controls.Add(Me.lblNewVersion)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormNewVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cassini 最新バージョンのお知らせ"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblNewVersion As System.Windows.Forms.Label
    Friend WithEvents lblNowVersion As System.Windows.Forms.Label
    Friend WithEvents txtRireki As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rdoDownload As System.Windows.Forms.RadioButton
    Friend WithEvents rdoNowVersion As System.Windows.Forms.RadioButton
    Friend WithEvents chkCancelVersionCheck As System.Windows.Forms.CheckBox
    Friend WithEvents cmbCancelVersionCheckPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rdoOpenURL As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAutoUpdate As System.Windows.Forms.RadioButton
End Class
