''' <summary>
''' Pairs a list view item with a lyrics string.
''' </summary>
Public Class clsDup
    Public Itm As ListViewItem
    Public sLyrics As String
End Class
