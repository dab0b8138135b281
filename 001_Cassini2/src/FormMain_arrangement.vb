' Writes lyrics, and optionally composer and lyricist, into song files, and reads embedded lyrics
' back. The work goes through one of three back ends: iTunes, MediaMonkey, or the embedded Windows
' Media Player control WMP2/ctlWMP. IncludeLyrics and the Check and Get dispatchers choose the
' back end from the options. Each writer refuses to work in compliance mode and can restore the
' file's original timestamps. After a good write, each writer marks the song's row in LV with the
' "uslt16" icon. Writers use WMP2, while the check and read helpers load the file into ctlWMP, so
' both players are stopped before a write.
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Math
Imports NDde
Imports iTunesLib
Partial Public Class FormMain

    '歌詞を曲ファイルに保存
    Private Function IncludeLyrics(ByVal sFileName As String, ByVal S As String, Optional ByVal bAuto As Boolean = False, Optional ByVal sComposer As String = "", Optional ByVal sLyricist As String = "") As Boolean
        '歌詞を埋め込む
        '   入力    ：ファイル名, 歌詞
        '   出力    ：歌詞ファイルが書き込まれる
        '   戻り値  ：成否

        Dim bRet As Boolean = False
        ' When no lyricist is given, a composer string holding a tab is split in two. "A<Tab>B"
        ' gives composer "A" and lyricist "B", each trimmed.
        If sComposer.Contains(vbTab) AndAlso sLyricist = "" Then
            Dim svTAB() As String = sComposer.Split(New Char() {CChar(vbTab)})
            sComposer = svTAB(0).Trim
            sLyricist = svTAB(1).Trim
        End If

        ' Nothing is written, and False is returned, when the file is missing or the lyrics are
        ' empty.
        If IO.File.Exists(sFileName) AndAlso S > "" Then

            ' Both media controls are stopped before writing, so neither is playing the file while
            ' its tags are changed.
            ctlWMP.Ctlcontrols.stop()
            WMP2.Ctlcontrols.stop()
            ' The iTunes option wins over the MediaMonkey option. Windows Media Player is used
            ' when neither is set.
            If Opt.bIncludingByiTunes Then
                bRet = IncludingByiTunes(sFileName, S, bAuto, sComposer, sLyricist)
            ElseIf Opt.bIncludingByMM Then
                bRet = IncludingByMM(sFileName, S, bAuto, sComposer, sLyricist)
            Else
                bRet = IncludingByWMP(sFileName, S, bAuto, sComposer, sLyricist)
            End If

            '自動保存処理後
            If bRet AndAlso Opt.bExecuteOnSaved AndAlso Opt.lTiming1OnSaved <> 1 Then
                sSavedPath = sFileName
                ExecuteOnSaved()
            End If

        End If

        Return bRet

    End Function

    Private Function IncludingByiTunes(ByVal sFileName As String, ByVal S As String, ByVal bAuto As Boolean,
                                       Optional ByVal sComposer As String = "", Optional ByVal sLyricist As String = "") As Boolean
        Dim bRet As Boolean = False
        ' In compliance mode the function returns False. The message is shown only the first time,
        ' because bComplianceMessage stays set.
        If Opt.bCompliance Then
            If bComplianceMessage = False Then
                MsgBox("法令遵守のため、保存機能はなくなりました。", MsgBoxStyle.Critical)
                bComplianceMessage = True
            End If
            Exit Function
        End If
        Try
            Dim giTunes As New GetiTunes
            '更新前の日時を覚えておく（ファイルの更新が生じる場合）
            Dim dtLast As Date = IO.File.GetLastWriteTime(sFileName)
            Dim dtCrate As Date = IO.File.GetCreationTime(sFileName)
            ' If iTunes is not running, it is started first. A failed start shows a message and
            ' returns False.
            If giTunes.IsiTunes() = 0 Then
                'iTunesを起動していない場合
                MsgBox("iTunesで歌詞を埋め込むために、iTunesを起動します", MsgBoxStyle.Information)
                Me.Cursor = Cursors.WaitCursor
                If giTunes.LoadiTunes = False Then
                    MsgBox("iTunesの起動に失敗しました", MsgBoxStyle.Critical)
                    Me.Cursor = Cursors.Default
                    Return False
                End If
                Me.Cursor = Cursors.Default
            End If
            If giTunes.SetLyrics2(sFileName, S, sComposer, sLyricist) Then

                Threading.Thread.Sleep(100) 'システム資源の解放待ち
                bRet = True

                ' The row's icon is updated only when LV has a selection and holds an item whose
                ' key is the file path. For an automatic save, bAutoSave is raised and focus moves
                ' to LV.
                If LV.SelectedItems.Count > 0 Then
                    If LV.Items.ContainsKey(sFileName) Then
                        Dim lvItem As ListViewItem = LV.Items(sFileName)
                        lvItem.ImageKey = "uslt16"                  'Lyricsの参照をセットする（拡張子のみ）
                    End If
                    If bAuto Then
                        bAutoSave = True
                        LV.Select() 'フォーカスを一覧に移動（ポイントをうごかす）
                    End If
                End If

                '更新日時を変えない場合
                If Opt.bIncludeSameTimeStamp Then
                    IO.File.SetCreationTime(sFileName, dtCrate)
                    IO.File.SetLastWriteTime(sFileName, dtLast)
                End If
            End If

        Catch ex As Exception
            ' Any exception resets the cursor and shows its message. The function then returns
            ' bRet as it stood at that point.
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Return bRet
    End Function

    Private Function IncludingByMM(ByVal sFileName As String, ByVal S As String, ByVal bAuto As Boolean,
                                   Optional ByVal sComposer As String = "", Optional ByVal sLyricist As String = "") As Boolean
        Dim bRet As Boolean = False
        If Opt.bCompliance Then
            If bComplianceMessage = False Then
                MsgBox("法令遵守のため、保存機能はなくなりました。", MsgBoxStyle.Critical)
                bComplianceMessage = True
            End If
            Exit Function
        End If
        Try
            Dim giMM As New clsMediaMonkey
            '更新前の日時を覚えておく（ファイルの更新が生じる場合）
            Dim dtLast As Date = IO.File.GetLastWriteTime(sFileName)
            Dim dtCrate As Date = IO.File.GetCreationTime(sFileName)
            ' A first failed InitMediaMonkey call shows a notice and triggers one more attempt.
            ' Only the second failure gives up and returns False.
            If giMM.InitMediaMonkey = False Then
                'プレイヤーを起動していない場合
                MsgBox("MediaMonkeyで歌詞を埋め込むために、MediaMonkeyを起動します", MsgBoxStyle.Information)
                Me.Cursor = Cursors.WaitCursor
                If giMM.InitMediaMonkey = False Then
                    MsgBox("MediaMonkeyの起動に失敗しました", MsgBoxStyle.Critical)
                    Me.Cursor = Cursors.Default
                    Return False
                End If
                Me.Cursor = Cursors.Default
            End If
            ' The steps after a good write are the same as in the iTunes path: the row icon,
            ' automatic-save focus, and timestamp restore.
            If giMM.SetLyrics2(sFileName, S, sComposer, sLyricist) Then

                Threading.Thread.Sleep(100) 'システム資源の解放待ち
                bRet = True

                If LV.SelectedItems.Count > 0 Then
                    If LV.Items.ContainsKey(sFileName) Then
                        Dim lvItem As ListViewItem = LV.Items(sFileName)
                        lvItem.ImageKey = "uslt16"                  'Lyricsの参照をセットする（拡張子のみ）
                    End If
                    If bAuto Then
                        bAutoSave = True
                        LV.Select() 'フォーカスを一覧に移動（ポイントをうごかす）
                    End If
                End If

                '更新日時を変えない場合
                If Opt.bIncludeSameTimeStamp Then
                    IO.File.SetCreationTime(sFileName, dtCrate)
                    IO.File.SetLastWriteTime(sFileName, dtLast)
                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Return bRet
    End Function

    Private Function IncludingByWMP(ByVal sFileName As String, ByVal S As String, ByVal bAuto As Boolean,
                                    Optional ByVal sComposer As String = "", Optional ByVal sLyricist As String = "") As Boolean
        Dim bRet As Boolean = False
        If Opt.bCompliance Then
            If bComplianceMessage = False Then
                MsgBox("法令遵守のため、保存機能はなくなりました。", MsgBoxStyle.Critical)
                bComplianceMessage = True
            End If
            Exit Function
        End If
        Try
            ' The file is loaded into WMP2, and its tags are set through currentMedia. If the
            ' lyrics attribute is read-only, nothing is written and False is returned with no
            ' message.
            WMP2.URL = sFileName
            '更新前の日時を覚えておく（ファイルの更新が生じる場合）
            Dim dtLast As Date = IO.File.GetLastWriteTime(sFileName)
            Dim dtCrate As Date = IO.File.GetCreationTime(sFileName)
            If WMP2.currentMedia.isReadOnlyItem("WM/Lyrics") = False Then
                WMP2.currentMedia.setItemInfo("WM/Lyrics", S)
                ' Composer and writer are set only when they are non-empty, their options are on,
                ' and the attribute is writable.
                If sComposer > "" And Opt.bIncludingComposer Then
                    If WMP2.currentMedia.isReadOnlyItem("WM/Composer") = False Then
                        WMP2.currentMedia.setItemInfo("WM/Composer", sComposer)
                    End If
                End If
                If sLyricist > "" And Opt.bIncludingLyricist Then
                    If WMP2.currentMedia.isReadOnlyItem("WM/Writer") = False Then
                        WMP2.currentMedia.setItemInfo("WM/Writer", sLyricist)
                    End If
                End If

                ' Clearing the URL lets the player let go of the file and write the tags.
                WMP2.URL = "" 'ファイルを開放する

                ' Each check waits 1 second, handles pending messages, reopens the file and
                ' compares the stored lyrics with S. It tries up to 5 times, about 5 seconds at
                ' worst. Success is reported only when the two match exactly.
                Dim i As Integer = 0
                Dim bCorrectly As Boolean = False
                While i < 5
                    System.Threading.Thread.Sleep(1000)
                    Application.DoEvents()
                    WMP2.URL = sFileName

                    If WMP2.currentMedia.getAttributeCountByType("WM/Lyrics", "") > 0 Then
                        If S = WMP2.currentMedia.getItemInfo("WM/Lyrics") Then
                            bCorrectly = True
                            WMP2.URL = ""
                            Exit While
                        End If
                    End If
                    WMP2.URL = ""
                    i += 1
                End While
                System.Threading.Thread.Sleep(100) 'システム資源の解放待ち
                If bCorrectly Then
                    bRet = True

                    If LV.SelectedItems.Count > 0 Then
                        If LV.Items.ContainsKey(sFileName) Then
                            Dim lvItem As ListViewItem = LV.Items(sFileName)
                            lvItem.ImageKey = "uslt16"                  'Lyricsの参照をセットする（拡張子のみ）
                        End If
                        If bAuto Then
                            bAutoSave = True
                            LV.Select() 'フォーカスを一覧に移動（ポイントをうごかす）
                        End If
                    End If

                    '更新日時を変えない場合
                    If Opt.bIncludeSameTimeStamp Then
                        IO.File.SetCreationTime(sFileName, dtCrate)
                        IO.File.SetLastWriteTime(sFileName, dtLast)
                    End If
                End If
            End If

        Catch ex As Exception
            ' The file is released on error as well, so WMP2 does not keep it open.
            WMP2.URL = ""
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Return bRet
    End Function

    Private Function CheckIncludedLyrics(ByVal Fil As String) As Boolean
        ' The iTunes and MediaMonkey checks are used only when bIncludingLyrics is also on.
        ' Otherwise the check goes through Windows Media Player, whatever writer is chosen.
        If Opt.bIncludingLyrics And Opt.bIncludingByiTunes Then
            Return CheckItunesLyrics(Fil)
        ElseIf Opt.bIncludingLyrics And Opt.bIncludingByMM Then
            Return CheckMMLyrics(Fil)
        Else
            Return CheckWMALyrics(Fil)
        End If
    End Function
    Private Function CheckItunesLyrics(ByVal Fil As String) As Boolean
        '指定ファイルに歌詞が埋め込まれているかを調べる
        '   入力    ：ファイル
        '   出力    ：なし
        '   戻り値  ：TRUE＝歌詞あり

        CheckItunesLyrics = False
        Try
            Dim giTunes As New GetiTunes
            ' Any exception from the iTunes helper is taken as "no lyrics".
            Return giTunes.CheckLyrics(Fil)
        Catch ex As Exception
        End Try
        Return False
    End Function
    Private Function CheckMMLyrics(ByVal Fil As String) As Boolean
        '指定ファイルに歌詞が埋め込まれているかを調べる
        '   入力    ：ファイル
        '   出力    ：なし
        '   戻り値  ：TRUE＝歌詞あり

        CheckMMLyrics = False
        Try
            Dim giMM As New clsMediaMonkey
            ' Any exception from the MediaMonkey helper is taken as "no lyrics".
            Return giMM.CheckLyrics(Fil)
        Catch ex As Exception
        End Try
        Return False
    End Function
    Private Function CheckWMALyrics(ByVal Fil As String) As Boolean
        '指定ファイルに歌詞が埋め込まれているかを調べる
        '   入力    ：ファイル
        '   出力    ：なし
        '   戻り値  ：TRUE＝歌詞あり

        CheckWMALyrics = False
        ' Playback is stopped, and ctlWMP is left pointed at the checked file. The result is True
        ' only when a lyrics attribute exists and holds a non-empty text. An unreadable file gives
        ' False.
        ctlWMP.Ctlcontrols.stop()
        Try
            Dim W As String
            ctlWMP.URL = Fil
            If ctlWMP.currentMedia.getAttributeCountByType("WM/Lyrics", "") > 0 Then
                W = ctlWMP.currentMedia.getItemInfo("WM/Lyrics") '歌詞
                If W > "" Then Return True
            End If

        Catch ex As Exception
            'ファイルが無い
        End Try
        Return False

    End Function

    Private Function GetIncludedLyrics(ByVal Fil As String) As String
        '歌詞があればそれをStringで返す
        '   入力    ：ファイル
        '   出力    ：なし
        '   戻り値  ：空[String]＝歌詞なし

        If Opt.bIncludingLyrics And Opt.bIncludingByiTunes Then
            Return GetItunesLyrics(Fil)
        ElseIf Opt.bIncludingLyrics And Opt.bIncludingByMM Then
            Return GetMMLyrics(Fil)
        Else
            Return GetWMALyrics(Fil)
        End If
    End Function
    Private Function GetItunesLyrics(ByVal Fil As String) As String
        '歌詞があればそれをStringで返す
        '   入力    ：ファイル
        '   出力    ：なし
        '   戻り値  ：空[String]＝歌詞なし

        GetItunesLyrics = ""
        Try
            Dim giTunes As New GetiTunes
            ' Any exception from the iTunes helper gives an empty string.
            Return giTunes.GetLyrics(Fil)
        Catch ex As Exception
        End Try
        Return ""

    End Function
    Private Function GetMMLyrics(ByVal Fil As String) As String
        '歌詞があればそれをStringで返す
        '   入力    ：ファイル
        '   出力    ：なし
        '   戻り値  ：空[String]＝歌詞なし

        GetMMLyrics = ""
        Try
            Dim giMM As New clsMediaMonkey
            ' Any exception from the MediaMonkey helper gives an empty string.
            Return giMM.GetLyrics(Fil)
        Catch ex As Exception
        End Try
        Return ""

    End Function
    Private Function GetWMALyrics(ByVal Fil As String) As String
        '歌詞があればそれをStringで返す
        '   入力    ：ファイル
        '   出力    ：なし
        '   戻り値  ：空[String]＝歌詞なし

        GetWMALyrics = ""
        ' ctlWMP is stopped and loaded with the file. The stored lyrics are returned as they are
        ' when the attribute exists, and errors give an empty string.
        ctlWMP.Ctlcontrols.stop()
        Try
            Dim W As String
            ctlWMP.URL = Fil
            If ctlWMP.currentMedia.getAttributeCountByType("WM/Lyrics", "") > 0 Then
                W = ctlWMP.currentMedia.getItemInfo("WM/Lyrics") '歌詞
                Return W
            End If
        Catch ex As Exception
            'ファイルが無い
        End Try
        Return ""

    End Function

End Class
