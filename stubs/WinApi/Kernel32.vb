' Stand-in for kernel32.dll (Windows only): the profile (INI file) functions, the process memory
' functions and the library loader that the programs declare.
' - GetPrivateProfileString / WritePrivateProfileString really read and write the INI file the
'   way Windows does: [section] lines and key=value lines, names matched without regard to case,
'   blanks around names and values dropped, one pair of surrounding quotes dropped from a value.
'   The files are kept in Shift-JIS (code page 932), the ANSI code page of a Japanese Windows.
' - OpenProcess / ReadProcessMemory / CloseHandle: no Windows program runs here, so a process can
'   be opened only when it exists, and memory can be read only where a stand-in window of this
'   library (the stand-in Winamp, WinampWindow.vb) keeps its text; elsewhere the read fails.
' - LoadLibrary / GetProcAddress: a Windows DLL cannot be loaded on this system, so LoadLibrary
'   fails as Windows does for a file it cannot load (NULL), and GetProcAddress finds nothing in
'   a module that was not loaded (NULL).
Public Module modKernel32

    Private ReadOnly encIni As Encoding = Encoding.GetEncoding(932)

    ' Reads the lines of an INI file; an absent file has none.
    Private Function ReadIniLines(ByVal lpFileName As String) As List(Of String)
        If lpFileName Is Nothing OrElse Not File.Exists(lpFileName) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(lpFileName, encIni))
    End Function

    ' The section name of a "[name]" line, or Nothing when the line is not a section line.
    Private Function SectionOf(ByVal sLine As String) As String
        Dim s As String = sLine.Trim()
        If Not s.StartsWith("[") Then Return Nothing
        Dim i As Integer = s.IndexOf("]"c)
        If i < 0 Then i = s.Length
        Return s.Substring(1, i - 1).Trim()
    End Function

    ' The key name of a "key=value" line, or Nothing when the line holds no "=".
    Private Function KeyOf(ByVal sLine As String) As String
        Dim i As Integer = sLine.IndexOf("="c)
        If i < 0 Then Return Nothing
        Return sLine.Substring(0, i).Trim()
    End Function

    ' Index of the line holding key lpKeyName in section lpAppName (-1 when absent), and in
    ' iSection / iLast the section's line and its last non-blank line (-1 when no such section).
    Private Function FindKey(ByVal lines As List(Of String), ByVal lpAppName As String, ByVal lpKeyName As String, _
                             ByRef iSection As Integer, ByRef iLast As Integer) As Integer
        Dim bIn As Boolean = False
        Dim iFound As Integer = -1
        iSection = -1
        iLast = -1
        For i As Integer = 0 To lines.Count - 1
            Dim sSec As String = SectionOf(lines(i))
            If sSec IsNot Nothing Then
                If bIn Then Exit For
                bIn = String.Equals(sSec, lpAppName.Trim(), StringComparison.OrdinalIgnoreCase)
                If bIn Then
                    iSection = i
                    iLast = i
                End If
            ElseIf bIn Then
                If lines(i).Trim() <> "" Then iLast = i
                If iFound < 0 AndAlso String.Equals(KeyOf(lines(i)), lpKeyName.Trim(), StringComparison.OrdinalIgnoreCase) Then iFound = i
            End If
        Next
        Return iFound
    End Function

    Public Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, _
            ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, _
            ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        ' Windows drops trailing blanks of the default.
        Dim sValue As String = If(lpDefault, "").TrimEnd()
        Dim lines As List(Of String) = ReadIniLines(lpFileName)
        Dim iSection, iLast As Integer
        Dim iKey As Integer = FindKey(lines, lpAppName, lpKeyName, iSection, iLast)
        If iKey >= 0 Then
            Dim s As String = lines(iKey)
            sValue = s.Substring(s.IndexOf("="c) + 1).Trim()
            If sValue.Length >= 2 AndAlso (sValue(0) = """"c OrElse sValue(0) = "'"c) AndAlso sValue(sValue.Length - 1) = sValue(0) Then
                sValue = sValue.Substring(1, sValue.Length - 2)
            End If
        End If
        ' The buffer holds nSize characters with the terminating null.
        If nSize <= 0 Then Return 0
        If sValue.Length > nSize - 1 Then sValue = sValue.Substring(0, nSize - 1)
        lpReturnedString.Length = 0
        lpReturnedString.Append(sValue)
        Return sValue.Length
    End Function

    Public Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, _
            ByVal lpString As String, ByVal lpFileName As String) As Integer
        Try
            Dim lines As List(Of String) = ReadIniLines(lpFileName)
            Dim iSection, iLast As Integer
            Dim iKey As Integer = FindKey(lines, lpAppName, lpKeyName, iSection, iLast)
            Dim sLine As String = lpKeyName & "=" & lpString
            If iKey >= 0 Then
                lines(iKey) = sLine
            ElseIf iSection >= 0 Then
                lines.Insert(iLast + 1, sLine)
            Else
                lines.Add("[" & lpAppName & "]")
                lines.Add(sLine)
            End If
            File.WriteAllText(lpFileName, String.Join(vbCrLf, lines.ToArray()) & vbCrLf, encIni)
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ' Process handles handed out by OpenProcess, with the process id each one opens.
    Private ReadOnly dProcessHandles As New Dictionary(Of Long, Integer)
    Private lNextHandle As Long = &H100

    Public Function OpenProcess(ByVal dwDesiredAccess As Integer, ByVal bIneritHandle As Boolean, ByVal dwProcessId As IntPtr) As IntPtr
        Dim iPid As Integer = dwProcessId.ToInt32()
        If iPid = 0 Then Return IntPtr.Zero
        Try
            Process.GetProcessById(iPid).Dispose()
        Catch ex As ArgumentException
            Return IntPtr.Zero
        End Try
        SyncLock dProcessHandles
            lNextHandle += 4
            dProcessHandles.Add(lNextHandle, iPid)
            Return New IntPtr(lNextHandle)
        End SyncLock
    End Function

    Public Function ReadProcessMemory(ByVal hProcess As IntPtr, ByVal lpBase As IntPtr, ByVal lpBuffer() As Byte, _
            ByVal nSize As Integer, ByRef lpNumberOfBytesWritten As Integer) As Boolean
        lpNumberOfBytesWritten = 0
        Dim iPid As Integer
        SyncLock dProcessHandles
            If Not dProcessHandles.TryGetValue(hProcess.ToInt64(), iPid) Then Return False
        End SyncLock
        ' Only this process's memory that a stand-in window hands out can be read.
        If iPid <> Process.GetCurrentProcess().Id OrElse Not WinampWindow.OwnsMemory(lpBase, nSize) Then Return False
        Runtime.InteropServices.Marshal.Copy(lpBase, lpBuffer, 0, nSize)
        lpNumberOfBytesWritten = nSize
        Return True
    End Function

    Public Function CloseHandle(ByVal hObject As IntPtr) As Boolean
        SyncLock dProcessHandles
            Return dProcessHandles.Remove(hObject.ToInt64())
        End SyncLock
    End Function

    Public Function LoadLibrary(ByVal lpLibFileName As String) As IntPtr
        Return IntPtr.Zero
    End Function

    Public Function GetProcAddress(ByVal hModule As IntPtr, ByVal lpProcName As String) As IntPtr
        Return IntPtr.Zero
    End Function

End Module
