''' <summary>
''' Holds startup settings as public fields. Clear puts every field back to its initial value so one
''' instance can be reused: title and artist return to a tab character, site and ini file return to
''' empty, and every flag returns to false.
''' </summary>
Public Class clsCmdLine
    Public bHide As Boolean = False                         'true=don't show main win
    Public bKeepHide As Boolean = False
    Public bAutoStart As Boolean = False
    Public bAutoClose As Boolean = False
    Public sTitle As String = vbTab                         'startup title
    Public sArtist As String = vbTab                        'startup artist
    Public sSite As String = ""                             'startup site
    Public bConnectMode As Boolean = False
    Public bStartMode As Boolean = False
    Public bHideFirst As Boolean = False
    Public biKara As Boolean = False
    Public sIniFile As String = ""
    Public bNoActivate As Boolean = False
    Public bLyricsWindow As Boolean = False

    Public Sub Clear()
        bAutoClose = False
        bAutoStart = False 'CHA62
        bConnectMode = False
        bHide = False
        bKeepHide = False
        bStartMode = False
        bHideFirst = False
        biKara = False
        sArtist = vbTab
        sTitle = vbTab
        sSite = ""
        sIniFile = ""
        bNoActivate = False
        bLyricsWindow = False
    End Sub
End Class
