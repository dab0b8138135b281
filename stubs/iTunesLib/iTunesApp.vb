' Stand-in for the iTunes COM type library (iTunesLib): iTunesApp and the IIT* types that Cassini2
' calls. The player itself is the stand-in iTunes program (stubs/DdePlayer run as "itunes"),
' reached through the NDde stand-in under the service name "iTunes": it holds the current
' playlist, the current track, the play state and the position. As with COM, creating an
' iTunesApp starts that program when it is not running. Track tags, lyrics and artwork are read
' from and written to the song files through TagLibSharp. Playlists made with CreatePlaylist live
' in this process.
Imports System.Runtime.InteropServices
Imports NDde.Client

Namespace iTunesLib

    Public Enum ITPlayerState
        ITPlayerStateStopped = 0
        ITPlayerStatePlaying = 1
    End Enum

    Public Enum ITTrackKind
        ITTrackKindUnknown = 0
        ITTrackKindFile = 1
        ITTrackKindCD = 2
    End Enum

    Public Enum ITSourceKind
        ITSourceKindUnknown = 0
        ITSourceKindLibrary = 1
    End Enum

    Public Enum ITArtworkFormat
        ITArtworkFormatUnknown = 0
        ITArtworkFormatJPEG = 1
        ITArtworkFormatPNG = 2
        ITArtworkFormatBMP = 3
    End Enum

    <ProgId("iTunes.Application")>
    Public Class iTunesApp

        ' user playlists of this process (CreatePlaylist)
        Friend Shared ReadOnly UserPlaylists As New List(Of IITPlaylist)

        Public Sub New()
            If Ask("status") Is Nothing Then Launch()
        End Sub

        Public ReadOnly Property PlayerState As ITPlayerState
            Get
                If Ask("status") = "play" Then Return ITPlayerState.ITPlayerStatePlaying
                Return ITPlayerState.ITPlayerStateStopped
            End Get
        End Property

        ' whole seconds
        Public Property PlayerPosition As Integer
            Get
                Dim s As String = Ask("position")
                If s Is Nothing Then Return 0
                Return CInt(CLng(s) \ 1000)
            End Get
            Set(ByVal value As Integer)
                Tell("seek " & (CLng(value) * 1000).ToString)
            End Set
        End Property

        Public ReadOnly Property CurrentTrack As IITTrack
            Get
                Dim s As String = Ask("file")
                If s Is Nothing OrElse s = "" Then Return Nothing
                Return New iTunesTrack(s, Nothing)
            End Get
        End Property

        Public ReadOnly Property CurrentPlaylist As IITPlaylist
            Get
                Return LibraryPlaylist()
            End Get
        End Property

        Public Function CreatePlaylist(ByVal playlistName As String) As IITPlaylist
            Dim p As New iTunesPlaylist(playlistName, New List(Of String), True)
            SyncLock UserPlaylists
                UserPlaylists.Add(p)
            End SyncLock
            Return p
        End Function

        Public ReadOnly Property Sources As IITSourceCollection
            Get
                Dim l As New List(Of IITPlaylist)
                l.Add(LibraryPlaylist())
                SyncLock UserPlaylists
                    l.AddRange(UserPlaylists)
                End SyncLock
                Return New iTunesSourceCollection(New iTunesSource(l))
            End Get
        End Property

        ' the player's list of songs
        Private Function LibraryPlaylist() As IITPlaylist
            Dim s As String = Ask("playlist")
            Dim l As New List(Of String)
            If s > "" Then l.AddRange(s.Split(ControlChars.Lf))
            Return New iTunesPlaylist("Library", l, False)
        End Function

        ' The player's answer, or Nothing when the stand-in iTunes is not running.
        Private Shared Function Ask(ByVal sItem As String) As String
            Dim c As New DdeClient("iTunes", "iTunes")
            If c.TryConnect() <> 0 Then Return Nothing
            Dim b() As Byte = Nothing
            Dim r As Integer = c.TryRequest(sItem, 1, 1000, b)
            c.Disconnect()
            If r <> 0 Then Return Nothing
            Return Encoding.UTF8.GetString(b)
        End Function

        Private Shared Sub Tell(ByVal sCommand As String)
            Dim c As New DdeClient("iTunes", "iTunes")
            If c.TryConnect() <> 0 Then Return
            c.TryExecute(sCommand, 1000)
            c.Disconnect()
        End Sub

        ' Starts the stand-in iTunes program beside this library and waits until it answers.
        Private Shared Sub Launch()
            Dim sExe As String = Path.Combine(Path.GetDirectoryName(GetType(iTunesApp).Assembly.Location), "DdePlayer.exe")
            Dim psi As New ProcessStartInfo("mono", """" & sExe & """ itunes")
            psi.UseShellExecute = False
            psi.RedirectStandardInput = True
            psi.RedirectStandardOutput = True
            psi.RedirectStandardError = True
            Process.Start(psi)
            Dim sw As Stopwatch = Stopwatch.StartNew
            Do While sw.ElapsedMilliseconds < 10000
                If Ask("status") IsNot Nothing Then Return
                Threading.Thread.Sleep(100)
            Loop
            Throw New COMException("iTunes did not start")
        End Sub

    End Class

    Public Class iTunesAppClass
        Inherits iTunesApp
    End Class

End Namespace
