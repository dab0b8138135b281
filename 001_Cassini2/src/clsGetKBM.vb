' Talks to a running media player over DDE and through its command line. ConnectKBM checks for the
' player's window and opens a DdeClient. GetPlayingFileName then queries status, file name, length
' and position over that conversation to build a clsInfo with a play rate. SetPosition starts the
' player executable found in the registry with a seek argument. bConnected is shared state set by
' ConnectKBM, DisConnectKBM and the Disconnected handler, so a lost window or conversation forces
' a fresh client on the next query.
Imports NDde.Client

Public Class clsGetKBM

    ''' <summary>
    ''' Looks up the executable under the player's Path key and falls back to the MIDI player's
    ''' SearchPath key; if neither gives a path, nothing happens.
    ''' </summary>
    Public Sub SetPosition(ByVal imSec As Int32)
        Dim sExePath As String = ""
        Dim regkey As Microsoft.Win32.RegistryKey = _
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
        "Software\Kobarin's Soft\KbMedia Player\Path", False)
        If Not regkey Is Nothing Then
            sExePath = regkey.GetValue("Kbmplay", "").ToString
            regkey.Close()
        End If

        If sExePath = "" Then
            regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
            "Software\Kobarin's Soft\KbMIDI Player\SearchPath", False)
            If Not regkey Is Nothing Then
                sExePath = regkey.GetValue("Kbmplay", "").ToString
                regkey.Close()
            End If
        End If

        If sExePath > "" Then
            Try
                ' Opt.lOffset is added here but subtracted when positions are read, so a seek of
                ' 5000 with an offset of 300 is sent as /seek:5300ms; negative results clamp to 0.
                imSec += Opt.lOffset
                If imSec < 0 Then imSec = 0
                System.Diagnostics.Process.Start(sExePath, "/seek:" & imSec.ToString & "ms")
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Function IsKBM() As Boolean
        Return (FindWindow("TFrmMIDI", Nothing) <> IntPtr.Zero)
    End Function

    Public bConnected As Boolean = False
    Public bDisConnect As Boolean = False

    Private WithEvents objDDE As DdeClient

    ''' <summary>
    ''' Returns True only when the player window exists and a conversation is open. The first
    ''' connect after the window appears waits 3 seconds, and any earlier client is disposed before
    ''' a new one is made.
    ''' </summary>
    Public Function ConnectKBM() As Boolean
        If bConnected Then
            If IsKBM() Then
                Return True
            Else
                bConnected = False
                Return False
            End If
        Else
            If Not IsKBM() Then
                bConnected = False
                Return False
            Else
                Threading.Thread.Sleep(3000)
            End If
        End If

        Try
            If Not objDDE Is Nothing Then objDDE.Dispose()
            objDDE = New DdeClient("KbMedia Player", "KbMedia Player", FormMain)
            ' TryConnect returns zero on success, so a non-zero result is reported as failure and
            ' bConnected stays False.
            If objDDE.TryConnect Then
                Return False
            Else
                bConnected = True
                Return True
            End If
        Catch ex As Exception
            'Finished Again
            '2007/01/02 上のメソッドはどうやら任意のタイミングでは呼べないらしい
            '対処法不明。困った
        End Try

        Return False
    End Function

    Public Sub DisConnectKBM()
        Try
            objDDE.Disconnect()
        Catch ex As Exception
        End Try
        bConnected = False
    End Sub

    Private Function DDERequest(ByVal sSend As String, ByRef sRes As String) As Boolean
        Dim bra() As Byte = {}
        ' Requests the item as text (format 1) with a 1000 ms timeout. The reply bytes are decoded
        ' as code page 932 and trailing NUL characters are trimmed.
        If objDDE.TryRequest(sSend, 1, 1000, bra) = 0 Then
            sRes = Text.Encoding.GetEncoding(932).GetString(bra)
            Do While sRes.Length > 0
                If sRes.EndsWith(vbNullChar) Then
                    sRes = sRes.Substring(0, sRes.Length - 1)
                Else
                    Exit Do
                End If
            Loop
            Return True
        End If
        Return False
    End Function

    Private Function DDEExecute(ByVal sSend As String) As Boolean
        If objDDE.TryExecute(sSend, 1000) = 0 Then
            Return True
        End If
        Return False
    End Function

    Public Function GetPlayingFileName(ByVal sOldFilePath As String, ByVal iTotalmSec As Integer) As clsInfo
        Dim udtInfo As New clsInfo
        If Not ConnectKBM() Then Return udtInfo
        Try
            Dim sRes As String = ""
            If DDERequest("Status", sRes) Then
                If sRes.ToLower <> "stop" Then
                    DDERequest("FileName", sRes)
                    If sRes > "" Then
                        If System.IO.File.Exists(sRes) Then
                            udtInfo.sFilePath = sRes
                            udtInfo.lTotalmSec = iTotalmSec

                            ' Length is asked for only when the file differs from sOldFilePath;
                            ' otherwise the caller's iTotalmSec is kept.
                            If sRes <> sOldFilePath Then
                                If DDERequest("Length", sRes) Then
                                    '書いてある内容はいい加減みたいなんだけどよく分かんない
                                    udtInfo.lTotalmSec = CInt(sRes)
                                End If
                            End If

                            If DDERequest("Position", sRes) Then
                                udtInfo.lCurrentmSec = CInt(sRes)
                            End If

                            ' The rate is set only when total and position are positive and the
                            ' total exceeds iWheeledTime. For example, total 240000, position
                            ' 60300, offset 300 and no wheel give 60000/240000 = 0.25. A
                            ' non-numeric reply makes CInt throw, and the partly filled clsInfo is
                            ' returned.
                            If udtInfo.lTotalmSec > 0 And _
                               udtInfo.lCurrentmSec > 0 AndAlso _
                               udtInfo.lTotalmSec - iWheeledTime > 0 Then

                                udtInfo.lCurrentmSec -= Opt.lOffset
                                If udtInfo.lCurrentmSec < 0 Then udtInfo.lCurrentmSec = 0
                                If iWheeledTime > 0 Then 'Wheel で時間を戻したとき
                                    udtInfo.sinPlayRate = (udtInfo.lCurrentmSec - iWheeledTime) / (udtInfo.lTotalmSec - iWheeledTime)
                                Else
                                    udtInfo.sinPlayRate = udtInfo.lCurrentmSec / udtInfo.lTotalmSec
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return udtInfo
    End Function

    ''' <summary>
    ''' Clearing bConnected makes the next ConnectKBM build a new client; the 2 second sleep blocks
    ''' the thread that raised the event.
    ''' </summary>
    Private Sub OnDisconnect(ByVal sender As Object, ByVal e As DdeDisconnectedEventArgs) Handles objDDE.Disconnected
        bConnected = False
        System.Threading.Thread.Sleep(2000)
    End Sub
End Class
