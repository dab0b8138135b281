' Saves edited lyrics as text files or embeds them in audio files, runs an unattended search
' across the track list, and handles the list and context-menu commands. SaveLyrics chooses
' between embedding with IncludeLyrics and writing a text file through SaveTextA or SaveText.
' SaveText then fixes the encoding and extension, may strip the byte-order mark, copies the audio
' timestamps and may run an external command through ExecuteOnSaved. AutoSearch starts a run on
' the first eligible item, and AutoSearchNext advances from the current selection. Form fields
' such as bAllSearchMode, bAutoSaveStock and bAutoStopStock carry state between those calls, and
' the stashed Opt values are restored only when the list runs out.
#Region "Imports"
Imports System.Text
Imports System.IO
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports NDde.Client
#End Region

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Form Variable"

#End Region

#Region "Save Lyrics"

    ''' <summary>
    ''' Asks for a target file and returns SaveText's result. It stays False when the dialog is
    ''' cancelled. The dialog opens in the Personal folder unless lblTxtFileName.Tag holds the
    ''' current lyrics path, in which case it opens in that file's folder.
    ''' </summary>
    Private Function SaveTextA(ByVal S As String) As Boolean

        ' The same pattern serves as both the description and the filter: with sTxtExt "txt" the
        ' filter is "*.txt|*.txt".
        SFD.Filter = "*." & Opt.sTxtExt & "|*." & Opt.sTxtExt
        SFD.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If lblTxtFileName.Tag > "" Then
            SFD.InitialDirectory = IO.Path.GetDirectoryName(lblTxtFileName.Tag)
        End If
        SFD.FileName = lblTxtFileName.Text
        SFD.DefaultExt = Opt.sTxtExt

        Dim DR As DialogResult = SFD.ShowDialog()
        If DR = DialogResult.OK Then
            SaveTextA = SaveText(S, SFD.FileName, False)
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the write and every later step finish without an exception. With the
    ''' compliance option on, nothing is written, and the message shows only once because
    ''' bComplianceMessage is never cleared here.
    ''' </summary>
    Private Function SaveText(ByVal S As String, ByVal sFileName As String, Optional ByVal bAuto As Boolean = False) As Boolean
        SaveText = False
        If Opt.bCompliance = True Then
            If bComplianceMessage = False Then
                MsgBox("法令遵守のため、保存機能はなくなりました。", MsgBoxStyle.Critical)
                bComplianceMessage = True
            End If
            Exit Function
        End If

        Dim Code As Encoding
        Code = Encoding.GetEncoding(932)
        ' lSaveCharType 0 gives code page 932, 1 and 3 give UTF-16 (1200), and 2 and 4 give UTF-8
        ' (65001). Types 3 and 4 also strip the byte-order mark after writing. Any other value
        ' keeps the 932 set just above.
        If Opt.lSaveCharType = 0 Then
            Code = Encoding.GetEncoding(932) '932
        ElseIf Opt.lSaveCharType = 1 Or Opt.lSaveCharType = 3 Then
            Code = Encoding.GetEncoding(1200)
        ElseIf Opt.lSaveCharType = 2 Or Opt.lSaveCharType = 4 Then
            Code = Encoding.GetEncoding(65001)
        End If

        ' The extension is always replaced: "C:\m\song.mp3" with sTxtExt "txt" becomes
        ' "C:\m\song.txt". In multi-save mode the base name is also kept in sMultiSaveFileName,
        ' and an iMultiNum of 2 gives "C:\m\song-2.txt".
        If bMultiSave = False Then
            sFileName = Path.Combine(Path.GetDirectoryName(sFileName), Path.GetFileNameWithoutExtension(sFileName)) & "." & Opt.sTxtExt
        Else
            sMultiSaveFileName = Path.Combine(Path.GetDirectoryName(sFileName), Path.GetFileNameWithoutExtension(sFileName)) & "." & Opt.sTxtExt
            If iMultiNum = 0 Then
                sFileName = sMultiSaveFileName
            Else
                sFileName = Path.Combine(Path.GetDirectoryName(sFileName), Path.GetFileNameWithoutExtension(sFileName)) & "-" & iMultiNum.ToString & "." & Opt.sTxtExt
            End If
        End If

        Try
            ' A missing folder is created only when this option is set. Without it, WriteAllText
            ' throws, the catch below shows the failure message and the result is False.
            If Opt.bLyricsFolderPlusPath Then
                Dim sDir As String = Path.GetDirectoryName(sFileName)
                If Directory.Exists(sDir) = False Then Directory.CreateDirectory(sDir)
            End If

            File.WriteAllText(sFileName, S, Code)
            ' CutBOM reads the file back and rewrites it without the mark that WriteAllText wrote
            ' for these encodings.
            If Opt.lSaveCharType = 3 Then
                Call CutBOM(sFileName, 16)  'UNICODE
            ElseIf Opt.lSaveCharType = 4 Then
                Call CutBOM(sFileName, 8)   'UTF8
            End If

            NI.Icon = My.Resources.ni_saved
            NI.Tag = "saved"
            NI.Text = NiText("Saved")

            ' Copies the creation and last-write times of the selected item's audio file onto the
            ' lyrics file. Names ending in "cda" are skipped, and a timestamp failure is swallowed
            ' so the save still counts as successful.
            If Opt.bSameTimeStamp AndAlso LV.SelectedItems.Count > 0 Then
                Dim Itm As Windows.Forms.ListViewItem = LV.SelectedItems(0)
                Dim sAudi As String = RemoveCueTrack(Itm.Name)
                Try
                    If sAudi.EndsWith("cda") = False Then
                        File.SetCreationTime(sFileName, File.GetCreationTime(sAudi))
                        File.SetLastWriteTime(sFileName, File.GetLastWriteTime(sAudi))
                    End If
                Catch ex As Exception
                End Try
            End If

            ' The external command runs here unless lTiming1OnSaved is 2. sSavedPath is how the
            ' path reaches ExecuteOnSaved.
            If Opt.bExecuteOnSaved AndAlso Opt.lTiming1OnSaved <> 2 Then
                sSavedPath = sFileName
                Call ExecuteOnSaved()
            End If

            ' Marks the selected item with the "text16" icon, which the extract commands and the
            ' auto search test. An automatic save also sets bAutoSave and moves focus back to the
            ' list.
            If LV.SelectedItems.Count > 0 Then
                Dim Itm As System.Windows.Forms.ListViewItem = LV.SelectedItems(0)
                Itm.ImageKey = "text16"
                If bAuto Then
                    bAutoSave = True
                    LV.Select()
                End If
            End If

            SaveText = True
        Catch ex As Exception
            MsgBox("保存に失敗しました", MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Builds the argument string from Opt.sCommandLineOnSaved by replacing placeholders
    ''' case-insensitively, then starts Opt.sExecutePathOnSaved. For "C:\m\a.txt", %folder% is
    ''' "C:\m", %filename% is "a" and %ext% is ".txt", with the dot included.
    ''' </summary>
    Private Sub ExecuteOnSaved()
        If Opt.bExecuteOnSaved = False Then Exit Sub

        Dim bExecute As Boolean = True
        ' With lTiming2OnSaved at 1, the command runs only in connect mode. The placeholders are
        ' still expanded, but no process starts.
        If Opt.lTiming2OnSaved = 1 Then
            If Opt.bConnectMode = False Then bExecute = False
        End If

        Dim sCommand As String
        Dim sFolder As String = "": Dim sFname As String = "": Dim sExt As String = ""
        Try
            sFolder = IO.Path.GetDirectoryName(sSavedPath)
            ' A root folder loses its trailing backslash, so "C:\a.txt" gives a folder of "C:" and
            ' "%folder%\..." does not produce a double backslash.
            If Microsoft.VisualBasic.Right(sFolder, 1) = "\" Then sFolder = sFolder.Substring(0, sFolder.Length - 1)
            sFname = IO.Path.GetFileNameWithoutExtension(sSavedPath)
            sExt = IO.Path.GetExtension(sSavedPath)
        Catch ex As Exception
        End Try

        sCommand = Opt.sCommandLineOnSaved
        ' A MatchEvaluator inserts the path literally, so a "$" in a file name is not read as a
        ' substitution pattern.
        sCommand = Regex.Replace(sCommand, "%fullpath%", Function(m As Match) sSavedPath, RegexOptions.IgnoreCase)
        sCommand = Regex.Replace(sCommand, "%folder%", Function(m As Match) sFolder, RegexOptions.IgnoreCase)
        sCommand = Regex.Replace(sCommand, "%filename%", Function(m As Match) sFname, RegexOptions.IgnoreCase)
        sCommand = Regex.Replace(sCommand, "%ext%", Function(m As Match) sExt, RegexOptions.IgnoreCase)

        If bExecute Then
            Try
                Process.Start(Opt.sExecutePathOnSaved, sCommand)
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' iCode 8 selects the three-byte UTF-8 mark, and any other value selects the two-byte UTF-16
    ''' little-endian mark. The file is rewritten only when its leading bytes match the mark
    ''' exactly, so a file without the mark is left alone.
    ''' </summary>
    Private Sub CutBOM(ByVal sFilename As String, ByVal iCode As Integer)
        Dim CodeBOM() As Byte = Nothing
        Dim iSize As Integer

        If iCode = 8 Then
            ReDim CodeBOM(2)
            CodeBOM(0) = CByte(&HEF)
            CodeBOM(1) = CByte(&HBB)
            CodeBOM(2) = CByte(&HBF)
            iSize = UBound(CodeBOM) + 1
        Else
            ReDim CodeBOM(1)
            CodeBOM(0) = CByte(&HFF)
            CodeBOM(1) = CByte(&HFE)
            iSize = UBound(CodeBOM) + 1
        End If

        Dim idxCode() As Byte = File.ReadAllBytes(sFilename)

        'ファイルの先頭がコード表記と同じか
        Dim bChar As Boolean = True
        For i As Integer = 0 To iSize - 1
            If idxCode(i) <> CodeBOM(i) Then
                bChar = False
                Exit For
            End If
        Next

        If bChar Then
            Dim idxTemp() As Byte
            ' The new upper bound is length minus mark size minus one, so a 10-byte file with a
            ' 3-byte mark yields 7 bytes. A file holding only the mark becomes empty.
            ReDim idxTemp(UBound(idxCode) - iSize)
            For i As Integer = iSize To UBound(idxCode)
                idxTemp(i - iSize) = idxCode(i)
            Next
            IO.File.WriteAllBytes(sFilename, idxTemp)
        End If
    End Sub

    '保存
    Private Sub tbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSave.ButtonClick
        SaveLyrics()
    End Sub

    '一括保存
    Private Function SaveLyricsMulti(ByRef bStop As Boolean) As Boolean
        ' On the first call of a batch, sMultiSaveFileName is empty and the user picks a file. A
        ' cancelled dialog sets bStop so the caller can end the batch. Later calls reuse the
        ' stored name, and SaveText appends the -n suffix from iMultiNum. Read-only lyrics return
        ' False without setting bStop.
        SaveLyricsMulti = False
        bStop = False
        If txtLyrics.ReadOnly Then Exit Function

        If sMultiSaveFileName = "" Then
            If SaveTextA(txtLyrics.Text) = False Then
                bStop = True
            Else
                SaveLyricsMulti = True
            End If
            Exit Function
        End If

        SaveLyricsMulti = SaveText(txtLyrics.Text, sMultiSaveFileName)
    End Function

    ''' <summary>
    ''' When bKyousei is set, the caller's bSaveA is used; otherwise Opt.bSaveA decides between
    ''' overwriting the known file in lblTxtFileName.Tag and the save-as dialog. An empty Tag falls
    ''' back to the dialog.
    ''' </summary>
    Private Sub SaveLyrics(Optional ByVal bKyousei As Boolean = False, Optional ByVal bSaveA As Boolean = False)
        If bKyousei = False Then bSaveA = Opt.bSaveA

        If bSaveA = False Then    '自動上書き
            If txtLyrics.ReadOnly Then Exit Sub

            If lblTxtFileName.Tag = "" Then
                SaveTextA(txtLyrics.Text)
            Else
                Dim b As Boolean = False
                ' When embedding is enabled and a track is selected, IncludeLyrics runs first, and
                ' its success skips the text file. bNoSaveAtMissingIncluding then skips the text
                ' file even when embedding failed. bBothSave, checked only when that option is
                ' off, forces a text file as well.
                If Opt.bGetUSLT And Opt.bIncludingLyrics Then
                    If LV.SelectedItems.Count > 0 Then
                        Dim lvi As ListViewItem = LV.SelectedItems(0)
                        If lvi IsNot Nothing Then
                            ' The form is disabled with a wait cursor while the audio file is
                            ' being written, so no other command can start meanwhile.
                            Me.Enabled = False : Me.Cursor = Cursors.WaitCursor

                            If IncludeLyrics(lvi.Name, txtLyrics.Text, False, txtLyrics.Tag, "") = True Then
                                b = True
                            End If

                            Me.Enabled = True : Me.Cursor = Cursors.Default
                        End If
                        If Opt.bNoSaveAtMissingIncluding Then
                            b = True
                        ElseIf Opt.bBothSave Then
                            b = False
                        End If
                    End If
                End If

                If b = False Then SaveText(txtLyrics.Text, lblTxtFileName.Tag)
            End If

        Else
            '  名前を付けて保存 /////////////////////////////////
            If txtLyrics.ReadOnly Then Exit Sub
            Dim b As Boolean = False

            ' Save-as follows the same embedding decision, but falls back to the dialog instead of
            ' the known path.
            If Opt.bGetUSLT And Opt.bIncludingLyrics Then
                If LV.SelectedItems.Count > 0 Then
                    Dim lvi As ListViewItem = LV.SelectedItems(0)
                    If lvi IsNot Nothing Then
                        Me.Enabled = False : Me.Cursor = Cursors.WaitCursor

                        If IncludeLyrics(lvi.Name, txtLyrics.Text, False, txtLyrics.Tag, "") = True Then
                            b = True
                        End If

                        Me.Enabled = True : Me.Cursor = Cursors.Default
                    End If
                    If Opt.bNoSaveAtMissingIncluding Then
                        b = True
                    ElseIf Opt.bBothSave Then
                        b = False
                    End If
                End If
            End If

            If b = False Then SaveTextA(txtLyrics.Text)

        End If

    End Sub

#End Region

#Region "Search Lyrics for AllAuto"

    Private Sub LV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LV.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' Enter on the track list runs the same action as a double-click.
            e.SuppressKeyPress = False
            LVDoubleClick()
        End If
    End Sub

    Private Sub LVLyrics_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVLyrics.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = False
            ' Enter on the results list fetches the chosen result, then saves it when the
            ' double-click save option is on.
            GetLyrics(False, "<>", False, "")
            If Opt.bGetSaveOnDoubleClick Then SaveLyrics()
        End If
    End Sub

    Private Sub mnAutoSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAllAutoMode.Click, mnAllAutoMode.Click
        If Opt.bCompliance Then
        Else
            AutoSearch()
        End If
    End Sub

    Private Sub mnAutoSearch2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnAllAutoMode2.Click
        If Opt.bCompliance Then
            Exit Sub
        End If

        If LV.SelectedItems.Count = 0 Then Exit Sub
        Dim i As Integer = LV.SelectedItems(0).Index
        AutoSearch(i)
    End Sub

    ''' <summary>
    ''' Selects the first item at or after iStartIndex that is still marked "file16", or any item
    ''' when re-search is on. It fills in the command-line title and artist, clears dDup, starts
    ''' SearchLyrics and returns; AutoSearchNext carries the run on. With no match, an empty list or
    ''' compliance mode, SearchEnd2 ends the run at once.
    ''' </summary>
    Public Sub AutoSearch(Optional ByVal iStartIndex As Integer = 0)
        If Opt.bCompliance Then
            SearchEnd2()
            Exit Sub
        End If
        If LV.Items.Count = 0 Then
            SearchEnd2()
            Exit Sub
        End If

        ' The overwrite warning appears only when re-search is combined with automatic saving and
        ' the program was not started hidden or auto-started. lOverWriteAnnounce 0 asks every
        ' time, 1 asks once per session through bOverWriteAnnounce, and any other value never
        ' asks. Cancel returns before anything changes.
        If ((Opt.bReSearchLyrics And (Opt.bAllAutoStopSave Or Opt.bAutoSave)) And (CmdLine.bHide = False) And (CmdLine.bAutoStart = False)) Then
            Dim bAnnounce As Boolean = False
            Select Case Opt.lOverWriteAnnounce
                Case 0
                    bAnnounce = True
                Case 1
                    If bOverWriteAnnounce = False Then
                        bOverWriteAnnounce = True
                        bAnnounce = True
                    End If
            End Select
            If bAnnounce Then
                If MsgBox("すでにある歌詞を上書きする設定になっています。" & vbCrLf & "続行しますか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
        End If

        If Opt.bTaskTrayinAllAutoMode And (CmdLine.bAutoStart = False) Then
            If Me.Visible Then Call WindowToTaskTray()
        End If

        Dim Itm As ListViewItem
        For Each Itm In LV.Items
            If Itm.Index < iStartIndex Then Continue For
            If Itm.ImageKey = "file16" Or Opt.bReSearchLyrics Then

                Itm.Selected = True
                Itm.EnsureVisible()

                ' Stashes the user's auto-stop and auto-save settings, then forces both on for the
                ' run. AutoSearchNext restores them once no eligible item remains.
                If Opt.bAllAutoStopSave Then
                    bAutoStopStock = Opt.bAutoStop
                    bAutoSaveStock = Opt.bAutoSave
                    Opt.bAutoStop = True
                    Opt.bAutoSave = True
                End If

                bAllSearchMode = True
                bAutoCut = False

                ' A tab character marks a command-line value as not supplied; any other value
                ' overwrites the text box.
                If CmdLine.sTitle <> Chr(9) Then
                    txtTitle.Text = HanZenKaku(CmdLine.sTitle, False)
                End If

                If CmdLine.sArtist <> Chr(9) Then
                    txtArtist.Text = HanZenKaku(CmdLine.sArtist, False)
                End If

                ' Lets the list repaint the new selection before the search blocks the UI thread.
                Application.DoEvents()

                dDup.Clear()
                SearchLyrics()

                Exit Sub
            End If
        Next

        SearchEnd2()
    End Sub

    ''' <summary>
    ''' Walks forward from the item after the current selection, which must exist. With index 4
    ''' selected, items 5 and 6 marked "text16" and re-search off, a "file16" item at 7 is the next
    ''' one searched. When the list runs out, it clears bAllSearchMode, restores the stashed options
    ''' and calls SearchEnd2.
    ''' </summary>
    Private Sub AutoSearchNext()
        If LV.Items.Count = 0 Then Exit Sub

        If LV.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        sUnFormattedLyrics = ""

        Dim Itm As ListViewItem = LV.SelectedItems(0)
        Dim i As Integer = Itm.Index
        Do
            i += 1

            If LV.Items.Count = i Then Exit Do
            Itm = LV.Items(i)

            If Itm.ImageKey = "file16" Or Opt.bReSearchLyrics Then
                bAllSearchMode = True
                Itm.Selected = True
                Itm.EnsureVisible()
                Application.DoEvents()
                bAutoCut = False
                SearchLyrics()
                Exit Sub
            End If
        Loop

        bAllSearchMode = False
        If Opt.bAllAutoStopSave Then
            Opt.bAutoSave = bAutoSaveStock
            Opt.bAutoStop = bAutoStopStock
        End If
        SearchEnd2()
    End Sub

#End Region

#Region "Dup"

    ''' <summary>
    ''' Records the current title and artist, joined by a tab as the key, together with a clone of
    ''' the selected item and the unformatted lyrics. The first entry for a key wins and later ones
    ''' are ignored, while sUnFormattedLyrics is cleared in every case that has a selection.
    ''' </summary>
    Private Sub StokDup()
        If LV.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim Itm As ListViewItem = LV.SelectedItems(0)

        Dim s As String = txtTitle.Text & vbTab & txtArtist.Text

        If dDup.ContainsKey(s) = False Then
            Try
                dDup.Add(s, New clsDup)
                dDup(s).Itm = Itm.Clone
                dDup(s).sLyrics = sUnFormattedLyrics
            Catch ex As Exception
            End Try
        End If
        sUnFormattedLyrics = ""
    End Sub

#End Region

#Region "Others"
    '再生
    Private Sub mnPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnPlay.Click
        ctlWMP.Ctlcontrols.play()
    End Sub

    '情報検索してからダブルクリック動作
    Private Sub mnGetCassini_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnGetCassini.Click
        GetLyrics(False, "<>", False, "")
        If Opt.bGetSaveOnDoubleClick Then SaveLyrics()
    End Sub

    'IEで開く
    Private Sub mnGetIE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnGetIE.Click
        If LVLyrics.SelectedItems.Count = 0 Then Exit Sub
        Dim Itm As ListViewItem = LVLyrics.SelectedItems(0)
        ' Sub-item 6 of a result holds the address that is opened in the browser, and a blank one
        ' is skipped.
        If Itm.SubItems(6).Text > "" Then
            OpenBrowser(Itm.SubItems(6).Text)
        End If
    End Sub
    '// 歌詞取得前状態へ

    Private Sub mnClearLyrics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnClearLyrics.Click
        ReleaseResults()
    End Sub
    '// テキストファイルの歌詞ファイルを削除
    Private Function DeleteTextLyricsFile(ByVal Itm As ListViewItem, Optional ByVal bConfirm As Boolean = False)
        DeleteTextLyricsFile = False

        Dim sFilename As String = Itm.SubItems(7).Text
        If File.Exists(sFilename) = False Then
            Exit Function
        End If

        Try
            Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(sFilename, CType(IIf(bConfirm, Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs), Microsoft.VisualBasic.FileIO.UIOption), Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
            DeleteTextLyricsFile = True
            GetInfo4(Itm)
        Catch ex As Exception
        End Try

    End Function
    '// 内蔵された歌詞を削除
    Private Function DeleteUSLTLyricsFile(ByVal Itm As ListViewItem, Optional ByVal bConfirm As Boolean = False) As Boolean
        DeleteUSLTLyricsFile = False
        Dim sAudi As String = RemoveCueTrack(Itm.Name)
        If CheckIncludedLyrics(sAudi) = False Then Exit Function

        If bConfirm Then
            If MsgBox(Itm.Name & "に内蔵された歌詞の削除を試みますか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                Exit Function
            End If
        End If
        If Opt.bIncludingByiTunes Then
            If IncludingByiTunes(sAudi, "", False, "", "") Then
                DeleteUSLTLyricsFile = True
                GetInfo4(Itm)
            End If
        ElseIf Opt.bIncludingByMM Then
            If IncludingByMM(sAudi, "", False, "", "") Then
                DeleteUSLTLyricsFile = True
                GetInfo4(Itm)
            End If
        Else
            If IncludingByWMP(sAudi, "", False, "", "") Then
                DeleteUSLTLyricsFile = True
                GetInfo4(Itm)
            End If
        End If

    End Function
    'Properies
    Private Sub mnFileProperty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnFileProperty.Click
        If LV.SelectedItems.Count = 0 Then Exit Sub

        Dim Itm As ListViewItem = LV.SelectedItems(0)
        Dim sAudi As String = RemoveCueTrack(Itm.Name)

        Call FileProperty(Me.Handle, sAudi)
        Threading.Thread.Sleep(50)
        Call GetInfo4(Itm)
    End Sub

    Private Sub mnExtractNoLyricsOnly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnExtractNoLyricsOnly.Click
        If LV.Items.Count = 0 Then Exit Sub
        Dim i As Integer, Itm As ListViewItem
        LV.BeginUpdate()
        bEditLV = True
        ' Runs backwards so each removal does not shift items not yet visited. bEditLV stays set
        ' during the bulk removal, and BeginUpdate holds off repaints. This keeps only "file16"
        ' items.
        For i = LV.Items.Count - 1 To 0 Step -1
            Itm = LV.Items(i)
            If Itm.ImageKey <> "file16" Then
                Itm.Remove()
            End If
        Next
        LV.EndUpdate()
        bEditLV = False
    End Sub

    Private Sub mnExtractAllLyricsOnly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnExtractAllLyricsOnly.Click
        If LV.Items.Count = 0 Then Exit Sub
        Dim i As Integer, Itm As ListViewItem
        LV.BeginUpdate()
        bEditLV = True
        For i = LV.Items.Count - 1 To 0 Step -1
            Itm = LV.Items(i)
            ' Removes only "file16" items and keeps every other icon.
            If Itm.ImageKey = "file16" Then
                Itm.Remove()
            End If
        Next
        LV.EndUpdate()
        bEditLV = False
    End Sub

    Private Sub mnRemoveFileFromLV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnRemoveFileFromLV.Click
        If LV.SelectedItems.Count = 0 Then Exit Sub

        bEditLV = True

        ' Copies the selection before removing anything, because removing items while enumerating
        ' SelectedItems would change that collection mid-loop.
        Dim d As New Dictionary(Of Integer, ListViewItem)
        Dim Itm As ListViewItem
        For Each Itm In LV.SelectedItems
            d.Add(d.Count, Itm)
        Next
        For Each Itm In d.Values
            Itm.Remove()
        Next
        Call ClearEtc()

        bEditLV = False
    End Sub

    Private Sub mnExtractTextLyricsOnly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnExtractTextLyricsOnly.Click
        If LV.Items.Count = 0 Then Exit Sub
        Dim i As Integer, Itm As ListViewItem
        LV.BeginUpdate()
        bEditLV = True
        For i = LV.Items.Count - 1 To 0 Step -1
            Itm = LV.Items(i)
            ' Keeps only items marked "text16".
            If Itm.ImageKey <> "text16" Then
                Itm.Remove()
            End If
        Next
        LV.EndUpdate()
        bEditLV = False
    End Sub

    Private Sub mnExtractUSLTLyricsOnly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnExtractUSLTLyricsOnly.Click
        If LV.Items.Count = 0 Then Exit Sub
        Dim i As Integer, Itm As ListViewItem
        LV.BeginUpdate()
        bEditLV = True
        For i = LV.Items.Count - 1 To 0 Step -1
            Itm = LV.Items(i)
            ' Keeps only items marked "uslt16".
            If Itm.ImageKey <> "uslt16" Then
                Itm.Remove()
            End If
        Next
        LV.EndUpdate()
        bEditLV = False
    End Sub

    Private Sub conMenu_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles conMenu.Opened
        ' Copy is offered only while the lyrics are editable and compliance mode is off.
        If mnCopyLyrics.Visible Then mnCopyLyrics.Enabled = txtLyrics.ReadOnly = False And Opt.bCompliance = False
        If mnPasteLyrics.Visible Then
            Dim da As System.Windows.Forms.IDataObject = Clipboard.GetDataObject
            ' Paste is enabled only when the clipboard holds text. Mono gives no data object for
            ' an empty clipboard.
            mnPasteLyrics.Enabled = da IsNot Nothing AndAlso da.GetDataPresent(DataFormats.Text)
        End If
    End Sub

    Private Sub conMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles conMenu.Opening
        ' Multi-select mode cannot be toggled while connect is checked. The multi-select menu and
        ' the extract menu are shown in turn, one at a time.
        mnMultiSelectMode.Enabled = tbConnect.Checked = False
        mnMultiSelect.Visible = bMultiSelectMode
        mnExtract.Visible = bMultiSelectMode = False
    End Sub

    Private Sub mnCopyLyrics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnCopyLyrics.Click
        ' Passing True keeps the text on the clipboard after the program exits.
        Clipboard.SetDataObject(txtLyrics.Text, True)
    End Sub

    Private Sub mnPasteLyrics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnPasteLyrics.Click

        Dim da As System.Windows.Forms.IDataObject = Clipboard.GetDataObject
        If da.GetDataPresent(DataFormats.Text) Then
            Dim sLyrics As String = da.GetData(DataFormats.Text)
            ' The pasted text goes through SetText and then SaveLyrics, so the usual overwrite and
            ' embedding rules apply.
            SetText(sLyrics, 2, "", "")
            SaveLyrics()
        End If
    End Sub

    Private Sub mnChangeArtist_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnChangeArtist.Click
        If LV.SelectedItems.Count = 0 Then Exit Sub

        ' TopMost is dropped while the modal dialog is open and then restored from the option,
        ' after which the selected item is read again.
        Me.TopMost = False
        FormChangeArtist.ShowDialog()
        Me.TopMost = Opt.bTopMost

        Dim Itm As ListViewItem = LV.SelectedItems(0)
        GetInfo4(Itm)
    End Sub

    Private Sub mnEditor_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnEditor.DropDownOpening
        ' conMenu_2 serves as the drop-down for both parents, and its Tag records which one opened
        ' it. Only the editor parent shows the tag-editor path entries.
        conMenu_2.Tag = "editor"
        mnMenu2_Sep.Visible = True
        mnMenu2_TagEditorPath.Visible = True
    End Sub
    Private Sub mnReload_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnReload.DropDownOpening
        conMenu_2.Tag = "reload"
        mnMenu2_Sep.Visible = False
        mnMenu2_TagEditorPath.Visible = False
    End Sub
    Private Sub mnEditor_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnEditor.MouseEnter, mnReload.MouseEnter, mnOutputPlayList.MouseEnter
        ' Mono opens an item's drop-down on entering it, then selects the item, which closes the
        ' other items' drop-downs: conMenu_2 among them. It is opened again once the item is selected.
        Dim myMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        If myMenu.HasDropDownItems Then myMenu.ShowDropDown()
    End Sub

#End Region

End Class
