' Stand-in for a running Winamp's main window (Windows only), seen through the user32 and
' kernel32 stand-ins: class "Winamp v1.x", title "N. Artist - Title - Winamp", and the WM_USER
' queries (IPC_*) and the stop command that the players' readers send. The window exists while
' the settings file named by the environment variable WINAMP_STANDIN_FILE exists; it is read
' again whenever it changes. The file (UTF-8) holds "key=value" lines, "#" starts a comment:
'   state=playing                       playing, paused or stopped
'   pos=0                               list position (from 0) of the current track
'   time=0                              milliseconds into the current track
'   entry=/music/a.mp3|Artist - Title|215   path | playlist title | length in seconds; one line
'                                           a track, in list order
' While playing, the position runs on with the clock. The texts that the IPC_GETPLAYLIST* queries
' point to are kept in buffers of this process, as Winamp keeps them in its own, in the system's
' ANSI encoding; ReadProcessMemory reads them from there.
Friend Module WinampWindow

    Friend ReadOnly Handle As New IntPtr(&H2013C)
    Friend Const ClassName As String = "Winamp v1.x"
    Friend ThreadId As Integer

    Private Const WM_USER As Integer = &H400
    Private Const WM_COMMAND As Integer = &H111
    Private Const BufSize As Integer = 4096

    Private ReadOnly oLock As New Object
    Private sLoaded As String = Nothing
    Private dtLoaded As DateTime
    Private iState As Integer          ' IPC_ISPLAYING: 1 playing, 3 paused, 0 stopped
    Private iPos As Integer
    Private lTimeBase As Long
    Private ReadOnly swPlay As New Stopwatch
    Private ReadOnly lEntries As New List(Of String())
    Private ptrFile As IntPtr = IntPtr.Zero
    Private ptrTitle As IntPtr = IntPtr.Zero

    Friend Function Exists() As Boolean
        Dim sPath As String = Environment.GetEnvironmentVariable("WINAMP_STANDIN_FILE")
        If String.IsNullOrEmpty(sPath) OrElse Not File.Exists(sPath) Then Return False
        SyncLock oLock
            Dim dt As DateTime = File.GetLastWriteTimeUtc(sPath)
            If sPath <> sLoaded OrElse dt <> dtLoaded Then
                Load(sPath)
                sLoaded = sPath
                dtLoaded = dt
            End If
        End SyncLock
        Return True
    End Function

    Private Sub Load(ByVal sPath As String)
        iState = 0 : iPos = 0 : lTimeBase = 0
        lEntries.Clear()
        For Each sLine As String In File.ReadAllLines(sPath, Encoding.UTF8)
            If sLine.Trim() = "" OrElse sLine.TrimStart().StartsWith("#") OrElse Not sLine.Contains("=") Then Continue For
            Dim sKey As String = sLine.Substring(0, sLine.IndexOf("="c)).Trim().ToLowerInvariant()
            Dim sValue As String = sLine.Substring(sLine.IndexOf("="c) + 1).Trim()
            Select Case sKey
                Case "state"
                    iState = If(sValue = "playing", 1, If(sValue = "paused", 3, 0))
                Case "pos"
                    iPos = CInt(sValue)
                Case "time"
                    lTimeBase = CLng(sValue)
                Case "entry"
                    Dim s() As String = sValue.Split("|"c)
                    lEntries.Add(New String() {s(0), If(s.Length > 1, s(1), Path.GetFileNameWithoutExtension(s(0))), If(s.Length > 2, s(2), "-1")})
            End Select
        Next
        ThreadId = Threading.Thread.CurrentThread.ManagedThreadId
        swPlay.Reset()
        If iState = 1 Then swPlay.Start()
    End Sub

    ' Length of the current track in seconds, -1 when unknown.
    Private Function CurrentLength() As Integer
        If iPos < 0 OrElse iPos >= lEntries.Count Then Return -1
        Return CInt(lEntries(iPos)(2))
    End Function

    Private Function PositionMs() As Long
        Dim l As Long = lTimeBase + swPlay.ElapsedMilliseconds
        If CurrentLength() >= 0 Then l = Math.Min(l, CurrentLength() * 1000L)
        Return l
    End Function

    Friend Function Title() As String
        SyncLock oLock
            Dim s As String = "Winamp"
            If iPos >= 0 AndAlso iPos < lEntries.Count Then s = (iPos + 1).ToString() & ". " & lEntries(iPos)(1) & " - Winamp"
            If iState = 3 Then s &= " [Paused]"
            If iState = 0 Then s &= " [Stopped]"
            Return s
        End SyncLock
    End Function

    ' Puts the text into the buffer (allocated on first use) and returns the buffer's address.
    Private Function PutText(ByRef ptr As IntPtr, ByVal s As String) As IntPtr
        If ptr = IntPtr.Zero Then ptr = Runtime.InteropServices.Marshal.AllocHGlobal(BufSize)
        Dim b() As Byte = Encoding.Default.GetBytes(s & vbNullChar)
        Runtime.InteropServices.Marshal.Copy(b, 0, ptr, Math.Min(b.Length, BufSize))
        Return ptr
    End Function

    Friend Function OwnsMemory(ByVal lpBase As IntPtr, ByVal nSize As Integer) As Boolean
        For Each p As IntPtr In New IntPtr() {ptrFile, ptrTitle}
            If p <> IntPtr.Zero AndAlso lpBase.ToInt64() >= p.ToInt64() AndAlso lpBase.ToInt64() + nSize <= p.ToInt64() + BufSize Then Return True
        Next
        Return False
    End Function

    Friend Function Message(ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
        SyncLock oLock
            If wMsg = WM_COMMAND AndAlso wParam = 40047 Then
                ' Stop button.
                iState = 0
                swPlay.Reset()
                lTimeBase = 0
                Return IntPtr.Zero
            End If
            If wMsg <> WM_USER Then Return IntPtr.Zero
            Select Case lParam
                Case 104 ' IPC_ISPLAYING
                    Return New IntPtr(iState)
                Case 105 ' IPC_GETOUTPUTTIME: 0 = position in ms, 1 = length in s; -1 when stopped
                    If iState = 0 Then Return New IntPtr(-1)
                    If wParam = 1 Then Return New IntPtr(CurrentLength())
                    Return New IntPtr(CInt(PositionMs()))
                Case 106 ' IPC_JUMPTOTIME: 0 done, 1 past the end, -1 when stopped
                    If iState = 0 Then Return New IntPtr(-1)
                    If CurrentLength() >= 0 AndAlso wParam > CurrentLength() * 1000L Then Return New IntPtr(1)
                    lTimeBase = wParam
                    swPlay.Reset()
                    If iState = 1 Then swPlay.Start()
                    Return IntPtr.Zero
                Case 124 ' IPC_GETLISTLENGTH
                    Return New IntPtr(lEntries.Count)
                Case 125 ' IPC_GETLISTPOS
                    Return New IntPtr(iPos)
                Case 211, 212 ' IPC_GETPLAYLISTFILE, IPC_GETPLAYLISTTITLE of entry wParam
                    If wParam < 0 OrElse wParam >= lEntries.Count Then Return IntPtr.Zero
                    If lParam = 211 Then Return PutText(ptrFile, lEntries(wParam)(0))
                    Return PutText(ptrTitle, lEntries(wParam)(1))
            End Select
            Return IntPtr.Zero
        End SyncLock
    End Function

End Module
