Imports System.IO

''' <summary>
''' Starts a program through ShellExecute, and lists the show-window mode values its lMode argument
''' can take.
''' </summary>
Module Module1



    ''' <summary>
    ''' プログラムを起動する関数
    ''' </summary>
    ''' <param name="hwnd">ハンドル</param>
    ''' <param name="sFullPath">起動する実行ファイルのフルパス</param>
    ''' <param name="sPath">起動するファイルのパス(省略可)</param>
    ''' <param name="lMode">起動モード</param>
    Public Sub ShellX(ByVal hwnd As IntPtr, ByVal sFullPath As String, Optional ByVal sPath As String = "", Optional ByVal lMode As Integer = 1)
        ' When no working directory is given, the program's own folder is used.
        If sPath = "" Then
            sPath = Path.GetDirectoryName(sFullPath)
        End If
        Dim res As Object = ShellExecute(hwnd, Nothing, sFullPath, Nothing, sPath, lMode)
    End Sub

    '起動モードの定数
    Const SW_HIDE As Integer = 0            '非表示
    ''' <summary>
    ''' ShellX's default lMode of 1 is this mode.
    ''' </summary>
    Const SW_SHOWNORMAL As Integer = 1      '最前面で通常のウィンドウサイズで起動
    Const SW_SHOWMINIMIZED As Integer = 2   '最前面で最小化して起動
    Const SW_SHOWMAXIMIZED As Integer = 3   '最前面で最大化して起動
    Const SW_SHOWNOACTIVATE As Integer = 4  'アクティブにしない
    Const SW_SHOW As Integer = 5            '直前のウィンドウサイズで起動
    Const SW_SHOWMINNOACTIVE As Integer = 7 'アクティブでない状態で最小化して起動
    Const SW_SHOWNA As Integer = 8          'ウィンドウの状態のままで起動

End Module
