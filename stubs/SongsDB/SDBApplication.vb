' Stand-in for MediaMonkey's COM automation library (SongsDB): SDBApplication, its Player and the
' song, album-art and file objects that Cassini2 calls. The player is the stand-in MediaMonkey
' program (stubs/DdePlayer run as "mediamonkey", a process named MediaMonkey), reached through the
' NDde stand-in under the service name "MediaMonkey": it holds the current song, the play state
' and the position. Song tags, lyrics and album art are read from and written to the song files
' through TagLibSharp.
Imports System.Runtime.InteropServices
Imports NDde.Client

Namespace SongsDB

    <ProgId("SongsDB.SDBApplication")>
    Public Class SDBApplication

        Private ReadOnly oPlayer As New SDBPlayer

        ' True while the stand-in MediaMonkey program answers
        Public ReadOnly Property IsRunning As Boolean
            Get
                Return Ask("status") IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property Player As SDBPlayer
            Get
                Return oPlayer
            End Get
        End Property

        ' The player's answer, or Nothing when the stand-in MediaMonkey is not running.
        Friend Shared Function Ask(ByVal sItem As String) As String
            Dim c As New DdeClient("MediaMonkey", "MediaMonkey")
            If c.TryConnect() <> 0 Then Return Nothing
            Dim b() As Byte = Nothing
            Dim r As Integer = c.TryRequest(sItem, 1, 1000, b)
            c.Disconnect()
            If r <> 0 Then Return Nothing
            Return Encoding.UTF8.GetString(b)
        End Function

        Friend Shared Sub Tell(ByVal sCommand As String)
            Dim c As New DdeClient("MediaMonkey", "MediaMonkey")
            If c.TryConnect() <> 0 Then Return
            c.TryExecute(sCommand, 1000)
            c.Disconnect()
        End Sub

    End Class

    Public Class SDBPlayer

        ' playing or paused
        Public ReadOnly Property isPlaying As Boolean
            Get
                Dim s As String = SDBApplication.Ask("status")
                Return s = "play" OrElse s = "pause"
            End Get
        End Property

        Public ReadOnly Property CurrentSong As SDBSongData
            Get
                Dim s As String = SDBApplication.Ask("file")
                If s Is Nothing OrElse s = "" Then Return Nothing
                Dim song As New SDBSongData
                song.Path = s
                song.ReadTags()
                Return song
            End Get
        End Property

        ' milliseconds
        Public Property PlaybackTime As Integer
            Get
                Return CInt(Val(SDBApplication.Ask("position")))
            End Get
            Set(ByVal value As Integer)
                SDBApplication.Tell("seek " & value.ToString)
            End Set
        End Property

        ' milliseconds
        Public ReadOnly Property CurrentSongLength As Integer
            Get
                Return CInt(Val(SDBApplication.Ask("length")))
            End Get
        End Property

    End Class

    ' Writes a file of bytes (what GetArtWork saves album art with).
    Public Class SDBFileSystem

        Public Function CreateTextFile(ByVal FileName As String, ByVal Overwrite As Boolean) As SDBTextFile
            Return New SDBTextFile(New FileStream(FileName, If(Overwrite, FileMode.Create, FileMode.CreateNew)))
        End Function

    End Class

    Public Class SDBTextFile

        Private ReadOnly fs As FileStream

        Friend Sub New(ByVal stream As FileStream)
            fs = stream
        End Sub

        Public Sub WriteData(ByVal Data As Byte(), ByVal Length As Integer)
            fs.Write(Data, 0, Length)
        End Sub

        Public Sub Close()
            fs.Close()
        End Sub

    End Class

End Namespace
