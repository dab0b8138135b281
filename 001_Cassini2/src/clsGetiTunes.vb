''' <summary>
''' Drives iTunes through a new iTunesLib COM application object per query or seek. It acts only
''' when a window of class iTunes exists and PlayerState is above 0, and failures return 0 or an
''' empty clsInfo. PlayerPosition is read as whole seconds, so itnSec, itnNow and itnMS remember
''' when the second last changed and add TickCount milliseconds since then. GetCurrentPosition rolls
''' past 1000 ms to the next second, and ClearSec restarts timing. Readings subtract Opt.lOffset,
''' SetPosition adds it and converts to seconds, the rate divides by Duration×1000, and paths come
''' only from file or CD tracks.
''' </summary>
Public Class clsGetiTunes

    Public Sub ClearSec()
        itnMS = 0
        itnSec = -1
    End Sub

    Private Function IsNullPtr(ByVal ptr As IntPtr) As Boolean
        '戻り値は(ptr == NULL)と等しい
        Return (ptr.Equals(IntPtr.Zero))
    End Function

    Public Sub SetPosition(ByVal imSec As Int32)
        Dim hwnd As IntPtr = FindWindow("iTunes", Nothing)
        If Not IsNullPtr(hwnd) Then
            Try
                Dim objiTunes As iTunesLib.iTunesApp = New iTunesLib.iTunesAppClass
                If objiTunes.PlayerState > 0 Then
                    imSec += Opt.lOffset
                    If imSec < 0 Then imSec = 0
                    objiTunes.PlayerPosition = imSec / 1000
                End If
                objiTunes = Nothing
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Function GetCurrentPosition() As Int32
        Dim hwnd As IntPtr = FindWindow("iTunes", Nothing)
        If Not IsNullPtr(hwnd) Then
            Try
                Dim objiTunes As iTunesLib.iTunesApp = New iTunesLib.iTunesAppClass
                If objiTunes.PlayerState > 0 Then
                    Dim imSec As Integer = objiTunes.PlayerPosition
                    If itnSec <> imSec Or itnSec = -1 Then
                        itnNow = Environment.TickCount And Integer.MaxValue
                        itnMS = 0
                    Else
                        itnMS = (Environment.TickCount And Integer.MaxValue) - itnNow
                        If itnMS < 0 Then
                            itnMS = 0
                        ElseIf itnMS > 1000 Then
                            itnMS = 0
                            imSec += 1
                        End If
                    End If
                    itnSec = imSec
                    Dim imCurrent As Integer = itnSec * 1000 + itnMS
                    imCurrent -= Opt.lOffset
                    If imCurrent < 0 Then imCurrent = 0

                    objiTunes = Nothing
                    Return imCurrent
                End If
                objiTunes = Nothing
            Catch ex As Exception
            End Try
        End If
        Return 0
    End Function

    Public Function GetCurrentPositionRate() As Single
        Dim hwnd As IntPtr = FindWindow("iTunes", Nothing)
        If Not IsNullPtr(hwnd) Then
            Try
                Dim objiTunes As iTunesLib.iTunesApp = New iTunesLib.iTunesAppClass
                If objiTunes.PlayerState > 0 Then
                    Dim imSec As Integer = objiTunes.PlayerPosition
                    If itnSec <> imSec Or itnSec = -1 Then
                        itnNow = Environment.TickCount And Integer.MaxValue
                        itnMS = 0
                    Else
                        itnMS = (Environment.TickCount And Integer.MaxValue) - itnNow
                        If itnMS < 0 Then itnMS = 0
                    End If
                    itnSec = imSec
                    Dim imCurrent As Integer = itnSec * 1000 + itnMS
                    imCurrent -= Opt.lOffset
                    If imCurrent < 0 Then imCurrent = 0

                    Dim imTotal As Integer = objiTunes.CurrentTrack.Duration * 1000
                    objiTunes = Nothing
                    If imTotal - iWheeledTime > 0 Then
                        If iWheeledTime > 0 Then 'Wheel で時間を戻したとき
                            Return (imCurrent - iWheeledTime) / (imTotal - iWheeledTime)
                        End If
                        Return imCurrent / imTotal
                    End If
                End If
                objiTunes = Nothing
            Catch ex As Exception
            End Try
        End If
        Return 0.0F
    End Function

    Public Function GetPlayingFileName() As clsInfo
        Dim udtInfo As New clsInfo
        Dim hwnd As IntPtr = FindWindow("iTunes", Nothing)
        If Not IsNullPtr(hwnd) Then
            Try
                Dim objiTunes As iTunesLib.iTunesApp = New iTunesLib.iTunesAppClass

                If objiTunes.PlayerState > 0 Then
                    Dim objTrackBase As Object = objiTunes.CurrentTrack
                    If objTrackBase.Kind = iTunesLib.ITTrackKind.ITTrackKindFile Or _
                       objTrackBase.Kind = iTunesLib.ITTrackKind.ITTrackKindCD Then

                        Dim objTrackFile As iTunesLib.IITFileOrCDTrack = objTrackBase
                        udtInfo.sFilePath = objTrackFile.Location
                        udtInfo.bShoutCast = False

                        If Opt.bNDCNTitunes Then
                            udtInfo.sTitle = objTrackFile.Name
                            udtInfo.sArtist = objTrackFile.Artist
                            udtInfo.sAlbum = objTrackFile.Album
                            udtInfo.sTrack = objTrackFile.TrackNumber.ToString
                            udtInfo.sLyrics = objTrackFile.Lyrics
                        End If
                    End If
                End If
                objiTunes = Nothing
            Catch ex As Exception
            End Try
        End If
        Return udtInfo
    End Function
End Class
