<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSpecialSearch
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
        Me.cmbItem = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtKeyword = New System.Windows.Forms.TextBox
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.lstSite = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.chkShiborikomi = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cmbItem
        '
        Me.cmbItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbItem.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmbItem.FormattingEnabled = True
        Me.cmbItem.Location = New System.Drawing.Point(12, 25)
        Me.cmbItem.Name = "cmbItem"
        Me.cmbItem.Size = New System.Drawing.Size(110, 23)
        Me.cmbItem.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "検索項目："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(185, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "対応サイト："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(83, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "検索キーワード："
        '
        'txtKeyword
        '
        Me.txtKeyword.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtKeyword.Location = New System.Drawing.Point(12, 79)
        Me.txtKeyword.Name = "txtKeyword"
        Me.txtKeyword.Size = New System.Drawing.Size(169, 22)
        Me.txtKeyword.TabIndex = 1
        '
        'cmdSearch
        '
        Me.cmdSearch.Image = My.Resources.Resources.netsearch
        Me.cmdSearch.Location = New System.Drawing.Point(142, 25)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(39, 39)
        Me.cmdSearch.TabIndex = 5
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'lstSite
        '
        Me.lstSite.CheckBoxes = True
        Me.lstSite.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstSite.FullRowSelect = True
        Me.lstSite.GridLines = True
        Me.lstSite.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstSite.Location = New System.Drawing.Point(189, 25)
        Me.lstSite.Margin = New System.Windows.Forms.Padding(0)
        Me.lstSite.MultiSelect = False
        Me.lstSite.Name = "lstSite"
        Me.lstSite.ShowGroups = False
        Me.lstSite.Size = New System.Drawing.Size(111, 124)
        Me.lstSite.TabIndex = 6
        Me.lstSite.UseCompatibleStateImageBehavior = False
        Me.lstSite.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 90
        '
        'chkShiborikomi
        '
        Me.chkShiborikomi.AutoSize = True
        Me.chkShiborikomi.Location = New System.Drawing.Point(14, 116)
        Me.chkShiborikomi.Name = "chkShiborikomi"
        Me.chkShiborikomi.Size = New System.Drawing.Size(196, 16)
        Me.chkShiborikomi.TabIndex = 7
        Me.chkShiborikomi.Text = "さらにタイトルとアーティストで絞り込む"
        Me.chkShiborikomi.UseVisualStyleBackColor = True
        '
        'FormSpecialSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(313, 159)
        Me.Controls.Add(Me.chkShiborikomi)
        Me.Controls.Add(Me.lstSite)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.txtKeyword)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbItem)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSpecialSearch"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "特殊検索"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbItem As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtKeyword As System.Windows.Forms.TextBox
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents lstSite As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkShiborikomi As System.Windows.Forms.CheckBox
End Class
