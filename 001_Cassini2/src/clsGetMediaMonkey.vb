' Reads playback state from a running MediaMonkey instance through its SongsDB COM automation
' object and can also seek it. Each public method first checks that a MediaMonkey process exists,
' creates a fresh SDBApplication, and acts only if the player reports it is running and playing.
' Any exception is swallowed, so callers get an empty clsInfo, 0 or no action instead. For
' streams, track text comes from a window title and is split by DevideTitleArtist. For local
' files, it comes straight from the song object's tag fields.
#Region "clsGetMediaMonkey.vb"
Option Explicit On
Option Strict On

Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions

Public Class clsGetMediaMonkey

#Region "Private Functions"
    ''' <summary>
    ''' True when at least one process has the image name MediaMonkey; it is a cheap guard before
    ''' creating the COM object.
    ''' </summary>
    Public Function IsMediaMonkey() As Boolean
        Dim ProcessAry() As Process = Process.GetProcessesByName("MediaMonkey")
        Return (ProcessAry.Length > 0)
    End Function


    ''' <summary>
    ''' Clears title and artist, normalises stream titles, then splits on the first " - ". Example
    ''' with bm3uArtistTitle set: "A - B 『C』 D" keeps "A" before the bracket and "C" inside it,
    ''' giving "A - C", so artist "A" and title "C".
    ''' </summary>
    Private Sub DevideTitleArtist(ByVal sInput As String, ByRef C As clsInfo)
        C.sTitle = ""
        C.sArtist = ""
        'Shoutcast
        If C.bShoutCast Then
            If Regex.IsMatch(sInput, ".*『.*』.*", RegexOptions.IgnoreCase) Then
                Dim s1() As String
                Dim s2() As String
                s1 = Split(sInput, "『", 2)
                s2 = Split(s1(1), "』", 2)
                If InStr(s1(0), " - ") > 0 Then
                    'Kreya - Blue Impact 
                    Dim sTmp() As String
                    sTmp = Split(s1(0), " - ", 2)
                    s1(0) = sTmp(0)
                End If
                sInput = Trim(s1(0)) & " - " & Trim(s2(0))
            ElseIf Regex.IsMatch(sInput, " : #\d") Then
                'Station : #xxx
                Dim i As Integer
                Dim s() As String

                ' For "Station : #12 Song Name", i is 9, Right keeps the 13 characters "#12 Song
                ' Name", and dropping the first word leaves "Song Name".
                i = InStr(sInput, ": ")
                sInput = Right(sInput, sInput.Length - i - 1)
                s = Split(sInput, " ", 2)
                If UBound(s) > 0 Then
                    sInput = Trim(s(1))
                End If
            End If
        End If

        'Artist - Title
        If InStr(sInput, " - ") > 0 Then
            Dim s() As String

            s = Split(sInput, " - ", 2)
            ' The option decides which side of " - " is the artist; when it is off, the left part
            ' becomes the title.
            If Opt.bm3uArtistTitle Then
                C.sArtist = s(0)
                C.sTitle = s(1)
            Else
                C.sArtist = s(1)
                C.sTitle = s(0)
            End If
            Exit Sub
        End If

        'Not special input format
        C.sTitle = Trim(sInput)
    End Sub
#End Region

#Region "Public Function"
    ''' <summary>
    ''' The returned clsInfo is always a new object; fields stay unset if MediaMonkey is absent,
    ''' idle or the COM call throws.
    ''' </summary>
    Public Function GetPlayingFileName() As clsInfo
        Dim C As New clsInfo

        If IsMediaMonkey() Then
            Try
                Dim mm As SongsDB.SDBApplication = New SongsDB.SDBApplication
                Dim mmSong As SongsDB.SDBSongData
                If mm.IsRunning AndAlso mm.Player.isPlaying Then
                    mmSong = mm.Player.CurrentSong
                    C.sFilePath = mmSong.Path
                    If Left(C.sFilePath, 7) = "http://" Then
                        C.bShoutCast = True
                        If Opt.bNDCNTMM Then
                            ' The stream title is taken from the text of the first top-level
                            ' window of this class, not from the song object.
                            Dim ipWinamp As IntPtr = FindWindow("Winamp v1.x", Nothing)
                            Dim sTitle As New StringBuilder(4096)
                            If GetWindowText(ipWinamp, sTitle, 4096) <> 0 Then
                                DevideTitleArtist(sTitle.ToString(), C)
                            End If
                        End If
                    Else
                        C.bShoutCast = False
                        If Opt.bNDCNTMM Then
                            ' Tag fields are copied only when this option is on; Artist and Album
                            ' are objects and are checked for Nothing before reading their names.
                            C.sTitle = mmSong.Title
                            If mmSong.Artist IsNot Nothing Then C.sArtist = mmSong.Artist.Name
                            If mmSong.Album IsNot Nothing Then C.sAlbum = mmSong.Album.Name
                            C.sTrack = mmSong.TrackOrder.ToString
                            C.sLyrics = mmSong.Lyrics
                        End If
                    End If
                End If
                mm = Nothing
            Catch ex As Exception
            End Try
        End If
        Return C
    End Function

    ''' <summary>
    ''' Returns the player's PlaybackTime unchanged, or 0 when nothing is playing or an error
    ''' occurs.
    ''' </summary>
    Public Function GetCurrentPosition() As Integer
        If IsMediaMonkey() Then
            Try
                Dim mm As SongsDB.SDBApplication = New SongsDB.SDBApplication
                If mm.IsRunning AndAlso mm.Player.isPlaying Then
                    Return mm.Player.PlaybackTime
                End If
                mm = Nothing
            Catch ex As Exception
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Progress fraction of the current song, with iWheeledTime removed from both position and
    ''' length. Example: Cur 30000 and Len 120000 give 0.25 when iWheeledTime is 0; with
    ''' iWheeledTime 10000 they give 20000/110000, about 0.18.
    ''' </summary>
    Public Function GetCurrentPositionRate() As Single
        If IsMediaMonkey() Then
            Try
                Dim mm As SongsDB.SDBApplication = New SongsDB.SDBApplication
                If mm.IsRunning AndAlso mm.Player.isPlaying Then
                    Dim Cur As Integer = mm.Player.PlaybackTime
                    Dim Len As Integer = mm.Player.CurrentSongLength

                    ' Guards the division; when the length minus iWheeledTime is zero or negative,
                    ' the result is 0.
                    If (Len - iWheeledTime) > 0 Then
                        If iWheeledTime > 0 Then
                            Return CType(Cur - iWheeledTime, Single) / CType(Len - iWheeledTime, Single)
                        Else
                            Return CType(Cur, Single) / CType(Len, Single)
                        End If
                    End If
                End If
                mm = Nothing
            Catch ex As Exception

            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Seeks only while playing; the value is written to PlaybackTime with no offset or scaling,
    ''' unlike the Winamp-class SetPosition.
    ''' </summary>
    Public Sub SetPosition(ByVal imSec As Integer)
        If IsMediaMonkey() Then
            Try
                Dim mm As SongsDB.SDBApplication = New SongsDB.SDBApplication
                If mm.IsRunning AndAlso mm.Player.isPlaying Then
                    mm.Player.PlaybackTime = imSec
                End If
                mm = Nothing
            Catch ex As Exception
            End Try
        End If
    End Sub
#End Region
End Class
#End Region
