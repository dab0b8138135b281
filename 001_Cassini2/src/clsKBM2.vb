' Declares an empty class with no fields, methods or state.
Imports System.Windows.Forms

Public Class clsKBM2

End Class
