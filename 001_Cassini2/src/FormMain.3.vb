' Supplies the main form's text helpers, player-install checks, byte-encoding guess, startup field
' values, settings dialog, search stop and skip buttons, and shutdown. A search is stopped by
' setting bCancel and requesting cancellation on both BGW and BGW2, and every stop or skip path
' does this the same way. The constructor sets the form's state before InitializeComponent builds
' the controls. On a user close, the form may open one randomly chosen site that was used this
' session, then saves settings to an ini file or falls back to SaveSet, and deletes temporary
' files.
Option Strict Off
Option Explicit On

Imports System.Management
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "フィールド"

#End Region

    Private Function fGetFormatByteSize(ByVal myFileSize As Decimal) As String
        ' The buffer is 64 null characters long and its length is passed as the capacity, so
        ' StrFormatByteSize64A writes into it in place; trimming the trailing nulls leaves only
        ' the formatted text.
        Dim sBuffer As String = New String(vbNullChar, 64)
        Dim iCtr As Integer
        iCtr = StrFormatByteSize64A(myFileSize, sBuffer, sBuffer.Length)
        fGetFormatByteSize = sBuffer.TrimEnd(vbNullChar)
    End Function

    Public Function HanZenKaku(ByVal S As String, Optional ByVal bNoCheck As Boolean = False) As String
        ' When bHanZen is on, the whole string is first made half-width, for example full-width
        ' digits become ASCII. Half-width katakana, which that step also produces, are then
        ' widened again, so kana end up full-width and alphanumerics half-width.
        If (Opt.bHanZen) Then
            S = fKanaHan2Zen(StrConv(S, vbNarrow))
        End If
        ' This runs whether or not bHanZen is set: any half-width form of these six punctuation
        ' and long-vowel marks is put back to its full-width form.
        Dim sReplace() As String = {"、", "。", "「", "」", "～", "ー"}
        Dim s2 As String
        For Each s2 In sReplace
            S = Replace(S, StrConv(s2, vbNarrow), s2)
        Next
        Return S
    End Function

    Private Function fKanaHan2Zen(ByVal myString As String) As String

        Dim c As String  'チェック文字
        Dim iCtr As Integer
        Dim s As String
        Dim sWork As String  'カタカナ文字列
        Dim sReturnString As String

        sReturnString = ""
        sWork = ""

        ' The Like range spans the half-width katakana block; a string with none of those
        ' characters skips the loop and is returned as it is.
        If myString Like "*[｡-ﾟ]*" Then

            'カタカナを含む場合
            For iCtr = 0 To myString.Length - 1

                c = myString(iCtr)

                ' Asc gives the code in the system ANSI code page, so the 0xA1–0xDF test matches
                ' single-byte half-width katakana only under a Japanese code page. Consecutive
                ' kana are collected into sWork rather than widened one at a time, so StrConv can
                ' merge a base kana with a following half-width voiced mark into one full-width
                ' character.
                Select Case Asc(c)
                    Case &HA1 To &HDF  'カタカナ文字

                        sWork = sWork & c

                    Case Else

                        If sWork.Length > 0 Then
                            'ワーク変数にカタカナ文字保管中の場合 
                            'ワーク変数内のカタカナを全角へ変換し、戻り変数へ格納
                            sReturnString = sReturnString & StrConv(sWork, vbWide)
                            sWork = "" 'ワーク変数をクリア
                        End If

                        '2バイト文字ならそのまま戻り変数へ格納
                        sReturnString = sReturnString & c
                End Select
            Next iCtr

            ' A kana run at the very end of the string has no following non-kana character to
            ' flush it, so it is widened here.
            If sWork.Length > 0 Then
                'ワーク変数にカタカナ文字が残ってる場合 
                'ワーク変数内のカタカナを全角へ変換し、戻り変数へ格納
                sReturnString = sReturnString & StrConv(sWork, vbWide)
            End If
            s = sReturnString
        Else
            'カタカナを含まない場合はそのまま返す
            s = myString
        End If
        Return s
    End Function

#Region "簡単なバージョンチェック関数"
#Region "iTunes"

    '概要:iTunesがインストールされているかを調べる
    Private Function IsItunesInstalled() As Boolean
        Dim iTunesKey As Microsoft.Win32.RegistryKey
        Dim bInstalled As Boolean = False

        Try
            ' The key is opened read-only, and only its existence is tested. A failure to open it,
            ' such as an access error, is swallowed and reported as not installed.
            iTunesKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Apple Computer, Inc.\iTunes", False)

            If iTunesKey IsNot Nothing Then
                bInstalled = True
                iTunesKey.Close()
            End If

        Catch ex As Exception
            '無視
        End Try

        Return bInstalled
    End Function

#End Region '===============================================================================
#Region "MediaMonkey"

    '概要:MMがインストールされているかを調べる(Windows7の場合はunivalueがないと正常にインストールされていても反応しない)
    Private Function IsMMInstalled() As Boolean
        ' A stored path that already exists wins. Otherwise the open command is read from one of
        ' two ClassesRoot keys, and the second is tried only when the first is missing.
        If System.IO.File.Exists(Opt.dPlayerPath.Item("MediaMonkey")) Then
            Return True
        Else
            Dim mmKey As Microsoft.Win32.RegistryKey
            mmKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("Applications\MediaMonkey.exe\shell\open\Command", False)
            If mmKey Is Nothing Then mmKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("MediaMonkey.File\Shell\open\Command", False)

            If Not mmKey Is Nothing Then
                Dim sPath As String = CStr(mmKey.GetValue("", ""))
                mmKey.Close()

                If sPath > "" Then
                    ' The default value is a command line that may be quoted and followed by
                    ' arguments. Everything after the executable name is cut, matching
                    ' case-insensitively, and then the quotes are removed, leaving a bare path to
                    ' test.
                    sPath = Regex.Replace(sPath, "mediamonkey\.exe.*", "MediaMonkey.exe", RegexOptions.IgnoreCase)
                    sPath = sPath.Replace(Chr(34), "")

                    Try
                        If System.IO.File.Exists(sPath) Then
                            ' The discovered path is written back to Opt.dPlayerPath, so the next
                            ' call succeeds through the first File.Exists check without reading
                            ' the registry.
                            Opt.dPlayerPath("MediaMonkey") = sPath
                            Return True
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            Return False
        End If
    End Function

#End Region

    ''' <summary>
    ''' Guesses the encoding by counting byte patterns in a fixed order: binary and UTF-16LE first,
    ''' then JIS escape sequences, then Shift-JIS, EUC and UTF-8 byte counts, with the largest count
    ''' winning.
    ''' </summary>
    Public Shared Function GetCode(ByVal byts() As Byte) As System.Text.Encoding
        Dim i As Integer
        '文字の種類を初期化
        '制御コード
        'UTF-16LEコード
        'S-JISコード
        'EUCコード
        'UTF-8コード
        Dim l As Integer = byts.Length  '配列の長さを調べておく（少し速くなる？）
        Dim cntBinary As Integer = 0
        Dim cntUtf16le As Integer = 0
        Dim cntSjis As Integer = 0,
            cntEuc As Integer = 0,
            cntUtf8 As Integer = 0
        'UTF-16LEかをチェック
        For i = 0 To l - 1
            ' For "A\0B\0", the 0x00 at index 1 follows 0x41 and is not the last byte, so it
            ' counts as UTF-16LE. For the two bytes "A\0", that 0x00 is the last byte, so only
            ' cntBinary rises and the result is Nothing.
            If byts(i) <= &H6S OrElse byts(i) = &H7FS OrElse byts(i) = &HFFS Then
                '制御コード(0x00から0x06,0x7F,0xFF)があればtrue
                cntBinary += 1
                '0x00があって、後ろに文字コードがあればtrue
                If i < l - 1 AndAlso byts(i) = &H0S AndAlso 0 < i AndAlso byts(i - 1) <= &H7FS Then
                    cntUtf16le += 1
                End If
            End If
        Next
        If 0 < cntBinary Then
            If cntUtf16le > 0 Then
                Return Encoding.Unicode
            Else
                Return Nothing  'バイナリファイルならnull
            End If
        End If

        'JISコードのチェック（漢字とひらがな・カタカナも考慮する改良版）
        For i = 0 To l - 2
            Dim byt1 As Byte = byts(i),
                byt2 As Byte = byts(i + 1)
            ' An ESC byte decides the result at once. A high byte right after it returns ASCII,
            ' and any of the listed ISO-2022-JP designator sequences returns code page 50220.
            If byt1 = &H1BS Then
                If &H80S <= byt2 Then
                    Return Encoding.ASCII
                End If
                If i < l - 2 AndAlso byt2 = &H24S AndAlso byts(i + 2) = &H40S Then
                    '0x1B 0x24 0x40 (ESC $ 0/JIS78漢字) 
                    Return Encoding.GetEncoding(50220)
                ElseIf i < l - 2 AndAlso byt2 = &H24S AndAlso byts(i + 2) = &H42S Then
                    '0x1B 0x24 0x42 (ESC $ B/JIS漢字) 
                    Return Encoding.GetEncoding(50220)
                ElseIf i < l - 5 AndAlso byt2 = &H26S AndAlso byts(i + 2) = &H40S AndAlso byts(i + 3) = &H1BS AndAlso byts(i + 4) = &H24S AndAlso byts(i + 5) = &H42S Then
                    '0x1B 0x26 0x40 0x1B 0x24 0x42 (ESC & @ ESC $ B/JIS漢字)
                    Return Encoding.GetEncoding(50220)
                ElseIf i < l - 3 AndAlso byt2 = &H24S AndAlso byts(i + 2) = &H28S AndAlso byts(i + 3) = &H44S Then
                    '0x1B 0x24 0x28 0x44 (ESC $ (/JIS補助漢字) 
                    Return Encoding.GetEncoding(50220)
                ElseIf i < l - 2 AndAlso byt2 = &H28S Then
                    If byts(i + 2) = &H42S OrElse byts(i + 2) = &H4AS Then
                        'JIS、JISX0201
                        Return Encoding.GetEncoding(50220)
                    End If
                End If
                If i < l - 2 AndAlso byt2 = &H28S AndAlso byts(i + 2) = &H49S Then
                    'JISX0201
                    Return Encoding.GetEncoding(50220)
                End If
            End If
        Next

        'S-JISコードのチェック（漢字・ひらがな・カタカナを特定）
        For i = 0 To l - 2
            Dim byt1 As Byte = byts(i),
                byt2 As Byte = byts(i + 1)
            If (&H81 <= byt1 AndAlso byt1 <= &H9FS) OrElse (&HE0S <= byt1 AndAlso byt1 <= &HFCS) Then
                If (&H40S <= byt2 AndAlso byt2 <= &H7ES) OrElse (&H80S <= byt2 AndAlso byt2 <= &HFCS) Then
                    '漢字とひらがなを特定
                    cntSjis += 2
                    i += 1  '2バイトコードなら、飛ばす
                End If
            End If
        Next

        'EUCコードのチェック（漢字・ひらがな・カタカナを特定）
        For i = 0 To l - 2
            Dim byt1 As Byte = byts(i),
                byt2 As Byte = byts(i + 1)
            ' EUC matches are tried as a two-byte pair, then as a 0x8E half-width-kana prefix,
            ' then as a three-byte supplementary sequence. A three-byte match adds 3 and skips two
            ' extra bytes.
            If &HA1S <= byt1 AndAlso byt1 <= &HFES AndAlso &HA1S <= byt2 AndAlso byt2 <= &HFES Then
                '漢字とひらがなを特定
                cntEuc += 2
                i += 1    '2バイトコードなら、飛ばす
            ElseIf byt1 = &H8ES AndAlso (&HA1S <= byt2 AndAlso byt2 <= &HDFS) Then
                '半角カナを特定
                cntEuc += 2
                i += 1    '2バイトコードなら、飛ばす
            ElseIf i < l - 2 AndAlso byt1 = &H8ES AndAlso (&HA1S <= byt2 AndAlso byt2 <= &HFES) AndAlso (&HA1S <= byts(i + 2) AndAlso byts(i + 2) <= &HFES) Then
                '３バイト文字（JISX0212 < 補助漢字 >)を特定
                cntEuc += 3
                i += 2    '3バイトコードなので、さらに飛ばす
            End If
        Next

        'UTF-8コードのチェック（漢字・ひらがな・カタカナを特定）
        For i = 0 To l - 2
            Dim byt1 As Byte = byts(i),
                byt2 As Byte = byts(i + 1)
            ' For the UTF-8 bytes E3 81 82, the Shift-JIS pass scores E3 81 as one pair (2), the
            ' EUC pass scores 0, and this pass scores the three-byte form (3). UTF-8 therefore
            ' wins.
            If (&HC0S <= byt1 AndAlso byt1 <= &HDFS) AndAlso (&H80S <= byt2 AndAlso byt2 <= &HBFS) Then
                '漢字とひらがなを特定
                cntUtf8 += 2
                i += 1    '2バイトコードなら、飛ばす
            ElseIf i < l - 2 AndAlso (&HE0S <= byt1 AndAlso byt1 <= &HEFS) AndAlso (&H80S <= byt2 AndAlso byt2 <= &HBFS) AndAlso (&H80S <= byts(i + 2) AndAlso byts(i + 2) <= &HBFS) Then
                '半角カナを特定
                cntUtf8 += 3
                i += 2  '3バイトコードなので、さらに飛ばす
            End If
        Next

        'カウントを調べて一番多かったコード
        If cntEuc > cntSjis AndAlso cntEuc > cntUtf8 Then
            Return Encoding.GetEncoding(51932)        'EUCコード
        ElseIf cntSjis > cntEuc AndAlso cntSjis > cntUtf8 Then
            Return Encoding.GetEncoding(932)          'S-JISコード
        ElseIf cntUtf8 > cntEuc AndAlso cntUtf8 > cntSjis Then
            Return Encoding.UTF8                      'UTF-8コード
        Else
            Return Encoding.GetEncoding("utf-16")    'Unicodeコード
        End If

    End Function

#End Region

    Public Sub New()
        ' These values are assigned before InitializeComponent, so any handler raised while the
        ' controls are created sees them instead of defaults. The -1 values mark "not set", the
        ' bEnd flags start True, and the ratio and the multi-save number start at 1.
        bComplianceMessage = False
        bBoot = False
        bmp3infp = False
        cSearchLyrics = New clsSearchLyrics()
        cSearchLyrics2 = New clsSearchLyrics()
        bEnd = True
        bEnd2 = True
        bCancel = False
        bHitStop = False
        dWorkSites = New Dictionary(Of Integer, String)
        bAccessed = False
        bAutoSave = False
        bAllSearchMode = False
        bAutoSaveStock = False
        bAutoStopStock = False
        bAutoCut = False
        bCutSecond = False
        bSkipThisSong = False
        bSkipThisSearch = False
        bEditLyrics = True
        bAutoStart = False
        bSetLyrics = False
        biKara = False
        biTunes = False
        bEditLV = False
        dDup = New Dictionary(Of String, clsDup)
        lStockPanelSize1 = 0
        lStockPanelSize2 = 0
        lWidth = 0
        lSC1 = 0
        lstSC1 = 0
        lstSC2 = 0
        lstSC4 = 0
        lstSC1M = -1
        lstSC2M = -1
        lstSC4M = -1
        Lbls = New Dictionary(Of Integer, Label)
        lLyricsStringHeight = 10
        sLyricsView = ""
        lLyricsViewWidth = 0
        dTagLines = New SortedList(Of Integer, Integer)
        dAtTag = New Dictionary(Of String, clsAtTag)
        iNowTagLine = -1
        sinpnlViewTop = 0
        sConnectPlayer = ""
        dTimeRatio = 1.0
        sStockSites = ""
        cRomaji = New clsRomaji()
        bOverWriteAnnounce = False
        sNowLyrics = ""
        bUtaSuki = False
        cUtasuki = New clsLyricsInfo()
        bPauseConnect = False
        bExitConnect = False
        lTotalmSec = 0
        cgKBM = New clsGetKBM()
        cgLlt = New clsGetLilith()
        sSavedPath = ""
        cPM = New clsProcessMonitor()
        WB = New WebBrowser()
        PicPreviewPath = ""
        bPicSync = False
        bPicHideNow = False
        PicTmpPath = ""
        sUnFormattedLyrics = ""
        bInitMax = False
        sNowSelectPlayer = ""
        bMaximizing = False
        sNowConnectFile = ""
        bMultiSave = False
        iMultiNum = 1
        sMultiSaveFileName = ""
        InitializeComponent()
    End Sub

    Private Sub tbSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSettings.Click
        ' The option values and each site's score are copied into FormOpt before it is shown;
        ' scores are formatted "#,#0", so 12345 shows as "12,345". Any failure while filling is
        ' swallowed, so the dialog still opens.
        GC.Collect()
        Dim lvi As ListViewItem
        Dim sScore As String
        Try
            My.Forms.FormOpt.chkAutoSave.Checked = Opt.bAutoSave
            My.Forms.FormOpt.chkAutoStop.Checked = Opt.bAutoStop
            For Each lvi In My.Forms.FormOpt.LVSite.Items
                sScore = Format(Opt.dSite(CStr(lvi.Tag)).lScore, "#,#0")
                lvi.SubItems(2).Text = sScore
            Next
            My.Forms.FormOpt.CalcTotalLunk()
        Catch ex As Exception
        End Try
        ' The flag is cleared before the dialog and tested after it, so a leftover value from
        ' earlier does not open the wizard.
        bShowWizard = False
        ' TopMost is turned off while a modal dialog is up and is then restored from the saved
        ' option.
        TopMost = False
        My.Forms.FormOpt.ShowDialog()
        TopMost = Opt.bTopMost
        NIMainChange()
        ' The option is in seconds and the timer interval in milliseconds, so 5 becomes 5000. A
        ' zero or negative value keeps the previous interval.
        If Opt.lAlbumArtPreviewNextPicSec > 0 Then
            TimerPicRefresh2.Interval = Opt.lAlbumArtPreviewNextPicSec * 1000
        End If
        TimerPicRefresh.Enabled = Opt.bAlbumArtPreview
        AlbumArtPreviewShowChange()
        If Opt.bSaveA Then
            If Opt.bToolBarMiniIcon Then
                tbSave.Image = My.Resources.tb_SaveA24
            Else
                tbSave.Image = My.Resources.tb_SaveA32
            End If
        ElseIf Opt.bToolBarMiniIcon Then
            tbSave.Image = My.Resources.tb_Save24
        Else
            tbSave.Image = My.Resources.tb_Save32
        End If
        If bShowWizard Then
            TopMost = False
            My.Forms.FormWizard.ShowDialog()
            TopMost = Opt.bTopMost
        End If
        If bShowCheckNewVersion Then
            bShowCheckNewVersion = False
            CheckNewVerInsitu()
        End If
        GC.Collect()
    End Sub

    Private Sub cmdSearchClick()
        ' A Tag of "ready" makes this button start a search unless a search or a cancel is already
        ' under way. Any other Tag turns it into a stop button.
        If cmdSearch.Tag = "ready" Then
            If Not (bSearching Or bCancel) Then
                bAutoCut = False
                SearchLyrics()
            End If
        Else
            bCancel = True
            BGW.CancelAsync()
            BGW2.CancelAsync()
            Me.Cursor = Cursors.WaitCursor
            ' In all-search mode, the auto-save and auto-stop settings that were stashed in the
            ' Stock fields are put back when the search is stopped.
            If bAllSearchMode And Opt.bAllAutoStopSave Then
                Opt.bAutoSave = bAutoSaveStock
                Opt.bAutoStop = bAutoStopStock
            End If
            bAllSearchMode = False
            cmdSearch.Enabled = False
        End If
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        If LV.Items.Count = 1 AndAlso InStr(LV.Items(0).Text, "http://") = 1 Then
            bShoutCast = True
            If Opt.sSHOUTsites > "" Then
                StockSites()
                ChangeSite(Opt.sSHOUTsites)
            End If
        End If
        cmdSearchClick()
    End Sub

    Private Sub cmdSkipThisSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSkipThisSearch.Click
        bCancel = True
        BGW.CancelAsync()
        BGW2.CancelAsync()
        Me.Cursor = Cursors.WaitCursor
        cmdSearch.Enabled = False
        ' These handlers cancel exactly as stopping a search does, and differ only in which skip
        ' flag they raise. Both skip buttons are disabled so a second request cannot be queued
        ' during the cancellation.
        bSkipThisSearch = True
        cmdSkipThisSearch.Enabled = False
        cmdSkipThisSong.Enabled = False
    End Sub

    Private Sub cmdSkipThisSongClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSkipThisSong.Click
        bCancel = True
        BGW.CancelAsync()
        BGW2.CancelAsync()
        Me.Cursor = Cursors.WaitCursor
        cmdSearch.Enabled = False
        bSkipThisSong = True
        cmdSkipThisSearch.Enabled = False
        cmdSkipThisSong.Enabled = False
    End Sub

    Private Sub FormMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If chkExpand.Checked Then
            chkExpand.Checked = False
        End If
        If NI.Visible Then
            NI.Visible = False
            ' If the window's right or bottom edge is at a negative coordinate, it is off-screen,
            ' so the stored MeLoc position is restored before settings are saved.
            If Me.Left + Me.Width < 0 Or Me.Top + Me.Height < 0 Then
                Location = MeLoc
            End If
        End If
        NI.Dispose()
        If NIMain.Visible Then
            NIMain.Visible = False
        End If
        NIMain.Dispose()
        Timer3.Enabled = False
        cPM.EndProcessInformation()
        Dim bSaved As Boolean
        Dim sKey As String
        Dim dAccessSites As Dictionary(Of Integer, String)
        Dim iCount As Integer, iIndex As Integer
        ' And and Or do not short-circuit here. The Shift/Ctrl part is false only when both Shift
        ' and Ctrl are held, so closing with Shift+Ctrl down skips the farewell page.
        If e.CloseReason = CloseReason.UserClosing AndAlso (bAccessed And (Not ((Control.ModifierKeys And Keys.Shift) = Keys.Shift) Or Not ((Control.ModifierKeys And Keys.Control) = Keys.Control))) Then
            If Me.Visible Then
                MsgBox("ご利用ありがとうございました。" & vbCrLf & vbCrLf & "なお、Cassini 終了時には、ご利用になった" & vbCrLf & "無料検索サイトのうちの１つが表示されます。" & vbCrLf & "ご了承下さい。", MsgBoxStyle.Information)
            End If
            dAccessSites = New Dictionary(Of Integer, String)
            iCount = 0
            dAccessSites.Clear()
            For Each sKey In Opt.dSite.Keys
                If Opt.dSite(sKey).bAccessed Then
                    iCount += 1
                    dAccessSites.Add(iCount, sKey)
                End If
            Next
            Randomize()
            ' Rnd returns a value in [0, 1), so Int(iCount*Rnd+1) falls in 1..iCount, matching the
            ' keys added above. For example, with iCount 3 and Rnd 0.9, Int(3.7) gives 3.
            iIndex = CInt(Int(iCount * Rnd() + 1))
            ' Settings loaded since the search renew the sites, so none may be left accessed.
            If iCount > 0 Then OpenBrowser(Opt.dSite(dAccessSites(iIndex)).sURL)
        End If
        Me.Visible = False
        bSaved = False
        ' Settings are saved only when bBoot is False. The ini file is tried first unless bReg is
        ' set; if that save fails, bReg is set to True and SaveSet is used instead.
        If Not bBoot Then
            If Not Opt.bReg AndAlso SaveSetIni(Opt.sNowIniFile) Then
                bSaved = True
            End If
            If Not bSaved Then
                Opt.bReg = True
                SaveSet()
            End If
        End If
        DeleteUpdateFiles()
        DeletePicTmp()
    End Sub

    Private Sub OpenBrowser(ByVal sURL As String)
        ' A custom browser is used only when it is set, not overridden, exists and ends in .exe in
        ' any case. Otherwise the shell (ShellX) opens the URL with its default handler.
        If Opt.sBrowserExePath > "" And Not Opt.bUseAssociatedBrowser AndAlso System.IO.File.Exists(Opt.sBrowserExePath) AndAlso Strings.Right(Opt.sBrowserExePath, 4).ToLower() = ".exe" Then
            Process.Start(Opt.sBrowserExePath, sURL)
        Else
            ' The form's window handle is passed along with the URL to ShellX.
            ShellX(Me.Handle, sURL)
        End If
    End Sub

End Class
