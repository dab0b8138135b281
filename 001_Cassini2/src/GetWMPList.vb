''' <summary>
''' Reads the current playlist of the running Windows Media Player through its player object
''' (WMPLib), attached to the running player.
''' </summary>
Public Class GetWMPList

    ' Whether the player object that attaches to the running player can be made.
    Public Function IsWMPuICE() As Boolean
        Try
            Dim objWMP As New WMPLib.WindowsMediaPlayer
            objWMP = Nothing
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    ' Whether a player is running.
    Public Function IsWMP() As Boolean
        Try
            Dim objWMP As New WMPLib.WindowsMediaPlayer
            Return objWMP.playState <> WMPLib.WMPPlayState.wmppsUndefined
        Catch ex As Exception
        End Try
        Return False
    End Function

    Public Function GetWMPFiles() As Dictionary(Of Integer, clsInfo)
        Dim d As New Dictionary(Of Integer, clsInfo)
        Try
            Dim objWMP As New WMPLib.WindowsMediaPlayer
            Dim objList As WMPLib.IWMPPlaylist = objWMP.currentPlaylist

            For i As Integer = 0 To objList.count - 1
                Dim objMedia As WMPLib.IWMPMedia = objList.Item(i)
                Dim a As New clsInfo

                ' The path is always filled, the tags only when the option is set.
                a.sFilePath = objMedia.sourceURL
                If Opt.bNDCPLwmp Then
                    a.sTitle = objMedia.getItemInfo("Title")
                    a.sArtist = objMedia.getItemInfo("Author")
                    a.sAlbum = objMedia.getItemInfo("WM/AlbumTitle")
                    a.sTrack = objMedia.getItemInfo("WM/TrackNumber")
                    a.sLyrics = objMedia.getItemInfo("WM/Lyrics")
                End If

                ' Keys run 1, 2, 3 … in playlist order.
                d.Add(d.Count + 1, a)
            Next
            objWMP = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        Return d
    End Function
End Class
