' Reads track and playback data from an external player found by its window class, sending WM_APP
' with a request code in lParam. The code adds an item index to a group base: 256 for track
' information, 512 for playback and 2048 for playback control. String replies are addresses in the
' player's process; GetHuygensString copies them out with ReadProcessMemory and decodes them as
' UTF-8 or as the system ANSI code page. The position functions use the player's millisecond
' values directly minus Opt.lOffset, and SetPosition adds the same offset back before seeking.
Option Explicit On 
Option Strict On

Imports System.Runtime.InteropServices

''' <summary>
''' class that contains functions related to Huygens
''' </summary>
''' <remarks></remarks>
Public Class clsGetHuygens

    Private Const PROCESS_VM_READ As Long = &H10S

    ' message for sending IPC
    Private Const WM_APP As Integer = &H8000
    Private Const WM_HUY_IPC As Integer = WM_APP

    ' IPC code / info type
    Private Const HUY_INFO_TRACK As Integer = 256
    Private Const HUY_GETFILEPATH As Integer = 0 ' string
    Private Const HUY_GETDURATION As Integer = 1 ' milliseconds
    Private Const HUY_GETARTIST As Integer = 2 ' string
    Private Const HUY_GETTRACKTITLE As Integer = 3 ' string
    Private Const HUY_GETALBUMTITLE As Integer = 4 ' string
    Private Const HUY_GETTRACKNO As Integer = 9 ' integer
    Private Const HUY_INFO_PLAYBACK As Integer = 512
    Private Const HUY_GETSTATUS As Integer = 0 ' integer (-1 stop, 0 pause, 1 play)
    Private Const HUY_GETPOS As Integer = 1 ' milliseconds
    Private Const HUY_CTRL_PLAYBACK As Integer = 2048
    Private Const HUY_SEEK As Integer = 9 ' milliseconds
    Private Const HUY_GETENCODEMODE As Integer = 2
    Private Const HUY_INFO_PLUGIN As Integer = 0
    Private Const HUY_GETVERSION As Integer = 0

    Private Function IsNullPtr(ByVal ptr As IntPtr) As Boolean
        IsNullPtr = ptr.Equals(IntPtr.Zero)
    End Function

    Private Function FindHuygens() As IntPtr
        FindHuygens = FindWindow("Huygens v1.x", vbNullString)
    End Function

#Region "get"
    Public Function GetPlayingFileName() As clsInfo
        Dim Info As New clsInfo
        Dim ptrWin As IntPtr = FindHuygens()
        If IsNullPtr(ptrWin) = False Then
            Dim ptrRet As IntPtr
            ' Request 512 is the playback status. Only a positive reply, meaning playing per the
            ' constant's note, continues; stop (-1) and pause (0) return an empty clsInfo.
            ptrRet = SendMessage(ptrWin, WM_HUY_IPC, 0, HUY_INFO_PLAYBACK)   'HUY_GETSTATUS
            Dim iRet As Int32 = CInt(ptrRet)
            If iRet > 0 Then
                Dim bUTF8 As Boolean = False
                Dim sFName As String
                ' This first probe uses code 0, with no group base, and decodes as ANSI. A
                ' non-empty reply leads to the encoding-mode query, and a reply of 1 switches
                ' every later read to UTF-8.
                sFName = GetHuygensString(ptrWin, HUY_GETFILEPATH, bUTF8)
                If sFName > "" Then
                    iRet = 0
                    ptrRet = SendMessage(ptrWin, WM_HUY_IPC, 0, HUY_GETENCODEMODE)
                    iRet = CInt(ptrRet)
                    bUTF8 = (iRet = 1)
                End If
                Dim s2 As String = GetHuygensString(ptrWin, HUY_INFO_TRACK, bUTF8)    '&H100=HUY_INFO_TRACK
                Dim bytBuf As Byte() = New Byte(1000) {}
                ' Collapses an archive member path, so "a.zip|b.mp3" becomes "a.zip".
                s2 = System.Text.RegularExpressions.Regex.Replace(s2, "\.zip\|.*", ".zip", _
                               System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                ' Classification order: a stream URL, then a cdda track, then a file that exists.
                ' Only when the first probe was empty is the path read again as UTF-8; it is
                ' accepted only if that file exists, and the later tag reads then also use UTF-8.
                If s2.Length > 7 AndAlso s2.StartsWith("http://") = True Then
                    Info.sFilePath = s2
                    Info.bShoutCast = True
                ElseIf s2.Length > 4 AndAlso s2.StartsWith("cdda") = True Then
                    Info.sFilePath = s2
                    Info.bCDDA = True
                ElseIf System.IO.File.Exists(s2) = True Then
                    Info.sFilePath = s2
                ElseIf sFName = "" Then     'suddenly changed
                    s2 = GetHuygensString(ptrWin, HUY_INFO_TRACK, True)    '&H100=HUY_INFO_TRACK
                    If System.IO.File.Exists(s2) = True Then
                        Info.sFilePath = s2
                        bUTF8 = True
                    End If
                End If
                ' Tags are read only when the option is set and a path was accepted. The track
                ' number is the integer reply itself turned into text, not a string read from
                ' memory.
                If Opt.bNDCNTfhy And Info.sFilePath > "" Then
                    Info.sTitle = GetHuygensString(ptrWin, HUY_GETTRACKTITLE + HUY_INFO_TRACK, bUTF8)
                    Info.sArtist = GetHuygensString(ptrWin, HUY_GETARTIST + HUY_INFO_TRACK, bUTF8)
                    Info.sAlbum = GetHuygensString(ptrWin, HUY_GETALBUMTITLE + HUY_INFO_TRACK, bUTF8)
                    Info.sTrack = SendMessage(ptrWin, WM_HUY_IPC, 0, HUY_GETTRACKNO + HUY_INFO_TRACK).ToString
                End If
            End If
        End If
        Return Info
    End Function

    ''' <summary>
    ''' Returns an empty string when the reply pointer is null, the process cannot be opened, the
    ''' read fails, or the 1001-byte buffer contains no NUL. Otherwise it returns the text before
    ''' the first NUL.
    ''' </summary>
    Private Function GetHuygensString(ByVal hWindow As IntPtr, ByVal IPC As Integer, ByVal bUTF8 As Boolean) As String
        Dim ptrRet As IntPtr = SendMessage(hWindow, WM_HUY_IPC, 0, IPC)
        Dim clsJ As New clsJudge
        Dim sRet As String = ""
        If IsNullPtr(ptrRet) = False Then
            Dim threadID As IntPtr
            GetWindowThreadProcessId(hWindow, threadID)
            If IsNullPtr(threadID) = False Then
                Dim ptrHndl As IntPtr
                ptrHndl = OpenProcess(PROCESS_VM_READ, False, threadID)
                If IsNullPtr(ptrHndl) = False Then
                    Dim bytBuf As Byte() = New Byte(1000) {}
                    Dim nRead As Int32
                    ' The buffer is decoded as a whole, so the NUL search below decides where the
                    ' string ends.
                    If ReadProcessMemory(ptrHndl, ptrRet, bytBuf, bytBuf.Length, nRead) = True Then
                        Dim s2 As String
                        If bUTF8 = True Then
                            s2 = System.Text.Encoding.UTF8.GetString(bytBuf)
                        Else
                            s2 = System.Text.Encoding.Default.GetString(bytBuf)
                        End If
                        If InStr(s2, Chr(0)) > 0 Then
                            sRet = Left(s2, InStr(s2, Chr(0)) - 1)
                        End If
                    End If
                    CloseHandle(ptrHndl)
                End If
            End If
        End If
        Return sRet
    End Function

    ''' <summary>
    ''' No interpolation is needed because the player reports milliseconds. Returns 0 when the
    ''' window is missing or not playing.
    ''' </summary>
    Public Function GetCurrentPosition() As Int32
        Dim Info As New clsInfo
        Dim ptrWin As IntPtr = FindHuygens()
        If IsNullPtr(ptrWin) = False Then
            Dim ptrRet As IntPtr
            ptrRet = SendMessage(ptrWin, WM_HUY_IPC, 0, HUY_INFO_PLAYBACK)   'HUY_GETSTATUS
            Dim iRet As Int32 = CInt(ptrRet)
            If iRet > 0 Then
                Dim iSec As Int32
                ptrRet = SendMessage(ptrWin, WM_HUY_IPC, 0, HUY_INFO_PLAYBACK + HUY_GETPOS)
                If IsNullPtr(ptrRet) = True Then
                    iSec = 0
                Else
                    iSec = ptrRet.ToInt32
                End If
                ' Example: 45300 ms reported with Opt.lOffset 300 gives 45000. A result below zero
                ' is clamped to 0.
                iSec -= Opt.lOffset
                If iSec < 0 Then iSec = 0
                Return iSec
            End If
        End If
    End Function

    ''' <summary>
    ''' Example: 45000 ms into a 180000 ms track gives 0.25; with iWheeledTime 30000 it gives
    ''' 15000/150000 = 0.1. When the duration does not exceed iWheeledTime, or the player is not
    ''' playing, the function returns 0.
    ''' </summary>
    Public Function GetCurrentPositionRate() As Single
        Dim Info As New clsInfo
        Dim ptrWin As IntPtr = FindHuygens()
        If IsNullPtr(ptrWin) = False Then
            Dim ptrRet As IntPtr
            ptrRet = SendMessage(ptrWin, WM_HUY_IPC, 0, HUY_INFO_PLAYBACK)   'HUY_GETSTATUS
            Dim iRet As Int32 = CInt(ptrRet)
            If iRet > 0 Then
                Dim iSec As Int32
                ptrRet = SendMessage(ptrWin, WM_HUY_IPC, 0, HUY_INFO_PLAYBACK + HUY_GETPOS)
                If IsNullPtr(ptrRet) = True Then
                    iSec = 0
                Else
                    iSec = ptrRet.ToInt32
                End If
                iSec -= Opt.lOffset
                If iSec < 0 Then iSec = 0
                Dim iDur As Int32
                ptrRet = SendMessage(ptrWin, WM_HUY_IPC, 0, HUY_INFO_TRACK + HUY_GETDURATION)
                If IsNullPtr(ptrRet) = True Then
                    iDur = 0
                Else
                    iDur = ptrRet.ToInt32
                End If              'milliseconds
                If iDur - iWheeledTime > 0 Then
                    If iWheeledTime > 0 Then
                        Return CSng(iSec - iWheeledTime) / (iDur - iWheeledTime)
                    Else
                        Return CSng(iSec) / CSng(iDur)
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Seeks only when the track reports a positive duration. Adding Opt.lOffset reverses the
    ''' subtraction made by GetCurrentPosition, so a position read and then written back lands on
    ''' the same spot; for example 5000 with offset 300 seeks to 5300.
    ''' </summary>
    Public Sub SetPosition(ByVal imSec As Int32)
        Dim Info As New clsInfo
        Dim ptrWin As IntPtr = FindHuygens()
        If IsNullPtr(ptrWin) = False Then
            Dim ptrRet As IntPtr
            ptrRet = SendMessage(ptrWin, WM_HUY_IPC, 0, HUY_INFO_TRACK + HUY_GETDURATION)
            Dim iRet As Int32
            iRet = CInt(ptrRet)
            If iRet > 0 Then
                imSec += Opt.lOffset
                If imSec < 0 Then imSec = 0
                ' The target milliseconds travel in wParam, and lParam carries the control group
                ' base plus the seek index.
                ptrRet = SendMessage(ptrWin, WM_HUY_IPC, imSec, HUY_SEEK + HUY_CTRL_PLAYBACK)
            End If
        End If
    End Sub
#End Region
End Class
