' Finds a playing Winamp-compatible player window and talks to it with WM_USER IPC messages to
' read or set the position and identify the current track. GetWinamphWnd runs EnumWindows with
' EnumerateWindows as callback, which stores the first playing matching window in the shared
' ipWinamp and records bXMPlay and sWindowTitle for later checks. The path and title strings live
' in the player's memory, so GetPlayingFileName opens the player process and copies them with
' ReadProcessMemory. It then decodes them as the default code page or UTF-8 and fills a clsInfo.
' Depending on Opt flags, title details come from the QCD form, from the playlist title via
' DevideTitleArtist and GetInfo5, or from the window title. GetSongTimeRatio supplies the factor
' that SetPosition and the position getters use when Opt.bWinampTimePlayer is on.
#Region "clsGetWinamp"
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic

Public Class clsGetWinamp

    ' API Declarations
    Private Const PROCESS_VM_READ As Integer = &H10
    ''' <summary>
    ''' Each code is sent as lParam of a WM_USER message to the player window, and the answer comes
    ''' back as the SendMessage return value.
    ''' </summary>
    Private Const IPC_GETOUTPUTTIME As Integer = &H69
    Private Const IPC_JUMPTOTIME As Integer = &H6A
    Private Const IPC_GETPLAYLISTFILE As Integer = &HD3
    Private Const IPC_GETPLAYLISTTITLE As Integer = &HD4
    Private Const IPC_GETLISTLENGTH As Integer = &H7C
    Private Const IPC_ISPLAYING As Integer = &H68
    Private Const IPC_GETLISTPOS As Integer = &H7D
    Private Const WM_COMMAND As Integer = &H111
    Private Const WM_USER As Integer = &H400

    Private Delegate Function EnumerateWindowsCallback(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' Set by EnumerateWindows when the matched window has the XMPLAY-MAIN class; Isfb2k treats it
    ''' as a foobar2000 match.
    ''' </summary>
    Private bXMPlay As Boolean = False
    ''' <summary>
    ''' Title of the last Winamp-class window examined during enumeration; the AIMP branch of
    ''' GetPlayingFileName parses it.
    ''' </summary>
    Private sWindowTitle As String = ""

    ' Get window description value based on window handle
    Public Function GetClassName(ByVal hwnd As IntPtr) As String
        Dim sTmp As New StringBuilder(256)
        Dim ClassNameLength As Integer
        Dim bufferLength As Integer = sTmp.Capacity + 1
        ClassNameLength = xGetClassName(hwnd, sTmp, bufferLength)

        GetClassName = sTmp.ToString
    End Function

    ' Callback enumerator functions
    Public Function EnumerateWindows(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Integer
        Dim ret As String

        ' Get the window text
        Dim txt As New StringBuilder(4096)

        ret = GetClassName(hWnd)
        If ret = "Winamp v1.x" Then
            If GetWindowText(hWnd, txt, 4096) Then

                Dim sTest As String = txt.ToString()
                ' Windows titled "DummyAmp" are skipped even if they answer as playing.
                If txt.ToString() <> "DummyAmp" Then
                    sWindowTitle = sTest
                    If ThisAmpIsPlaying(hWnd) Then
                        ipWinamp = hWnd
                        bXMPlay = False
                        Return 0
                    End If
                End If
            Else
                ' Empty window title
                sWindowTitle = ""
                If ThisAmpIsPlaying(hWnd) Then
                    ipWinamp = hWnd
                    bXMPlay = False
                    Return 0
                End If
            End If
        ElseIf ret = "XMPLAY-MAIN" Then
            sWindowTitle = ""
            If ThisAmpIsPlaying(hWnd) Then
                ipWinamp = hWnd
                bXMPlay = True
                Return 0
            End If
        End If
        Return (-1)
    End Function

    ' Find Winamp Window
    Private Function GetWinamphWnd() As IntPtr
        ' Cleared first so that, when no playing window is found, the caller sees IntPtr.Zero
        ' rather than a handle left from an earlier search.
        ipWinamp = IntPtr.Zero
        EnumWindows(AddressOf EnumerateWindows, 0)
        Return ipWinamp
    End Function

    ' Check if this player is playing
    Private Function ThisAmpIsPlaying(ByVal hWnd As IntPtr) As Boolean
        Dim i As Integer
        ' Any positive reply to IPC_ISPLAYING counts as playing.
        i = SendMessage(hWnd, WM_USER, 0, IPC_ISPLAYING).ToInt32()
        Return i > 0
    End Function

    ' Set Winamp position
    Public Sub SetPosition(ByVal imSec As Integer, ByVal TimeRatio As Double)
        Dim C As New clsInfo
        Dim hwnd As IntPtr = GetWinamphWnd()
        If IsNullPtr(hwnd) = False Then

            If Opt.bWinampTimePlayer Then
                imSec = CType(imSec * TimeRatio, Integer)
            End If
            imSec = imSec + Opt.lOffset
            If imSec < 0 Then imSec = 0
            SendMessage(hwnd, WM_USER, imSec, IPC_JUMPTOTIME)
        End If
    End Sub

    ' Get current track position
    Public Function GetCurrentPosition(ByVal TimeRatio As Double) As Integer
        Dim C As New clsInfo
        Dim hwnd As IntPtr = GetWinamphWnd()

        If IsNullPtr(hwnd) = False Then
            Dim I As Integer
            Dim IP As IntPtr

            IP = SendMessage(hwnd, WM_USER, 0, IPC_GETOUTPUTTIME)
            If IsNullPtr(IP) Then
                I = 0
            Else
                I = IP.ToInt32()
            End If

            If Opt.bWinampTimePlayer Then
                I = CType(I / TimeRatio, Integer)
            End If

            I = I - Opt.lOffset
            If I < 0 Then I = 0
            Return I
        End If

    End Function

    ' Get current track position ratio
    Public Function GetCurrentPositionRate(ByVal TimeRatio As Double) As Single

        Dim C As New clsInfo
        Dim hwnd As IntPtr = GetWinamphWnd()
        If IsNullPtr(hwnd) = False Then

            Dim Cur As Integer
            Dim Len As Integer
            Dim IP As IntPtr

            ' Get current time
            IP = SendMessage(hwnd, WM_USER, 0, IPC_GETOUTPUTTIME)
            If IsNullPtr(IP) Then
                Cur = 0
            Else
                Cur = IP.ToInt32()
            End If

            If Opt.bWinampTimePlayer Then
                Cur = CType(Cur / TimeRatio, Integer)
            End If

            Cur = Cur - Opt.lOffset
            If Cur < 0 Then Cur = 0

            ' Get length
            IP = SendMessage(hwnd, WM_USER, 1, IPC_GETOUTPUTTIME)
            If IsNullPtr(IP) Then
                Len = 0
            Else
                Len = IP.ToInt32() * 1000
            End If


            ' Safe divide
            If (Len - iWheeledTime) > 0 Then
                If iWheeledTime > 0 Then
                    Return CType(Cur - iWheeledTime, Single) / CType(Len - iWheeledTime, Single)
                Else
                    Return CType(Cur, Single) / CType(Len, Single)
                End If
            End If
        End If

        Return 0
    End Function

    ' Get currently playing file
    Public Function GetPlayingFileName() As clsInfo
        Dim C As New clsInfo

        ' Find Winamp window
        Dim ipWinamphWnd As IntPtr = GetWinamphWnd()

        'Track number for cue file
        Dim sPlayingTrack As String = ""
        ' Cleared on every call so a cue track number from a previous track is not reused at the
        ' end of this method.
        Opt.bNDCNTcuetrack = False

        ' Find the current playlist item to get filename
        If IsNullPtr(ipWinamphWnd) = False Then
            ' Get the offset number for the current song
            Dim iPlaylistPosition As Integer = SendMessage(ipWinamphWnd, WM_USER, 0, IPC_GETLISTPOS).ToInt32()

            ' Get the path/filename for the current song
            Dim ipPtr As IntPtr = SendMessage(ipWinamphWnd, WM_USER, iPlaylistPosition, IPC_GETPLAYLISTFILE)

            If IsNullPtr(ipPtr) = False Then
                ' Get process ID based on window handle obtained
                Dim ipProcessID As IntPtr
                ' The playlist pointer is valid only inside the player's process, so its process
                ' ID is needed to open it for reading.
                GetWindowThreadProcessId(ipWinamphWnd, ipProcessID)

                If IsNullPtr(ipProcessID) = False Then
                    ' Read winamp playlist
                    ' Get process handle based on processID obtained
                    Dim ipProcessHandle As IntPtr
                    ipProcessHandle = OpenProcess(PROCESS_VM_READ, False, ipProcessID)
                    If IsNullPtr(ipProcessHandle) = False Then
                        ' 1001 bytes are read in one call; the string ends at the first NUL in
                        ' that block.
                        Dim sBuffer(1000) As Byte
                        Dim iBytesRead As Integer

                        If ReadProcessMemory(ipProcessHandle, ipPtr, sBuffer, sBuffer.Length, iBytesRead) Then
                            ' Convert the byte array to a string and strip everything
                            ' after the first null value encountered in the array
                            Dim sFilePath As String = System.Text.Encoding.Default.GetString(sBuffer)
                            sFilePath = Left(sFilePath, InStr(sFilePath, Chr(0)) - 1)

                            '.cue,0,112 エラー回避
                            If sFilePath.Contains(".cue,") Then
                                ' Keeps the text after ".cue,". For "a.cue,3.x", InStr gives 2 and
                                ' Right(9 - 2 - 4) is "3.x". The part before the next dot, "3", is
                                ' numeric, so it becomes the cue track, and the path is cut back
                                ' to "a.cue".
                                Dim sTmp As String = Right(sFilePath, Len(sFilePath) - InStr(sFilePath, ".cue,") - 4)
                                If sTmp.Contains(".") Then
                                    sTmp = sTmp.Substring(0, InStr(sTmp, ".") - 1)
                                    If IsNumeric(sTmp) Then
                                        sPlayingTrack = Trim(sTmp)
                                        Opt.bNDCNTcuetrack = True
                                    End If
                                End If
                                sFilePath = sFilePath.Substring(0, InStr(sFilePath, ".cue,") - 1) & ".cue"
                            End If

                            ' Stream
                            If (Left(sFilePath, 7) = "http://") Then
                                ' IT'S SHOUTcast STREAM
                                C.sFilePath = sFilePath
                                C.bShoutCast = True
                            Else
                                ' The length check protects Substring(0, 6); CD audio entries keep
                                ' their pseudo path, set bCDDA and skip the file-existence tests.
                                If sFilePath.Length > 5 Then
                                    If sFilePath.Substring(0, 6) = "cda://" OrElse sFilePath.Substring(0, 6) = "cda:\\" Then
                                        C.sFilePath = sFilePath
                                        C.bCDDA = True
                                        GoTo Fin
                                    End If
                                End If

                                ' The same bytes are tried first as the system default code page
                                ' and then as UTF-8; a path is stored only if one of the decodings
                                ' names an existing file.
                                If File.Exists(sFilePath) Then
                                    'File string (in UTF8) maybe is mojibake(when playing the 2-byte characters file name such as Japanese file) at sBuffer reading
                                    'When this case, sFilePath string don't have Chr(0) on its end.
                                    C.sFilePath = sFilePath
                                Else
                                    'sBuffer is UTF8
                                    sFilePath = System.Text.Encoding.UTF8.GetString(sBuffer)
                                    sFilePath = Left(sFilePath, InStr(sFilePath, Chr(0)) - 1)
                                    If File.Exists(sFilePath) Then
                                        C.sFilePath = sFilePath
                                    End If
                                End If
                            End If
Fin:
                        End If
                        ' The process handle is closed on every path that opened it, including the
                        ' CD audio jump to Fin.
                        CloseHandle(ipProcessHandle)
                    End If
                End If
            End If

            'QCD's info
            If Opt.bNDCNTQCD AndAlso FormQCD.IsQCD() AndAlso Not C.sFilePath.EndsWith(".cda") Then
                FormQCD.GetInformations()
                If C.bShoutCast Then
                    Dim sTmp As String = FormQCD.Title
                    DevideTitleArtist(sTmp, C)
                Else
                    C.sTitle = FormQCD.Title
                    C.sArtist = FormQCD.Artist
                    C.sAlbum = FormQCD.Album
                    C.sTrack = FormQCD.TrackNumber
                End If
            ElseIf Opt.bNDCNTamp Or Opt.bNDCNTfb2k Or Opt.bNDCNTAIMP Then
                'Winamp or foobar2000 aimp
                If Opt.bfb2kAutoCheck Then
                    If IsAIMP() Then
                        Opt.bNDCNTfb2k = False
                        Opt.bNDCNTamp = False
                        Opt.bNDCNTAIMP = True
                    ElseIf Isfb2k() Then
                        Opt.bNDCNTfb2k = True
                        Opt.bNDCNTamp = False
                        Opt.bNDCNTAIMP = False
                    Else
                        Opt.bNDCNTfb2k = False
                        Opt.bNDCNTamp = True
                        Opt.bNDCNTAIMP = False
                    End If
                End If

                ' The playlist title is read from player memory just like the path; Winamp mode
                ' decodes it with the default code page, foobar2000 mode with UTF-8.
                If Opt.bNDCNTamp Or Opt.bNDCNTfb2k Then
                    'OK in Japanese file is mojibake, when song is other encode's file played by Winamp with foobar2000 plugin input_winamp
                    ipPtr = SendMessage(ipWinamphWnd, WM_USER, iPlaylistPosition, IPC_GETPLAYLISTTITLE)
                    If IsNullPtr(ipPtr) = False Then
                        Dim ipProcessID As IntPtr
                        GetWindowThreadProcessId(ipWinamphWnd, ipProcessID)

                        If IsNullPtr(ipProcessID) = False Then
                            Dim ipProcessHandle As IntPtr
                            ipProcessHandle = OpenProcess(PROCESS_VM_READ, False, ipProcessID)
                            If IsNullPtr(ipProcessHandle) = False Then
                                Dim sBuffer(1000) As Byte
                                Dim i As Integer = 0
                                Dim iBytesRead As Integer

                                'Reset Array
                                Do While i <= 1000
                                    sBuffer(i) = CByte(0)
                                    i = i + 1
                                Loop

                                If ReadProcessMemory(ipProcessHandle, ipPtr, sBuffer, sBuffer.Length, iBytesRead) Then
                                    Dim sTitle As String
                                    If Opt.bNDCNTamp Then
                                        sTitle = System.Text.Encoding.Default.GetString(sBuffer)
                                    Else
                                        sTitle = System.Text.Encoding.UTF8.GetString(sBuffer)
                                    End If
                                    sTitle = Left(sTitle, InStr(sTitle, Chr(0)) - 1)
                                    DevideTitleArtist(sTitle, C)

                                    ' After the title is split, GetInfo5 lets data read from the
                                    ' file itself fill C when the path exists.
                                    C = GetInfo5(C)
                                End If
                                CloseHandle(ipProcessHandle)
                            End If
                        End If
                    End If
                ElseIf Opt.bNDCNTAIMP Then
                    Dim sWT As String = Me.sWindowTitle
                    ' Strips a leading "*** n." and a trailing " - Winamp" from the window title;
                    ' "*** 3. A - B - Winamp" becomes "A - B".
                    Dim sTmp As String = Regex.Replace(sWT, "^\*\*\* \d*\.", "")
                    sTmp = Regex.Replace(sTmp, " - Winamp$", "")
                    sTmp = Trim(sTmp)
                    DevideTitleArtist(sTmp, C)

                    C = GetInfo5(C)
                End If
            End If
        End If

        ' A track number parsed from a cue entry overrides whatever sTrack the title sources set.
        If Opt.bNDCNTcuetrack Then
            C.sTrack = sPlayingTrack
        End If

        Return C

    End Function

    Private Function IsNullPtr(ByVal ptr As IntPtr) As Boolean
        Return ptr.Equals(IntPtr.Zero)
    End Function

    ''' <summary>
    ''' Same splitting rules as in the MediaMonkey reader. A bracketed stream title such as "ケレア -
    ''' Blue Impact 『X』" keeps only the part before " - " as artist, so it becomes "ケレア - X" before
    ''' the final split.
    ''' </summary>
    Private Sub DevideTitleArtist(ByVal sInput As String, ByRef C As clsInfo)
        C.sTitle = ""
        C.sArtist = ""

        'Shoutcast & Winamp
        If C.bShoutCast Then
            If Regex.IsMatch(sInput, ".*『.*』.*", RegexOptions.IgnoreCase) Then
                Dim s1() As String
                Dim s2() As String
                s1 = Split(sInput, "『", 2)
                s2 = Split(s1(1), "』", 2)
                If InStr(s1(0), " - ") > 0 Then
                    'ケレア - Blue Impact
                    '受付 - 菊月
                    Dim sTmp() As String
                    sTmp = Split(s1(0), " - ", 2)
                    s1(0) = sTmp(0)
                End If
                sInput = Trim(s1(0)) & " - " & Trim(s2(0))
            ElseIf Regex.IsMatch(sInput, " : #\d") Then
                'Station : #xxx 雰囲気
                Dim i As Integer
                Dim s() As String

                i = InStr(sInput, ": ")
                sInput = Right(sInput, sInput.Length - i - 1)
                s = Split(sInput, " ", 2)
                If UBound(s) > 0 Then
                    sInput = Trim(s(1))
                End If

            End If
        End If

        'Winamp internet radio
        'Bump ： What　Is Love 
        'Bump : What Is Love
        'Artist - Title
        If InStr(sInput, " - ") > 0 Then
            Dim s() As String
            
                s = Split(sInput, " - ", 2)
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

    ''' <summary>
    ''' Removes a trailing "/" plus three numeric characters: "x.cue/012" becomes "x.cue". Strings
    ''' of four characters or fewer, or other endings, come back unchanged.
    ''' </summary>
    Private Function RemoveCueTrack(ByVal S As String) As String
        If S.Length > 4 Then
            Dim sRight As String = Right(S, 4)
            If Left(sRight, 1) = "/" Then
                sRight = Right(S, 3)
                If IsNumeric(sRight) Then
                    Return Left(S, S.Length - 4)
                End If
            End If
        End If
        Return S

    End Function

    ''' <summary>
    ''' Returns C unchanged when the cleaned path is not an existing file; otherwise
    ''' FormMain.GetInfoTotal receives the path and C to fill.
    ''' </summary>
    Private Function GetInfo5(ByVal C As clsInfo) As clsInfo
        Dim sFolder As String = ""

        C.sFilePath = RemoveCueTrack(C.sFilePath)

        If File.Exists(C.sFilePath) = False Then
            Return C
        End If

        FormMain.GetInfoTotal(C.sFilePath, C, False, True)
        Return C

    End Function

    ''' <summary>
    ''' Collects the leading run of digits after trimming: "12abc" gives "12", and "a12" gives "".
    ''' </summary>
    Private Function GetTrackNumber(ByVal S As String) As String
        S = Trim(S)
        If S = "" Then
            Return ""
        Else
            Dim sRtn As String = ""
            Dim s1 As String
            For Each s1 In S
                If IsNumeric(s1) Then
                    sRtn = sRtn + s1
                Else
                    Exit For
                End If
            Next

            Return sRtn
        End If

    End Function

    ''' <summary>
    ''' Works out the factor between track time and the player's time from the audio rate. sptime is
    ''' the frame length in ms: 1152 / 44100 * 1000 = 26.12. Rounded to 26, it gives 26 / 26.12 =
    ''' 0.9953125, which is also the default. At 48000 Hz the frame is exactly 24 ms, so the ratio
    ''' is 1.
    ''' </summary>
    Public Function GetSongTimeRatio(ByVal sFileName As String) As Double
        Dim timeRatio As Double = 0.9953125

        If mod_mp3infp.mp3p_Load(FormMain.Handle, sFileName) <> -1 Then

            Try
                Dim mode As Integer = 44100
                Dim bitrateFreqency As Integer = 1152
                Dim wTemp As String
                Dim wMPType As Integer = (mod_mp3infp.mp3p_GetType())

                ' Only types 1, 2 and 5 read the rate from the AFMT text; type 5 uses 1000 instead
                ' of 1152 samples. Other types keep 44100 and 1152, which yield the default ratio.
                If wMPType = 1 Or wMPType = 2 Or _
                    wMPType = 5 Then

                    If wMPType = 5 Then
                        bitrateFreqency = 1000
                    Else
                        bitrateFreqency = 1152
                    End If

                    wTemp = ""
                    If mod_mp3infp.mp3p_GetValue("AFMT", wTemp) = True Then
                        Dim remark As String() = Split(wTemp, " ")
                        For Each wTemp In remark
                            ' The first space-separated token ending in "Hz" is taken as the rate
                            ' once those two letters are removed.
                            If Right(wTemp, 2) = "Hz" Then
                                mode = CInt(Left(wTemp, wTemp.Length - 2))
                                Exit For
                            End If
                        Next
                    End If
                End If

                '1sample = 1msecがタイムラインずれの原因になる
                '数値を切り捨てて実数姓を疑う演算のある
                'レートをWinampの時刻変換乗数にする
                Dim sptime As Double = bitrateFreqency / mode * 1000
                Dim spTimeInt As Integer = CInt(sptime)
                timeRatio = CType(spTimeInt / sptime, String)
                ' The ratio goes through a string and is cut to at most 9 characters, so it keeps
                ' at most seven decimals.
                If timeRatio.ToString.Length > 9 Then timeRatio = Left(timeRatio.ToString, 9)
            Catch ex As Exception

            End Try

        End If

        Return (timeRatio)

    End Function

#Region "Check Version"
    Private Function Isfb2k() As Boolean
        Dim ipWinamp As IntPtr
        Dim ipWinamp8 As IntPtr
        ipWinamp = FindWindow(Opt.sfb2kClassName, Nothing)
        ipWinamp8 = FindWindow(Opt.sfb2kClassName8, Nothing)

        ' True only when windows of both configured class names exist, or when the last
        ' enumeration matched an XMPlay window.
        Return (Not (IsNullPtr(ipWinamp) Or IsNullPtr(ipWinamp8)) Or bXMPlay)
    End Function

    Private Function IsAIMP() As Boolean
        Dim ipAIMP As IntPtr
        ipAIMP = FindWindow("TAIMP2Main", Nothing)
        Return IsNullPtr(ipAIMP) = False
    End Function

#End Region

    ''' <summary>
    ''' Same process-name test as in the MediaMonkey reader.
    ''' </summary>
    Public Function IsMediaMonkey() As Boolean
        Dim ProcessAry() As Process = Process.GetProcessesByName("MediaMonkey")
        Return (ProcessAry.Length > 0)
    End Function

End Class
#End Region
