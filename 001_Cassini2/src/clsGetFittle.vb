' Reads playback state from an external player found by its window class through FindWindow,
' sending WM_USER+2 with a command code in wParam. String replies are addresses inside the
' player's process, so GetString opens that process for reading and copies text up to the first
' NUL. The two position functions share the variables itnSec, itnNow and itnMS to fill in
' milliseconds between the whole seconds the player reports, and both subtract Opt.lOffset. Each
' public function looks up the window again, so no window handle is kept between calls.
Option Explicit On 
Option Strict On

Imports System.Runtime.InteropServices

''' <summary>
''' class that contains functions related to Fittle
''' </summary>
''' <remarks></remarks>
Public Class clsGetFittle

    ''' <summary>
    ''' Read-only access right passed to OpenProcess in GetString.
    ''' </summary>
    Private Const PROCESS_VM_READ As Long = &H10S

    ' windows messages
    Private Const WM_COMMAND As Int32 = &H111S
    Private Const WM_USER As Int32 = &H400S

    ' Fittle messages
    Private Const WM_FITTLE As Int32 = WM_USER + 2

    ' Get informations
    Private Const GET_TITLE As Int32 = 100
    Private Const GET_ARTIST As Int32 = 101
    Private Const GET_PLAYING_PATH As Int32 = 102
    Private Const GET_PLAYING_INDEX As Int32 = 103
    Private Const GET_STATUS As Int32 = 104
    Private Const GET_POSITION As Int32 = 105
    Private Const GET_DURATION As Int32 = 106
    Private Const GET_LISTVIEW As Int32 = 107
    Private Const GET_TABCTRL As Int32 = 108
    Private Const GET_TREEVIEW As Int32 = 109
    Private Const GET_COMBOBOX As Int32 = 110

    Private Function IsNullPtr(ByVal ptr As IntPtr) As Boolean
        IsNullPtr = ptr.Equals(IntPtr.Zero)
    End Function

    ''' <summary>
    ''' True whenever a window with this class exists, whether or not it is playing.
    ''' </summary>
    Public Function IsFittle() As Boolean
        Dim hWin As IntPtr = FindWindow("Fittle", vbNullString)
        If IsNullPtr(hWin) = False Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "get"
    ''' <summary>
    ''' The returned clsInfo stays empty unless GET_STATUS replies with a positive value. Exceptions
    ''' are swallowed, so the caller always gets an object. Title and artist are fetched only when
    ''' Opt.bNDCNTFittle is set.
    ''' </summary>
    Public Function GetPlayingFileName() As clsInfo
        Dim Info As New clsInfo
        Try
            Dim ptrWin As IntPtr = FindWindow("Fittle", vbNullString)
            If IsNullPtr(ptrWin) = False Then
                Dim iRet As Int32
                iRet = CInt(SendMessage(ptrWin, WM_FITTLE, GET_STATUS, 0))
                If iRet > 0 Then
                    Info.sFilePath = GetString(ptrWin, GET_PLAYING_PATH)
                    ' Collapses a path inside an archive to the archive itself, so "a.zip/b.mp3"
                    ' becomes "a.zip".
                    Info.sFilePath = System.Text.RegularExpressions.Regex.Replace(Info.sFilePath, "\.zip/.*", ".zip", _
                                   System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If Opt.bNDCNTFittle Then
                        Info.sTitle = GetString(ptrWin, GET_TITLE)
                        Info.sArtist = GetString(ptrWin, GET_ARTIST)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return Info
    End Function

    Private Function GetString(ByVal hWin As IntPtr, ByVal iCommand As Int32) As String
        Dim sRet As String = ""
        Try
            ' The reply is a pointer valid only in the player's address space, so it is read
            ' through ReadProcessMemory rather than used directly.
            Dim ptrRet As IntPtr = SendMessage(hWin, WM_FITTLE, iCommand, 0)
            If IsNullPtr(ptrRet) = False Then
                Dim threadID As IntPtr
                GetWindowThreadProcessId(hWin, threadID)
                If IsNullPtr(threadID) = False Then
                    Dim ptrHndl As IntPtr
                    ptrHndl = OpenProcess(PROCESS_VM_READ, False, threadID)
                    If IsNullPtr(ptrHndl) = False Then
                        Try
                        ' The upper bound is 1000, so the buffer holds 1001 bytes. The bytes are
                        ' decoded with the system ANSI code page.
                        Dim bytBuf As Byte() = New Byte(1000) {}
                        Dim nRead As Int32
                        If ReadProcessMemory(ptrHndl, ptrRet, bytBuf, bytBuf.Length, nRead) = True Then
                            Dim s2 As String = System.Text.Encoding.Default.GetString(bytBuf)
                            ' If the buffer contains no NUL, Left receives -1 and raises an
                            ' exception. The outer Catch swallows it, so the result is an empty
                            ' string.
                            s2 = Left(s2, InStr(s2, Chr(0)) - 1)
                            Return s2
                        End If
                        Finally
                            ' The Finally block closes the handle even when the Return above has
                            ' already run.
                            CloseHandle(ptrHndl)
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return sRet
    End Function

    Public Function GetCurrentPositionRate() As Single
        Dim Info As New clsInfo
        Dim ptrWin As IntPtr = FindWindow("Fittle", vbNullString)
        If IsNullPtr(ptrWin) = False Then
            Dim ptrRet As IntPtr
            Dim iRet As Int32
            iRet = CInt(SendMessage(ptrWin, WM_FITTLE, GET_STATUS, 0))
            If iRet > 0 Then
                Dim iSec As Int32
                ptrRet = SendMessage(ptrWin, WM_FITTLE, GET_POSITION, 0)     'seconds
                If IsNullPtr(ptrRet) = True Then
                    iSec = 0
                Else
                    iSec = ptrRet.ToInt32
                End If
                ' If the reported second changed, or itnSec is still -1, the tick baseline
                ' restarts. Otherwise the ticks elapsed since the baseline supply the milliseconds
                ' within the current second.
                If iSec <> itnSec Or itnSec = -1 Then
                    ' Masking with Int32.MaxValue keeps the tick count non-negative. A difference
                    ' that turns negative after the counter wraps is clamped to 0 below.
                    itnNow = System.Environment.TickCount And Int32.MaxValue
                    itnMS = 0
                Else
                    itnMS = (System.Environment.TickCount And Int32.MaxValue) - itnNow
                    If itnMS < 0 Then
                        itnMS = 0
                    End If
                End If
                itnSec = iSec
                ' Example: second 30, 350 ms since the baseline and Opt.lOffset of 100 give
                ' 30*1000+350-100 = 30250 ms.
                iSec = itnSec * 1000 + itnMS
                iSec -= Opt.lOffset
                If iSec < 0 Then iSec = 0
                Dim iDur As Int32
                ptrRet = SendMessage(ptrWin, WM_FITTLE, GET_DURATION, 0)      'seconds
                If IsNullPtr(ptrRet) = True Then
                    iDur = 0
                Else
                    iDur = ptrRet.ToInt32 * 1000
                End If              'milliseconds
                ' Example: 30000 ms into a 120000 ms track with iWheeledTime 0 gives 0.25; with
                ' iWheeledTime 20000 it gives 10000/100000 = 0.1. When the duration does not
                ' exceed iWheeledTime, the function ends without Return and yields 0.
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
    ''' Same interpolation as GetCurrentPositionRate, with one difference: if more than 1000 ms pass
    ''' without the reported second changing, the second is advanced by one.
    ''' </summary>
    Public Function GetCurrentPosition() As Int32
        Dim Info As New clsInfo
        Dim ptrWin As IntPtr = FindWindow("Fittle", vbNullString)
        If IsNullPtr(ptrWin) = False Then
            Dim ptrRet As IntPtr
            Dim iRet As Int32
            iRet = CInt(SendMessage(ptrWin, WM_FITTLE, GET_STATUS, 0))
            If iRet > 0 Then
                Dim iSec As Int32
                ptrRet = SendMessage(ptrWin, WM_FITTLE, GET_POSITION, 0)     'seconds
                If IsNullPtr(ptrRet) = True Then
                    iSec = 0
                Else
                    iSec = ptrRet.ToInt32
                End If
                If iSec <> itnSec Or itnSec = -1 Then
                    itnNow = System.Environment.TickCount And Int32.MaxValue
                    itnMS = 0
                Else
                    itnMS = (System.Environment.TickCount And Int32.MaxValue) - itnNow
                    If itnMS < 0 Then
                        itnMS = 0
                    ElseIf itnMS > 1000 Then
                        itnMS = 0
                        iSec += 1
                    End If
                End If
                itnSec = iSec
                iSec = itnSec * 1000 + itnMS
                iSec -= Opt.lOffset
                If iSec < 0 Then iSec = 0
                ' When the window is missing or not playing, the function falls through and
                ' returns 0.
                Return iSec
            End If
        End If
    End Function

#End Region
End Class
