Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' Registers or unregisters COM servers. Self-registering DLLs are handled through their exported
''' entry point, executables through a command-line switch.
''' </summary>
Module modREGSVR
      Private Declare Function CreateThread Lib "kernel32" (ByVal lpThreadAttributes As IntPtr, ByVal dwStackSize As IntPtr, ByVal lpStartAddress As IntPtr, ByVal lpParameter As IntPtr, ByVal dwCreationFlags As IntPtr, ByVal lpThreadId As IntPtr) As IntPtr
      Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As IntPtr, ByVal dwMilliseconds As IntPtr) As IntPtr
      Private Declare Function GetExitCodeThread Lib "kernel32" (ByVal hThread As IntPtr, ByRef lpExitCode As IntPtr) As IntPtr
      Private Declare Sub ExitThread Lib "kernel32" (ByVal dwExitCode As IntPtr)
      Private Declare Function TerminateThread Lib "kernel32" (ByVal hThread As IntPtr, ByVal dwExitCode As IntPtr) As IntPtr
      Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As IntPtr) As IntPtr
      Private Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As IntPtr) As IntPtr
      Private Declare Function CreateProcess Lib "kernel32" Alias "CreateProcessA" (ByVal lpApplicationName As String, ByVal lpCommandLine As String, ByVal lpProcessAttributes As IntPtr, ByVal lpThreadAttributes As IntPtr, ByVal bInheritHandles As IntPtr, ByVal dwCreationFlags As IntPtr, ByVal lpEnvironment As IntPtr, ByVal lpCurrentDriectory As String, ByRef lpStartupInfo As STARTUPINFO, ByRef lpProcessInformation As PROCESS_INFORMATION) As IntPtr

      Private Structure PROCESS_INFORMATION
            Public hProcess As IntPtr
            Public hThread As IntPtr
            Private dwProcessId As Integer
            Private dwThreadId As Integer
        End Structure

      Private Structure STARTUPINFO
            Public cb As Integer
            Private lpReserved As IntPtr
            Private lpDesktop As IntPtr
            Private lpTitle As IntPtr
            Private dwX As Integer
            Private dwY As Integer
            Private dwXSize As Integer
            Private dwYSize As Integer
            Private dwXCountChars As Integer
            Private dwYCountChars As Integer
            Private dwFillAttribute As Integer
            Private dwFlags As Integer
            Private wShowWindow As Short
            Private cbReserved2 As Short
            Private lpReserved2 As IntPtr
            Private hStdInput As IntPtr
            Private hStdOutput As IntPtr
            Private hStdError As IntPtr
        End Structure

 
    ''' <summary>
    ''' Names ending in EXE, in any letter case, are run as server executables; everything else is
    ''' loaded as a DLL. Returns True only when the chosen step reports success.
    ''' </summary>
    Public Function Regsvr32(FileName As String, Optional ByVal Registration As Boolean = True) As Boolean

        Regsvr32 = False
        ' (exe or dll)
        If Right(UCase(FileName), 3) = "EXE" Then
            ' exe
            If fncRegExe(FileName, Registration) Then
                Regsvr32 = True
            Else
                Exit Function
            End If
        Else
            ' dll
            If fncRegSvr32(FileName, "", Registration) Then
                Regsvr32 = True
            Else
                Exit Function
            End If
            Regsvr32 = True
        End If

    End Function

 

    ''' <summary>
    ''' FileName must contain a backslash, or Left receives -1 and throws. The executable's folder
    ''' becomes its working directory. Success means only that the process was created: its exit is
    ''' not awaited and its exit code is not read.
    ''' </summary>
    Private Function fncRegExe(FileName As String, Optional ByVal blnRegister As Boolean = True) As Boolean

        Dim Cmd As String
        Dim PInfo As New PROCESS_INFORMATION
        Dim SInfo As New STARTUPINFO

        '実行するコマンド　レジストリ登録／解除で変更
        If blnRegister = True Then
            Cmd = " /Regserver"
        Else
            Cmd = " /Unregserver"
        End If
        'EXEが存在するディレクトリ取得
        Dim currentDriectory As String = Left(FileName, InStrRev(FileName, "\") - 1)

        'アプリケーションの実行
        SInfo.cb = System.Runtime.InteropServices.Marshal.SizeOf(GetType(STARTUPINFO))
        If CreateProcess(FileName, Cmd, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, currentDriectory, SInfo, PInfo) <> IntPtr.Zero Then
            '成功
            CloseHandle(PInfo.hThread)
            CloseHandle(PInfo.hProcess)
            Return True
        Else
            'エラー
            Return False
        End If

    End Function
    Private Function fncRegSvr32(strFilePath As String, ByVal retErrMsg As String, Optional ByVal blnRegister As Boolean = True) As Boolean
        Dim ret_add As IntPtr
        Dim ret_thd As IntPtr
        Dim ret_lib As IntPtr
        Dim lp As IntPtr
        Dim strFunction As String
        Dim Res As IntPtr
        ' Becomes True only when the registration thread ends within the wait. The entry point's
        ' own return value is not read.
        Dim ff As Boolean

        retErrMsg = "" ' clear error message

        ret_lib = LoadLibrary(strFilePath)
        If blnRegister Then
            strFunction = "DllRegisterServer"
        Else ' unregister
            strFunction = "DllUnregisterServer"
        End If

        ' Ensure that the library contains a DllRegisterServer
        ' procedure entry point before we attempt to call it.
        ' Otherwise if we try to load a library that doesn't
        ' support self registration, then Windows will display
        ' a meaningless message box that says
        ' "The open/save/print operation timed out".

        ret_add = GetProcAddress(ret_lib, strFunction)

        If ret_add <> IntPtr.Zero Then

            ' CreateThread invokes the specified registry function
            ' in its own thread context. This is important, since
            ' certain operations - such as calling DllCanUnloadNow on
            ' OLE2.DLL and DLLs compiled with VC++ 4.x - will not work if
            ' done in the same thread context as the caller.

            ret_thd = CreateThread(IntPtr.Zero, IntPtr.Zero, ret_add, IntPtr.Zero, IntPtr.Zero, lp)

            ' A zero handle means no thread was created, and the result stays False. A wait result
            ' of 0 means the thread has ended.
            If ret_thd <> IntPtr.Zero Then
                ' Wait for no more than 10 seconds for thread to terminate
                ' this terminates if we bomb the stack in the thread

                ff = (WaitForSingleObject(ret_thd, New IntPtr(10000)) = IntPtr.Zero)
                If Not ff Then
                    ' Bad thing happened in the thread
                    GetExitCodeThread(ret_thd, Res)
                    TerminateThread(ret_thd, Res)
                End If

                CloseHandle(ret_thd)
            End If
        End If

        ' The library is freed only after the wait returns, so a thread that finished in time
        ' never runs in unloaded code.
        If ret_lib <> IntPtr.Zero Then
            Call FreeLibrary(ret_lib)
        End If

        If ff Then
            fncRegSvr32 = True
        Else
            fncRegSvr32 = False
        End If

    End Function

End Module
