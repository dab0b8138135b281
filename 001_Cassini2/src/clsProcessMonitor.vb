' Finds certain running programs and records their process IDs and executable paths in the shared
' Opt settings. GetProcessInformation calls the Win32 EnumWindows with EnumerateWindows as the
' callback, which matches each top-level window by class name or title suffix. It then asks cLlt
' for a further path and files it under one of two Opt fields. EndProcessInformation disconnects
' cLlt and sets it to Nothing, so it must be the last call on an instance.
Imports System.Runtime.InteropServices

Public Class clsProcessMonitor
    ''' <summary>
    ''' Signature must match what EnumWindows expects of its callback: a window handle plus the
    ''' caller's lParam, returning nonzero to continue.
    ''' </summary>
    Private Delegate Function EnumerateWindowsCallback(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' Zero means "not found yet in this instance". Once a PID is set, later windows of that kind
    ''' are skipped, so the first matching window wins.
    ''' </summary>
    Private iXMPlayPID As Integer = 0
    Private iFittlePID As Integer = 0
    Private iAIMP2PID As Integer = 0
    Private iH2k6PID As Integer = 0

    Private cLlt As New clsGetLilith

    ''' <summary>
    ''' The window's class name is written into a 256-character buffer; the returned length is
    ''' ignored and the buffer text is used as is.
    ''' </summary>
    Function GetClassName(ByVal hwnd As IntPtr) As String
        Dim sb As New System.Text.StringBuilder(256)

        Dim lReturn As Integer = xGetClassName(hwnd, sb, sb.Capacity + 1)

        GetClassName = sb.ToString
    End Function
    ''' <summary>
    ''' Runs once per top-level window. The ElseIf chain tests each window against only the first
    ''' kind whose PID is still zero and whose test passes.
    ''' </summary>
    Function EnumerateWindows(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Integer
        Dim sb As New Text.StringBuilder(4096)

        Dim sClassName As String = GetClassName(hWnd)

        If iXMPlayPID = 0 AndAlso sClassName = "XMPLAY-MAIN" Then
            ' GetWindowThreadProcessId stores the ID of the process that owns the window into the
            ' PID field.
            Dim lResult As Integer = GetWindowThreadProcessId(hWnd, iXMPlayPID)
            ' Opt is written only when the PID differs from the stored one, so a process that is
            ' already known is not queried again.
            If iXMPlayPID <> Opt.iXMPlayPID Then
                Opt.iXMPlayPID = iXMPlayPID
                Try
                    Dim p As Process = Process.GetProcessById(iXMPlayPID)
                    ' MainModule can throw, for example when the process has exited or access is
                    ' denied. The empty Catch then leaves the old path next to the new PID.
                    Opt.sXMPlayPath = p.MainModule.FileName
                Catch ex As Exception

                End Try
            End If
        ElseIf iFittlePID = 0 AndAlso sClassName = "Fittle" Then
            Dim lResult As Integer = GetWindowThreadProcessId(hWnd, iFittlePID)
            If iFittlePID <> Opt.iFittlePID Then
                Opt.iFittlePID = iFittlePID
                Try
                    Dim p As Process = Process.GetProcessById(iFittlePID)
                    Opt.sFittlePath = p.MainModule.FileName
                Catch ex As Exception

                End Try
            End If

        ElseIf iAIMP2PID = 0 AndAlso sClassName = "TAIMP2Main" Then
            Dim lResult As Integer = GetWindowThreadProcessId(hWnd, iAIMP2PID)
            If iAIMP2PID <> Opt.iAIMP2PID Then
                Opt.iAIMP2PID = iAIMP2PID

                Try
                    Dim p As Process = Process.GetProcessById(iAIMP2PID)
                    Opt.sAIMP2Path = p.MainModule.FileName
                Catch ex As Exception

                End Try
            End If

        ElseIf iH2k6PID = 0 AndAlso GetWindowText(hWnd, sb, 4096) <> 0 Then
            Dim sWintt As String = sb.ToString
            If sWintt.EndsWith("H2k6") Then
                Dim lResult As Integer = GetWindowThreadProcessId(hWnd, iH2k6PID)
                If iH2k6PID <> Opt.iH2k6PID Then
                    Opt.iH2k6PID = iH2k6PID
                    Try
                        Dim p As Process = Process.GetProcessById(iH2k6PID)
                        Opt.sH2k6Path = p.MainModule.FileName
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
        ' A nonzero return tells EnumWindows to keep going, so every top-level window is visited.
        Return -1
    End Function

    Friend Sub GetProcessInformation()
        EnumWindows(AddressOf EnumerateWindows, 0)

        Dim sPath As String = cLlt.GetLilithPath()
        ' A VB string comparison treats Nothing as "", so this is False for both Nothing and an
        ' empty path.
        If sPath > "" Then
            ' Case-insensitive and anchored at the end, with "." matching any character. A path
            ' ending "ULilith.exe" goes to suLilithPath; any other non-empty path goes to
            ' sLilithPath.
            If System.Text.RegularExpressions.Regex.IsMatch(sPath, "ulilith.exe$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Opt.suLilithPath = sPath
            Else
                Opt.sLilithPath = sPath
            End If
        End If
    End Sub
    Friend Sub EndProcessInformation()
        cLlt.DisConnectLilith()
        ' After this, GetProcessInformation would dereference Nothing, so the instance is done.
        cLlt = Nothing
    End Sub
End Class
