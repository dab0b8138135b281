''' <summary>
''' Reads and seeks the running Windows Media Player through its player object (WMPLib), attached
''' to the running player. Any failure, or no player running, returns a default: 0, 0.0 or an
''' empty clsInfo.
''' </summary>
Public Class clsGetWMP

    Public Sub SetPosition(ByVal imSec As Int32)
        Try
            Dim objWMP As New WMPLib.WindowsMediaPlayer
            If objWMP.playState = WMPLib.WMPPlayState.wmppsPlaying Or objWMP.playState = WMPLib.WMPPlayState.wmppsPaused Then
                ' Adds back the offset that GetCurrentPosition subtracts; negative results clamp
                ' to the start. currentPosition is in seconds.
                imSec += Opt.lOffset
                If imSec < 0 Then imSec = 0
                objWMP.controls.currentPosition = imSec / 1000
            End If
            objWMP = Nothing
        Catch ex As Exception
        End Try
    End Sub

    Public Function GetCurrentPosition() As Int32
        Try
            Dim objWMP As New WMPLib.WindowsMediaPlayer
            If objWMP.playState = WMPLib.WMPPlayState.wmppsPlaying Or objWMP.playState = WMPLib.WMPPlayState.wmppsPaused Then
                Dim imCurrent As Integer = CInt(objWMP.controls.currentPosition * 1000)
                imCurrent -= Opt.lOffset
                If imCurrent < 0 Then imCurrent = 0
                objWMP = Nothing
                Return imCurrent
            End If
            objWMP = Nothing
        Catch ex As Exception
        End Try
        Return 0
    End Function

    Public Function GetCurrentPositionRate() As Single
        Try
            Dim objWMP As New WMPLib.WindowsMediaPlayer
            If objWMP.playState = WMPLib.WMPPlayState.wmppsPlaying Or objWMP.playState = WMPLib.WMPPlayState.wmppsPaused Then
                Dim imCurrent As Integer = CInt(objWMP.controls.currentPosition * 1000)
                imCurrent -= Opt.lOffset
                If imCurrent < 0 Then imCurrent = 0

                ' duration is in seconds.
                Dim imTotal As Integer = CInt(objWMP.currentMedia.duration * 1000)
                objWMP = Nothing
                ' As with iTunes: after time was wheeled back, progress is measured from that
                ' point; 0 when the total does not exceed iWheeledTime.
                If imTotal - iWheeledTime > 0 Then
                    If iWheeledTime > 0 Then
                        Return (imCurrent - iWheeledTime) / (imTotal - iWheeledTime)
                    End If
                    Return imCurrent / imTotal
                End If
            End If
            objWMP = Nothing
        Catch ex As Exception
        End Try
        Return 0.0F
    End Function

    Public Function GetPlayingFileName() As clsInfo
        Dim udtInfo As New clsInfo
        Try
            Dim objWMP As New WMPLib.WindowsMediaPlayer
            If objWMP.playState = WMPLib.WMPPlayState.wmppsPlaying Or objWMP.playState = WMPLib.WMPPlayState.wmppsPaused Then
                Dim objMedia As WMPLib.IWMPMedia = objWMP.currentMedia
                udtInfo.sFilePath = objMedia.sourceURL
                ' A network stream is searched by the title and artist the player shows.
                udtInfo.bShoutCast = udtInfo.sFilePath Like "*://*"
                If Opt.bNDCNTwmp Or udtInfo.bShoutCast Then
                    udtInfo.sTitle = objMedia.getItemInfo("Title")
                    udtInfo.sArtist = objMedia.getItemInfo("Author")
                    udtInfo.sAlbum = objMedia.getItemInfo("WM/AlbumTitle")
                    udtInfo.sTrack = objMedia.getItemInfo("WM/TrackNumber")
                    udtInfo.sLyrics = objMedia.getItemInfo("WM/Lyrics")
                End If
            End If
            objWMP = Nothing
        Catch ex As Exception
        End Try
        Return udtInfo
    End Function
End Class
