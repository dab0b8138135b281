''' <summary>
''' Plain data holder for name, version, path and filename strings plus three Boolean flags,
''' initialised to empty and False so unset fields read as empty rather than Nothing.
''' </summary>
Public Class clsVersionInformation
    Friend sName As String = ""
    Friend sVersion As String = ""
    Friend sPath As String = ""
    Friend bPath As Boolean = False
    Friend sFilename As String = ""

    Friend bFB2kComponents As Boolean = False
    Friend bITunesPlugin As Boolean = False
End Class
