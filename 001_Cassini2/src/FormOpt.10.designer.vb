Partial Class FormOpt
    Inherits System.Windows.Forms.Form

    Friend WithEvents rdoTitleTopCutA As System.Windows.Forms.RadioButton
    Friend WithEvents pnlTitleTopCutA As System.Windows.Forms.Panel
    Friend WithEvents rdoTitleTopCutB As System.Windows.Forms.RadioButton
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents txtTitleTopCutEndChar As System.Windows.Forms.TextBox
    Friend WithEvents txtTitleTopCutStartChar As System.Windows.Forms.TextBox
    Friend WithEvents rdoXml As System.Windows.Forms.RadioButton
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents chkVersionCheckWeek As System.Windows.Forms.CheckBox
    Friend WithEvents rdoNoSearchAtConnectMode As System.Windows.Forms.RadioButton
    Friend WithEvents chkAllowBadSpell As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemoveSymbol As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoMultiSave As System.Windows.Forms.CheckBox
    Friend WithEvents cmbAutoMultiSave As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAutoMultiSaveAll As System.Windows.Forms.ComboBox
    Friend WithEvents chkAutoMultiSaveAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkIgnoreApe As System.Windows.Forms.CheckBox
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents pnlPerfectHitStringNum As System.Windows.Forms.Panel
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents numPerfectHitStringNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPerfectHitStringNum As System.Windows.Forms.CheckBox
    Friend WithEvents btnUtasuki As System.Windows.Forms.Button
End Class
