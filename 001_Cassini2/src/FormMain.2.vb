Imports System.ComponentModel
Imports System.Web
Imports System.Threading
Imports WMPLib

Partial Public Class FormMain
   Inherits System.Windows.Forms.Form


#Region "Windows Form Designer generated code "

#End Region

End Class
