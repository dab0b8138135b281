' Stand-in for user32.dll (Windows only): the window functions the programs declare to find and
' query the windows of running players. No Windows program runs on this machine, so the only
' top-level windows there can be are the stand-in Winamp (WinampWindow.vb), which exists while the
' file named by WINAMP_STANDIN_FILE exists, and the stand-in players' windows that FindWindow finds. Every other window is absent, and each function
' answers as Windows does for a missing window: FindWindow gives NULL, EnumWindows calls back for
' none of them, and the queries on an invalid handle give 0 and empty text.

' Callback of EnumWindows: return 0 to stop the enumeration.
Public Delegate Function EnumWindowsProc(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Integer

Public Module modUser32

    ' The top-level windows, front to back.
    Private Function TopWindows() As List(Of IntPtr)
        Dim l As New List(Of IntPtr)
        If WinampWindow.Exists() Then l.Add(WinampWindow.Handle)
        Return l
    End Function

    Private Function IsWindow(ByVal hWnd As IntPtr) As Boolean
        Return hWnd <> IntPtr.Zero AndAlso TopWindows().Contains(hWnd)
    End Function

    ' Nothing as a name matches any window; names are compared as Windows does (class without
    ' regard to case, title exactly).
    Public Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
        Dim hp As IntPtr = PlayerWindow(lpClassName, lpWindowName)
        If hp <> IntPtr.Zero Then Return hp
        For Each h As IntPtr In TopWindows()
            If (lpClassName Is Nothing OrElse String.Equals(WinampWindow.ClassName, lpClassName, StringComparison.OrdinalIgnoreCase)) _
                AndAlso (lpWindowName Is Nothing OrElse WinampWindow.Title() = lpWindowName) Then Return h
        Next
        Return IntPtr.Zero
    End Function

    ' A stand-in player of stubs/DdePlayer announces its window in <TEMP>/stub-windows/<class>:
    ' line 1 its process id (the handle), line 2 its title. It exists while that process runs.
    Private Function PlayerWindow(ByVal sClass As String, ByVal sTitle As String) As IntPtr
        If sClass Is Nothing Then Return IntPtr.Zero
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "stub-windows", sClass)
        If Not File.Exists(sFile) Then Return IntPtr.Zero
        Dim a() As String = File.ReadAllLines(sFile)
        Try
            If Process.GetProcessById(CInt(a(0))).HasExited Then Return IntPtr.Zero
        Catch ex As ArgumentException
            Return IntPtr.Zero
        End Try
        If sTitle IsNot Nothing AndAlso a(1) <> sTitle Then Return IntPtr.Zero
        Return New IntPtr(CInt(a(0)))
    End Function

    Public Function EnumWindows(ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As Integer) As Integer
        For Each h As IntPtr In TopWindows()
            If lpEnumFunc(h, lParam) = 0 Then Return 0
        Next
        Return 1
    End Function

    Public Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
        If Not IsWindow(hwnd) Then Return IntPtr.Zero
        Return WinampWindow.Message(wMsg, wParam, lParam)
    End Function

    Public Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As IntPtr
        Return SendMessage(hwnd, wMsg, wParam, lParam.ToInt32())
    End Function

    ' A window handle as wParam (FormJetAudio passes its own).
    Public Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As Integer) As IntPtr
        Return SendMessage(hwnd, wMsg, wParam.ToInt32(), lParam)
    End Function

    ' Copies at most nMaxCount - 1 characters and returns how many were copied.
    Private Function CopyText(ByVal s As String, ByVal sb As StringBuilder, ByVal nMaxCount As Integer) As Integer
        sb.Length = 0
        If nMaxCount <= 0 Then Return 0
        If s.Length > nMaxCount - 1 Then s = s.Substring(0, nMaxCount - 1)
        sb.Append(s)
        Return s.Length
    End Function

    Public Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
        If Not IsWindow(hWnd) Then Return CopyText("", lpString, nMaxCount)
        Return CopyText(WinampWindow.Title(), lpString, nMaxCount)
    End Function

    ' GetClassNameA, under the name the callers declare it with (Alias "GetClassNameA").
    Public Function xGetClassName(ByVal hwnd As IntPtr, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer) As Integer
        If Not IsWindow(hwnd) Then Return CopyText("", lpClassName, nMaxCount)
        Return CopyText(WinampWindow.ClassName, lpClassName, nMaxCount)
    End Function

    ' Returns the id of the thread that made the window, and the process id in lpdwProcessId;
    ' both are 0 for an invalid handle.
    Public Function GetWindowThreadProcessId(ByVal hwnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
        If Not IsWindow(hwnd) Then
            lpdwProcessId = 0
            Return 0
        End If
        lpdwProcessId = Process.GetCurrentProcess().Id
        Return WinampWindow.ThreadId
    End Function

    Public Function GetWindowThreadProcessId(ByVal hwnd As IntPtr, ByRef lpdwProcessId As IntPtr) As IntPtr
        Dim iPid As Integer
        Dim iTid As Integer = GetWindowThreadProcessId(hwnd, iPid)
        lpdwProcessId = New IntPtr(iPid)
        Return New IntPtr(iTid)
    End Function

End Module
