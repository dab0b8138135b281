''' <summary>
''' Plain holder of strings for one search hit, with no logic; every field starts as Nothing.
''' </summary>
Public Class clsResult
 
    Public Title As String
    Public Artist As String
 
    Public Code As String
    Public SiteName As String
    Public Lyrics As String
    Public Lunk As String
    Public URL As String
 
    Public Site As String
End Class
