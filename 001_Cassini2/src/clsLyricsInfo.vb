''' <summary>
''' Holds six text fields; CopyFrom overwrites each of them with the matching field of another
''' instance, which must not be Nothing.
''' </summary>
Public Class clsLyricsInfo
    Public sTitle As String = ""
    Public sArtist As String = ""
    Public sLyrics As String = ""
    Public sMusic As String = ""
    Public sBody As String = ""
    Public sURL As String = ""

    Public Sub CopyFrom(ByRef cLI As clsLyricsInfo)
        Me.sTitle = cLI.sTitle
        Me.sArtist = cLI.sArtist
        Me.sLyrics = cLI.sLyrics
        Me.sMusic = cLI.sMusic
        Me.sBody = cLI.sBody
        Me.sURL = cLI.sURL
    End Sub
End Class
