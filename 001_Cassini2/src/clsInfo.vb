''' <summary>
''' Details of the playing track. Every field is a string or a value type, so ShallowCopy gives a
''' copy whose changes never reach the original.
''' </summary>
Public Class clsInfo
    Implements ICloneable

    Public sFilePath As String = ""     'Link to file path
    Public sTitle As String = ""        'File name w/o ext
    Public sArtist As String = ""       'Artist
    Public sAlbum As String = ""        'Album Title
    Public sTrack As String = ""        'Track Title
    Public sLyricsFileName As String = ""
    Public bShoutCast As Boolean = False
    Public sLyrics As String = ""       'Lyrics Text read from Lyric file
    Public sArtistKeyword As String = "" 'Exclude keyword from Artist
    ''' <summary>
    ''' Integer milliseconds top out at 2,147,483,647, about 24.8 days.
    ''' </summary>
    Public lTotalmSec As Integer = 0    'length of tune in milliseconds
    Public lCurrentmSec As Integer = 0  'current milliseconds
    Public sinPlayRate As Single = 0.0
    Public bCover As Boolean = False
    Public bCDDA As Boolean = False

    ' Implement the ICloneable interface method.
    Private Function Clone() As Object Implements ICloneable.Clone
        ' Make a shallow copy of the current object.
        Dim currentObject As Object = MemberwiseClone()
        Return currentObject
    End Function


    ' Provide a Clone-like method that returns a
    ' shallow copy.
    Public Function ShallowCopy() As clsInfo
        ' Clone is private, so this is the only public way to copy.
        Dim newcolor As clsInfo = CType(Me.Clone(), clsInfo)
        Return newcolor
    End Function


End Class
