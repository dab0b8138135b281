' Holds a name and value string pair, both starting empty.
Option Strict On
Option Explicit On
Public Class clsAtTag
    Public sName As String
    Public sValue As String

    Public Sub New()
        MyBase.New()
        sName = ""
        sValue = ""
    End Sub
End Class
