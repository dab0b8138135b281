Partial Class FormOpt
    Inherits System.Windows.Forms.Form

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents tabCont As System.Windows.Forms.TabControl
    Friend WithEvents tbpgSite As System.Windows.Forms.TabPage
    Friend WithEvents tbpgSongFile As System.Windows.Forms.TabPage
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents LVSite As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbpgLyricsFile As System.Windows.Forms.TabPage
    Friend WithEvents clmSiteName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmSearchMode As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmScore As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkFilter As System.Windows.Forms.CheckBox
    Friend WithEvents cmdExtNormal As System.Windows.Forms.Button
    Friend WithEvents cmdExtDel As System.Windows.Forms.Button
    Friend WithEvents cmdExtAdd As System.Windows.Forms.Button
    Friend WithEvents lstExtFilter As System.Windows.Forms.ListBox
    Friend WithEvents chkExtFilter As System.Windows.Forms.CheckBox
    Friend WithEvents chkOpenFolder As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optAllSubFolder As System.Windows.Forms.RadioButton
    Friend WithEvents opt1SubFolder As System.Windows.Forms.RadioButton
    Friend WithEvents chkSubFolder As System.Windows.Forms.CheckBox
    Friend WithEvents chkDblClkPlay As System.Windows.Forms.CheckBox
    Friend WithEvents chkDblClkSearch As System.Windows.Forms.CheckBox
    Friend WithEvents grpLyricsFile As System.Windows.Forms.GroupBox
    Friend WithEvents chkSameTimeStamp As System.Windows.Forms.CheckBox
    Friend WithEvents txtLyricsFolder As System.Windows.Forms.TextBox
    Friend WithEvents cmdAnyFolder As System.Windows.Forms.Button
    Friend WithEvents optLyricsFolder As System.Windows.Forms.RadioButton
    Friend WithEvents optSameFolder As System.Windows.Forms.RadioButton
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkSaveDialog As System.Windows.Forms.CheckBox
    Friend WithEvents MNU As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnMesureTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnClearScore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnSortTime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSortScore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents clmTotal As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnSortTotal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbpgSearch As System.Windows.Forms.TabPage
    Friend WithEvents chkAutoSave As System.Windows.Forms.CheckBox

End Class
