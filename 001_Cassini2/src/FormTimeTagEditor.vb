' Runs an editor where the user stamps lyric lines with time tags from the playback position of
' WMP and then hands the edited text back through sEditedLyrics and bEditedTimeTag. SetLyrics
' turns text into one row per line, and SetLv2Text turns rows back into text. The two are called
' whenever the view switches between tag mode and text mode. SL maps each tagged row's millisecond
' time to its row index, which keeps times unique and in order. Timer1 and the key handlers read
' and update that map. Settings are loaded at Load and saved at FormClosed, to the registry, an
' INI file or an XML file.
Option Explicit On
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Public Class FormTimeTagEditor
    ''' <summary>
    ''' Key is the tag time in ms and value is the row index. Keys are kept unique by bumping a
    ''' colliding time by 10 ms. Rows without a tag (ms -1) are never added, and each tagged row
    ''' appears once.
    ''' </summary>
    Dim SL As New Generic.SortedList(Of Integer, Integer)
    ''' <summary>
    ''' Index of the row Timer1 currently highlights, or -1 when none. It must be reset whenever
    ''' rows are rebuilt, because old indexes no longer match.
    ''' </summary>
    Dim iNowLine As Integer = -1
    Dim iLastInputmSec As Integer = -1
    Dim dAtTag As New Generic.Dictionary(Of String, clsAtTag)
    ''' <summary>
    ''' Set when a close was requested during SetLyrics at load, so Load does not start Timer1.
    ''' </summary>
    Dim bCancelTimer As Boolean = False
    ''' <summary>
    ''' True while this form closes itself, so FormClosing skips the apply-edits prompt.
    ''' </summary>
    Dim bClosing As Boolean = False
    ''' <summary>
    ''' Offset in ms added to every captured time. It can be negative, and the result is clamped at
    ''' 0.
    ''' </summary>
    Dim iModifymSec As Integer = 0

    Private Sub FormTimeTagEditor_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Skips saving while Load is still running, so half-applied settings are not written.
        If bBoot = False Then
            Call SaveSet()
        End If
        Me.Dispose()
    End Sub

    Private Function ChangeWinampTime(ByVal sLyrics As String) As String
        Dim decTimeRatio As Decimal = GetSongTimeRatio()
        ' The capture group keeps the tags in the result at odd indexes. For example,
        ' "[00:01]a[00:02]b" splits into "", "[00:01]", "a", "[00:02]", "b".
        Dim sValues() As String = Regex.Split(sLyrics, "(\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d])")
        Dim iTimeTag As Integer
        Dim iLoop As Integer
        If UBound(sValues, 1) > 0 Then
            ' Only odd indexes are tags. The text pieces at even indexes are left unchanged.
            For iLoop = 1 To UBound(sValues, 1) - 1 Step 2
                iTimeTag = TimeTag2mSec(sValues(iLoop))
                iTimeTag = CDec(iTimeTag) * decTimeRatio
                sValues(iLoop) = mSec2TimeTag(iTimeTag)
            Next
            sLyrics = ""
            For iLoop = 0 To UBound(sValues, 1)
                sLyrics = sLyrics & sValues(iLoop)
            Next
        End If

        ' The neutral "@TimeRatio=1" written by SetLyrics or CheckAddAtTag is replaced with the
        ' ratio actually applied. If no @TimeRatio line exists at all, one is appended below.
        sLyrics = Replace(sLyrics, "@TimeRatio=1", "@TimeRatio=" & decTimeRatio.ToString)

        If InStr(LCase(sLyrics), "@timeratio") = 0 Then
            If Strings.Right(sLyrics, 2) <> vbCrLf Then
                sLyrics = sLyrics & vbCrLf
            End If
            sLyrics = sLyrics & "@TimeRatio=" & decTimeRatio.ToString & vbCrLf
        End If

        ChangeWinampTime = sLyrics

    End Function

    Private Sub FormTimeTagEditor_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs only for a user close. A close started by tbSave_Click or by SetLyrics has bClosing
        ' set and skips the prompt.
        If e.CloseReason = CloseReason.UserClosing And bClosing = False Then

            ' In tag mode the rows hold the edits, so they are copied into txtBox first to compare
            ' like with like.
            If tbTag.Checked = True Then
                Call SetLv2Text()
            End If

            Dim sLyrics As String = txtBox.Text

            If cmbSaveTimeRatio.SelectedIndex = 1 Then 'Winamp時間に変換して保存
                sLyrics = ChangeWinampTime(sLyrics)
            End If

            If sLyrics <> sEditedLyrics Then
                ' OkCancel (1) Or AbortRetryIgnore (2) gives style 3, which is the Yes/No/Cancel
                ' box, matching the three cases below.
                Dim yn As MsgBoxResult = MsgBox("編集内容を適用しますか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question)

                Select Case yn
                    Case MsgBoxResult.Cancel
                        ' Cancel keeps the form open.
                        e.Cancel = True

                    Case MsgBoxResult.No
                        bEditedTimeTag = False

                    ' Yes stores the text with the @ lines ensured, but without the tag-format
                    ' conversion that tbSave_Click applies.
                    Case MsgBoxResult.Yes
                        bEditedTimeTag = False
                        sLyrics = CheckAddAtTag(sLyrics)
                        sEditedLyrics = sLyrics

                End Select

            End If
        End If
    End Sub

    Private Function CheckAddAtTag(ByVal sLyrics As String) As String
        Dim lcLyrics As String = LCase(sLyrics)
        If InStr(lcLyrics, "@timeratio") = 0 Then
            If Strings.Right(sLyrics, 2) <> vbCrLf Then
                sLyrics = sLyrics & vbCrLf
            End If
            sLyrics = sLyrics & "@TimeRatio=1"
        End If

        ' Tests the lower-cased copy taken before the @TimeRatio append, which is fine because the
        ' appended line cannot contain "@offset".
        If InStr(lcLyrics, "@offset") = 0 Then
            If Strings.Right(sLyrics, 2) <> vbCrLf Then
                sLyrics = sLyrics & vbCrLf
            End If
            sLyrics = sLyrics & "@Offset=0"
        End If
        CheckAddAtTag = sLyrics
    End Function

    Private Sub tbSave_Click(sender As System.Object, e As System.EventArgs) Handles tbSave.Click
        If tbTag.Checked = True Then
            Call SetLv2Text()
        End If

        Dim sLyrics As String = txtBox.Text
        If cmbSaveTimeRatio.SelectedIndex = 1 Then 'Winamp時間に変換して保存
            sLyrics = ChangeWinampTime(sLyrics)
        End If

        ' Marks the result as applied. Callers read it from bEditedTimeTag and sEditedLyrics.
        bEditedTimeTag = True
        sEditedLyrics = ChangeTagFormat(CheckAddAtTag(sLyrics), cmbTimeTagFormat.SelectedIndex)
        ' Keeps FormClosing from prompting during this close. The flag is cleared again once Close
        ' has returned.
        bClosing = True
        Me.Close()
        bClosing = False
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Rewrites every tag to one style. With mode 0, "[01:23]" becomes "[01:23:00]" and
    ''' "[01:23.45]" becomes "[01:23:45]". With mode 1, "[01:23:45]" becomes "[01:23.45]". With mode
    ''' 2 the centiseconds are dropped, so both become "[01:23]". Any other mode returns S
    ''' unchanged.
    ''' </summary>
    Private Function ChangeTagFormat(ByVal S As String, ByVal lMode As Integer) As String
        Select Case lMode
            Case 0
                S = Regex.Replace(S, "(\[\d\d:\d\d)]", "$1:00]") '0分00秒
                S = Regex.Replace(S, "(\[\d\d:\d\d)\.(\d\d])", "$1:$2")

            Case 1
                S = Regex.Replace(S, "(\[\d\d:\d\d)]", "$1.00]") '00分00秒
                S = Regex.Replace(S, "(\[\d\d:\d\d):(\d\d])", "$1.$2")

            Case 2
                S = Regex.Replace(S, "(\[\d\d:\d\d)\.\d\d]", "$1]") '秒まで
                S = Regex.Replace(S, "(\[\d\d:\d\d):\d\d]", "$1]") '秒まで

        End Select

        ChangeTagFormat = S
    End Function

    Private Sub KI_InputTag(ByVal Itm As ListViewItem)
        Dim cAtTag As New clsAtTag
        If IsAtTagInLine(Itm.SubItems(1).Text, cAtTag) Then
            Exit Sub
        End If

        ' When not playing the time is 0, so stamping a paused song tags the row at the start.
        If WMP.playState = WMPLib.WMPPlayState.wmppsPlaying Then
            iLastInputmSec = WMP.Ctlcontrols.currentPosition * 1000
        Else
            iLastInputmSec = 0
        End If

        ' The offset is skipped only for blank lines, and only when chkNoModifyInNullLine is
        ' checked.
        If Trim(Itm.Text) <> "" Or chkNoModifyInNullLine.Checked = False Then 'No Modify Null Line
            iLastInputmSec = iLastInputmSec + iModifymSec
            If iLastInputmSec < 0 Then iLastInputmSec = 0
        End If

        ' Makes the key unique in SL. If 5000 and 5010 are both taken, 5000 becomes 5020.
        Do Until SL.ContainsKey(iLastInputmSec) = False
            iLastInputmSec = iLastInputmSec + 10
        Loop

        Itm.Text = mSec2TimeTag(iLastInputmSec)
        Itm.SubItems(2).Text = iLastInputmSec.ToString

        ' SL is keyed by time, so the row's old entry has to be found by scanning the values. It
        ' is removed before the new time is added, keeping one entry per row.
        If SL.ContainsValue(Itm.Index) Then
            Dim iValueIndex As Integer = -1
            For iLoop As Integer = 0 To SL.Count - 1
                If SL.Values(iLoop) = Itm.Index Then
                    iValueIndex = iLoop
                    Exit For
                End If
            Next
            If iValueIndex > -1 Then
                SL.RemoveAt(iValueIndex)
                SL.Add(iLastInputmSec, Itm.Index)
            End If

        Else
            SL.Add(iLastInputmSec, Itm.Index)

        End If

        If Itm.Index < LV.Items.Count - 1 Then
            LV.Items(Itm.Index + 1).Selected = True
            Itm.Selected = False
            LV.Items(Itm.Index + 1).EnsureVisible()

        End If

    End Sub

    ''' <summary>
    ''' Clears the row's tag, sets its stored ms to -1 and drops its SL entry, so Timer1 and KI_Z
    ''' ignore the row.
    ''' </summary>
    Private Sub KI_DelTag(ByVal Itm As ListViewItem)
        Itm.Text = ""
        Itm.SubItems(2).Text = "-1"
        If SL.ContainsValue(Itm.Index) Then
            Dim iValueIndex As Integer = -1
            For iLoop As Integer = 0 To SL.Count - 1
                If SL.Values(iLoop) = Itm.Index Then
                    iValueIndex = iLoop
                    Exit For
                End If
            Next
            If iValueIndex > -1 Then
                SL.RemoveAt(iValueIndex)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Seek errors from the player are swallowed, so a key press with nothing loaded does nothing.
    ''' </summary>
    Private Sub KI_Back3()
        Try
            WMP.Ctlcontrols.currentPosition = WMP.Ctlcontrols.currentPosition - 3
        Catch ex As Exception

        End Try
    End Sub

    Private Sub KI_BackLine(ByVal Itm As ListViewItem)
        If Itm.Index > 0 Then
            LV.Items(Itm.Index - 1).Selected = True
            Itm.Selected = False
            LV.Items(Itm.Index - 1).EnsureVisible()

        End If
    End Sub
    Private Sub KI_NextLine(ByVal Itm As ListViewItem)
        If Itm.Index < LV.Items.Count - 1 Then
            LV.Items(Itm.Index + 1).Selected = True
            Itm.Selected = False
            LV.Items(Itm.Index + 1).EnsureVisible()

        End If
    End Sub

    Private Sub KI_Back5()
        Try
            WMP.Ctlcontrols.currentPosition = WMP.Ctlcontrols.currentPosition - 5
        Catch ex As Exception

        End Try
    End Sub

    Private Sub KI_Forward3()
        Try
            WMP.Ctlcontrols.currentPosition = WMP.Ctlcontrols.currentPosition + 3
        Catch ex As Exception

        End Try
    End Sub

    Private Sub KI_Forward5()
        Try
            WMP.Ctlcontrols.currentPosition = WMP.Ctlcontrols.currentPosition + 5
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Seeks to 3 s before the row's stored time, clamped at 0. A tag at 10000 ms seeks to 7 s, and
    ''' one at 2000 ms becomes 3000 and seeks to 0. Untagged rows store -1 and are ignored.
    ''' </summary>
    Private Sub KI_Z(ByVal Itm As ListViewItem) 'Go to before 3000mSec.
        If CInt(Itm.SubItems(2).Text) > -1 Then
            Dim lZ As Integer = Itm.SubItems(2).Text
            If lZ < 3000 Then lZ = 3000
            Try
                WMP.Ctlcontrols.currentPosition = (lZ - 3000) / 1000
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub FormTimeTagEditor_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Shortcuts only act in tag mode and with a row selected.
        If tbTag.Checked And LV.SelectedItems.Count > 0 Then
            Dim Itm As ListViewItem
            Itm = LV.SelectedItems(0)

            Select Case e.KeyCode
                Case Keys.Enter, Keys.Space
                    KI_InputTag(Itm)
                    ' Suppressing the key keeps it from also reaching the focused control.
                    e.SuppressKeyPress = True

                Case Keys.Delete
                    ' KI_Z must run before KI_DelTag, because KI_DelTag sets the stored ms to -1
                    ' and the seek would then be skipped.
                    If e.Shift Then KI_Z(Itm)
                    KI_DelTag(Itm)
                    e.SuppressKeyPress = True

                Case Keys.Back
                    KI_DelTag(Itm)
                    KI_BackLine(Itm)
                    ' After the move up, the newly selected row is read again so the seek uses the
                    ' previous line's tag.
                    If e.Shift AndAlso LV.SelectedItems.Count > 0 Then
                        Itm = LV.SelectedItems(0)
                        KI_Z(Itm)

                    End If
                    e.SuppressKeyPress = True

                Case Keys.Down
                    KI_NextLine(Itm)
                    e.SuppressKeyPress = True

                Case Keys.Up
                    KI_BackLine(Itm)
                    e.SuppressKeyPress = True

                Case Keys.C
                    KI_Back5()
                    e.SuppressKeyPress = True

                Case Keys.V
                    KI_Back3()
                    e.SuppressKeyPress = True

                Case Keys.B
                    KI_Forward3()
                    e.SuppressKeyPress = True

                Case Keys.N
                    KI_Forward5()
                    e.SuppressKeyPress = True

                ' Toggles playback: paused or stopped starts playing, and playing pauses.
                Case Keys.S
                    Try
                        If WMP.playState <> WMPLib.WMPPlayState.wmppsPlaying Then
                            WMP.Ctlcontrols.play()
                        ElseIf WMP.playState = WMPLib.WMPPlayState.wmppsPlaying Then
                            WMP.Ctlcontrols.pause()
                        End If

                    Catch ex As Exception

                    End Try
                    e.SuppressKeyPress = True

                Case Keys.Z
                    KI_Z(Itm)
                    e.SuppressKeyPress = True

                ' Left is matched but does nothing, so the key is not suppressed.
                Case Keys.Left

            End Select

        End If

    End Sub

    ''' <summary>
    ''' True only while Load runs. FormClosed, cmbReadTimeRatio and txtModifymSec check it to skip
    ''' saving and message boxes during setup.
    ''' </summary>
    Dim bBoot As Boolean
    Dim sHelp As String

    ''' <summary>
    ''' The order matters here. GetSet must set the read ratio combo and the format before SetLyrics
    ''' reads them, and bBoot must stay set until every control has its value.
    ''' </summary>
    Private Sub FormTimeTagEditor_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        bBoot = True
        sHelp = IO.Path.Combine(Application.StartupPath, "Cassini2Help.chm")
        SPL.Panel2Collapsed = True
        tbTag.Checked = True
        tbText.Checked = False
        Call GetSet()
        WMP.settings.autoStart = False
        ' autoStart is turned off before the URL is set, so loading the song does not start
        ' playback.
        WMP.URL = sAssociatedSong

        SetLyrics(sEditedLyrics)
        Call ResizeRoutine()
        If bCancelTimer = False Then Timer1.Enabled = True
        bBoot = False

    End Sub

    ''' <summary>
    ''' Loads bounds and options from the INI or XML file when one is configured and GetSetIni
    ''' succeeds. Otherwise it uses the registry through GetSetting, with a centered window as the
    ''' default.
    ''' </summary>
    Private Sub GetSet()
        If Opt.bReg = False Then
            If Opt.sNowIniFile > "" Then
                If GetSetIni(Opt.sNowIniFile) Then Exit Sub
            End If
        End If
        Dim iWi As Integer
        Dim iLe As Integer
        Dim iTo As Integer
        Dim iHe As Integer
        Dim oMod As Object

        iLe = GetSetting("Cassini2", "TagEditor", "Left", ((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2).ToString)
        iTo = GetSetting("Cassini2", "TagEditor", "Top", ((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2).ToString)
        iWi = GetSetting("Cassini2", "TagEditor", "Width", Me.Width.ToString)
        iHe = GetSetting("Cassini2", "TagEditor", "Height", Me.Height.ToString)
        ' On Error Resume Next here guards the size checks and SetBounds, so bad stored values
        ' leave the default bounds in place.
        On Error Resume Next
        If iWi > Screen.PrimaryScreen.Bounds.Width Then iWi = Screen.PrimaryScreen.Bounds.Width
        If iHe > Screen.PrimaryScreen.Bounds.Height Then iHe = Screen.PrimaryScreen.Bounds.Height
        ' Width and height are capped at screen size. A left or top outside the screen resets to
        ' 0, so the window never opens off-screen.
        If iLe < 0 Or iLe > Screen.PrimaryScreen.Bounds.Width Then iLe = 0
        If iTo < 0 Or iTo > Screen.PrimaryScreen.Bounds.Height Then iTo = 0
        Me.SetBounds(iLe, iTo, iWi, iHe)
        On Error GoTo 0

        ' The stored text "True" or "False" is converted to Boolean. True selects index 0 and
        ' False selects index 1.
        cmbReadTimeRatio.SelectedIndex = IIf(GetSetting("Cassini2", "TagEditor", "ReadNormal", True.ToString), 0, 1)
        cmbSaveTimeRatio.SelectedIndex = IIf(GetSetting("Cassini2", "TagEditor", "SaveNormal", True.ToString), 0, 1)

        oMod = GetSetting("Cassini2", "TagEditor", "ModifymSec", "0")
        ' An empty or non-numeric stored offset becomes "0" so that the Integer assignment below
        ' cannot fail.
        If oMod.ToString = "" Then
            oMod = "0"
        Else
            If IsNumeric(oMod) = False Then
                oMod = "0"
            End If
        End If
        txtModifymSec.Text = oMod.ToString
        iModifymSec = txtModifymSec.Text
        chkNoModifyInNullLine.Checked = GetSetting("Cassini2", "TagEditor", "NoModifyInNullLine", CStr(False))

        cmbTimeTagFormat.SelectedIndex = GetSetting("Cassini2", "TagEditor", "TimeTagFormat", "0")

    End Sub

    ''' <summary>
    ''' Returns False when the INI has no TagEditor "Left" key, which makes GetSet fall back to the
    ''' registry. Paths ending in .xml are read by GetSetXml instead.
    ''' </summary>
    Private Function GetSetIni(ByVal sIniFile As String) As Boolean
        If System.Text.RegularExpressions.Regex.IsMatch(sIniFile, ".*\.xml$", RegexOptions.IgnoreCase) Then
            'xmlIniファイル
            Return GetSetXml(sIniFile)
        Else
            Dim cINI As New clsINI
            Dim sSction As String = "TagEditor"
            Dim iWi As Integer
            Dim iLe As Integer
            Dim iTo As Integer
            Dim iHe As Integer
            Dim oMod As Object

            ' A bare file name is taken as relative to the application's startup folder.
            If IO.Path.GetDirectoryName(sIniFile) = "" Then
                sIniFile = IO.Path.Combine(Application.StartupPath, sIniFile)
            End If

            If cINI.GetIniSettingS(sIniFile, sSction, "Left", "") = "" Then
                Return False
            End If

            iLe = cINI.GetIniSettingI(sIniFile, sSction, "Left", CInt((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2))
            iTo = cINI.GetIniSettingI(sIniFile, sSction, "Top", CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2))
            iWi = cINI.GetIniSettingI(sIniFile, sSction, "Width", Me.Width)
            iHe = cINI.GetIniSettingI(sIniFile, sSction, "Height", Me.Height)
            On Error Resume Next
            If iWi > Screen.PrimaryScreen.Bounds.Width Then iWi = Screen.PrimaryScreen.Bounds.Width
            If iHe > Screen.PrimaryScreen.Bounds.Height Then iHe = Screen.PrimaryScreen.Bounds.Height
            If iLe < 0 Or iLe > Screen.PrimaryScreen.Bounds.Width Then iLe = 0
            If iTo < 0 Or iTo > Screen.PrimaryScreen.Bounds.Height Then iTo = 0
            Me.SetBounds(iLe, iTo, iWi, iHe)
            On Error GoTo 0

            cmbReadTimeRatio.SelectedIndex = IIf(cINI.GetIniSettingB(sIniFile, sSction, "ReadNormal", True), 0, 1)
            cmbSaveTimeRatio.SelectedIndex = IIf(cINI.GetIniSettingB(sIniFile, sSction, "SaveNormal", True), 0, 1)

            oMod = cINI.GetIniSettingS(sIniFile, sSction, "ModifymSec", "0")
            If oMod.ToString = "" Then
                oMod = "0"
            Else
                If IsNumeric(oMod) = False Then
                    oMod = "0"
                End If
            End If
            txtModifymSec.Text = oMod.ToString
            iModifymSec = txtModifymSec.Text
            chkNoModifyInNullLine.Checked = cINI.GetIniSettingB(sIniFile, sSction, "NoModifyInNullLine", False)

            cmbTimeTagFormat.SelectedIndex = cINI.GetIniSettingI(sIniFile, sSction, "TimeTagFormat", 0)

            Return True
        End If
    End Function

    ''' <summary>
    ''' Reads the settings from a file named after the given path with "_TagEditor.xml" appended, so
    ''' "set.xml" becomes "set.xml_TagEditor.xml". A missing or unreadable file falls back to a
    ''' default object, and the function always returns True.
    ''' </summary>
    Private Function GetSetXml(ByVal sIniFile As String) As Boolean
        sIniFile = sIniFile & "_TagEditor.xml"

        Dim cXml As clsXmlTE
        Dim cXTE As clsXmlTE.clsXTagEditor

        Try
            Dim xmlSerializer As New Xml.Serialization.XmlSerializer(GetType(clsXmlTE))

            Using fs As New IO.FileStream(sIniFile, IO.FileMode.Open)
                cXml = xmlSerializer.Deserialize(fs)
            End Using

        Catch ex As Exception
            cXml = New clsXmlTE()

        End Try

        cXTE = cXml.TagEditor

        Dim iWi As Integer
        Dim iLe As Integer
        Dim iTo As Integer
        Dim iHe As Integer
        Dim oMod As Object

        If IO.Path.GetDirectoryName(sIniFile) = "" Then
            sIniFile = IO.Path.Combine(Application.StartupPath, sIniFile)
        End If

        iLe = cXTE.Left
        iTo = cXTE.Top
        iWi = cXTE.Width
        iHe = cXTE.Height
        ' All four bounds at 0 is taken to mean nothing was saved, so the window is centered at
        ' its current size.
        If iLe = 0 And iTo = 0 And iWi = 0 And iHe = 0 Then
            iLe = CInt((Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2)
            iTo = CInt((Screen.PrimaryScreen.Bounds.Height - Me.Height) / 2)
            iWi = Me.Width
            iHe = Me.Height
        End If

        If iWi > Screen.PrimaryScreen.Bounds.Width Then iWi = Screen.PrimaryScreen.Bounds.Width
        If iHe > Screen.PrimaryScreen.Bounds.Height Then iHe = Screen.PrimaryScreen.Bounds.Height
        If iLe < 0 Or iLe > Screen.PrimaryScreen.Bounds.Width Then iLe = 0
        If iTo < 0 Or iTo > Screen.PrimaryScreen.Bounds.Height Then iTo = 0
        Try
            Me.SetBounds(iLe, iTo, iWi, iHe)
        Catch ex As Exception

        End Try

        cmbReadTimeRatio.SelectedIndex = IIf(cXTE.ReadNormal, 0, 1)
        cmbSaveTimeRatio.SelectedIndex = IIf(cXTE.SaveNormal, 0, 1)

        oMod = cXTE.ModifymSec
        If oMod.ToString = "" Then
            oMod = "0"
        Else
            If IsNumeric(oMod) = False Then
                oMod = "0"
            End If
        End If
        txtModifymSec.Text = oMod.ToString
        iModifymSec = txtModifymSec.Text
        chkNoModifyInNullLine.Checked = cXTE.NoModifyInNullLine

        cmbTimeTagFormat.SelectedIndex = cXTE.TimeTagFormat

        Return True
    End Function

    ''' <summary>
    ''' Writes to the same store GetSet reads from. It also publishes the read-mode choice in
    ''' Opt.bTimeTagReadNormal for other code.
    ''' </summary>
    Private Sub SaveSet()
        If Opt.bReg = False Then
            If Opt.sNowIniFile > "" Then
                Call SaveSetIni(Opt.sNowIniFile)
                Exit Sub
            End If
        End If

        SaveSetting("Cassini2", "TagEditor", "Left", Me.Left.ToString)
        SaveSetting("Cassini2", "TagEditor", "Top", Me.Top.ToString)
        SaveSetting("Cassini2", "TagEditor", "Width", Me.Width.ToString)
        SaveSetting("Cassini2", "TagEditor", "Height", Me.Height.ToString)

        Opt.bTimeTagReadNormal = (cmbReadTimeRatio.SelectedIndex = 0)
        SaveSetting("Cassini2", "TagEditor", "ReadNormal", Opt.bTimeTagReadNormal.ToString)

        SaveSetting("Cassini2", "TagEditor", "SaveNormal", (cmbSaveTimeRatio.SelectedIndex = 0).ToString)

        SaveSetting("Cassini2", "TagEditor", "ModifymSec", iModifymSec.ToString)

        SaveSetting("Cassini2", "TagEditor", "NoModifyInNullLine", chkNoModifyInNullLine.Checked.ToString)

        SaveSetting("Cassini2", "TagEditor", "TimeTagFormat", cmbTimeTagFormat.SelectedIndex.ToString)

    End Sub

    ''' <summary>
    ''' Uses the same file rules as GetSetIni: .xml paths go to SaveSetXml, and bare names are
    ''' placed in the startup folder.
    ''' </summary>
    Private Sub SaveSetIni(ByVal sIniFile As String)
        If System.Text.RegularExpressions.Regex.IsMatch(sIniFile, ".*\.xml$", RegexOptions.IgnoreCase) Then
            'xmlIniファイル
            SaveSetXml(sIniFile)
        Else
            Dim cINI As New clsINI

            Dim sSction As String = "TagEditor"

            If IO.Path.GetDirectoryName(sIniFile) = "" Then
                sIniFile = IO.Path.Combine(Application.StartupPath, sIniFile)
            End If

            cINI.SaveIniSetting(sIniFile, sSction, "Left", Me.Left)
            cINI.SaveIniSetting(sIniFile, sSction, "Top", Me.Top)
            cINI.SaveIniSetting(sIniFile, sSction, "Width", Me.Width)
            cINI.SaveIniSetting(sIniFile, sSction, "Height", Me.Height)

            Opt.bTimeTagReadNormal = (cmbReadTimeRatio.SelectedIndex = 0)
            cINI.SaveIniSetting(sIniFile, sSction, "ReadNormal", Opt.bTimeTagReadNormal)

            cINI.SaveIniSetting(sIniFile, sSction, "SaveNormal", (cmbSaveTimeRatio.SelectedIndex = 0))

            cINI.SaveIniSetting(sIniFile, sSction, "ModifymSec", iModifymSec.ToString)

            cINI.SaveIniSetting(sIniFile, sSction, "NoModifyInNullLine", chkNoModifyInNullLine.Checked)

            cINI.SaveIniSetting(sIniFile, sSction, "TimeTagFormat", cmbTimeTagFormat.SelectedIndex)

        End If

    End Sub

    ''' <summary>
    ''' Builds a fresh settings object and writes it with FileMode.Create, replacing any earlier
    ''' "_TagEditor.xml" file completely.
    ''' </summary>
    Private Sub SaveSetXml(ByVal sIniFile As String)
        sIniFile = sIniFile & "_TagEditor.xml"

        Dim cXml As New clsXmlTE
        Dim cXTE As clsXmlTE.clsXTagEditor = cXml.TagEditor

        If IO.Path.GetDirectoryName(sIniFile) = "" Then
            sIniFile = IO.Path.Combine(Application.StartupPath, sIniFile)
        End If

        cXTE.Left = Me.Left
        cXTE.Top = Me.Top
        cXTE.Width = Me.Width
        cXTE.Height = Me.Height

        Opt.bTimeTagReadNormal = (cmbReadTimeRatio.SelectedIndex = 0)
        cXTE.ReadNormal = Opt.bTimeTagReadNormal

        cXTE.SaveNormal = (cmbSaveTimeRatio.SelectedIndex = 0)

        cXTE.ModifymSec = iModifymSec.ToString

        cXTE.NoModifyInNullLine = chkNoModifyInNullLine.Checked

        cXTE.TimeTagFormat = cmbTimeTagFormat.SelectedIndex

        Dim xmlSerializer As New Xml.Serialization.XmlSerializer(GetType(clsXmlTE))
        Dim fs As New IO.FileStream(sIniFile, IO.FileMode.Create)
        xmlSerializer.Serialize(fs, cXml)
        fs.Close()
    End Sub

    Private Sub FormTimeTagEditor_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        Call ResizeRoutine()
    End Sub

    ''' <summary>
    ''' Stretches the lyric column to fill LV beside the time column, leaving 30 px spare. It is
    ''' skipped when minimized, and any error is ignored.
    ''' </summary>
    Private Sub ResizeRoutine()
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        On Error Resume Next
        If tbTag.Checked = True Then
            clmLine.Width = LV.Width - clmTime.Width - 30
        End If
        On Error GoTo 0

    End Sub

    Private Sub SPL_SplitterMoved(sender As Object, e As System.Windows.Forms.SplitterEventArgs) Handles SPL.SplitterMoved
        Call ResizeRoutine()
    End Sub

    ''' <summary>
    ''' The three mode buttons act as one exclusive group. Settings mode shows only the second
    ''' panels and rebuilds txtBox from the rows.
    ''' </summary>
    Private Sub tbSetting_Click(sender As System.Object, e As System.EventArgs) Handles tbSetting.Click
        If tbSetting.Checked = True Then Exit Sub

        tbTag.Checked = False
        tbText.Checked = False
        tbSetting.Checked = True
        SPL.Panel1Collapsed = True
        SPL.Panel2Collapsed = False
        SPL2.Panel1Collapsed = True
        SPL2.Panel2Collapsed = False

        Call SetLv2Text()

        Call ResizeRoutine()
    End Sub

    Private Sub tbTag_Click(sender As System.Object, e As System.EventArgs) Handles tbTag.Click
        If tbTag.Checked = True Then Exit Sub

        tbText.Checked = False
        tbTag.Checked = True
        tbSetting.Checked = False
        SPL.Panel1Collapsed = False
        SPL.Panel2Collapsed = True
        SPL2.Panel1Collapsed = False
        SPL2.Panel2Collapsed = True

        SetLyrics(txtBox.Text)
        iNowLine = -1

        Call ResizeRoutine()

    End Sub

    ''' <summary>
    ''' Leaving for text mode copies the rows into txtBox so the text reflects the tags stamped so
    ''' far.
    ''' </summary>
    Private Sub tbText_Click(sender As System.Object, e As System.EventArgs) Handles tbText.Click
        If tbText.Checked = True Then Exit Sub

        tbTag.Checked = False
        tbText.Checked = True
        tbSetting.Checked = False
        SPL.Panel2Collapsed = False
        SPL.Panel1Collapsed = True
        SPL2.Panel1Collapsed = False
        SPL2.Panel2Collapsed = True

        Call SetLv2Text()

        Call ResizeRoutine()

    End Sub

    ''' <summary>
    ''' Joins each row's tag and line text, one row per line, and drops the final CRLF. With no
    ''' rows, txtBox is emptied.
    ''' </summary>
    Private Sub SetLv2Text()
        Dim sLyrics As String = ""
        Dim Itm As ListViewItem

        If LV.Items.Count > 0 Then

            For Each Itm In LV.Items
                sLyrics = sLyrics & Itm.Text & Itm.SubItems(1).Text & vbCrLf
            Next

            If Strings.Right(sLyrics, 2) = vbCrLf Then sLyrics = Strings.Left(sLyrics, sLyrics.Length - 2)
        End If

        txtBox.Text = sLyrics

    End Sub

    Private Sub SetLyrics(ByVal sLyrics As String)
        LV.Items.Clear()
        SL.Clear()
        txtBox.Text = ""
        dAtTag.Clear()

        If sLyrics > "" Then
            Dim iTimeTagType As Integer = IsTimeTag(sLyrics)
            ' Type 3 means some line has three or more tags. Loading continues either way, and
            ' SeparateTimeTag keeps only the first tag on each line.
            If iTimeTagType = 3 Then
                Dim sMessage As String
                sMessage = "カラオケタイムタグには対応していません。" & vbCrLf
                sMessage = sMessage & "通常のタイムタグに直して読み込みますか？"
                If MsgBox(sMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                    bClosing = True
                    bCancelTimer = True
                    ' Closed once Load is over: a form closed and disposed inside its own Load takes
                    ' Mono down. bClosing stays set for that close, whose FormClosed disposes the form.
                    Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
                End If
            End If

            Dim sValues() As String = Split(sLyrics, vbCrLf)
            Dim cAT As New clsAtTag

            ' The first pass only collects @name=value lines. If a name appears twice, its last
            ' value wins.
            For Each sValue As String In sValues
                If IsAtTagInLine(sValue, cAT) Then
                    Call AtTagAdd(cAT)
                End If
            Next

            Dim decTimeRatio As Decimal = 0
            Dim iOffset As Integer = 0
            Dim decSongTimeRatio As Decimal = CDec(9953125 / 10000000)

            If dAtTag.ContainsKey("offset") Then
                If IsNumeric(dAtTag("offset").sValue) Then
                    iOffset = CInt(dAtTag("offset").sValue)
                End If
            End If

            If dAtTag.ContainsKey("timeratio") Then
                If IsNumeric(dAtTag("timeratio").sValue) Then
                    decTimeRatio = CDec(dAtTag("timeratio").sValue)

                End If
            End If

            ' A missing, non-numeric or non-positive @TimeRatio falls back to the read setting: 1
            ' for index 0, or the fixed constant above for index 1.
            If decTimeRatio <= 0 Then

                If cmbReadTimeRatio.SelectedIndex = 0 Then
                    decTimeRatio = 1
                Else
                    decTimeRatio = decSongTimeRatio

                End If
            End If

            sValues = Regex.Split(sLyrics, "(\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d])")
            Dim i As Integer
            Dim iTimeTag As Integer
            Dim iLoop As Integer

            If UBound(sValues, 1) > 0 Then
                For iLoop = 1 To UBound(sValues, 1) - 1 Step 2
                    iTimeTag = TimeTag2mSec(sValues(iLoop))
                    ' Example with ratio 1 and offset -500: a tag of 1000 gives 500, and a tag of
                    ' 300 gives -200, which is clamped to 0.
                    iTimeTag = CDec(iTimeTag) / decTimeRatio
                    iTimeTag = iTimeTag + iOffset
                    If iTimeTag < 0 Then iTimeTag = 0
                    sValues(iLoop) = mSec2TimeTag(iTimeTag)
                Next
                sLyrics = ""
                For i = 0 To UBound(sValues, 1)
                    sLyrics = sLyrics & sValues(i)
                Next
            End If

            sValues = Split(sLyrics, vbCrLf)

            Dim sNewLyrics As String = ""
            Dim Itm As ListViewItem

            Dim sTimeTag As String
            Dim sRestLine As String

            For Each sValue As String In sValues

                sTimeTag = ""
                sRestLine = ""

                ' IsAtTagInLine leaves cAT untouched when it returns False, so it is cleared first
                ' to avoid a stale name from an earlier line.
                cAT.sName = ""
                cAT.sValue = ""
                If IsAtTagInLine(sValue, cAT) = False Then

                    SeparateTimeTag(sValue, sTimeTag, sRestLine)
                    iTimeTag = TimeTag2mSec(sTimeTag)
                    ' Untagged lines keep -1, are shown with an empty tag (mSec2TimeTag(-1)
                    ' returns "") and are never added to SL.
                    If iTimeTag > -1 Then
                        Do Until SL.ContainsKey(iTimeTag) = False
                            iTimeTag = iTimeTag + 10
                        Loop
                    End If

                    sTimeTag = mSec2TimeTag(iTimeTag)
                    Itm = LV.Items.Add(sTimeTag)
                    If iTimeTag > -1 Then
                        SL.Add(iTimeTag, Itm.Index)
                    End If
                    Itm.SubItems.Add(sRestLine)
                    ' Sub-item 1 holds the line text and sub-item 2 the ms as text. KI_Z,
                    ' KI_InputTag and KI_DelTag read and write sub-item 2.
                    Itm.SubItems.Add(iTimeTag.ToString)
                    Itm.ImageKey = "no"
                    sNewLyrics = sNewLyrics & sTimeTag & sRestLine & vbCrLf

                Else
                    ' The offset and ratio are already applied to the times, so their lines are
                    ' shown neutral rather than with the file's values.
                    If LCase(cAT.sName) = "offset" Then
                        sNewLyrics = sNewLyrics & "@Offset=0" & vbCrLf
                        Itm = LV.Items.Add("")
                        Itm.SubItems.Add("@Offset=0")
                        Itm.SubItems.Add("-1")
                        Itm.ImageKey = "no"

                    ElseIf LCase(cAT.sName) = "timeratio" Then
                        sNewLyrics = sNewLyrics & "@TimeRatio=1" & vbCrLf
                        Itm = LV.Items.Add("")
                        Itm.SubItems.Add("@TimeRatio=1")
                        Itm.SubItems.Add("-1")
                        Itm.ImageKey = "no"

                    Else
                        sNewLyrics = sNewLyrics & sValue & vbCrLf
                        Itm = LV.Items.Add("")
                        Itm.SubItems.Add(sValue)
                        Itm.SubItems.Add("-1")
                        Itm.ImageKey = "no"

                    End If
                End If

            Next

            If Strings.Right(sNewLyrics, 2) = vbCrLf Then sNewLyrics = Strings.Left(sNewLyrics, sNewLyrics.Length - 2)
            txtBox.Text = sNewLyrics

            ' Selecting the first row lets the keys work straight after loading.
            If LV.Items.Count > 0 Then LV.Items(0).Selected = True

        End If

    End Sub

    ''' <summary>
    ''' Derives a ratio from the frame length when the file opens and its type is 1, 2 or 5.
    ''' Example: 1152 at 44100 Hz gives 26.1224 ms, cut to 26, so the ratio is 26 / 26.1224 =
    ''' 0.9953125. At 48000 Hz it gives exactly 24 ms and a ratio of 1. If loading fails, or any
    ''' exception is thrown, the ratio stays 1.
    ''' </summary>
    Private Function GetSongTimeRatio() As Decimal
        Dim decSongTimeRatio As Decimal = 1

        If mp3p_Load(Me.Handle, WMP.URL) <> -1 Then

            Try
                Dim iHz As Integer = 44100
                Dim [iF] As Integer = 1152
                Dim iType As Integer = mp3p_GetType()
                If iType = 1 Or iType = 2 Or iType = 5 Then
                    If iType = 5 Then
                        [iF] = 1000
                    Else
                        [iF] = 1152
                    End If
                    Dim aValue As String = ""

                    ' The AFMT value is split on spaces, and the first token ending in "Hz"
                    ' supplies the rate. For example, "48000Hz" gives 48000. If no such token is
                    ' found, 44100 is kept.
                    If mp3p_GetValue("AFMT", aValue) Then
                        Dim aas() As String = Split(aValue)
                        For Each sValue As String In aas
                            If Strings.Right(sValue, 2) = "Hz" Then
                                iHz = sValue.Remove(sValue.Length - 2)
                                Exit For
                            End If
                        Next
                    End If
                End If

                Dim SMs As Decimal = [iF] / CDec(iHz) * CDec(1000)
                Dim iSMs As Integer = Int(SMs)
                Dim decOkisa As Decimal = iSMs / SMs
                decSongTimeRatio = CDec(CStr(decOkisa))

                ' Caps the decimal text at 9 characters, so a ratio below 1 keeps at most 7
                ' decimal places.
                If decSongTimeRatio.ToString.Length > 9 Then
                    decSongTimeRatio = CDec(Strings.Left(decSongTimeRatio.ToString, 9))
                End If

            Catch ex As Exception

            End Try

        End If

        GetSongTimeRatio = decSongTimeRatio

    End Function

    ''' <summary>
    ''' Returns 1 for empty text or text with no tags, and 3 when any line has three or more tags.
    ''' Otherwise it returns 2. Example: "[00:01]a[00:02]b" splits into 3 pieces (UBound 2), so it
    ''' is still type 2.
    ''' </summary>
    Private Function IsTimeTag(ByVal S As String) As Integer
        IsTimeTag = 1
        If S = "" Then Exit Function
        If Regex.IsMatch(S, "\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d]") = False Then Exit Function

        Dim sValues() As String = Split(S, vbCrLf)
        Dim sDiv() As String

        For Each sValue As String In sValues
            sDiv = Regex.Split(sValue, "\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d]")
            If UBound(sDiv, 1) > 2 Then
                IsTimeTag = 3
                Exit Function
            End If
        Next

        IsTimeTag = 2

    End Function

    Private Function RemoveTimeTag(ByVal S As String) As String
        Dim rePattern As String = "\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d]"
        If S = String.Empty Then
            RemoveTimeTag = S
        Else
            RemoveTimeTag = Regex.Replace(S, rePattern, String.Empty)
        End If
    End Function

    ''' <summary>
    ''' Keeps the first tag on the line and joins all the text around the tags, dropping any later
    ''' tags. Example: "ab[00:01]cd[00:02]ef" gives tag "[00:01]" and line "abcdef". With no tag,
    ''' the tag is "" and the line is the input.
    ''' </summary>
    Private Sub SeparateTimeTag(ByVal sInput As String, ByRef sTimeTag As String, ByRef sLine As String)
        sTimeTag = ""
        Dim sValues() As String = Regex.Split(sInput, "(\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d])")

        If UBound(sValues, 1) = 0 Then
            sTimeTag = ""
            sLine = sInput

        Else
            sLine = sValues(0) & sValues(2)
            sTimeTag = sValues(1)
            If UBound(sValues, 1) > 2 Then
                For i As Integer = 4 To UBound(sValues, 1) Step 2
                    sLine = sLine & sValues(i)
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' After confirmation, strips every tag from the text. In tag mode it syncs the rows to txtBox
    ''' first and then rebuilds them, so all rows end up untagged and SL is empty.
    ''' </summary>
    Private Sub tbClear_Click(sender As System.Object, e As System.EventArgs) Handles tbClear.Click
        If MsgBox("タイムタグをすべて削除してもいいですか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        If tbTag.Checked = True Then
            Call SetLv2Text()
        End If

        txtBox.Text = RemoveTimeTag(txtBox.Text)

        If tbTag.Checked = True Then
            SetLyrics(txtBox.Text)
            iNowLine = -1
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 when no tag is present. "[01:23]" gives 83000 ms, and "[01:23:45]" or
    ''' "[01:23.45]" gives 83450, with the last two digits counted as centiseconds.
    ''' </summary>
    Private Function TimeTag2mSec(ByVal sTimeTag As String) As Integer
        TimeTag2mSec = -1
        If Regex.IsMatch(sTimeTag, "\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d]") = False Then Exit Function

        If Strings.Left(sTimeTag, 1) = "[" Then sTimeTag = Strings.Right(sTimeTag, sTimeTag.Length - 1)
        If Strings.Right(sTimeTag, 1) = "]" Then sTimeTag = Strings.Left(sTimeTag, sTimeTag.Length - 1)
        TimeTag2mSec = 0

        If sTimeTag.Length = 5 Then
            TimeTag2mSec = CInt(Strings.Left(sTimeTag, 2)) * 1000 * 60
            TimeTag2mSec = TimeTag2mSec + CInt(Strings.Right(sTimeTag, 2)) * 1000
        Else
            TimeTag2mSec = CInt(Strings.Left(sTimeTag, 2)) * 1000 * 60
            TimeTag2mSec = TimeTag2mSec + CInt(Mid(sTimeTag, 4, 2)) * 1000
            TimeTag2mSec = TimeTag2mSec + CInt(Strings.Right(sTimeTag, 2)) * 10
        End If

    End Function


    ''' <summary>
    ''' Always produces the colon form with centiseconds, and -1 gives "". Example: 83456 becomes
    ''' minute 1, second 23 and 45.6 centiseconds, rounded to 46, giving "[01:23:46]".
    ''' </summary>
    Private Function mSec2TimeTag(ByVal mSec As Integer) As String
        If mSec = -1 Then
            mSec2TimeTag = ""
            Exit Function
        End If

        Dim iMM As Integer = Format(mSec \ 60000, "00")
        Dim iSS As Integer = Format((mSec - ((mSec \ 60000) * 60000)) \ 1000, "00")

        Dim decSS As Decimal = CDec(mSec - ((mSec \ 1000) * 1000)) / 10

        Dim iCC As Integer = decSS
        ' Rounding can reach 100. For 59995, 99.5 rounds to 100, which carries into seconds and
        ' then minutes, giving "[01:00:00]".
        If iCC >= 100 Then
            iCC = iCC - 100
            iSS = iSS + 1

            If iSS >= 60 Then
                iSS = iSS - 60
                iMM = iMM + 1
            End If
        End If

        mSec2TimeTag = "[" & Format(iMM, "00") & ":" & Format(iSS, "00") & ":" & Format(iCC, "00") & "]"

    End Function

    Private Sub LV_GotFocus(sender As Object, e As System.EventArgs) Handles LV.GotFocus
        SB.Select()
    End Sub

    ''' <summary>
    ''' On each tick while playing, highlights the last row whose tag is before the play position.
    ''' Because SL is sorted by time, the scan can stop at the first later tag. Example: with tags
    ''' at 1000 and 5000 and the position at 3000, the first row is highlighted.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If WMP.playState <> WMPLib.WMPPlayState.wmppsPlaying Then
            If sbStatus.Text <> "STOP" Then sbStatus.Text = "STOP"
            Exit Sub
        End If

        If LV.Items.Count <= 0 Then Exit Sub

        Dim iTimePlaying As Integer = WMP.Ctlcontrols.currentPosition * 1000
        Dim iNextLine As Integer = -1
        Dim iTag As Integer
        Dim Itm As ListViewItem
        For i As Integer = 0 To SL.Count - 1 Step 1
            Itm = LV.Items(SL.Values(i))
            iTag = SL.Keys(i)
            If iTag <> -1 Then
                If iTag < iTimePlaying Then iNextLine = Itm.Index
                If iTag >= iTimePlaying And iNextLine > -1 Then Exit For

            End If
        Next

        ' Before the first tag nothing qualifies, so the previous highlight is cleared.
        If iNowLine > -1 And iNextLine = -1 Then
            LV.Items(iNowLine).ImageKey = "no"
            LV.Items(iNowLine).ForeColor = Color.Black
        ElseIf iNextLine <> iNowLine And iNextLine > -1 Then
            LV.Items(iNextLine).ImageKey = "arrow"
            LV.Items(iNextLine).ForeColor = Color.Red
            If iNowLine <> -1 Then
                LV.Items(iNowLine).ImageKey = "no"
                LV.Items(iNowLine).ForeColor = Color.Black
            End If
        End If

        iNowLine = iNextLine

        Dim sTime As String = WMP.Ctlcontrols.currentPositionString

        If sbStatus.Text <> sTime Then sbStatus.Text = sTime

    End Sub

    Private Function IsAtTagInLine(ByVal sLine As String, ByRef cAT As clsAtTag) As Boolean

        If sLine.Length < 2 Then Return False

        If Strings.Left(sLine, 1) = "@" Then
            sLine = Strings.Right(sLine, sLine.Length - 1)

            If InStr(sLine, "=") > 0 Then
                Dim stc() As String = Split(sLine, "=", 2)

                stc(0) = Trim(stc(0))
                If UBound(stc, 1) = 0 Then
                    ReDim Preserve stc(1)
                    stc(1) = ""
                Else
                    stc(1) = Trim(stc(1))
                End If

                If stc(0) > "" Then
                    cAT.sName = stc(0)
                    cAT.sValue = stc(1)
                    Return True
                End If

            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Stores a copy under the lower-cased name, so lookups ignore case and the caller's reused cAT
    ''' can change afterwards without affecting dAtTag.
    ''' </summary>
    Private Sub AtTagAdd(ByVal cAT As clsAtTag)
        Dim sKey As String = LCase(cAT.sName)

        If dAtTag.ContainsKey(sKey) = False Then
            dAtTag.Add(sKey, New clsAtTag)
        End If
        dAtTag(sKey).sName = cAT.sName
        dAtTag(sKey).sValue = cAT.sValue

    End Sub

    Private Sub cmbReadTimeRatio_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbReadTimeRatio.SelectedIndexChanged
        If bBoot = False Then
            MsgBox("この設定は次回のタイムタグエディタ起動時より有効になります。", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Rejects non-numeric input by keeping focus in the box. Otherwise the value is stored and
    ''' written back in normalized form, so " -150 " shows as "-150" and "12.5" rounds to 12.
    ''' </summary>
    Private Sub txtModifymSec_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtModifymSec.Validating
        If bBoot = False Then
            If IsNumeric(txtModifymSec.Text) = False Then
                MsgBox("数字を入力してください", MsgBoxStyle.Exclamation)
                e.Cancel = True
            Else
                iModifymSec = txtModifymSec.Text
                txtModifymSec.Text = iModifymSec.ToString
            End If
        End If
    End Sub

    Private Sub mnKeyboard_Click(sender As System.Object, e As System.EventArgs) Handles mnKeyboard.Click
        Dim S As String = ""
        S = S & "【キーボード操作方法】" & vbCrLf
        S = S & vbCrLf
        S = S & "スペース または Enter" & vbCrLf
        S = S & "　　選択した行にタグ挿入・変更＋１行送り" & vbCrLf
        S = S & "Delete" & vbCrLf
        S = S & "　　選択した行のタグ削除" & vbCrLf
        S = S & "Shift + Delete" & vbCrLf
        S = S & "　　選択した行のタグの３秒前へ移動＋タグ削除" & vbCrLf
        S = S & "BackSpace" & vbCrLf
        S = S & "　　選択した行のタグ削除＋１行戻り" & vbCrLf
        S = S & "Shift + BackSpace" & vbCrLf
        S = S & "　　選択した行のタグ削除＋１行戻り＋タグの３秒前へ移動" & vbCrLf
        S = S & "C　　５秒戻し" & vbCrLf
        S = S & "V　　３秒戻し" & vbCrLf
        S = S & "B　　３秒送り" & vbCrLf
        S = S & "N　　５秒送り" & vbCrLf
        S = S & "S　　再生/ポーズ" & vbCrLf
        S = S & "Z　　選択した行のタグの３秒前へ移動" & vbCrLf

        MsgBox(S, MsgBoxStyle.Information)

    End Sub

    Private Sub mnHelp_Click(sender As System.Object, e As System.EventArgs) Handles mnHelp.Click
        ' Opens the fixed topic id in the help file whose path Load builds.
        Help.ShowHelp(New Control, sHelp, HelpNavigator.TopicId, "10079") 'Cassini2Help.chm , Topic "10079"
    End Sub

    Private Sub tbBack5_Click(sender As System.Object, e As System.EventArgs) Handles tbBack5.Click
        If tbTag.Checked = True Then
            Call KI_Back5()
        End If
    End Sub

    Private Sub tbBack3_Click(sender As System.Object, e As System.EventArgs) Handles tbBack3.Click
        If tbTag.Checked = True Then
            Call KI_Back3()
        End If
    End Sub

    Private Sub tbForward3_Click(sender As System.Object, e As System.EventArgs) Handles tbForward3.Click
        If tbTag.Checked = True Then
            Call KI_Forward3()
        End If
    End Sub

    Private Sub tbForward5_Click(sender As System.Object, e As System.EventArgs) Handles tbForward5.Click
        If tbTag.Checked = True Then
            Call KI_Forward5()
        End If
    End Sub

    Private Sub tbTimeAdd_Click(sender As System.Object, e As System.EventArgs) Handles tbTimeAdd.Click
        If tbTag.Checked = True And LV.SelectedItems.Count > 0 Then
            Dim Itm As ListViewItem = LV.SelectedItems(0)
            Call KI_InputTag(Itm)
        End If
    End Sub

    Private Sub tbTimeGo_Click(sender As System.Object, e As System.EventArgs) Handles tbTimeGo.Click
        If tbTag.Checked = True And LV.SelectedItems.Count > 0 Then
            Dim Itm As ListViewItem = LV.SelectedItems(0)
            Call KI_Z(Itm)
        End If
    End Sub

    Private Sub tbTimeDel_Click(sender As System.Object, e As System.EventArgs) Handles tbTimeDel.Click
        If tbTag.Checked = True And LV.SelectedItems.Count > 0 Then
            Dim Itm As ListViewItem = LV.SelectedItems(0)
            Call KI_DelTag(Itm)
        End If
    End Sub

    Private Sub tbBackLine_Click(sender As System.Object, e As System.EventArgs) Handles tbBackLine.Click
        If tbTag.Checked = True And LV.SelectedItems.Count > 0 Then
            Dim Itm As ListViewItem = LV.SelectedItems(0)
            Call KI_BackLine(Itm)
        End If
    End Sub

    Private Sub tbNextLine_Click(sender As System.Object, e As System.EventArgs) Handles tbNextLine.Click
        If tbTag.Checked = True And LV.SelectedItems.Count > 0 Then
            Dim Itm As ListViewItem = LV.SelectedItems(0)
            Call KI_NextLine(Itm)
        End If
    End Sub

    ''' <summary>
    ''' Moves up one row and then seeks 3 s before that row's tag, like Shift+Backspace but without
    ''' deleting a tag.
    ''' </summary>
    Private Sub tbBackLineTimeGo_Click(sender As System.Object, e As System.EventArgs) Handles tbBackLineTimeGo.Click
        If tbTag.Checked = True And LV.SelectedItems.Count > 0 Then
            Dim Itm As ListViewItem = LV.SelectedItems(0)
            Call KI_BackLine(Itm)
            If LV.SelectedItems.Count > 0 Then
                Itm = LV.SelectedItems(0)
                Call KI_Z(Itm)
            End If

        End If
    End Sub
End Class
