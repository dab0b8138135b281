' Stand-in for shell32.dll's ShellExecute (Windows only): starts the file for real on this
' machine. A .exe runs under Mono; another file or an address goes to the desktop's opener
' (xdg-open, from Debian's xdg-utils).
' Answers as Windows does: above 32 when started, 2 when the file is missing, 31 when nothing
' opens it.
Public Module modShell32

    Public Function ShellExecute(ByVal hwnd As IntPtr, ByVal lpOperation As String, ByVal lpFile As String, _
            ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
        Dim psi As New ProcessStartInfo
        Dim bUrl As Boolean = lpFile Like "*://*"
        If Not bUrl AndAlso Not File.Exists(lpFile) AndAlso Not Directory.Exists(lpFile) Then Return 2
        If Not bUrl AndAlso lpFile.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
            psi.FileName = "mono"
            psi.Arguments = """" & lpFile & """ " & lpParameters
            psi.UseShellExecute = False
        Else
            psi.FileName = "xdg-open"
            psi.Arguments = """" & lpFile & """"
            psi.UseShellExecute = False
        End If
        If lpDirectory > "" AndAlso Directory.Exists(lpDirectory) Then psi.WorkingDirectory = lpDirectory
        Try
            Process.Start(psi)
            Return 42
        Catch
            Return 31
        End Try
    End Function

End Module
