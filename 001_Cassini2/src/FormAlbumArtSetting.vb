''' <summary>
''' Edits a set of named album-art profiles and some global album-art options kept in Opt. On load,
''' each profile in Opt.AlbumArt is stored in dAO under keys 1..n, and the combo box lists the
''' profile names. The combo's Tag holds the name of the profile the controls currently show. When
''' the user switches profiles, CheckInputValues first writes the controls back into that profile,
''' then ViewSetting loads the newly chosen one. Renames and copies change only dAO; OK commits the
''' shown profile, rebuilds Opt.AlbumArt from dAO in order and writes the global controls into Opt.
''' Many CheckedChanged handlers keep paired or mutually exclusive check boxes consistent.
''' </summary>
Public Class FormAlbumArtSetting
    ''' <summary>
    ''' Working list of profiles keyed 1..n in the order they were read from Opt.AlbumArt; lookups
    ''' by profile name scan it linearly.
    ''' </summary>
    Private dAO As New Dictionary(Of Integer, clsAlbumArtOption)
    Private sHelp As String = ""
    ''' <summary>
    ''' True during Load and while a combo selection change is handled; the iTunes and MediaMonkey
    ''' CheckedChanged handlers read it.
    ''' </summary>
    Private bBoot As Boolean = False

    Private Sub FormAlbumArtSetting_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub FormAlbumArtSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bBoot = True
        ' Path of the compiled help file next to the executable; every HelpRequested handler opens
        ' a topic in it.
        sHelp = IO.Path.Combine(Application.StartupPath, "Cassini2Help.chm")

        dAO.Clear()
        cmbSettingIndex.Items.Clear()


        Dim AO As clsAlbumArtOption
        For Each i As Integer In Opt.AlbumArt.Keys
            AO = Opt.AlbumArt(i)
            dAO.Add(dAO.Count + 1, New clsAlbumArtOption)
            dAO(dAO.Count) = AO
            cmbSettingIndex.Items.Add(AO.sName)
        Next

        ' Opt.lAlbumArtIndex is used directly as a dAO key, so it must lie in 1..n. Tag is set
        ' before Text, so any SelectedIndexChanged raised by setting Text finds Tag equal to Text
        ' and saves nothing.
        cmbSettingIndex.Tag = dAO(Opt.lAlbumArtIndex).sName
        cmbSettingIndex.Text = dAO(Opt.lAlbumArtIndex).sName
        ViewSetting(cmbSettingIndex.Text)

        txtOuterExePath.Text = Opt.sAlbumArtOuterExePath
        txtOuterExeCommandLine.Text = Opt.sAlbumArtOuterExeCommandLine

        chkOmnibusReadByWMP.Checked = Opt.bAlbumArtOmnibusReadByWMP
        lblOmnibusReadByWMP.Visible = chkOmnibusReadByWMP.Checked
        ' The three artist radio buttons are exclusive; the first-artist flag wins over the
        ' fixed-artist flag, and prefix is the fallback when neither is set.
        If Opt.bAlbumArtFirstArtist Then
            rdoFirstArtist.Checked = True
        ElseIf Opt.bAlbumArtFixedArtist Then
            rdoFixedArtist.Checked = True
        Else
            rdoPrefixArtist.Checked = True
        End If
        txtFixedArtist.Text = Opt.sAlbumArtFixedArtistString
        chkNoSearchByFixedArtistString.Checked = Opt.bAlbumArtNoSearchByFixedArtistString

        chkOuterExeSync.Checked = Opt.bAlbumArtOuterExeSync

        chkTitleForNoAlbum.Checked = Opt.bAlbumArtTitleForNoAlbum
        chkInfoSave.Checked = Opt.bAlbumArtInfoSave

        ' Sets the format label and the quality panel from the first extension of the profile
        ' ViewSetting just loaded.
        Call SetSaveFormat()


        cmbSettingIndex.Focus()
        bBoot = False

    End Sub

    Private Sub cmbSettingIndex_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles cmbSettingIndex.HelpRequested, btnSettingName.HelpRequested, btnSettingCopy.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10151")
    End Sub

    Private Sub cmbSettingIndex_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSettingIndex.SelectedIndexChanged
        bBoot = True
        Call ChangeValues()
        bBoot = False
    End Sub

    ''' <summary>
    ''' Does nothing when the selected name still equals Tag, for example when Load sets Text.
    ''' Otherwise it saves the controls into the profile named by Tag and shows the newly selected
    ''' one.
    ''' </summary>
    Private Function ChangeValues() As Boolean
        If cmbSettingIndex.Tag <> cmbSettingIndex.Text Then
            Call CheckInputValues()
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Commits the controls to the profile named in Tag, then makes the combo's current text the
    ''' shown profile. On rejection it shows the message and puts the combo back to the profile
    ''' whose values are still in the controls.
    ''' </summary>
    Private Function CheckInputValues() As Boolean
        Dim sMes As String = ""
        If CheckInputValues(sMes) Then
            cmbSettingIndex.Tag = cmbSettingIndex.Text
            ViewSetting(cmbSettingIndex.Text)
            Return True
        Else
            MsgBox(sMes, MsgBoxStyle.Exclamation)
            cmbSettingIndex.Text = cmbSettingIndex.Tag
            Return False
        End If
    End Function

    ''' <summary>
    ''' Finds the profile whose name equals Tag (not the combo text, which may already name the next
    ''' profile) and copies every control value into it. The shown code returns True in every case.
    ''' If no profile matches, nothing is written.
    ''' </summary>
    Private Function CheckInputValues(ByRef sMes As String) As Boolean
        Dim sName As String = CStr(cmbSettingIndex.Tag)

        Dim AO As clsAlbumArtOption
        For Each i As Integer In dAO.Keys
            AO = dAO(i)
            If AO.sName = sName Then
                AO.sImagePath = txtImagePath.Text
                AO.bAmazonCoJp = chkAmazonCoJp.Checked
                AO.bAmazonCom = chkAmazonCom.Checked
                AO.bAutoStart = chkAutoStart.Checked
                AO.bResearchSimpleCut = chkResearchSimpleCut.Checked
                AO.bAutoSave = chkAutoSave.Checked
                AO.bOnlyCD = chkOnlyCD.Checked

                ' Joins the extension list with "/" and then removes the final separator. For
                ' example, items jpg and png give "jpg/png/" and then "jpg/png". ViewSetting
                ' splits the string the same way.
                AO.sExt = ""
                For k As Integer = 0 To LVExt.Items.Count - 1
                    AO.sExt &= LVExt.Items(k).Text & "/"
                Next
                AO.sExt = AO.sExt.Substring(0, AO.sExt.Length - 1)

                AO.bSkipAtExistImageOnAllAutoSearch = chkSkipAtExistImageOnAllAutoSearch.Checked
                AO.bNoConfirmAtAutoSave = chkNoConfirmAtAutoSave.Checked
                AO.bNoConfirmOverWrite = chkNoConfirmOverWrite.Checked
                ' lMaxHit and iSaveFormatSize take text from their controls, so the conversion to
                ' number is done implicitly by Visual Basic.
                AO.lMaxHit = cmbMaxHit.Text.ToString
                AO.bDoubleClickExpand = rdoDoubleClickExpand.Checked

                AO.biTunes = chkiTunes.Checked
                AO.bMediaMonkey = chkMediaMonkey.Checked
                ' Only one of the two same-timestamp boxes is enabled, depending on whether iTunes
                ' or MediaMonkey is chosen; the value is read from the box the user could actually
                ' change.
                If AO.biTunes Or AO.bMediaMonkey Then
                    AO.bSameTimeStamp = chkSameTimeStampByiTunes.Checked
                Else
                    AO.bSameTimeStamp = chkSameTimeStamp.Checked
                End If
                AO.bGoogle = chkGoogle.Checked
                AO.bTower = chkTower.Checked
                AO.bHMV = chkHMV.Checked
                AO.bAAOrg = chkAAOrg.Checked
                ' iNextMode encodes the three radio buttons as 0 = always, 1 = unperfect, 2 =
                ' none; ViewSetting maps them back the same way.
                If rdoNextAtAlways.Checked Then
                    AO.iNextMode = 0
                ElseIf rdoNextAtUnperfect.Checked Then
                    AO.iNextMode = 1
                Else
                    AO.iNextMode = 2
                End If
                AO.bSaveFormatChange = chkSaveFormat.Checked
                AO.iSaveFormatQuality = trbSaveFormatQuality.Value
                AO.iSaveFormatSize = txtSaveFormatSize.Text
                AO.bSaveFormatExpand = chkSaveFormatExpand.Checked
                AO.bSaveFormatShrink = chkSaveFormatShrink.Checked

                ' Same-timestamp and timestamp-to-release-date are exclusive. When same-timestamp
                ' is on, the release-date flag is forced off and the four TSTRD sub-flags keep
                ' their stored values.
                If AO.bSameTimeStamp Then
                    AO.bTimeStampToReleaseDate = False
                Else
                    AO.bTimeStampToReleaseDate = chkTimeStampToReleaseDate.Checked
                    AO.bTSTRDAlbumArt = chkTSTRDAlbumArt.Checked
                    AO.bTSTRDSong = chkTSTRDSong.Checked
                    AO.bTSTRDLyrics = chkTSTRDLyrics.Checked
                    AO.bTSTRDFolder = chkTSTRDFolder.Checked
                End If

                Exit For
            End If
        Next


        Return True

    End Function

    ''' <summary>
    ''' Checks a path built as folder + "\" + file name. Empty input, input with no backslash and
    ''' input ending in a backslash are all rejected. Any exception while splitting also counts as
    ''' invalid.
    ''' </summary>
    Private Function CheckPathValidate(ByVal sPath As String, Optional ByVal bAllowWildCard As Boolean = False) As Boolean
        Dim bRes As Boolean = True
        If sPath = "" Then
            Return False
        End If

        If sPath.Contains("\") = False Then
            Return False
        End If

        If sPath.EndsWith("\") Then
            Return False
        End If

        ' InStrRev is 1-based. For "C:\art\%album%.jpg" the last backslash is at 7, so the base is
        ' Substring(0, 6) = "C:\art" and the file name is Substring(7) = "%album%.jpg".
        Dim lPos As Integer = InStrRev(sPath, "\")
        Try
            Dim sBasePath As String = sPath.Substring(0, lPos - 1)
            Dim sFileName As String = sPath.Substring(lPos, sPath.Length - lPos)

            ' With * and ? removed, the file name must still be non-empty and free of invalid
            ' file-name characters, so a name made only of wildcards fails.
            Dim setStr As String = sFileName
            setStr = setStr.Replace("*", "")
            setStr = setStr.Replace("?", "")
            If setStr = "" Then
                bRes = False
            Else
                If setStr.IndexOfAny(IO.Path.GetInvalidFileNameChars) >= 0 Then
                    bRes = False
                End If
            End If


            If sBasePath.IndexOfAny(IO.Path.GetInvalidPathChars) >= 0 Then
                bRes = False
            End If
            ' Wildcards are accepted at most in the file-name part, never in the folder part.
            If sBasePath.Contains("*") Or sBasePath.Contains("?") Then
                bRes = False
            End If

            ' When wildcards are not allowed, the raw file name is checked as well. On Windows,
            ' GetInvalidFileNameChars includes * and ?, so a wildcard in the name fails here.
            If bAllowWildCard = False Then
                If sFileName.IndexOfAny(IO.Path.GetInvalidFileNameChars) >= 0 Then
                    bRes = False
                Else
                    Dim sTmp As String = Replace(sFileName, "*", "")
                    sTmp = Replace(sTmp, "?", "")
                    If sTmp.IndexOfAny(IO.Path.GetInvalidFileNameChars) >= 0 Then
                        bRes = False
                    End If
                End If
            End If


        Catch ex As Exception
            bRes = False
        End Try


        Return bRes
    End Function


    ''' <summary>
    ''' Loads the named profile into the controls and leaves them unchanged if no profile has that
    ''' name. Setting the check boxes raises their CheckedChanged handlers, which update the
    ''' enabling of dependent controls.
    ''' </summary>
    Private Sub ViewSetting(ByVal sName As String)
        Dim AO As clsAlbumArtOption

        For Each i As Integer In dAO.Keys
            AO = dAO(i)
            If AO.sName = sName Then
                txtImagePath.Text = AO.sImagePath
                chkAmazonCoJp.Checked = AO.bAmazonCoJp
                chkAmazonCom.Checked = AO.bAmazonCom
                chkAutoStart.Checked = AO.bAutoStart
                chkResearchSimpleCut.Checked = AO.bResearchSimpleCut
                chkAutoSave.Checked = AO.bAutoSave
                chkOnlyCD.Checked = AO.bOnlyCD

                LVExt.Items.Clear()
                ' Reverses the "/" join from CheckInputValues: "jpg/png" becomes two list items,
                ' in priority order.
                Dim s() As String = Split(AO.sExt, "/")
                For Each t As String In s
                    LVExt.Items.Add(t)
                Next
                chkSkipAtExistImageOnAllAutoSearch.Checked = AO.bSkipAtExistImageOnAllAutoSearch
                chkNoConfirmAtAutoSave.Checked = AO.bNoConfirmAtAutoSave
                chkNoConfirmOverWrite.Checked = AO.bNoConfirmOverWrite
                ' No-confirm-at-autosave can only be used when autosave is on and
                ' no-confirm-overwrite is off; the two CheckedChanged handlers apply the same
                ' rule.
                chkNoConfirmAtAutoSave.Enabled = chkAutoSave.Checked And Not chkNoConfirmOverWrite.Checked
                cmbMaxHit.Text = AO.lMaxHit.ToString
                If AO.bDoubleClickExpand Then
                    rdoDoubleClickExpand.Checked = True
                    rdoDoubleClickSave.Checked = False
                Else
                    rdoDoubleClickExpand.Checked = False
                    rdoDoubleClickSave.Checked = True
                End If

                chkiTunes.Checked = AO.biTunes
                chkMediaMonkey.Checked = AO.bMediaMonkey
                ' Both twin boxes get the same stored value; their CheckedChanged handlers mirror
                ' each other, so they stay equal.
                chkSameTimeStampByiTunes.Checked = AO.bSameTimeStamp
                chkSameTimeStamp.Checked = AO.bSameTimeStamp
                chkGoogle.Checked = AO.bGoogle
                chkTower.Checked = AO.bTower
                chkHMV.Checked = AO.bHMV
                chkAAOrg.Checked = AO.bAAOrg
                rdoNextAtAlways.Checked = AO.iNextMode = 0
                rdoNextAtUnperfect.Checked = AO.iNextMode = 1
                rdoNextAtNone.Checked = AO.iNextMode = 2
                chkSaveFormat.Checked = AO.bSaveFormatChange
                ' Called as soon as the extension list is rebuilt, so the label and quality panel
                ' follow this profile's first extension.
                Call SetSaveFormat()
                ' The quality value passes through trbSaveFormatQuality_ValueChanged, which rounds
                ' it down to a multiple of 5.
                trbSaveFormatQuality.Value = AO.iSaveFormatQuality
                txtSaveFormatSize.Text = AO.iSaveFormatSize
                chkSaveFormatExpand.Checked = AO.bSaveFormatExpand
                chkSaveFormatShrink.Checked = AO.bSaveFormatShrink
                ' Mirrors the exclusivity kept on save: with same-timestamp on, the release-date
                ' option is shown as off whatever was stored.
                If AO.bSameTimeStamp Then
                    chkTimeStampToReleaseDate.Checked = False
                Else
                    chkTimeStampToReleaseDate.Checked = AO.bTimeStampToReleaseDate
                End If

                chkTSTRDAlbumArt.Checked = AO.bTSTRDAlbumArt
                chkTSTRDSong.Checked = AO.bTSTRDSong
                chkTSTRDLyrics.Checked = AO.bTSTRDLyrics
                chkTSTRDFolder.Checked = AO.bTSTRDFolder


                Exit For
            End If
        Next
    End Sub

    Private Sub btnSettingName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettingName.Click
        Dim sName As String = cmbSettingIndex.Text
        ' Rejects an empty name, an unchanged name and a name another profile already has, so
        ' profile names stay unique; every lookup by name relies on this.
        sName = InputBox("新しい名前を入力してください", sName).Trim
        If sName = "" Then Exit Sub
        If sName = cmbSettingIndex.Text Then Exit Sub

        Dim AO As clsAlbumArtOption
        Dim bExist As Boolean = False
        For Each i As Integer In dAO.Keys
            AO = dAO(i)
            If AO.sName = sName Then
                Call MsgBox("その名前は既に登録されています", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        Next

        For Each i As Integer In dAO.Keys
            AO = dAO(i)
            If AO.sName = cmbSettingIndex.Text Then
                AO.sName = sName
                ' Tag follows the new name before the item is replaced, so a SelectedIndexChanged
                ' raised by it still writes the controls back to this profile.
                cmbSettingIndex.Tag = sName
                cmbSettingIndex.Items(cmbSettingIndex.SelectedIndex) = sName
                Exit For
            End If
        Next


    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Saves the controls into the shown profile first, so the last edits are not lost when dAO
        ' is copied out.
        If Not CheckInputValues() Then Exit Sub

        ' Rebuilds Opt.AlbumArt with keys 1..n in dAO order. lAlbumArtIndex becomes the position
        ' of the selected name; with three profiles and the second one selected, it is 2. If no
        ' name matches, the previous index is kept.
        Opt.AlbumArt.Clear()
        For Each i As Integer In dAO.Keys
            Opt.AlbumArt.Add(Opt.AlbumArt.Count + 1, New clsAlbumArtOption)
            Opt.AlbumArt(Opt.AlbumArt.Count) = dAO(i)
            If dAO(i).sName = cmbSettingIndex.Text Then
                Opt.lAlbumArtIndex = Opt.AlbumArt.Count
            End If
        Next

        Opt.sAlbumArtOuterExePath = txtOuterExePath.Text
        Opt.sAlbumArtOuterExeCommandLine = txtOuterExeCommandLine.Text

        Opt.bAlbumArtOmnibusReadByWMP = chkOmnibusReadByWMP.Checked
        ' Exactly one of the three artist radio buttons is checked, so exactly one of these three
        ' flags ends up True.
        Opt.bAlbumArtFirstArtist = rdoFirstArtist.Checked
        Opt.bAlbumArtFixedArtist = rdoFixedArtist.Checked
        Opt.bAlbumArtPrefixArtist = rdoPrefixArtist.Checked
        Opt.sAlbumArtFixedArtistString = txtFixedArtist.Text
        Opt.bAlbumArtNoSearchByFixedArtistString = chkNoSearchByFixedArtistString.Checked

        Opt.bAlbumArtOuterExeSync = chkOuterExeSync.Checked

        Opt.bAlbumArtTitleForNoAlbum = chkTitleForNoAlbum.Checked
        Opt.bAlbumArtInfoSave = chkInfoSave.Checked
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    ''' <summary>
    ''' Moves the selected extension up one place by swapping the two items' texts, not the items
    ''' themselves. It then selects the neighbour so the highlight follows the moved text. Moving
    ''' into position 0 changes the top-priority format, hence the call to SetSaveFormat.
    ''' </summary>
    Private Sub btnExtUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtUp.Click
        If LVExt.SelectedItems.Count = 0 Then Exit Sub

        Dim LVI As ListViewItem = LVExt.SelectedItems(0)
        Dim lIndex As Integer = LVI.Index
        Dim sTmp As String = LVI.Text
        If lIndex = 0 Then Exit Sub
        Dim sTmp2 As String = LVExt.Items(lIndex - 1).Text
        LVExt.Items(lIndex - 1).Text = sTmp
        LVI.Text = sTmp2
        LVExt.Items(lIndex - 1).Selected = True
        Call SetSaveFormat()

    End Sub

    Private Sub btnExtDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtDown.Click
        If LVExt.SelectedItems.Count = 0 Then Exit Sub

        Dim LVI As ListViewItem = LVExt.SelectedItems(0)
        Dim lIndex As Integer = LVI.Index
        Dim sTmp As String = LVI.Text
        ' The last item cannot move down; one item earlier than the end is the last allowed swap
        ' position.
        If lIndex >= LVExt.Items.Count - 1 Then Exit Sub
        Dim sTmp2 As String = LVExt.Items(lIndex + 1).Text
        LVExt.Items(lIndex + 1).Text = sTmp
        LVI.Text = sTmp2
        LVExt.Items(lIndex + 1).Selected = True
        Call SetSaveFormat()

    End Sub

    ''' <summary>
    ''' The first extension is the preferred format. The quality panel is enabled only when that
    ''' text is exactly "jpg", so "png/jpg" disables it. An empty list leaves the label and panel as
    ''' they were.
    ''' </summary>
    Private Sub SetSaveFormat()
        If LVExt.Items.Count > 0 Then
            lblSaveFormat.Text = "フォーマット： " & LVExt.Items(0).Text & " (表示時の最優先フォーマット)"
            Me.pnlSaveFormatQuality.Enabled = LVExt.Items(0).Text = "jpg"
        End If
    End Sub

    ''' <summary>
    ''' Commits the shown profile first, then builds a context menu with one "copy to" entry per
    ''' other profile plus a "copy to all" entry. Each entry's Tag carries "source
    ''' key&lt;Tab&gt;target key", or "source key&lt;Tab&gt;all".
    ''' </summary>
    Private Sub btnSettingCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSettingCopy.Click
        If Not CheckInputValues() Then Exit Sub


        conCopy.Items.Clear()

        Dim AO As clsAlbumArtOption

        ' Key of the shown profile in dAO. Names are unique, so at most one matches.
        Dim lNowIndex As Integer = 0
        For Each i As Integer In dAO.Keys
            AO = dAO(i)
            If AO.sName = cmbSettingIndex.Text Then
                lNowIndex = i
                Exit For
            End If
        Next

        Dim mnToolsub As ToolStripItem
        For Each i As Integer In dAO.Keys
            AO = dAO(i)
            If AO.sName <> cmbSettingIndex.Text Then
                mnToolsub = conCopy.Items.Add(AO.sName & " へコピー")
                mnToolsub.Tag = lNowIndex.ToString + vbTab + i.ToString
                AddHandler mnToolsub.Click, AddressOf mnSettingCopy

            End If
        Next
        mnToolsub = conCopy.Items.Add("-")

        mnToolsub = conCopy.Items.Add("すべてへコピー")
        mnToolsub.Tag = lNowIndex.ToString + vbTab + "all"
        AddHandler mnToolsub.Click, AddressOf mnSettingCopy
        conCopy.Show(btnSettingCopy, btnSettingCopy.Width / 2, btnSettingCopy.Height / 2)

    End Sub

    ''' <summary>
    ''' Replaces the target profile with ShallowCopy of the source and puts the target's own name
    ''' back, so names stay unique. With Tag "1&lt;Tab&gt;3", profile 3 takes profile 1's settings
    ''' and keeps its name. The source profile is never a target, so the controls, which show the
    ''' source, still match dAO.
    ''' </summary>
    Private Sub mnSettingCopy(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim s() As String = Split(sender.tag.ToString, vbTab)
        Dim lNowIndex As Integer = CInt(s(0))
        If s(1) <> "all" Then
            Dim lTo As Integer = CInt(s(1))
            Dim sName As String = dAO(lTo).sName
            dAO(lTo) = dAO(lNowIndex).ShallowCopy
            dAO(lTo).sName = sName
        Else
            ' Target keys are gathered first, so the replacements in the second loop happen
            ' outside an enumeration of dAO.Keys.
            Dim lList As New Dictionary(Of Integer, Integer)
            For Each lTo As Integer In dAO.Keys
                If lTo <> lNowIndex Then
                    lList.Add(lTo, lTo)
                End If
            Next
            For Each lTo As Integer In lList.Keys
                Dim sName As String = dAO(lTo).sName
                dAO(lTo) = dAO(lNowIndex).ShallowCopy
                dAO(lTo).sName = sName
            Next
        End If
    End Sub

    Private Sub chkAutoSave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoSave.CheckedChanged
        chkNoConfirmAtAutoSave.Enabled = chkAutoSave.Checked And Not chkNoConfirmOverWrite.Checked
    End Sub

    Private Sub btnSelectPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImagePath.Click, btnOuterExeCommandLine.Click
        ' Records which button opened the shared placeholder menu; mnSongFileName_Click reads it
        ' to choose the text box to edit.
        conTag.Tag = sender.name
        ' The image-path menu offers per-folder, per-artist, title and folder-selection entries.
        ' The command-line menu instead offers the image-file placeholder.
        If sender.name = "btnImagePath" Then
            mnSongEachFolderPath.Visible = True
            mnEachArtist.Visible = True
            mnImageFile.Visible = False
            mnSep2.Visible = False
            mnTitle.Visible = True
            mnSelectFolderPath.Visible = True
            mnSelectFolderPathSep.Visible = True
        ElseIf sender.name = "btnOuterExeCommandLine" Then
            mnSongEachFolderPath.Visible = False
            mnEachArtist.Visible = False
            mnImageFile.Visible = True
            mnSep2.Visible = True
            mnTitle.Visible = False
            mnSelectFolderPath.Visible = False
            mnSelectFolderPathSep.Visible = False
        End If

        conTag.Show(Cursor.Position)

    End Sub
    ''' <summary>
    ''' Inserts the chosen placeholder at the caret, replacing any selected text. For Text "C:\art\"
    ''' with the caret at 7 and nothing selected, mnAlbum gives "C:\art\%album%" and leaves the
    ''' caret at 14. An unrecognised sender inserts an empty string, so the text is unchanged.
    ''' </summary>
    Private Sub mnSongFileName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnSongFileName.Click, mnSongFolderPath.Click, mnSongEachFolderPath.Click, mnAlbum.Click, mnArtist.Click, mnEachArtist.Click, mnImageFile.Click, mnTitle.Click
        Dim txt As TextBox = Nothing

        If conTag.Tag = "btnImagePath" Then
            txt = txtImagePath
        ElseIf conTag.Tag = "btnOuterExeCommandLine" Then
            txt = txtOuterExeCommandLine
        End If
        If txt IsNot Nothing Then
            With txt
                Dim str As String = ""
                Select Case sender.name
                    Case "mnSongFileName"
                        str = "%filename%"
                    Case "mnSongFolderPath"
                        str = "%folder%"
                    Case "mnSongEachFolderPath"
                        str = "%eachfolder%"
                    Case "mnAlbum"
                        str = "%album%"
                    Case "mnArtist"
                        str = "%artist%"
                    Case "mnEachArtist"
                        str = "%eachartist%"
                    Case "mnImageFile"
                        str = "%imagefilepath%"
                    Case "mnTitle"
                        str = "%title%"
                End Select
                Dim sLeft As String = Strings.Left(.Text, .SelectionStart)
                Dim sRight As String = Strings.Right(.Text, .TextLength - .SelectionStart - .SelectionLength)
                .Text = sLeft & str & sRight
                .SelectionStart = sLeft.Length + str.Length
                .Focus()
            End With
        End If
        txt = Nothing

    End Sub

    Private Sub chkOmnibusReadByWMP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOmnibusReadByWMP.CheckedChanged
        lblOmnibusReadByWMP.Visible = chkOmnibusReadByWMP.Checked
    End Sub

    Private Sub btnOuterExePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOuterExePath.Click
        OFD.Multiselect = False
        OFD.Filter = "*.*|*.*"
        ' Preloads the current path so the dialog opens on the existing executable.
        OFD.FileName = txtOuterExePath.Text
        If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtOuterExePath.Text = OFD.FileName
        End If
    End Sub

    Private Sub GroupBox3_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles GroupBox3.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10157")

    End Sub


    Private Sub GroupBox1_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles GroupBox1.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10153")

    End Sub

    Private Sub GroupBox4_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles grpOuter.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10154")

    End Sub

    Private Sub GroupBox6_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles grpOmnibus.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10155")

    End Sub

    Private Sub txtImagePath_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtImagePath.TextChanged
        Try
            If cADTest IsNot Nothing Then
                ' Live preview of the resolved image path for the first entry of
                ' cADTest.dSongFile. The last argument is 1 for iTunes, 2 for MediaMonkey and 0
                ' otherwise, and ".jpg" is appended. Any exception clears the preview.
                txtImagePath2.Text = cADTest.GetImagePath(False, cADTest.dSongFile(1), txtImagePath.Text, CInt(IIf(chkiTunes.Checked, 1, IIf(chkMediaMonkey.Checked, 2, 0)))) & ".jpg"
                ' Moves the caret to the end so the file-name end of a long path is visible.
                txtImagePath2.SelectionStart = txtImagePath2.Text.Length
            End If
        Catch ex As Exception
            txtImagePath2.Text = ""
        End Try

    End Sub

    Private Sub chkSaveFormat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSaveFormat.CheckedChanged
        ' The save-format group applies only when conversion is on and neither iTunes nor
        ' MediaMonkey is chosen, the same rule the two player handlers apply.
        grpSaveFormat.Enabled = chkSaveFormat.Checked And chkiTunes.Checked = False And chkMediaMonkey.Checked = False
    End Sub

    Private Sub txtSaveFormatSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSaveFormatSize.TextChanged
    End Sub
    ''' <summary>
    ''' Normalises the size: blank becomes "1", non-numeric text keeps focus in the box, and values
    ''' below 1 become 1. Through CInt, "0" becomes "1" and "12.6" becomes "13".
    ''' </summary>
    Private Sub txtSaveFormatSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSaveFormatSize.Validating
        txtSaveFormatSize.Text = txtSaveFormatSize.Text.Trim
        If txtSaveFormatSize.Text = "" Then
            txtSaveFormatSize.Text = "1"
        End If

        If IsNumeric(txtSaveFormatSize.Text) = False Then
            MsgBox("数字を入力してください", MsgBoxStyle.Exclamation)
            e.Cancel = True
            Exit Sub
        End If
        Dim i As Integer = CInt(txtSaveFormatSize.Text)
        If i < 1 Then i = 1
        txtSaveFormatSize.Text = i.ToString
    End Sub

    Private Sub trbSaveFormatQuality_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbSaveFormatQuality.ValueChanged
        ' Rounds down to a multiple of 5, for example 87 to 85. Setting the value raises this
        ' handler once more, but 85 rounds to itself, so it stops there.
        trbSaveFormatQuality.Value = (trbSaveFormatQuality.Value \ 5) * 5
        lblSaveFormatQuality.Text = trbSaveFormatQuality.Value.ToString
    End Sub

    Private Sub pnlImageFilePath_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles pnlImageFilePath.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10152")

    End Sub

    Private Sub grpSaveFormat_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles chkSameTimeStamp.HelpRequested, chkSaveFormat.HelpRequested, pnlImageFileExt.HelpRequested, grpSaveFormat.HelpRequested
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10158")
    End Sub
    Private Sub txtImagePath_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtImagePath.Validating
        ' Trims surrounding spaces before the value is saved into the profile.
        txtImagePath.Text = txtImagePath.Text.Trim
        Dim bRes As Boolean = True

    End Sub

    ''' <summary>
    ''' Keeps the two same-timestamp boxes equal and turns off release-date stamping, since the two
    ''' options are exclusive. The twin handler sets this box back to the same value, so the chain
    ''' ends.
    ''' </summary>
    Private Sub chkSameTimeStamp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSameTimeStamp.CheckedChanged
        chkSameTimeStampByiTunes.Checked = chkSameTimeStamp.Checked
        If chkSameTimeStamp.Checked Then
            chkTimeStampToReleaseDate.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Turning release-date stamping on clears both same-timestamp boxes. Its sub-option group is
    ''' usable only while it is on.
    ''' </summary>
    Private Sub chkTimeStampToReleaseDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTimeStampToReleaseDate.CheckedChanged
        If chkTimeStampToReleaseDate.Checked Then
            chkSameTimeStamp.Checked = False
            chkSameTimeStampByiTunes.Checked = False
        End If
        grpTimeStampToReleaseDate.Enabled = chkTimeStampToReleaseDate.Checked

    End Sub

    ''' <summary>
    ''' iTunes and MediaMonkey are exclusive. While either is chosen, the local image path, save
    ''' format, extension list and album-art release-date option are disabled, and only the
    ''' iTunes-side same-timestamp box is enabled. chkMediaMonkey_CheckedChanged repeats the same
    ''' enabling rules.
    ''' </summary>
    Private Sub chkiTunes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkiTunes.CheckedChanged
        If chkiTunes.Checked Then
            If bBoot Then
            Else
            End If
            chkMediaMonkey.Checked = False
        End If
        txtImagePath.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)
        btnImagePath.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)
        chkSameTimeStamp.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)
        chkSameTimeStampByiTunes.Enabled = chkiTunes.Checked Or chkMediaMonkey.Checked
        chkSaveFormat.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)
        If chkiTunes.Checked Or chkMediaMonkey.Checked Then
            grpSaveFormat.Enabled = False
        Else
            grpSaveFormat.Enabled = chkSaveFormat.Checked
        End If
        pnlImageFileExt.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)
        chkTSTRDAlbumArt.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)

    End Sub

    Private Sub chkMediaMonkey_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMediaMonkey.CheckedChanged
        If chkMediaMonkey.Checked Then
            If bBoot Then
            Else
            End If
            ' Unchecking iTunes raises its handler, which recomputes the same enabling from the
            ' final state of both boxes.
            chkiTunes.Checked = False
        End If
        txtImagePath.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)
        btnImagePath.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)
        chkSameTimeStamp.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)
        chkSameTimeStampByiTunes.Enabled = chkiTunes.Checked Or chkMediaMonkey.Checked
        chkSaveFormat.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)
        If chkiTunes.Checked Or chkMediaMonkey.Checked Then
            grpSaveFormat.Enabled = False
        Else
            grpSaveFormat.Enabled = chkSaveFormat.Checked
        End If
        pnlImageFileExt.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)
        chkTSTRDAlbumArt.Enabled = Not (chkiTunes.Checked Or chkMediaMonkey.Checked)


    End Sub

    Private Sub chkSameTimeStampByiTunes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSameTimeStampByiTunes.CheckedChanged
        chkSameTimeStamp.Checked = chkSameTimeStampByiTunes.Checked
        If chkSameTimeStampByiTunes.Checked Then
            chkTimeStampToReleaseDate.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' A trailing backslash is added so the folder can be followed directly by a file-name
    ''' placeholder; the caret goes to the end for that insertion.
    ''' </summary>
    Private Sub mnSelectFolderPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSelectFolderPath.Click
        If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim spath As String = FBD.SelectedPath
            If spath > "" Then
                If Not spath.EndsWith("\") Then spath &= "\"
                Me.txtImagePath.Text = spath
                Me.txtImagePath.Focus()
                Me.txtImagePath.SelectionStart = Me.txtImagePath.Text.Length
            End If
        End If

    End Sub


    Private Sub chkNoConfirmOverWrite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoConfirmOverWrite.CheckedChanged
        chkNoConfirmAtAutoSave.Enabled = chkAutoSave.Checked And Not chkNoConfirmOverWrite.Checked

    End Sub

    ''' <summary>
    ''' Click is raised after the box has toggled, so the notice is offered only when iTunes is
    ''' being turned on.
    ''' </summary>
    Private Sub chkiTunes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkiTunes.Click
        If chkiTunes.Checked Then
            If MsgBox("iTunesによるアルバムアート登録を行う際は、重要な注意事項があります。" & vbCrLf & vbCrLf & _
                  "注意事項を読みますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.Yes Then
                Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10160")
            End If

        End If
    End Sub

    ''' <summary>
    ''' As with iTunes, the notice is offered only when MediaMonkey is being turned on, and it opens
    ''' a different help topic.
    ''' </summary>
    Private Sub chkMediaMonkey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMediaMonkey.Click
        If chkMediaMonkey.Checked Then
            If MsgBox("MediaMonkeyによるアルバムアート登録を行う際は、重要な注意事項があります。" & vbCrLf & vbCrLf & _
                  "注意事項を読みますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Information) = MsgBoxResult.Yes Then
                Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10168")
            End If

        End If
    End Sub
End Class
