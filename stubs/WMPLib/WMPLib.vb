' Stand-in for the Windows Media Player type library (WMPLib, wmp.dll; Windows only): the player
' object, its media, controls, settings and playlist, as Cassini2 calls them. It plays no sound:
' a player holds a song (URL), a play state and a position that advances with the clock while
' playing, and takes seeks. A media reads its length and tags from the song file with
' TagLibSharp, and setItemInfo writes them to the file:
'   Title = Tag.Title, Author = Tag.Performers, WM/AlbumTitle = Tag.Album,
'   WM/AlbumArtist = Tag.AlbumArtists, WM/TrackNumber = Tag.Track, WM/Lyrics = Tag.Lyrics,
'   WM/Composer = Tag.Composers, WM/Writer (lyricist) = the ID3v2 TEXT frame, the Xiph comment's
'   LYRICIST field or the APE tag's Lyricist item (read-only for other formats).
' WindowsMediaPlayer (ProgId WMPlayer.OCX) is the running Windows Media Player as a program that
' attaches to it sees it. Its state lives in a small file, so that every object and process sees
' the same player: the file named by the environment variable WMP_STUB, else ~/.wmp-stub. The
' player runs while the file is there. Lines of the file (key=value):
'   song=<song file>          the current song
'   playlist=<.m3u/.m3u8>     the current playlist (else the current song alone)
'   state=playing|paused|stopped   (playing when left out)
'   position=<seconds>        position at the file's last write (0 when left out)
' The player's own seeks and play/pause/stop rewrite the file (adding since=<UTC ticks>).
Imports System.Runtime.InteropServices

Namespace WMPLib

    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
    End Enum

    Public Interface IWMPMedia
        ReadOnly Property sourceURL As String
        ReadOnly Property duration As Double
        Function getItemInfo(ByVal bstrItemName As String) As String
        Sub setItemInfo(ByVal bstrItemName As String, ByVal bstrVal As String)
        Function isReadOnlyItem(ByVal bstrItemName As String) As Boolean
        Function getAttributeCountByType(ByVal bstrType As String, ByVal bstrLanguage As String) As Integer
    End Interface

    Public Interface IWMPControls
        Sub play()
        Sub pause()
        Sub [stop]()
        Property currentPosition As Double
        ReadOnly Property currentPositionString As String
    End Interface

    Public Interface IWMPSettings
        Property autoStart As Boolean
    End Interface

    Public Interface IWMPPlaylist
        ReadOnly Property count As Integer
        ReadOnly Property Item(ByVal lIndex As Integer) As IWMPMedia
    End Interface

    Friend Class WMPMedia
        Implements IWMPMedia

        Private ReadOnly sURL As String
        Private dDuration As Double = -1
        ' Songs whose lyrics were set empty: the player keeps an empty entry for them, while the
        ' file holds no lyrics.
        Private Shared ReadOnly EmptiedLyrics As New HashSet(Of String)

        Friend Sub New(ByVal sURL As String)
            Me.sURL = sURL
        End Sub

        Public ReadOnly Property sourceURL As String Implements IWMPMedia.sourceURL
            Get
                Return sURL
            End Get
        End Property

        ' Seconds; 0 when the file is not a song TagLib reads.
        Public ReadOnly Property duration As Double Implements IWMPMedia.duration
            Get
                If dDuration < 0 Then
                    dDuration = 0
                    Try
                        Using f As TagLib.File = TagLib.File.Create(sURL)
                            dDuration = f.Properties.Duration.TotalSeconds
                        End Using
                    Catch ex As Exception
                    End Try
                End If
                Return dDuration
            End Get
        End Property

        Public Function getItemInfo(ByVal bstrItemName As String) As String Implements IWMPMedia.getItemInfo
            Dim s As String = Nothing
            Try
                Using f As TagLib.File = TagLib.File.Create(sURL)
                    Dim t As TagLib.Tag = f.Tag
                    Select Case bstrItemName
                        Case "Title" : s = t.Title
                        Case "Author" : s = t.JoinedPerformers
                        Case "WM/AlbumTitle" : s = t.Album
                        Case "WM/AlbumArtist" : s = t.JoinedAlbumArtists
                        Case "WM/TrackNumber" : If t.Track > 0 Then s = t.Track.ToString
                        Case "WM/Lyrics" : s = t.Lyrics
                        Case "WM/Composer" : s = t.JoinedComposers
                        Case "WM/Writer" : s = GetWriter(f)
                    End Select
                End Using
            Catch ex As Exception
            End Try
            If s Is Nothing Then s = ""
            Return s
        End Function

        Public Sub setItemInfo(ByVal bstrItemName As String, ByVal bstrVal As String) Implements IWMPMedia.setItemInfo
            If isReadOnlyItem(bstrItemName) Then Throw New COMException("The attribute cannot be written.")
            Using f As TagLib.File = TagLib.File.Create(sURL)
                Select Case bstrItemName
                    Case "WM/Lyrics"
                        f.Tag.Lyrics = bstrVal
                        If bstrVal = "" Then EmptiedLyrics.Add(sURL) Else EmptiedLyrics.Remove(sURL)
                    Case "WM/Composer" : f.Tag.Composers = New String() {bstrVal}
                    Case "WM/Writer" : SetWriter(f, bstrVal)
                End Select
                f.Save()
            End Using
        End Sub

        ' Only lyrics, composer and writer are written, in a song file that can be written.
        Public Function isReadOnlyItem(ByVal bstrItemName As String) As Boolean Implements IWMPMedia.isReadOnlyItem
            Select Case bstrItemName
                Case "WM/Lyrics", "WM/Composer", "WM/Writer"
                Case Else
                    Return True
            End Select
            Try
                If (File.GetAttributes(sURL) And FileAttributes.ReadOnly) <> 0 Then Return True
                Using f As TagLib.File = TagLib.File.Create(sURL)
                    If bstrItemName = "WM/Writer" Then Return WriterTag(f) Is Nothing
                End Using
            Catch ex As Exception
                Return True
            End Try
            Return False
        End Function

        ' 1 when the song has a value (or an emptied lyrics entry) for the attribute, else 0.
        Public Function getAttributeCountByType(ByVal bstrType As String, ByVal bstrLanguage As String) As Integer Implements IWMPMedia.getAttributeCountByType
            If getItemInfo(bstrType) > "" OrElse (bstrType = "WM/Lyrics" AndAlso EmptiedLyrics.Contains(sURL)) Then Return 1
            Return 0
        End Function

        ' The tag that carries a lyricist: ID3v2, Xiph comment or APE.
        Private Shared Function WriterTag(ByVal f As TagLib.File) As TagLib.Tag
            For Each tt As TagLib.TagTypes In New TagLib.TagTypes() {TagLib.TagTypes.Id3v2, TagLib.TagTypes.Xiph, TagLib.TagTypes.Ape}
                Dim t As TagLib.Tag = f.GetTag(tt, tt = TagLib.TagTypes.Id3v2 AndAlso TypeOf f Is TagLib.Mpeg.AudioFile)
                If t IsNot Nothing Then Return t
            Next
            Return Nothing
        End Function

        Private Shared Function GetWriter(ByVal f As TagLib.File) As String
            Dim t As TagLib.Tag = WriterTag(f)
            If TypeOf t Is TagLib.Id3v2.Tag Then
                Dim fr As TagLib.Id3v2.TextInformationFrame = TagLib.Id3v2.TextInformationFrame.Get(CType(t, TagLib.Id3v2.Tag), "TEXT", False)
                If fr IsNot Nothing Then Return fr.ToString
            ElseIf TypeOf t Is TagLib.Ogg.XiphComment Then
                Return CType(t, TagLib.Ogg.XiphComment).GetFirstField("LYRICIST")
            ElseIf TypeOf t Is TagLib.Ape.Tag Then
                Dim it As TagLib.Ape.Item = CType(t, TagLib.Ape.Tag).GetItem("Lyricist")
                If it IsNot Nothing Then Return it.ToString
            End If
            Return ""
        End Function

        Private Shared Sub SetWriter(ByVal f As TagLib.File, ByVal sValue As String)
            Dim t As TagLib.Tag = WriterTag(f)
            If TypeOf t Is TagLib.Id3v2.Tag Then
                TagLib.Id3v2.TextInformationFrame.Get(CType(t, TagLib.Id3v2.Tag), "TEXT", True).Text = New String() {sValue}
            ElseIf TypeOf t Is TagLib.Ogg.XiphComment Then
                CType(t, TagLib.Ogg.XiphComment).SetField("LYRICIST", sValue)
            ElseIf TypeOf t Is TagLib.Ape.Tag Then
                CType(t, TagLib.Ape.Tag).SetValue("Lyricist", sValue)
            End If
        End Sub
    End Class

    Friend Class WMPPlaylist
        Implements IWMPPlaylist

        Private ReadOnly lstSongs As New List(Of String)

        ' An .m3u in Shift-JIS (as Cassini2 writes it) or an .m3u8 in UTF-8; else one song.
        Friend Sub New(ByVal sPlaylist As String, ByVal sSong As String)
            If sPlaylist > "" AndAlso File.Exists(sPlaylist) Then
                Dim enc As Encoding = If(sPlaylist.ToLower.EndsWith(".m3u8"), Encoding.UTF8, Encoding.GetEncoding(932))
                For Each sLine As String In File.ReadAllLines(sPlaylist, enc)
                    sLine = sLine.Trim
                    If sLine > "" AndAlso Not sLine.StartsWith("#") Then
                        lstSongs.Add(Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(sPlaylist)), sLine)))
                    End If
                Next
            ElseIf sSong > "" Then
                lstSongs.Add(sSong)
            End If
        End Sub

        Public ReadOnly Property count As Integer Implements IWMPPlaylist.count
            Get
                Return lstSongs.Count
            End Get
        End Property

        Public ReadOnly Property Item(ByVal lIndex As Integer) As IWMPMedia Implements IWMPPlaylist.Item
            Get
                Return New WMPMedia(lstSongs(lIndex))
            End Get
        End Property
    End Class

    Friend Class WMPSettings
        Implements IWMPSettings

        Private bAutoStart As Boolean = True

        Public Property autoStart As Boolean Implements IWMPSettings.autoStart
            Get
                Return bAutoStart
            End Get
            Set(ByVal value As Boolean)
                bAutoStart = value
            End Set
        End Property
    End Class

    ' A player's song, play state and clock. The position is dPos seconds at the time lSince (UTC
    ' ticks), plus the time since then while playing; at the song's end the player stops.
    Friend Class PlayerCore
        Implements IWMPControls

        Protected sSong As String = ""
        Protected iState As WMPPlayState = WMPPlayState.wmppsUndefined
        Protected dPos As Double
        Protected lSince As Long
        Private oMedia As WMPMedia

        ' The running player's state file reads itself here.
        Protected Overridable Sub Refresh()
        End Sub

        Protected Overridable Sub Store()
        End Sub

        Friend ReadOnly Property Song As String
            Get
                Refresh()
                Return sSong
            End Get
        End Property

        Friend ReadOnly Property Media As WMPMedia
            Get
                Refresh()
                If sSong = "" Then Return Nothing
                If oMedia Is Nothing OrElse oMedia.sourceURL <> sSong Then oMedia = New WMPMedia(sSong)
                Return oMedia
            End Get
        End Property

        Friend ReadOnly Property State As WMPPlayState
            Get
                Tick()
                Return iState
            End Get
        End Property

        ' Brings the position up to now; stops at the song's end.
        Private Function Tick() As Double
            Refresh()
            If iState <> WMPPlayState.wmppsPlaying Then Return dPos
            Dim d As Double = dPos + (DateTime.UtcNow.Ticks - lSince) / TimeSpan.TicksPerSecond
            Dim dLen As Double = Media.duration
            If dLen > 0 AndAlso d >= dLen Then
                SetState(WMPPlayState.wmppsStopped, 0)
                Return 0
            End If
            Return d
        End Function

        Protected Sub SetState(ByVal iNew As WMPPlayState, ByVal dNewPos As Double)
            iState = iNew
            dPos = dNewPos
            lSince = DateTime.UtcNow.Ticks
            Store()
        End Sub

        Friend Sub Load(ByVal sURL As String, ByVal bStart As Boolean)
            sSong = sURL
            If sURL = "" Then
                SetState(WMPPlayState.wmppsUndefined, 0)
            Else
                SetState(If(bStart, WMPPlayState.wmppsPlaying, WMPPlayState.wmppsStopped), 0)
            End If
        End Sub

        Public Sub play() Implements IWMPControls.play
            Dim d As Double = Tick()
            If sSong > "" Then SetState(WMPPlayState.wmppsPlaying, d)
        End Sub

        Public Sub pause() Implements IWMPControls.pause
            Dim d As Double = Tick()
            If iState = WMPPlayState.wmppsPlaying Then SetState(WMPPlayState.wmppsPaused, d)
        End Sub

        Public Sub [stop]() Implements IWMPControls.stop
            Refresh()
            If sSong > "" Then SetState(WMPPlayState.wmppsStopped, 0)
        End Sub

        ' Seconds.
        Public Property currentPosition As Double Implements IWMPControls.currentPosition
            Get
                Return Tick()
            End Get
            Set(ByVal value As Double)
                Tick()
                If sSong = "" Then Exit Property
                If value < 0 Then value = 0
                SetState(iState, value)
            End Set
        End Property

        ' "mm:ss", as the player shows it.
        Public ReadOnly Property currentPositionString As String Implements IWMPControls.currentPositionString
            Get
                Dim iSec As Integer = CInt(Math.Floor(Tick()))
                Return (iSec \ 60).ToString("00") & ":" & (iSec Mod 60).ToString("00")
            End Get
        End Property
    End Class

    ' The running Windows Media Player, kept in the state file.
    Friend Class RunningPlayerCore
        Inherits PlayerCore

        Friend sPlaylist As String = ""

        Friend Shared Function StateFile() As String
            Dim s As String = Environment.GetEnvironmentVariable("WMP_STUB")
            If s > "" Then Return s
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".wmp-stub")
        End Function

        Protected Overrides Sub Refresh()
            Dim sFile As String = StateFile()
            sSong = "" : sPlaylist = "" : iState = WMPPlayState.wmppsUndefined : dPos = 0
            If Not File.Exists(sFile) Then Exit Sub
            Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each sLine As String In File.ReadAllLines(sFile, Encoding.UTF8)
                Dim i As Integer = sLine.IndexOf("="c)
                If i > 0 Then d(sLine.Substring(0, i).Trim) = sLine.Substring(i + 1).Trim
            Next
            Dim sDir As String = Path.GetDirectoryName(Path.GetFullPath(sFile))
            If d.ContainsKey("song") AndAlso d("song") > "" Then sSong = Path.GetFullPath(Path.Combine(sDir, d("song")))
            If d.ContainsKey("playlist") AndAlso d("playlist") > "" Then sPlaylist = Path.GetFullPath(Path.Combine(sDir, d("playlist")))
            iState = WMPPlayState.wmppsStopped
            If sSong > "" Then iState = WMPPlayState.wmppsPlaying
            If d.ContainsKey("state") Then
                Select Case d("state").ToLower
                    Case "paused" : iState = WMPPlayState.wmppsPaused
                    Case "stopped" : iState = WMPPlayState.wmppsStopped
                End Select
            End If
            If d.ContainsKey("position") Then Double.TryParse(d("position"), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dPos)
            lSince = File.GetLastWriteTimeUtc(sFile).Ticks
            If d.ContainsKey("since") Then Long.TryParse(d("since"), lSince)
        End Sub

        Protected Overrides Sub Store()
            Dim sState As String = "stopped"
            If iState = WMPPlayState.wmppsPlaying Then sState = "playing"
            If iState = WMPPlayState.wmppsPaused Then sState = "paused"
            File.WriteAllText(StateFile(), "song=" & sSong & vbLf & "playlist=" & sPlaylist & vbLf & "state=" & sState & vbLf _
                & "position=" & dPos.ToString(Globalization.CultureInfo.InvariantCulture) & vbLf & "since=" & lSince.ToString & vbLf, Encoding.UTF8)
        End Sub
    End Class

    <ProgId("WMPlayer.OCX")>
    Public Class WindowsMediaPlayer

        Private ReadOnly core As New RunningPlayerCore

        ' wmppsUndefined while the player is not running.
        Public ReadOnly Property playState As WMPPlayState
            Get
                Return core.State
            End Get
        End Property

        Public ReadOnly Property currentMedia As IWMPMedia
            Get
                Return core.Media
            End Get
        End Property

        Public ReadOnly Property controls As IWMPControls
            Get
                Return core
            End Get
        End Property

        Public ReadOnly Property currentPlaylist As IWMPPlaylist
            Get
                Dim sSong As String = core.Song
                Return New WMPPlaylist(core.sPlaylist, sSong)
            End Get
        End Property
    End Class

End Namespace
