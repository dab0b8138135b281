Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Net

''' <summary>
''' Runs an unattended self-update as a chain of one-shot timers. Timer1 asks the server for the
''' latest version, clears old archives from the temp folder and starts an asynchronous download.
''' The completion handler enables Timer2, which unpacks the archive into the folder it sits in, and
''' Timer2 then enables Timer3. Timer3 waits for any Cassini2 process to exit and launches the
''' unpacked executable. Each tick disables its own timer first, so every stage runs once. sFileName
''' and sDownFile carry the archive name and path between stages, and failures go through MissEnd,
''' which ends the process.
''' </summary>
Public Class Form1

    'WebClientクラス
    Dim downloadClient As WebClient = Nothing
    'ダウンロードするファイルの名前
    Dim sFileName As String = ""
    'ダウンロードしたファイル
    Dim sDownFile As String = ""

    Private Declare Auto Function FindWindow Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

    Private Sub Form1_FormClosing(ByVal sender As Object,ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling raises DownloadFileCompleted with Cancelled set, so closing mid-download ends
        ' up in MissEnd.
        If downloadClient IsNot Nothing Then
            'ダウンロード中なら中断する
            downloadClient.CancelAsync()
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Timer1.Enabled = True
        Me.Cursor = Cursors.AppStarting
    End Sub

    '失敗して終了
    Private Sub MissEnd()
        ' Because of the End statement that follows, no code after a MissEnd call ever runs.
        MsgBox("アップデートに失敗しました。", MsgBoxStyle.Critical)
        Application.Exit()
        End
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim strTemp As String
        Dim uriFile As Uri
        Me.Timer1.Enabled = False

        'WEBから最新のバージョン情報を取得する。
        Dim sNewVer As String = GetVer()
        ' GetVer returns only "STOP", a numeric string or "", so anything other than a usable
        ' version stops here.
        If sNewVer = "STOP" Or sNewVer = "" Then
            'だめな場合はストップ
            MissEnd()
        Else
            '詳細表示
            Label1.Font = New Font(Label1.Font.FontFamily, Label1.Font.Size, FontStyle.Bold)
            PB.Value = 0
            PB.Maximum = 100
            ' For a version of 123 this gives "cassini123a.zip", which Timer3 later turns into
            ' "cassini123a.EXE".
            sFileName = "cassini" & sNewVer & "a.zip"

            'まずTEMP
            strTemp = ""
            Try
                strTemp = Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User)
            Catch ex As Exception
                Try
                    strTemp = Environment.GetEnvironmentVariable("TMP", EnvironmentVariableTarget.User)
                Catch
                End Try
            End Try

            ' A variable that is not set comes back as Nothing, which VB treats as equal to ""
            ' here, so the startup folder is used.
            If strTemp = "" Then
                '設定されてない場合はそのまま使用
                strTemp = Application.StartupPath
            Else
                '設定されている場合は存在確認
                If Not Directory.Exists(strTemp) Then
                    ''無い場合は既定値
                    strTemp = Application.StartupPath
                End If
            End If

            '古いファイルを削除
            Try
                '※再帰的に取得するために、第3引数にSearchOption.AllDirectoriesを指定する
                Dim fs As String() = Directory.GetFiles(strTemp, "cassini*a.*", SearchOption.AllDirectories)
                ' The pattern "cassini*a.*" also matches executables unpacked by earlier runs in
                ' any subfolder; all are deleted, and the first failure silently stops the rest.
                For Each f As String In fs
                    File.Delete(f)
                Next f
            Catch ex As Exception
            End Try

            '出力ファイル名の設定
            sDownFile = Path.Combine(strTemp, sFileName)

            'ダウンロード開始
            uriFile = New Uri("https://updates.example/dl/downc.cgi?" & sNewVer & "a")
            ' Handlers are attached only when the client is first created, so they are never
            ' subscribed twice.
            If downloadClient Is Nothing Then
                '初回のみ設定する。
                downloadClient = New WebClient
                'イベントハンドラの追加
                AddHandler downloadClient.DownloadProgressChanged, _
                    AddressOf downloadClient_DownloadProgressChanged
                AddHandler downloadClient.DownloadFileCompleted, _
                    AddressOf downloadClient_DownloadFileCompleted
            End If
            'ダウンロードする
            downloadClient.DownloadFileAsync(uriFile, sDownFile)
        End If

    End Sub

    ''' <summary>
    ''' Raised once per download; only a result with no error and no cancellation moves on to
    ''' extraction.
    ''' </summary>
    Private Sub downloadClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        'ファイルのダウンロードが完了したときの処理

        If e.Error IsNot Nothing Then
            'エラーが発生した時
            MsgBox("エラー:" & e.Error.Message)
            MissEnd()
        ElseIf e.Cancelled Then
            'キャンセルされた時
            MissEnd()
        Else
            '終了
            Timer2.Enabled = True
            PB.Value = 0

            '詳細表示
            Label1.Font = New Font(Label1.Font.FontFamily, Label1.Font.Size, FontStyle.Regular)
            Label2.Font = New Font(Label2.Font.FontFamily, Label2.Font.Size, FontStyle.Bold)

        End If
    End Sub

    Private Sub downloadClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        ' Exceptions from setting the progress bar value are swallowed so that progress updates
        ' never abort the download.
        Try
            'プログレスバーの値を変える
            PB.Value = e.ProgressPercentage '進行状態
        Catch ex As Exception
        End Try
    End Sub


    'WEBから最新のバージョン情報を取得する
    Public Function GetVer() As String
        Dim sEnc, sRes, sURL As String
        sEnc = "shift-jis"
        sURL = "https://updates.example/ver.txt"

        sRes = GetHTML(sURL, sEnc)

        ' A reply of "1.5" passes IsNumeric and is used as the version; text or an empty reply
        ' from a failed request yields "".
        If sRes = "STOP" Or IsNumeric(sRes) Then
            Return sRes
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the whole response body decoded with the given encoding, or "" on any exception,
    ''' including the 10-second timeout.
    ''' </summary>
    Private Function GetHTML(ByVal sURL As String, ByVal sEnc As String) As String
        Dim objRes As System.Net.HttpWebRequest
        objRes = System.Net.WebRequest.Create(sURL)

        'Timeout値を設定（デフォルトは 100000＝100秒）
        objRes.Timeout = 10000
        objRes.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)"

        Dim objResponse As System.Net.HttpWebResponse = Nothing
        Try
            objResponse = _
                CType(objRes.GetResponse(), System.Net.HttpWebResponse)

            '文字エンコーディング指定
            Dim objEnc As System.Text.Encoding = _
                System.Text.Encoding.GetEncoding(sEnc)

            'HTML取得
            Dim objStream As System.IO.Stream = objResponse.GetResponseStream()
            Dim objReader As System.IO.StreamReader = _
                New System.IO.StreamReader(objStream, objEnc)
            Dim res As String = objReader.ReadToEnd()

            '後処理
            objReader.Close()
            Return res
        Catch ex As Exception
            '例外が発生したとき
            Return ""
        Finally
            If objResponse IsNot Nothing Then objResponse.Close()
        End Try
    End Function

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim sAppDir, sTmpFile As String
        Timer2.Enabled = False
        sTmpFile = sDownFile
        sAppDir = Path.GetDirectoryName(sDownFile)

        Dim fsSource As New FileStream(sTmpFile, FileMode.Open, _
            FileAccess.Read, _
            FileShare.Read)
        Dim zipSourceStream As New ZipInputStream(fsSource)
        Dim zipEntry As ZipEntry
        Dim sBaseDir As String = Path.GetFullPath(sAppDir)
        ' The trailing separator keeps the prefix check exact, so for a base of C:\Temp\ a path in
        ' C:\Temp2 does not match.
        If Not sBaseDir.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            sBaseDir &= Path.DirectorySeparatorChar
        End If
        Try
        While (True)
            zipEntry = zipSourceStream.GetNextEntry()
            If zipEntry Is Nothing Then Exit While
            'zipエントリがディレクトリでない時、
            'ファイルに書き込む
            If Not zipEntry.IsDirectory Then
                Dim strDirName As String, strDestPath As String
                Dim strFileName As String = Path.GetFileName(zipEntry.Name)
                ' For the entry "sub/a.txt" this resolves to base\sub\a.txt; an entry such as
                ' "../x" resolves outside the base and fails the check below.
                strDirName = Path.GetFullPath(Path.Combine(sAppDir, Path.GetDirectoryName(zipEntry.Name)))
                strDestPath = Path.GetFullPath(Path.Combine(strDirName, strFileName))

                '展開先フォルダの外に出るエントリは書き込まない
                If strDestPath.StartsWith(sBaseDir, StringComparison.OrdinalIgnoreCase) Then
                    Directory.CreateDirectory(strDirName)

                    Dim fsDestination As New FileStream(strDestPath, FileMode.Create, _
                        FileAccess.Write, FileShare.Write)
                    Dim Size As Integer
                    Dim dat() As Byte = New Byte(2048 - 1) {}
                    Try
                    While (True)
                        ' ZipInputStream.Read returns only the current entry's data and returns 0
                        ' at that entry's end.
                        Size = zipSourceStream.Read(dat, 0, dat.Length)
                        If (Size <= 0) Then Exit While
                        fsDestination.Write(dat, 0, Size)
                    End While
                    Finally
                        fsDestination.Close()
                    End Try
                End If
            End If
        End While
        Catch ex As Exception
            ' MissEnd terminates the process, so the closes and later steps after the Try run only
            ' on success.
            zipSourceStream.Close()
            fsSource.Close()
            MissEnd()
        End Try
        zipSourceStream.Close()
        fsSource.Close()
        Label2.Font = New Font(Label2.Font.FontFamily, Label2.Font.Size, FontStyle.Regular)
        ' Label3 takes Label2's font family and size.
        Label3.Font = New Font(Label2.Font.FontFamily, Label2.Font.Size, FontStyle.Bold)

        '古いファイルを削除
        Try
            File.Delete(sDownFile)
        Catch ex As Exception
        End Try

        Timer3.Enabled = True
    End Sub


    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Timer3.Enabled = False

        'Cassini2が動作していないか
        Dim aProcess() As Process

        ' Repeats until no Cassini2 process is found; CloseMainWindow only asks each process to
        ' close, and WaitForExit blocks with no time limit.
        Do
            aProcess = Process.GetProcessesByName("Cassini2")

            If aProcess.Length = 0 Then
                Exit Do
            End If

            '終了を待つ
            Label4.Visible = True
            ' Lets the form repaint so that Label4 is shown before the thread blocks.
            Application.DoEvents()
            '0.5秒スリープ
            System.Threading.Thread.Sleep(500)

            'プロセスを終了
            For Each p As Process In aProcess
                'ウィンドウがあるか?
                p.CloseMainWindow()
                p.WaitForExit()
            Next
        Loop

        '1秒スリープ
        System.Threading.Thread.Sleep(1000)

        'シェル起動
        sFileName = Path.Combine(Path.GetDirectoryName(sDownFile), Path.GetFileNameWithoutExtension(sDownFile)) & ".EXE"
        ' For C:\Temp\cassini123a.zip this launches C:\Temp\cassini123a.EXE, with its folder as
        ' the working directory and show mode 1.
        Call ShellX(Me.Handle, sFileName, "", 1)

        '終了する
        Application.Exit()
        End
    End Sub
End Class
