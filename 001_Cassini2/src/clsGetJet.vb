''' <summary>
''' Wraps FormJetAudio. GetPlayingFileName reads the file path and disc mode, and adds title and
''' artist only in disc mode. The position methods read and set milliseconds. The rate subtracts
''' Opt.lOffset, clamps at 0 and, when iWheeledTime is positive, measures from that point: total
''' 200000, wheel 50000 and current 100000 give 50000/150000 ≈ 0.33. If the total does not exceed
''' iWheeledTime, the rate is 0. Every member swallows exceptions and returns defaults.
''' </summary>
Public Class clsGetJet

    Public Function GetPlayingFileName() As clsInfo
        Dim udtInfo As New clsInfo
        Try
            udtInfo.sFilePath = FormJetAudio.FilePath
            udtInfo.bCDDA = FormJetAudio.DiscMode

            If udtInfo.bCDDA Then
                udtInfo.sTitle = FormJetAudio.Title
                udtInfo.sArtist = FormJetAudio.Artist
            End If

        Catch ex As Exception
        End Try
        Return udtInfo
    End Function

    Public Function GetCurrentPosition() As Int32
        Dim imCurrent As Integer = 0
        Try
            imCurrent = FormJetAudio.CurmSec
        Catch ex As Exception
        End Try
        Return imCurrent
    End Function

    Public Function GetCurrentPositionRate() As Single
        Try
            Dim imTotal As Integer = FormJetAudio.Duration

            If imTotal - iWheeledTime > 0 Then
                Dim imCurrent As Integer = FormJetAudio.CurmSec
                imCurrent -= Opt.lOffset
                If imCurrent < 0 Then imCurrent = 0

                If iWheeledTime > 0 Then 'Wheel で時間を戻したとき
                    Return (imCurrent - iWheeledTime) / (imTotal - iWheeledTime)
                End If
                Return imCurrent / imTotal
            End If
        Catch ex As Exception
        End Try
        Return 0.0F
    End Function

    Public Sub SetPosition(ByVal imSec As Int32)
        Try
            FormJetAudio.SetmSec(imSec)
        Catch ex As Exception
        End Try
    End Sub
End Class
