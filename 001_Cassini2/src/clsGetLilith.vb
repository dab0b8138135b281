' Reads playback state from a player window of class Lilith or uLilith over DDE and seeks it.
' IsLilith sets bULilith, which decides the DDE service name in ConnectLilith and the text
' encoding in DDERequest, so it must run before either. Public calls go through ConnectLilith,
' then ConnectRoutine to reopen a dropped conversation, then one or more requests.
' GetPlayingFileName assembles path, length, optional tags and position into a clsInfo with a play
' rate. DisConnectLilith and the Disconnected handler clear bConnected, so the next call builds a
' new client.
Imports System.IO
Imports System.Text
Imports NDde.Client

Public Class clsGetLilith

    ''' <summary>
    ''' A Lilith window wins; uLilith is looked for only when it is absent, and bULilith records
    ''' which one was found.
    ''' </summary>
    Private Function IsLilith() As Boolean
        Dim bRet As Boolean
        bRet = (FindWindow("Lilith", Nothing) <> IntPtr.Zero)
        If Not bRet Then
            bRet = (FindWindow("uLilith", Nothing) <> IntPtr.Zero)
            bULilith = bRet
        Else
            bULilith = False
        End If
        Return bRet
    End Function

#Region "Connect Lilith"
    Private WithEvents objDDE As DdeClient

    Public bConnected As Boolean = False
    Public bDisConnect As Boolean = False
    Private bULilith As Boolean = False

    ''' <summary>
    ''' Each call refreshes bULilith through IsLilith. A first connection waits 3 seconds after the
    ''' window is found, and the service and topic names follow bULilith.
    ''' </summary>
    Public Function ConnectLilith() As Boolean
        If bConnected Then
            If IsLilith() Then
                Return True
            Else
                bConnected = False
                Return False
            End If
        Else
            If Not IsLilith() Then
                bConnected = False
                Return False
            Else
                System.Threading.Thread.Sleep(3000)
            End If
        End If

        If objDDE IsNot Nothing Then objDDE.Dispose()
        If bULilith Then
            objDDE = New DdeClient("uLilithDdeControl", _
            "uLilithDdeControl", FormMain)
        Else
            objDDE = New DdeClient("LILITH_EXT_CONTROL", _
            "LILITH_EXT_CONTROL", FormMain)
        End If

        ' Zero from TryConnect means connected; any other value returns False and leaves
        ' bConnected False.
        If objDDE.TryConnect Then
            Return False
        Else
            bConnected = True
            Return True
        End If
    End Function

    Public Sub DisConnectLilith()
        Try
            objDDE.Disconnect()
        Catch ex As Exception
        End Try
        bConnected = False
    End Sub

    ''' <summary>
    ''' Reuses the open conversation, or retries TryConnect on the existing client when the
    ''' conversation has dropped.
    ''' </summary>
    Private Function ConnectRoutine() As Boolean
        If Not objDDE.IsConnected Then
            If objDDE.TryConnect Then
                Return False
            Else
                bConnected = True
                Return True
            End If
        Else
            Return True
        End If
    End Function
#End Region

    Private Function DDERequest(ByVal sSend As String, ByRef sRes As String) As Boolean
        Dim bra() As Byte = {}
        If objDDE.TryRequest(sSend, 1, 1000, bra) = 0 Then
            ' Replies are decoded as UTF-16 for uLilith and as code page 932 otherwise, then
            ' trailing NULs are removed.
            If bULilith Then
                sRes = Encoding.Unicode.GetString(bra)
            Else
                sRes = Encoding.GetEncoding(932).GetString(bra)
            End If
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

    Public Function GetLilithPath() As String
        If Not ConnectLilith() Then Return ""
        Try
            If ConnectRoutine() Then
                Dim sRes As String = ""
                If DDERequest("/program", sRes) Then
                    Return sRes
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Function GetPlayingFileName(ByVal sOldFilePath As String, ByVal iTotalmSec As Integer) As clsInfo
        Dim udtInfo As New clsInfo
        If Not ConnectLilith() Then Return udtInfo

        ' Only the file name of the previous path is compared, because /fileinfo FileName is
        ' compared as a bare name; a path that cannot be parsed leaves sOldName empty.
        Dim sOldName As String = ""

        If sOldFilePath > "" Then
            Try
                sOldName = Path.GetFileName(sOldFilePath)
            Catch ex As Exception
            End Try
        End If

        Try
            If ConnectRoutine() Then
                Dim sRes As String = ""
                If DDERequest("/status", sRes) Then
                    If sRes.ToLower <> "stop" Then
                        'Finished Again
                        '録音を停止したら/fileinfo FileNameは空白になり
                        '再開してもすぐには返らない
                        'ファイル名が取得できないと完全に反映されないのが不満
                        '再生中の実ファイル名を知らないと調整ができない
                        '食い違いを前の仕様で行おうとすれば別途変数が必要
                        DDERequest("/fileinfo FileName", sRes)
                        If sRes > "" Then
                            Dim sTemp As String = ""
                            udtInfo.lTotalmSec = iTotalmSec

                            ' For a new file, the full path is rebuilt from FilePath and FileName,
                            ' and length and tags are fetched. For the same name, the previous
                            ' full path is reused and the caller's iTotalmSec kept.
                            If sRes <> sOldName Then
                                DDERequest("/fileinfo FilePath", sTemp)
                                sRes = Path.Combine(sTemp, sRes)

                                DDERequest("/fileinfo PlayTime", sTemp)
                                ' PlayTime may end with " msec", so "215000 msec" becomes 215000;
                                ' non-numeric text leaves the total unchanged.
                                If Right(sTemp, 5) = " msec" Then
                                    sTemp = Left(sTemp, sTemp.Length - 5)
                                End If
                                If IsNumeric(sTemp) Then
                                    udtInfo.lTotalmSec = CInt(sTemp)
                                End If

                                If Opt.bNDCNTlilith Then
                                    DDERequest("/fileinfo Title", sTemp)
                                    udtInfo.sTitle = sTemp
                                    DDERequest("/fileinfo Artist", sTemp)
                                    udtInfo.sArtist = sTemp
                                    DDERequest("/fileinfo Album", sTemp)
                                    udtInfo.sAlbum = sTemp
                                    DDERequest("/fileinfo Track", sTemp)
                                    ' CInt followed by ToString normalizes the track, so "03" is
                                    ' stored as "3".
                                    If IsNumeric(sTemp) Then
                                        udtInfo.sTrack = CInt(sTemp).ToString
                                    End If
                                End If
                            Else
                                sRes = sOldFilePath '2007/01/02
                            End If

                            ' sFilePath is set only when the file exists, so an unresolvable path
                            ' still returns length and position but no path.
                            If File.Exists(sRes) Then
                                udtInfo.sFilePath = sRes
                            End If

                            If DDERequest("/seek", sRes) Then
                                udtInfo.lCurrentmSec = CInt(sRes)
                            End If

                            ' After Opt.lOffset is subtracted and the result clamped at 0, the
                            ' wheel-relative rule applies. For example, total 300000, wheel 100000
                            ' and position 160000 give 60000/200000 = 0.3.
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
    ''' The requested milliseconds are sent as /seek n without adding Opt.lOffset, whereas readings
    ''' subtract it.
    ''' </summary>
    Public Sub SetPosition(ByVal imSec As Int32)
        If Not ConnectLilith() Then
            Return
        Else
            If ConnectRoutine() Then
                Dim sRes As String = ""
                DDEExecute("/seek " & imSec.ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears bConnected so the next ConnectLilith creates a new client, then blocks the raising
    ''' thread for 1 second.
    ''' </summary>
    Private Sub OnDisconnect(ByVal sender As Object, ByVal e As DdeDisconnectedEventArgs) Handles objDDE.Disconnected
        bConnected = False
        System.Threading.Thread.Sleep(1000)
    End Sub
End Class
