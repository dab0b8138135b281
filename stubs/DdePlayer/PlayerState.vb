' Part of the stand-in player program (stubs/DdePlayer, which stands in for KbMedia Player,
' Lilith/uLilith, iTunes and MediaMonkey as running programs): the play state. It holds the
' song list, the current song, play/pause/stop and a position that advances with the clock,
' goes on to the next song at the end of one, and takes the seek.
Public Class PlayerState

    Private ReadOnly lstSongs As New List(Of String)
    Private ReadOnly sw As Stopwatch = Stopwatch.StartNew
    Private iIndex As Integer = -1
    Private sStatus As String = "stop"
    Private lPos As Long        ' position (ms) at lTick
    Private lTick As Long
    Private lLen As Long        ' 0 when the length is unknown: the song never ends
    Private sTitle As String = ""
    Private sArtist As String = ""
    Private sAlbum As String = ""
    Private sTrack As String = ""

    Public Event SongChanged(ByVal sFile As String)

    ' Song files and .m3u/.m3u8 playlists (an .m3u in Shift-JIS as Cassini2 writes it).
    Public Sub New(ByVal files As IEnumerable(Of String))
        For Each f As String In files
            Dim sExt As String = Path.GetExtension(f).ToLower
            If sExt = ".m3u" OrElse sExt = ".m3u8" Then
                Dim enc As Encoding = If(sExt = ".m3u8", Encoding.UTF8, Encoding.GetEncoding(932))
                For Each sLine As String In File.ReadAllLines(f, enc)
                    sLine = sLine.Trim
                    If sLine > "" AndAlso Not sLine.StartsWith("#") Then
                        lstSongs.Add(Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(f)), sLine)))
                    End If
                Next
            Else
                lstSongs.Add(Path.GetFullPath(f))
            End If
        Next
    End Sub

    Public Sub Start()
        SyncLock Me
            If lstSongs.Count > 0 Then
                Load(0)
                sStatus = "play"
            End If
        End SyncLock
    End Sub

    Private Sub Load(ByVal i As Integer)
        iIndex = i
        lPos = 0
        lTick = sw.ElapsedMilliseconds
        lLen = 0
        sTitle = "" : sArtist = "" : sAlbum = "" : sTrack = ""
        Try
            Using f As TagLib.File = TagLib.File.Create(lstSongs(i))
                lLen = CLng(f.Properties.Duration.TotalMilliseconds)
                sTitle = If(f.Tag.Title, "")
                sArtist = If(f.Tag.FirstPerformer, "")
                sAlbum = If(f.Tag.Album, "")
                If f.Tag.Track > 0 Then sTrack = f.Tag.Track.ToString
            End Using
        Catch ex As Exception
            ' not a song TagLib reads: no length and no tags
        End Try
        RaiseEvent SongChanged(lstSongs(i))
    End Sub

    ' Brings the position up to the clock, going on through the list.
    Private Sub Advance()
        Dim t As Long = sw.ElapsedMilliseconds
        If sStatus = "play" Then lPos += t - lTick
        lTick = t
        Do While sStatus = "play" AndAlso lLen > 0 AndAlso lPos >= lLen
            Dim lOver As Long = lPos - lLen
            If iIndex + 1 >= lstSongs.Count Then
                sStatus = "stop"
                lPos = 0
            Else
                Load(iIndex + 1)
                lPos = lOver
            End If
        Loop
    End Sub

    Public ReadOnly Property Status As String
        Get
            SyncLock Me
                Advance()
                Return sStatus
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property FileName As String
        Get
            SyncLock Me
                Advance()
                If iIndex < 0 Then Return ""
                Return lstSongs(iIndex)
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property Position As Long
        Get
            SyncLock Me
                Advance()
                Return lPos
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property Length As Long
        Get
            SyncLock Me
                Advance()
                Return lLen
            End SyncLock
        End Get
    End Property

    ' Tag of the current song: Title, Artist, Album or Track.
    Public Function Tag(ByVal sName As String) As String
        SyncLock Me
            Advance()
            Select Case sName
                Case "Title" : Return sTitle
                Case "Artist" : Return sArtist
                Case "Album" : Return sAlbum
                Case "Track" : Return sTrack
            End Select
            Return Nothing
        End SyncLock
    End Function

    Public ReadOnly Property Songs As List(Of String)
        Get
            SyncLock Me
                Return New List(Of String)(lstSongs)
            End SyncLock
        End Get
    End Property

    Public Sub Seek(ByVal ms As Long)
        SyncLock Me
            Advance()
            If iIndex < 0 Then Return
            If ms < 0 Then ms = 0
            If lLen > 0 AndAlso ms > lLen Then ms = lLen
            lPos = ms
            Advance()
        End SyncLock
    End Sub

    Public Sub Play()
        SyncLock Me
            Advance()
            If iIndex >= 0 Then sStatus = "play"
        End SyncLock
    End Sub

    Public Sub Pause()
        SyncLock Me
            Advance()
            If sStatus = "play" Then sStatus = "pause"
        End SyncLock
    End Sub

    Public Sub StopPlay()
        SyncLock Me
            Advance()
            sStatus = "stop"
            lPos = 0
        End SyncLock
    End Sub

    Public Sub NextSong()
        SyncLock Me
            Advance()
            If iIndex + 1 < lstSongs.Count Then
                Load(iIndex + 1)
            Else
                sStatus = "stop"
                lPos = 0
            End If
        End SyncLock
    End Sub

End Class
