' Handlers and helpers behind the album-art form's preview toolbar, web list menu and preview
' picture, plus three helpers that read a remote image over a WebClient. The delete handler
' gathers the artwork belonging to the album selected in LV, asks for confirmation and then
' removes it. Plain image files go to the recycle bin, while "%itunes%" or "%mdamky%" paths are
' passed to GetiTunes or clsMediaMonkey. Both delete and reload end by calling SelectView on the
' same list item so the preview is rebuilt. The URL helpers open and dispose their own WebClient
' on every call and turn any exception into a zero or False result.
Option Strict Off
Option Explicit On

Partial Public Class FormAlbumArt
    Inherits System.Windows.Forms.Form

    Private Sub tbPicPreviewDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPicPreviewDelete.Click
        ' Both guards matter because the handler reads SelectedItems(0) below, which needs a
        ' selection to exist.
        If LV.Items.Count = 0 Then Exit Sub
        If LV.SelectedItems.Count = 0 Then Exit Sub

        Dim lvi As System.Windows.Forms.ListViewItem = Nothing

        lvi = LV.SelectedItems(0)


        ' The album key is the item's Tag with its first six characters dropped; for a
        ' 10-character tag the key is the last 4 characters, which must exist in dAlbums.
        Dim sKEY As String = CStr(lvi.Tag.Substring(6, lvi.Tag.Length - 6))
        Dim AD As clsAlbumData = dAlbums(sKEY)
        ' Option set currently in use; its sExt list and time-stamp flags drive the rest of the
        ' handler.
        Dim cOP As clsAlbumArtOption = Opt.AlbumArt(Opt.lAlbumArtIndex)

        '選択されているアルバムフォルダーの
        '画像ファイルに該当するファイルパスのリストを作成する
        Dim dFile As New Dictionary(Of String, String)

        ' sp holds each song's resolved image path, and stmp keeps the first artwork added to
        ' dFile, which later picks the branch, names the prompt and decides whether the preview is
        ' refreshed.
        Dim sp As String
        Dim stmp As String
        stmp = ""
        ' The path is resolved per song because the template can contain per-song placeholders, so
        ' songs may yield different files; dFile removes duplicates.
        For Each iSong As Integer In AD.dSongFile.Keys
            Dim cAS As clsAlbumData.clsSongFile
            cAS = AD.dSongFile(iSong)

            'イメージパスを取得する
            sp = AD.GetImagePath(True, cAS)
            ' A path that is neither an "%itunes%" nor an "%mdamky%" reference is a file path
            ' without extension, so each configured extension is tried in turn.
            If Not sp.ToLower.StartsWith("%itunes%") And Not sp.ToLower.StartsWith("%mdamky%") Then
                ' sExt is a "/"-separated list, so "jpg/png" tests sp.jpg and then sp.png.
                For Each sExt As String In Split(cOP.sExt, "/")
                    Dim sPicFilePath As String = sp + "." + sExt
                    ' A failing existence check only skips that candidate; the scan goes on with
                    ' the next extension.
                    Try
                        If IO.File.Exists(sPicFilePath) Then
                            If Not dFile.ContainsKey(sPicFilePath) Then
                                dFile.Add(sPicFilePath, "")
                                ' Only the first entry sets stmp, so later songs cannot change
                                ' which file the prompt names.
                                If dFile.Count = 1 Then
                                    stmp = sPicFilePath
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                Next
            ElseIf sp.ToLower.StartsWith("%itunes%") Then
                ' The reference has the form "prefix path", so splitting at the first space at
                ' most once leaves the song path intact in aParts(1), even when it contains
                ' spaces.
                Dim aParts() As String = Split(sp, " ", 2)
                Try
                    'iTunesのアートワークの場合
                    Dim [GET] As New GetiTunes
                    ' A song is recorded only when GetiTunes reports artwork for it; the key is
                    ' the bare song path, while stmp keeps the prefixed form for the branch test
                    ' below.
                    If [GET].IsArtWork(aParts(1)) Then
                        If Not dFile.ContainsKey(aParts(1)) Then
                            dFile.Add(aParts(1), "")
                            If dFile.Count = 1 Then
                                stmp = sp
                            End If
                        End If
                    End If
                    [GET] = Nothing
                Catch ex As Exception

                End Try
            ElseIf sp.ToLower.StartsWith("%mdamky%") Then
                Dim aParts() As String = Split(sp, " ", 2)
                Try
                    'mdamkyのアートワークの場合
                    Dim MM As New clsMediaMonkey

                    If MM.IsArtWork(aParts(1)) Then
                        If Not dFile.ContainsKey(aParts(1)) Then
                            dFile.Add(aParts(1), "")
                            If dFile.Count = 1 Then
                                stmp = sp
                            End If
                        End If
                    End If
                    MM = Nothing
                Catch ex As Exception

                End Try
            End If

        Next

        ' Set only when the first-found artwork is actually removed, so the preview is redrawn
        ' only when what it shows may have gone.
        Dim bChanged As Boolean = False

        If dFile.Count > 0 Then
            ' The prefix of stmp, taken from the first entry, decides how every entry in dFile is
            ' handled.
            If Not stmp.ToLower.StartsWith("%itunes% ") And Not stmp.ToLower.StartsWith("%mdamky%") Then
                '-標準イメージファイルの場合
                Dim stmp2 As String = IO.Path.GetFileName(stmp)
                If dFile.Count > 1 Then
                    ' With several entries the prompt names the first file and adds the total
                    ' count.
                    stmp2 = stmp2 & vbCrLf & "他 全" & dFile.Count.ToString & "ファイル"
                End If
                stmp2 = stmp2 & vbCrLf & "をゴミ箱に移動してよろしいですか？"

                ' DefaultButton2 makes Cancel the default button, so pressing Enter does not
                ' delete anything.
                Dim vResult As MsgBoxResult = MsgBox(stmp2, CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, MsgBoxStyle))
                If vResult = MsgBoxResult.Cancel Then Exit Sub

                Try
                    For Each sn As String In dFile.Keys
                        ' Files go to the recycle bin, and only error dialogs are shown; because
                        ' the Try surrounds the whole loop, an exception stops the loop for the
                        ' remaining files.
                        Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(sn, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
                        ' Paths are compared case-insensitively to tell whether the file now shown
                        ' in the preview was among those removed.
                        If sn.ToLower = stmp.ToLower Then
                            bChanged = True
                        End If
                    Next
                Catch ex As Exception

                End Try
            ElseIf stmp.ToLower.StartsWith("%itunes% ") Then
                'iTunesのアートワークの場合
                '-アートワークをiTunesから削除する
                Dim [GET] As New GetiTunes
                ' A2(1) is the song path behind the "%itunes% " prefix, used for the prompt and
                ' for the comparison inside the loop.
                Dim A2() As String = Split(stmp, " ", 2)

                Dim stmp2 As String = IO.Path.GetFileName(A2(1))
                If dFile.Count > 1 Then
                    stmp2 = stmp2 & vbCrLf & "他 全" & dFile.Count.ToString & "ファイル"
                End If
                stmp2 = stmp2 & vbCrLf & "からアートワークを削除してよろしいですか？"

                Dim vResult As MsgBoxResult = MsgBox(stmp2, CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, MsgBoxStyle))
                If vResult = MsgBoxResult.Cancel Then Exit Sub

                Try
                    ' Nothing is deleted when IsiTunes returns 0.
                    If [GET].IsiTunes <> 0 Then
                        For Each sn As String In dFile.Keys
                            ' Both times are read before the artwork is removed, so SameTimeStamp
                            ' receives the song file's times as they were before the change.
                            Dim dWrite As Date = System.IO.File.GetLastWriteTime(sn)
                            Dim dCreate As Date = System.IO.File.GetCreationTime(sn)

                            Dim bRes As Boolean = False
                            Try
                                ' A failure on one song leaves bRes False and lets the loop go on
                                ' with the next song.
                                bRes = [GET].DeleteArtWork(sn)
                            Catch ex As Exception

                            End Try

                            ' bChanged follows the result for the song that supplied stmp, so a
                            ' failed removal there leaves the preview untouched.
                            If sn.ToLower = A2(1).ToLower Then
                                bChanged = bRes
                            End If

                            'タイムスタンプを合わせることが設定されていた場合
                            If cOP.bSameTimeStamp Or cOP.bTimeStampToReleaseDate Then
                                ' Either time-stamp option triggers the call, with the times
                                ' captured before the removal.
                                SameTimeStamp(sn, dCreate, dWrite)
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try
                [GET] = Nothing
            ElseIf stmp.ToLower.StartsWith("%mdamky% ") Then
                'mdamkyのアートワークの場合
                '-アートワークをmdamkyから削除する
                Dim MM As New clsMediaMonkey
                Dim A2() As String = Split(stmp, " ", 2)

                Dim stmp2 As String = IO.Path.GetFileName(A2(1))
                If dFile.Count > 1 Then
                    stmp2 = stmp2 & vbCrLf & "他 全" & dFile.Count.ToString & "ファイル"
                End If
                stmp2 = stmp2 & vbCrLf & "からアートワークを削除してよろしいですか？"

                Dim vResult As MsgBoxResult = MsgBox(stmp2, CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, MsgBoxStyle))
                If vResult = MsgBoxResult.Cancel Then Exit Sub

                Try
                    ' Same sequence as the "%itunes%" branch, using clsMediaMonkey and skipped
                    ' when IsMediaMonkey is False.
                    If MM.IsMediaMonkey Then
                        For Each sn As String In dFile.Keys
                            Dim dWrite As Date = System.IO.File.GetLastWriteTime(sn)
                            Dim dCreate As Date = System.IO.File.GetCreationTime(sn)

                            Dim bRes As Boolean = False
                            Try
                                bRes = MM.DeleteArtWork(sn)
                            Catch ex As Exception

                            End Try

                            If sn.ToLower = A2(1).ToLower Then
                                bChanged = bRes
                            End If

                            'タイムスタンプを合わせることが設定されていた場合
                            If cOP.bSameTimeStamp Or cOP.bTimeStampToReleaseDate Then
                                SameTimeStamp(sn, dCreate, dWrite)
                            End If


                        Next
                    End If
                Catch ex As Exception

                End Try
                MM = Nothing
            End If

            '選択中のアルバムフォルダーの画像ファイルは削除された
        End If

        ' SelectView redraws the preview of the same item and now picks up the artwork that
        ' remains.
        If bChanged Then
            'リスト項目にイメージを表示しなおす
            SelectView(lvi)
        End If


    End Sub

    Private Sub tbPicPreviewReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPicPreviewReload.Click
        If LV.Items.Count = 0 Then Exit Sub
        If LV.SelectedItems.Count = 0 Then Exit Sub

        Dim lvi As System.Windows.Forms.ListViewItem

        lvi = LV.SelectedItems(0)
        ' The preview is cleared first, then the loop pumps window messages until bPicSync turns
        ' False, so SelectView does not start while an earlier preview load is still running.
        ClearPicPreview()
        Do While bPicSync
            Application.DoEvents()
        Loop
        SelectView(lvi)

    End Sub

    Private Sub mnWebBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnWebBrowser.Click
        ' The item is taken from LVWeb's first selected entry; with no selection the handler does
        ' nothing.
        Dim lvi As System.Windows.Forms.ListViewItem = Nothing
        If lvi Is Nothing Then
            If LVWeb.SelectedItems.Count > 0 Then
                lvi = LVWeb.SelectedItems(0)
            End If
        End If

        If lvi Is Nothing Then Exit Sub

        ' The Tag of a web-list item holds the URL to open; errors from opening it are swallowed.
        Dim sURL As String = CStr(lvi.Tag)

        Try
            OpenBrowser(sURL)
        Catch ex As Exception

        End Try

    End Sub

    '指定されたURLをブラウザでオープンする
    Private Sub OpenBrowser(ByVal sURL As String)
        ' The configured browser is used only when its path is non-empty, the associated-browser
        ' option is off, the file exists and its name ends in ".exe" in any case; in every other
        ' case ShellX hands the URL to the system association.
        If Opt.sBrowserExePath > "" And Not Opt.bUseAssociatedBrowser AndAlso System.IO.File.Exists(Opt.sBrowserExePath) AndAlso Microsoft.VisualBasic.Right(Opt.sBrowserExePath, 4).ToLower = ".exe" Then
            '指定されたブラウザーでオープン
            System.Diagnostics.Process.Start(Opt.sBrowserExePath, sURL)
        Else
            '関連づけられたブラウザーでオープン
            ShellX(Me.Handle, sURL)
        End If

    End Sub

    Private Sub PicPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPreview.MouseDown
        'Shift + 右クリックの場合、イメージファイルをドラッグできるようにする
        If e.Button = System.Windows.Forms.MouseButtons.Right AndAlso (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            ' Shift plus right button starts a drag of the image file found for the path in
            ' txtPath; if nothing is found, the click does nothing.
            Dim sFil As String = SearchPreviewImageFile(txtPath.Text)
            If sFil > "" Then
                PicDD(sFil)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True when OpenRead succeeds and False on any exception; the response stream is
    ''' closed by Using and the WebClient is disposed in Finally.
    ''' </summary>
    Private Function IsFileExistOnURL(ByVal sURL As String) As Boolean
        Dim fileReader As System.IO.Stream
        Dim webRequest As System.Net.WebClient = New System.Net.WebClient()

        IsFileExistOnURL = True

        Try
            fileReader = webRequest.OpenRead(sURL)

            Using fileReader
                If fileReader.CanRead Then

                End If
            End Using
        Catch ex As Exception
            IsFileExistOnURL = False
        Finally
            If webRequest IsNot Nothing Then
                webRequest.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Size is found by downloading the whole resource with DownloadData and counting its bytes,
    ''' which is a second request after OpenRead; any failure returns 0.
    ''' </summary>
    Private Function getFileSizeOnURL(ByVal sURL As String) As Integer
        Dim fileReader As System.IO.Stream
        Dim webRequest As System.Net.WebClient = New System.Net.WebClient()

        getFileSizeOnURL = 0
        Try
            fileReader = webRequest.OpenRead(sURL)
            Using fileReader
                Dim readBytes() As Byte = webRequest.DownloadData(sURL)
                getFileSizeOnURL = readBytes.Length
            End Using

        Catch ex As Exception
            getFileSizeOnURL = 0
        Finally
            If webRequest IsNot Nothing Then
                webRequest.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns the pixel size of the image at the URL, or 0 x 0 when the download or decoding
    ''' fails.
    ''' </summary>
    Private Shared Function getSizeOnURL(ByVal url As String) As System.Drawing.Size
        Dim fileReader As System.IO.Stream = Nothing
        Dim img As System.Drawing.Image = Nothing
        Dim webRequest As System.Net.WebClient = Nothing
        Dim s As System.Drawing.Size = New System.Drawing.Size(0, 0)

        Try
            webRequest = New System.Net.WebClient()
            fileReader = webRequest.OpenRead(url)

            ' The whole stream is decoded as an image; only its Size is kept, and Finally disposes
            ' the image, stream and client whether or not decoding succeeded.
            img = System.Drawing.Image.FromStream(fileReader)
            s = img.Size
        Catch ex As Exception
        Finally
            If img IsNot Nothing Then
                img.Dispose()
            End If

            If fileReader IsNot Nothing Then
                fileReader.Close()
            End If

            If webRequest IsNot Nothing Then
                webRequest.Dispose()
            End If
        End Try

        img = Nothing

        Return s
    End Function

End Class
