' Declares part of a Windows Forms form that holds two private strings and one private Boolean
' flag.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormOpt
    Inherits System.Windows.Forms.Form

    'Designer で必要です。
    Private components As System.ComponentModel.IContainer

    Private sFutaiCharaStock As String

    Private sHelp As String

    Private bLoad As Boolean

End Class
