Imports System.Text.RegularExpressions

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region " オプション設定 "

    ''' <summary>
    ''' Function GetSetIni : ini ファイルから設定を読み込む
    ''' </summary>
    Public Function GetSetIni(ByVal sIniFile As String) As Boolean

        ' Loads every setting into Opt and the form, one INI section at a time. A name ending in
        ' ".xml", in any letter case (for example "Settings.XML"), goes to GetSetXml instead. The
        ' INI path is never used for that case. Returns True once all sections are read.
        If Regex.IsMatch(sIniFile, ".*\.xml$", RegexOptions.IgnoreCase) Then
            ' GetSetXml's Boolean becomes this function's result before any INI work starts. None
            ' of the clamps, colour repairs or menu building written below run on this path
            ' through the function.
            Return GetSetXml(sIniFile)
        End If

        ' CIniFile is a working copy of the argument. The startup-folder rewrite below changes
        ' only this copy, and every read and write after that point goes through it.
        Dim CIniFile As String = sIniFile
        ' SecName is the INI section for every read below. It is reassigned at each section
        ' header, and the reads in between depend on it.
        Dim SecName As String = "Init"
        ' One clsINI object serves the whole load. Each call names the file, the section held in
        ' SecName, the key, and a last argument that stands in when the key is absent, so a fresh
        ' or partial file still yields a full set of options.
        Dim Ini As New clsINI

        ' i is reused for the counts read from ExtNum, NumFutaiKeyword and PreviewPathMax, and as
        ' the album-art profile index. Each use assigns it first, so no value carries over from
        ' one section to the next.
        Dim i As Integer
        ' j is the index of the list and site-order loops, and in the font block it holds a point
        ' size. It is still 0 when the font block first reads it, which matters for the fallback
        ' traced there.
        Dim j As Integer
        ' Code is a scratch string reused for the folder, colour codes, list entries, the lyrics
        ' template, the MySelect names and the ReadExt entries. Each block overwrites it before
        ' use, so its earlier content never leaks into a later block.
        Dim Code As String
        ' s walks the dSite keys in the bNoUse, menu and MySelect loops, and the caption keys of
        ' the sorted menu dictionary.
        Dim s As String
        ' t receives the site id for one SiteOrder slot. It is empty when the INI has no entry for
        ' that slot, and that triggers the lSiteNo search.
        Dim t As String
        ' v is the key of the inner loop that looks for a site whose lSiteNo equals an empty
        ' slot's number.
        Dim v As String
        ' c is the site being tested for, or placed in, the favourites submenus.
        Dim c As clsSite
        ' u holds the site under test while an empty SiteOrder slot searches for a matching
        ' lSiteNo.
        Dim u As clsSite
        ' t1 is the item most recently added to a menu. It is kept so that its Tag, Image, Name
        ' and MouseDown handler can be set right after Items.Add returns it.
        Dim t1 As ToolStripItem
        ' tf1 and tf2 decide whether a site is listed in the domestic or the abroad submenu. Each
        ' starts True for every site and is cleared by bNoUse, or by bSecret while bSecretMode is
        ' off.
        Dim tf1 As Boolean
        Dim tf2 As Boolean

        ' A bare file name is taken as relative to the program folder, not the current directory.
        If System.IO.Path.GetDirectoryName(CIniFile) = "" Then CIniFile = System.IO.Path.Combine(Application.StartupPath, CIniFile)

        ' Returns False and changes nothing when the file is missing, so every Opt value keeps
        ' what it had.
        If Not System.IO.File.Exists(CIniFile) Then
            ' The XML branch above returns first, so a missing XML file is left to GetSetXml and
            ' never reaches this existence check.
            Return False
        End If

        ' Compliance is read first, because ComplianceSetting near the end depends on it.
        Opt.bCompliance = Ini.GetIniSettingB(CIniFile, SecName, "Compliance", bBasicCompliance)

        '-4.09---------------------------------------------------------------------
        'Select Section
        SecName = "PlayerPath"
        '-4.07.07------------------------------------------------------------------
        Opt.dPlayerPath.Clear()
        '-4.09---------------------------------------------------------------------
        Opt.dPlayerPath.Add("WindowsMediaPlayer", Ini.GetIniSettingS(CIniFile, SecName, "WindowsMediaPlayer", "C:\Program Files\Windows Media Player\wmplayer.exe"))
        ' dPlayerPath was emptied just above, so each fixed name is added once. Dictionary.Add
        ' therefore meets no duplicate key, even when this function runs a second time in the same
        ' session.
        Opt.dPlayerPath.Add("iTunes", Ini.GetIniSettingS(CIniFile, SecName, "iTunes", "C:\Program Files\iTunes\iTunes.exe"))
        Opt.dPlayerPath.Add("fb2k", Ini.GetIniSettingS(CIniFile, SecName, "fb2k", "C:\Program Files\foobar2000\foobar2000.exe"))
        ' This default is a bare file name rather than a full path, as are a few others below. No
        ' existence check is made on any player path in this function.
        Opt.dPlayerPath.Add("XMPlay", Ini.GetIniSettingS(CIniFile, SecName, "XMPlay", "xmplay.exe"))
        Opt.dPlayerPath.Add("Winamp", Ini.GetIniSettingS(CIniFile, SecName, "Winamp", "C:\Program Files\Winamp\winamp.exe"))
        ' The dictionary key "QCD/QMP" differs from its INI key "QCDQMP".
        Opt.dPlayerPath.Add("QCD/QMP", Ini.GetIniSettingS(CIniFile, SecName, "QCDQMP", "C:\Program Files\Quintessential Player\QCDPlayer.exe"))
        Opt.dPlayerPath.Add("Apollo", Ini.GetIniSettingS(CIniFile, SecName, "Apollo", "C:\Program Files\Apollo\Apollo.exe"))
        Opt.dPlayerPath.Add("KMPlayer", Ini.GetIniSettingS(CIniFile, SecName, "KMPlayer", "C:\Program Files\The KMPlayer\KMPlayer.exe"))
        Opt.dPlayerPath.Add("AIMP2", Ini.GetIniSettingS(CIniFile, SecName, "AIMP2", "C:\Program Files\AIMP2\AIMP2.exe"))
        Opt.dPlayerPath.Add("MediaMonkey", Ini.GetIniSettingS(CIniFile, SecName, "MediaMonkey", "C:\Program Files\MediaMonkey\MediaMonkey.exe"))
        ' This key keeps its space both as dictionary key and as INI key. Only the entry noted
        ' above uses two different names.
        Opt.dPlayerPath.Add("kbMedia Player", Ini.GetIniSettingS(CIniFile, SecName, "kbMedia Player", "Kbmplay.exe"))
        Opt.dPlayerPath.Add("Fittle", Ini.GetIniSettingS(CIniFile, SecName, "Fittle", "Fittle.exe"))
        Opt.dPlayerPath.Add("JetAudio", Ini.GetIniSettingS(CIniFile, SecName, "JetAudio", "C:\Program Files\JetAudio\JetAudio.exe"))
        ' After this Add the map holds fourteen entries, one per Add call since the Clear.
        Opt.dPlayerPath.Add("Lilith", Ini.GetIniSettingS(CIniFile, SecName, "Lilith", "Lilith.exe"))

        'iTunes Check
        SecName = "Init"

        ' The installation checks run before [File] and [Connect], which turn off iTunes and
        ' MediaMonkey features when a player is missing.
        Opt.bInstalledItunes = IsItunesInstalled()
        ' Both results are stored in Opt once and reused by the later checks in this function, so
        ' installing or removing a player is seen only on a later load.
        Opt.bInstalledMM = IsMMInstalled()

        ' With no saved [Init] keys the window opens at 0,0 with a size of 620 by 480, before the
        ' screen checks below adjust anything.
        Dim lLeft As Integer = Ini.GetIniSettingI(CIniFile, SecName, "Left", 0)
        Dim lTop As Integer = Ini.GetIniSettingI(CIniFile, SecName, "Top", 0)
        Dim lWidth As Integer = Ini.GetIniSettingI(CIniFile, SecName, "Width", 620)
        Dim lHeight As Integer = Ini.GetIniSettingI(CIniFile, SecName, "Height", 480)

        ' Resume Next covers the screen reads and SetBounds. A failure there leaves the designer
        ' size and position in place instead of aborting the load.
        On Error Resume Next
        ' Size is capped to the primary screen (My.Computer.Screen). For example, a saved Width of
        ' 3000 on a 1920-wide screen becomes 1920.
        If lWidth > My.Computer.Screen.Bounds.Width Then lWidth = My.Computer.Screen.Bounds.Width
        ' Height is capped the same way as width. A saved height of 1200 on a 1080-high primary
        ' screen becomes 1080.
        If lHeight > My.Computer.Screen.Bounds.Height Then lHeight = My.Computer.Screen.Bounds.Height

        ' A Left or Top off the primary screen resets to 0. A window saved at Left 2500 on a
        ' second monitor right of a 1920-wide primary returns to the left edge.
        If lLeft < 0 Or lLeft > My.Computer.Screen.Bounds.Width Then lLeft = 0
        ' The test uses the screen size, not the window size. A Left of 1900 on a 1920-wide screen
        ' is kept, which leaves only 20 pixels of the window on that screen.
        If lTop < 0 Or lTop > My.Computer.Screen.Bounds.Height Then lTop = 0

        ' The clamped values are applied in one call. No lower bound is applied to the size, so a
        ' saved Width or Height of 0 reaches SetBounds unchanged.
        Me.SetBounds(lLeft, lTop, lWidth, lHeight)
        ' Switches error trapping off again, so failures in the reads after this point are raised
        ' instead of skipped.
        On Error GoTo 0

        ' Folder names a directory that may become NowFol. The empty default means that no folder
        ' is stored.
        Code = Ini.GetIniSettingS(CIniFile, SecName, "Folder", "")
        ' The folder is used only when set and still on disk. Otherwise NowFol keeps its earlier
        ' value.
        If Code > "" Then If My.Computer.FileSystem.DirectoryExists(Code) Then NowFol = Code

        ' This trap covers only the three splitter assignments and is switched off right after
        ' them.
        On Error Resume Next

        ' SplitterDistance throws when the value falls outside the panels' allowed range. Resume
        ' Next keeps the designer distance for any such value.
        SC1.SplitterDistance = Ini.GetIniSettingI(CIniFile, SecName, "Spl1", 380)
        ' Each splitter is assigned on its own line, so an out-of-range Spl1 does not stop Spl2 or
        ' Spl4 from being applied.
        SC2.SplitterDistance = Ini.GetIniSettingI(CIniFile, SecName, "Spl2", 180)
        SC4.SplitterDistance = Ini.GetIniSettingI(CIniFile, SecName, "Spl4", 40)
        ' Ends the splitter trap, so the toolbar and proxy reads below run without Resume Next.
        On Error GoTo 0

        ' The checkbox state is restored first, and bAddList is derived from it.
        tbCheckClearList.Checked = Ini.GetIniSettingB(CIniFile, SecName, "ClearList", True)
        ' bAddList is always the opposite of the Clear List toolbar check.
        Opt.bAddList = Not (tbCheckClearList.Checked)

        ' Both toolbar flags are read before TBText is called, because it takes them as arguments.
        ' bToolBarMiniIcon is also used much later to choose the save button icon.
        Opt.bToolBarText = Ini.GetIniSettingB(CIniFile, SecName, "ToolBarText", True)
        Opt.bToolBarMiniIcon = Ini.GetIniSettingB(CIniFile, SecName, "ToolBarMiniIcon", False)

        'Sub TBText : テキストの有無をグローバル変数にセット,ツールバー更新
        TBText(Opt.bToolBarText, Opt.bToolBarMiniIcon)

        ' TopMost is only stored in Opt. The form's own TopMost property is not set in this
        ' function.
        Opt.bTopMost = Ini.GetIniSettingB(CIniFile, SecName, "TopMost", False)

        Opt.bUseProxy = Ini.GetIniSettingB(CIniFile, SecName, "UseProxy", False)
        Opt.sProxyAddress = Ini.GetIniSettingS(CIniFile, SecName, "ProxyAddress", "")
        ' The port is kept as a string and is not parsed, so any text passes. Only emptiness is
        ' tested, and that test can switch UseProxy off.
        Opt.sProxyPort = Ini.GetIniSettingS(CIniFile, SecName, "ProxyPort", "")
        ' The proxy needs both address and port. Either one empty turns UseProxy off, whatever was
        ' saved.
        If Opt.sProxyAddress = "" Or Opt.sProxyPort = "" Then Opt.bUseProxy = False

        '-4.04.03------------------------------------------------------------------
        Opt.sBrowserExePath = Ini.GetIniSettingS(CIniFile, SecName, "BrowserExePath", "")
        ' The browser path defaults to empty and the associated-browser switch to True. The two
        ' are read independently and are not checked against each other here.
        Opt.bUseAssociatedBrowser = Ini.GetIniSettingB(CIniFile, SecName, "UseAssociatedBrowser", True)

        'Font : MS gothic & OnError 対応
        On Error Resume Next
        ' The size is read as a string and converted to Integer on assignment. Non-numeric text
        ' throws, Resume Next skips the line, and j keeps 0 because it was never assigned, so the
        ' zero check below gives 10.
        j = Ini.GetIniSettingS(CIniFile, SecName, "LyricsFontSize", 10)
        ' A size of 0 falls back to the default 10. The view font below falls back to 20 the same
        ' way.
        If j = 0 Then j = 10
        ' The style integer is cast to FontStyle flags: 0 Regular, 1 Bold, 2 Italic, 3 Bold and
        ' Italic. If the constructor fails, Resume Next skips the assignment and txtLyrics keeps
        ' its designer font.
        txtLyrics.Font = New Font(Ini.GetIniSettingS(CIniFile, SecName, "LyricsFontFamily", "MS UI Gothic"), j, CType(Ini.GetIniSettingI(CIniFile, SecName, "LyricsFontStyle", FontStyle.Regular), FontStyle), GraphicsUnit.Point)
        ' Unlike the size above, this size is read with GetIniSettingI. A stored 0 still gets its
        ' own fallback on the next line.
        j = Ini.GetIniSettingI(CIniFile, SecName, "LyricsViewFontSize", 20)
        If j = 0 Then j = 20
        ' The view label gets the same family and style fallbacks as the editor font, with 20 as
        ' its default size.
        lblLyricsTest.Font = New Font(Ini.GetIniSettingS(CIniFile, SecName, "LyricsViewFontFamily", "MS UI Gothic"), j, CType(Ini.GetIniSettingI(CIniFile, SecName, "LyricsViewFontStyle", FontStyle.Regular), FontStyle), GraphicsUnit.Point)
        ' Records the view font size after the zero fallback. A stored 0 therefore gives 20 here
        ' too.
        Opt.lLyricsViewMaxSize = j
        ' Ends the font trap. The word-wrap and colour reads that follow run unprotected.
        On Error GoTo 0

        ' Word wrap goes straight to the text box. The two view flags after it are only stored in
        ' Opt.
        txtLyrics.WordWrap = Ini.GetIniSettingB(CIniFile, SecName, "LyricsWordWrap", False)
        Opt.bLyricsViewAutoShrink = Ini.GetIniSettingB(CIniFile, SecName, "LyricsViewAutoShrink", True)
        Opt.bLyricsViewWordWrap = Ini.GetIniSettingB(CIniFile, SecName, "LyricsViewAutoWordWrap", False)

        ' A fore colour equal to the back colour would hide the text. In that case both keys are
        ' rewritten in the file as black on white before they are read. Two missing keys share the
        ' default "000000", so they also count as equal and get written.
        If Ini.GetIniSettingS(CIniFile, SecName, "LyricsForeColor", "000000") = Ini.GetIniSettingS(CIniFile, SecName, "LyricsBackColor", "000000") Then
            ' The repair writes to the INI file itself before the reads below, so those reads see
            ' the new pair and later loads find the file already fixed.
            Ini.SaveIniSetting(CIniFile, SecName, "LyricsBackColor", "#FFFFFF")
            ' Both keys are saved even when only one was missing. A file with neither key
            ' therefore gains explicit black-on-white entries on its first load.
            Ini.SaveIniSetting(CIniFile, SecName, "LyricsForeColor", "#000000")
        End If

        ' GetColorCode yields hex ARGB text, with the second argument as the opaque fallback.
        ' Convert.ToInt32 with base 16 reads eight digits as a signed value, so "FF000000" becomes
        ' -16777216. Color.FromArgb reads that back as opaque black.
        Code = GetColorCode(Ini.GetIniSettingS(CIniFile, SecName, "LyricsForeColor", "#000000"), "FF000000")
        Opt.lLyricsForeColor = Convert.ToInt32(Code, 16)
        ' The fallback "FFFFFFFF" parses as -1, which Color.FromArgb reads as opaque white.
        Code = GetColorCode(Ini.GetIniSettingS(CIniFile, SecName, "LyricsBackColor", "#FFFFFF"), "FFFFFFFF")
        ' The editor colours are only stored in Opt here. Unlike the view colours below, they are
        ' not applied to txtLyrics in this function.
        Opt.lLyricsBackColor = Convert.ToInt32(Code, 16)

        ' Same guard for the lyrics view, but the repair sets white text on black.
        If Ini.GetIniSettingS(CIniFile, SecName, "LyricsViewForeColor", "000000") = Ini.GetIniSettingS(CIniFile, SecName, "LyricsViewBackColor", "000000") Then
            ' This repair picks white text on black, the reverse of the editor repair above.
            Ini.SaveIniSetting(CIniFile, SecName, "LyricsViewBackColor", "#000000")
            Ini.SaveIniSetting(CIniFile, SecName, "LyricsViewForeColor", "#FFFFFF")
        End If

        Code = GetColorCode(Ini.GetIniSettingS(CIniFile, SecName, "LyricsViewForeColor", "#FFFFFF"), "FFFFFFFF")
        ' Same conversion as the editor colours. The white fallback gives -1.
        Opt.lLyricsViewForeColor = Convert.ToInt32(Code, 16)
        Code = GetColorCode(Ini.GetIniSettingS(CIniFile, SecName, "LyricsViewBackColor", "#000000"), "FF000000")
        ' The black fallback "FF000000" gives -16777216, as traced for the editor foreground.
        Opt.lLyricsViewBackColor = Convert.ToInt32(Code, 16)

        ' The view colours go to the preview label at once, so it shows the loaded scheme without
        ' any further call.
        lblLyricsTest.ForeColor = Color.FromArgb(Opt.lLyricsViewForeColor)
        lblLyricsTest.BackColor = Color.FromArgb(Opt.lLyricsViewBackColor)

        ' Same guard for tag colours. The repair sets white on "#000080".
        If Ini.GetIniSettingS(CIniFile, SecName, "LyricsTagForeColor", "000000") = Ini.GetIniSettingS(CIniFile, SecName, "LyricsTagBackColor", "000000") Then
            ' The tag repair follows the same write-then-read order, so the two reads below pick
            ' up the pair just saved.
            Ini.SaveIniSetting(CIniFile, SecName, "LyricsTagBackColor", "#000080")
            Ini.SaveIniSetting(CIniFile, SecName, "LyricsTagForeColor", "#FFFFFF")
        End If

        Code = GetColorCode(Ini.GetIniSettingS(CIniFile, SecName, "LyricsTagForeColor", "#FFFFFF"), "FFFFFFFF")
        ' Tag colours are stored in Opt only. No control is coloured with them in this function.
        Opt.lLyricsTagForeColor = Convert.ToInt32(Code, 16)
        Code = GetColorCode(Ini.GetIniSettingS(CIniFile, SecName, "LyricsTagBackColor", "#000080"), "FF000080")
        ' The fallback "FF000080" parses to -16777088 under the same signed reading.
        Opt.lLyricsTagBackColor = Convert.ToInt32(Code, 16)

        'LyricsVerticalPosition : OnError対応
        On Error Resume Next
        ' The stored integer becomes the alignment enum. An undefined value makes the setter
        ' throw, and Resume Next then keeps the current alignment. A missing key passes the
        ' current alignment back in, which is also a no-op.
        txtLyrics.TextAlign = Ini.GetIniSettingI(CIniFile, SecName, "LyricsVerticalPosition", txtLyrics.TextAlign)
        ' The label alignment is read the same way. Each assignment can fail on its own without
        ' blocking the other.
        lblLyricsTest.TextAlign = Ini.GetIniSettingI(CIniFile, SecName, "LyricsViewVerticalPosition", lblLyricsTest.TextAlign)
        ' Ends the alignment trap, so the option reads that follow are unprotected again.
        On Error GoTo 0

        ' NotExpandWidth is only stored. The window size already applied above is not changed by
        ' it here.
        Opt.bNotExpandWidth = Ini.GetIniSettingB(CIniFile, SecName, "NotExpandWidth", False)

        '-4.07.23------------------------------------------------------------------
        Opt.bEraseToolBar = Ini.GetIniSettingB(CIniFile, SecName, "EraseToolBar", False)

        '-4.08---------------------------------------------------------------------
        Opt.bWinampTimePlayer = Ini.GetIniSettingB(CIniFile, SecName, "WinampTimePlayer", False)

        ' Offset defaults to -500. Any stored integer, negative or positive, is accepted without a
        ' range check.
        Opt.lOffset = Ini.GetIniSettingI(CIniFile, SecName, "Offset", -500)
        ' ViewMode is stored as a plain integer with no range check in this function.
        Opt.lViewMode = Ini.GetIniSettingI(CIniFile, SecName, "ViewMode", 0)

        'Maximize
        If Ini.GetIniSettingB(CIniFile, SecName, "Maximize", False) Then
            ' Only a True value touches bInitMax. A stored False leaves whatever bInitMax already
            ' held, so this function never clears the flag.
            bInitMax = True
        End If
        ' -1 means no maximised splitter position was saved.
        lstSC1M = Ini.GetIniSettingI(CIniFile, SecName, "Spl1Max", -1)
        ' The other two maximised splitter positions follow the same -1 convention as Spl1Max.
        lstSC2M = Ini.GetIniSettingI(CIniFile, SecName, "Spl2Max", -1)
        lstSC4M = Ini.GetIniSettingI(CIniFile, SecName, "Spl4Max", -1)

        'task tray
        Opt.bTaskTrayAlways = Ini.GetIniSettingB(CIniFile, SecName, "TaskTrayAlways", False)
        ' Both tray flags are read before the rules below, which may then change them.
        Opt.bTaskTrayAtMinimized = Ini.GetIniSettingB(CIniFile, SecName, "TaskTrayAtMinimized", False)
        ' TaskTrayAlways wins. With both stored True, TaskTrayAtMinimized is turned off.
        If Opt.bTaskTrayAlways And Opt.bTaskTrayAtMinimized Then Opt.bTaskTrayAtMinimized = False
        ' This is read after the tray conflict is resolved, so the check below sees the final tray
        ' flags. With Always False, AtMinimized True and Invisible True, all three keep their
        ' values.
        Opt.bInvisibleAtMinimized = Ini.GetIniSettingB(CIniFile, SecName, "InvisibleAtMinimized", False)
        ' InvisibleAtMinimized is kept only when one of the two tray modes is on. With neither, a
        ' minimised window must stay reachable, so the flag is cleared.
        If Not Opt.bTaskTrayAtMinimized And Not Opt.bTaskTrayAlways Then Opt.bInvisibleAtMinimized = False

        '*****************
        'Section : File
        '*****************
        SecName = "File"

        '-4.05.01------------------------------------------------------------------
        Opt.bExecuteOnSaved = Ini.GetIniSettingB(CIniFile, SecName, "bExecuteOnSaved", False)
        ' The program path and command line default to empty. bExecuteOnSaved is kept as read and
        ' is not checked against an empty path here.
        Opt.sExecutePathOnSaved = Ini.GetIniSettingS(CIniFile, SecName, "sExecutePathOnSaved", "")
        Opt.sCommandLineOnSaved = Ini.GetIniSettingS(CIniFile, SecName, "sCommandLineOnSaved", "")
        ' Both timing values default to 0 and are stored without range checks.
        Opt.lTiming1OnSaved = Ini.GetIniSettingI(CIniFile, SecName, "lTiming1OnSaved", 0)
        Opt.lTiming2OnSaved = Ini.GetIniSettingI(CIniFile, SecName, "lTiming2OnSaved", 0)

        '-4.02.05------------------------------------------------------------------
        '-4.09---------------------------------------------------------------------
        Opt.bGetUSLT = Ini.GetIniSettingB(CIniFile, SecName, "bGetUSLT", False)

        '-4.02.15------------------------------------------------------------------
        '-4.09---------------------------------------------------------------------
        Opt.bReadUSLTAtFirst = Ini.GetIniSettingB(CIniFile, SecName, "bReadUSLTAtFirst", True)

        '-4.05.00------------------------------------------------------------------
        '-4.09---------------------------------------------------------------------
        Opt.bIncludingLyrics = Ini.GetIniSettingB(CIniFile, SecName, "bIncludingLyrics", False)
        ' These three embedding options are read independently, each with a False default.
        Opt.bIncludeSameTimeStamp = Ini.GetIniSettingB(CIniFile, SecName, "bIncludeSameTimeStamp", False)
        Opt.bNoSaveAtMissingIncluding = Ini.GetIniSettingB(CIniFile, SecName, "bNoSaveAtMissingIncluding", False)
        Opt.bBothSave = Ini.GetIniSettingB(CIniFile, SecName, "bBothSave", False)

        '-4.05.02------------------------------------------------------------------
        '-4.09---------------------------------------------------------------------
        Opt.bIncludingByiTunes = Ini.GetIniSettingB(CIniFile, SecName, "bIncludingByiTunes", False)

        '-4.20.20------------------------------------------------------------------
        If Not Opt.bInstalledItunes And Opt.bIncludingByiTunes And Opt.bIncludingLyrics Then
            ' The message appears only when all three conditions hold. With the player missing but
            ' bIncludingLyrics False, the flags pass through silently.
            MsgBox("iTunesが見つからないので、" & vbNewLine _
                         & "iTunesによる歌詞埋め込み機能をオフにして、" & vbNewLine _
                         & "WMP OCX 利用に切り替えます", MsgBoxStyle.Information)
            ' The flag changes in memory only. This function does not write it back to the INI, so
            ' the same check and message can come up again on the next load.
            Opt.bIncludingByiTunes = False
            ''-4.09-------------------------------------------------------------------
            Opt.bIncludingByMM = False
        End If

        '-4.20.20------------------------------------------------------------------
        Opt.bIncludingByMM = Ini.GetIniSettingB(CIniFile, SecName, "bIncludingByMM", False)

        '-4.20.20------------------------------------------------------------------
        If Not Opt.bInstalledMM And Opt.bIncludingByMM And Opt.bIncludingLyrics Then
            ' The same three-way test as above, this time using the second installation check.
            MsgBox("MediaMonkeyが見つからないので、" & vbNewLine _
                         & "MediaMonkeyによる歌詞埋め込み機能をオフにして、" & vbNewLine _
                         & "WMP OCX 利用に切り替えます", MsgBoxStyle.Information)
            ' Both embedding flags are cleared here, not only the one tied to the missing player.
            Opt.bIncludingByiTunes = False
            Opt.bIncludingByMM = False
        End If

        '-4.05.03------------------------------------------------------------------
        Opt.bIncludingComposer = Ini.GetIniSettingB(CIniFile, SecName, "bIncludingComposer", False)
        ' Composer and lyricist options are read independently, each with a False default.
        Opt.bIncludingLyricist = Ini.GetIniSettingB(CIniFile, SecName, "bIncludingLyricist", False)

        '-4.05.00------------------------------------------------------------------
        '-4.08.09------------------------------------------------------------------
        Opt.bFilter = Ini.GetIniSettingB(CIniFile, SecName, "bFilter", False)
        ' bFilterReg is kept as read even when the empty-pattern rule below switches the filter
        ' off.
        Opt.bFilterReg = Ini.GetIniSettingB(CIniFile, SecName, "bFilterReg", False)
        Opt.sFilter = Ini.GetIniSettingS(CIniFile, SecName, "sFilter", "")
        ' A filter with an empty pattern is switched off, whatever bFilter was saved as.
        If Opt.sFilter = "" Then Opt.bFilter = False

        '-4.08.04------------------------------------------------------------------
        Opt.bExtFilter = Ini.GetIniSettingB(CIniFile, SecName, "bExtFilter", True)

        ' ExtNum selects the extension source. A missing key gives -1 and the built-in list below.
        ' A value of 0 leaves the list empty. A positive value reads dExt0 to dExt<ExtNum>,
        ' skipping empty entries.
        i = Ini.GetIniSettingI(CIniFile, SecName, "ExtNum", -1)
        ' Cleared before either branch, so a second load never mixes old and new extensions. With
        ' ExtNum 0 the dictionary simply stays empty.
        Opt.dExt.Clear()
        ' Only the exact value -1 selects the built-in list. Any other negative value, such as -5,
        ' matches neither branch and leaves the list empty.
        If i = -1 Then
            '-4.09---------------------------------------------------------------------
            Opt.dExt.Add("mp3", 1)
            ' Built-in keys are lower case without a leading dot, and every entry carries the same
            ' value 1.
            Opt.dExt.Add("rmp", 1)
            Opt.dExt.Add("wav", 1)
            Opt.dExt.Add("avi", 1)
            Opt.dExt.Add("wma", 1)
            Opt.dExt.Add("vqf", 1)
            Opt.dExt.Add("ogg", 1)
            Opt.dExt.Add("ape", 1)
            Opt.dExt.Add("mp4", 1)
            Opt.dExt.Add("m4a", 1)
            Opt.dExt.Add("cue", 1)
            '-4.11.24------------------------------------------------------------------
            Opt.dExt.Add("flac", 1)
            '-4.12.06------------------------------------------------------------------
            Opt.dExt.Add("tak", 1)
            '-4.16.06------------------------------------------------------------------
            Opt.dExt.Add("mka", 1)
            '-4.16.30------------------------------------------------------------------
            Opt.dExt.Add("mkv", 1)

            '-5.02.04------------------------------------------------------------------
            Opt.dExt.Add("cda", 1)
        ElseIf i > 0 Then
            ' The loop starts at 0, so ExtNum=3 reads four keys: dExt0 to dExt3.
            For j = 0 To i
                ' Keys are built from the plain integer, so the loop asks for dExt0, dExt1 and so
                ' on up to the count.
                Code = Ini.GetIniSettingS(CIniFile, SecName, "dExt" & j, "")
                If Code > "" Then
                    ' Two dExt keys holding the same text would make Dictionary.Add throw on the
                    ' second one, since no error handler is active here.
                    Opt.dExt.Add(Code, 1)
                End If
            Next
            ' For settings whose sOldCasVer is below 2.519, cda is added once if the saved list
            ' lacks it.
            If sOldCasVer < 2.519D Then
                ' sOldCasVer is compared as a Decimal, so 2.5 counts as below 2.519 and 2.52 does
                ' not.
                If Not Opt.dExt.ContainsKey("cda") Then
                    ' The ContainsKey test keeps Add from throwing when the saved list already has
                    ' cda.
                    Opt.dExt.Add("cda", 1)
                End If
            End If
        End If

        '-4.05.00------------------------------------------------------------------
        Opt.sMkvextract = Ini.GetIniSettingS(CIniFile, SecName, "Mkvextract", "")
        ' With no saved mkvextract path, the path is looked up from the mkvmergeGUI install folder
        ' in the registry. GetValue returns Nothing when the key is absent and "" when only the
        ' value is absent. VB compares Nothing as an empty string, so both cases skip the rest.
        If Opt.sMkvextract = "" Then
            ' GetValue takes the full key path and returns an Object. Assigning that Object to a
            ' String converts it.
            Dim mkvmergeGUIpath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\mkvmergeGUI\GUI", "installation_path", "")
            If mkvmergeGUIpath > "" Then
                ' The registry folder is used only when mkvextract.exe exists in it. Otherwise
                ' sMkvextract stays empty.
                If System.IO.File.Exists(System.IO.Path.Combine(mkvmergeGUIpath, "mkvextract.exe")) Then
                    ' The found path is stored in Opt only. This function does not save it back to
                    ' the INI.
                    Opt.sMkvextract = System.IO.Path.Combine(mkvmergeGUIpath, "mkvextract.exe")
                    '-4.09-------------------------------------------------------------------
                    If Not (Opt.dExt.ContainsKey("mka")) Then Opt.dExt.Add("mka", 1)
                    ' Finding the tool also adds mka and mkv. Each is guarded by ContainsKey, so a
                    ' list that already has them causes no duplicate.
                    If Not (Opt.dExt.ContainsKey("mkv")) Then Opt.dExt.Add("mkv", 1)
                End If
            End If
        End If

        '-4.06.07------------------------------------------------------------------
        Opt.lCueCode = Ini.GetIniSettingI(CIniFile, SecName, "CueCode", 0)

        '-4.06.09------------------------------------------------------------------
        Opt.bOpenFolder = Ini.GetIniSettingB(CIniFile, SecName, "OpenFolder", False)

        'All Search On OpenMusicFile
        Opt.bAllSearchOnOpenFiles = Ini.GetIniSettingB(CIniFile, SecName, "AllSearchOnOpenFiles", False)

        '-4.09---------------------------------------------------------------------
        Opt.bSubFolder = Ini.GetIniSettingB(CIniFile, SecName, "SubFolder", False)

        '-4.11.00------------------------------------------------------------------
        '-4.16.09------------------------------------------------------------------
        Opt.b1SubFolder = Ini.GetIniSettingB(CIniFile, SecName, "SubFolder1", True)

        '-4.19.00-----------------------------------------------
        Opt.bDblClkPlay = Ini.GetIniSettingB(CIniFile, SecName, "bDblClkPlay", False)
        ' The double-click play and search flags are read independently, with defaults False and
        ' True, and neither is made to exclude the other here.
        Opt.bDblClkSearch = Ini.GetIniSettingB(CIniFile, SecName, "bDblClkSearch", True)

        '-4.19.21-----------------------------------------------
        Opt.bDblCklMediaPlayer = Ini.GetIniSettingB(CIniFile, SecName, "bDblClkMediaPlayer", True)

        '-5.01.05------------------------------------------------------------------
        Opt.sTagEditorPath = Ini.GetIniSettingS(CIniFile, SecName, "sTagEditorPath", "")

        '-5.01.12------------------------------------------------------------------
        Opt.sOutputPlayList = Ini.GetIniSettingS(CIniFile, SecName, "sOutputPlayList", "")

        '*****************
        'Section : Search
        '*****************
        SecName = "Search"

        '-4.07.12------------------------------------------------------------------
        i = Ini.GetIniSettingI(CIniFile, SecName, "NumFutaiKeyword", -1)
        ' NumFutaiKeyword works like ExtNum. Missing means the built-in list, 0 means none, and N
        ' means FutaiKeyword1 to FutaiKeywordN.
        Opt.dFutaiKeyword.Clear()
        ' As with ExtNum, only -1 selects the built-in keywords, and any other negative value
        ' leaves the list empty.
        If i = -1 Then
            '-4.09---------------------------------------------------------------------
            Opt.dFutaiKeyword.Clear()
            ' The built-in keys run from 1 to 18 without gaps, the same shape the INI branch
            ' produces by renumbering.
            Opt.dFutaiKeyword.Add(1, "instrumental version")
            Opt.dFutaiKeyword.Add(2, "instrumental ver.")
            Opt.dFutaiKeyword.Add(3, "instrumental")
            Opt.dFutaiKeyword.Add(4, "inst.")
            Opt.dFutaiKeyword.Add(5, "inst")
            Opt.dFutaiKeyword.Add(6, "オリジナルカラオケ")
            Opt.dFutaiKeyword.Add(7, "オリジナル・カラオケ")
            Opt.dFutaiKeyword.Add(8, "オリジナル カラオケ")
            Opt.dFutaiKeyword.Add(9, "original karaoke")
            Opt.dFutaiKeyword.Add(10, "karaoke")
            Opt.dFutaiKeyword.Add(11, "カラオケ")
            Opt.dFutaiKeyword.Add(12, "off vocal")
            Opt.dFutaiKeyword.Add(13, "less vocal")
            Opt.dFutaiKeyword.Add(14, "vocal less")
            Opt.dFutaiKeyword.Add(15, "back track")
            '-4.09-------------------------------------------------------------------
            Opt.dFutaiKeyword.Add(16, "without vocal")

            '-4.19.24-----------------------------------------------
            Opt.dFutaiKeyword.Add(17, "backing track")

            '-5.02.03-----------------------------------------------
            Opt.dFutaiKeyword.Add(18, "voiceless")

        ElseIf i > 0 Then
            ' This loop starts at 1, unlike the dExt loop, which starts at 0. NumFutaiKeyword=3
            ' therefore reads exactly three keys.
            For j = 1 To i
                Code = Ini.GetIniSettingS(CIniFile, SecName, "FutaiKeyword" & j.ToString, "")
                ' Empty values are skipped, so a blank entry never becomes a keyword.
                If Code > "" Then
                    ' Keys are renumbered without gaps. For example, 1="a", 2="" and 3="b" load as
                    ' {1:"a", 2:"b"}.
                    Opt.dFutaiKeyword.Add(Opt.dFutaiKeyword.Count + 1, Code)
                End If
            Next
        End If

        '-4.05.14------------------------------------------------------------------
        'TimeOut
        '-4.09---------------------------------------------------------------------
        Opt.lTimeOut = Ini.GetIniSettingI(CIniFile, SecName, "TimeOut", 1000000)

        '-4.06.06------------------------------------------------------------------
        Opt.bUseExcelGetPhonetic = Ini.GetIniSettingB(CIniFile, SecName, "UseExcelGetPhonetic", False)

        '-4.06.01------------------------------------------------------------------
        Opt.bAllowBadSpell = Ini.GetIniSettingB(CIniFile, SecName, "AllowBadSpell", False)

        ' GetSaveOnDoubleClick is stored as read with a False default.
        Opt.bGetSaveOnDoubleClick = Ini.GetIniSettingB(CIniFile, SecName, "GetSaveOnDoubleClick", False)

        '-4.04.09------------------------------------------------------------------
        Opt.bRemoveSymbol = Ini.GetIniSettingB(CIniFile, SecName, "RemoveSymbol", False)

        '-4.06.14------------------------------------------------------------------
        Opt.bCutCode = Ini.GetIniSettingB(CIniFile, SecName, "CutCode", True)

        ' Keyword defaults to 1, and the detail settings below default to 0 or 1. None of them is
        ' range-checked here.
        Opt.lKeyword = Ini.GetIniSettingI(CIniFile, SecName, "Keyword", 1)

        '2.03.10---------------------------------------------------------------------
        Opt.lKeywordDetail1 = Ini.GetIniSettingI(CIniFile, SecName, "KeywordDetail1", 0)

        '2.04.09---------------------------------------------------------------------
        Opt.lKeywordDetail2 = Ini.GetIniSettingI(CIniFile, SecName, "KeywordDetail2", 1)

        '-4.19.24-----------------------------------------------
        Opt.lKeywordDetail3 = Ini.GetIniSettingI(CIniFile, SecName, "KeywordDetail3", 0)

        '-5.02.01-----------------------------------------------
        Opt.lKeywordDetail4 = Ini.GetIniSettingI(CIniFile, SecName, "KeywordDetail4", 0)

        ' RestrictMaxPage defaults to True and MaxPage to 10. Unlike MaxHit, MaxPage gets no
        ' clamp.
        Opt.bRestrictMaxPage = Ini.GetIniSettingB(CIniFile, SecName, "RestrictMaxPage", True)
        Opt.lMaxPage = Ini.GetIniSettingI(CIniFile, SecName, "MaxPage", 10)
        '-4.04.06------------------------------------------------------------------
        '-4.09---------------------------------------------------------------------
        Opt.lMaxHit = Ini.GetIniSettingI(CIniFile, SecName, "MaxHit", 999)
        ' A MaxHit of 0 or less, or over 999, becomes 999.
        If Opt.lMaxHit <= 0 Or Opt.lMaxHit > 999 Then Opt.lMaxHit = 999

        ' The doubled quote inside this default is one literal quote character in the stored
        ' string. The title set is longer than the artist set below.
        Opt.sFutaiCharacterTitle = Ini.GetIniSettingS(CIniFile, SecName, "FutaiCharacterTitle", "([{<-/～""―「『…【〔〈《")
        Opt.sFutaiCharacterArtist = Ini.GetIniSettingS(CIniFile, SecName, "FutaiCharacterArtist", "([{<「『【〔〈《")

        ' Title and artist options come in pairs read with the same key stem, and the defaults can
        ' differ within a pair: FAllPrevSimpleArtist defaults True while FAllPrevSimpleTitle
        ' defaults False.
        Opt.bFBtnSimpleTitle = Ini.GetIniSettingB(CIniFile, SecName, "FBtnSimpleTitle", True)
        Opt.bFBtnSimpleArtist = Ini.GetIniSettingB(CIniFile, SecName, "FBtnSimpleArtist", True)

        Opt.bFPrevNoCutTitle = Ini.GetIniSettingB(CIniFile, SecName, "FPrevNoCutTitle", True)
        Opt.bFPrevNoCutArtist = Ini.GetIniSettingB(CIniFile, SecName, "FPrevNoCutArtist", True)

        Opt.bFPrevSimpleTitle = Ini.GetIniSettingB(CIniFile, SecName, "FPrevSimpleTitle", False)
        Opt.bFPrevSimpleArtist = Ini.GetIniSettingB(CIniFile, SecName, "FPrevSimpleArtist", False)

        Opt.bFAfterNoneTitle = Ini.GetIniSettingB(CIniFile, SecName, "FAfterNoneTitle", True)
        Opt.bFAfterNoneArtist = Ini.GetIniSettingB(CIniFile, SecName, "FAfterNoneArtist", True)

        Opt.bFAfterSimpleTitle = Ini.GetIniSettingB(CIniFile, SecName, "FAfterSimpleTitle", False)
        Opt.bFAfterSimpleArtist = Ini.GetIniSettingB(CIniFile, SecName, "FAfterSimpleArtist", False)

        Opt.bFAllPrevNoCutTitle = Ini.GetIniSettingB(CIniFile, SecName, "FAllPrevNoCutTitle", False)
        Opt.bFAllPrevNoCutArtist = Ini.GetIniSettingB(CIniFile, SecName, "FAllPrevNoCutArtist", False)

        '-4.19.08-----------------------------------------------
        Opt.bFAllPrevSimpleTitle = Ini.GetIniSettingB(CIniFile, SecName, "FAllPrevSimpleTitle", False)
        Opt.bFAllPrevSimpleArtist = Ini.GetIniSettingB(CIniFile, SecName, "FAllPrevSimpleArtist", True)

        Opt.bFAllAfterNoneTitle = Ini.GetIniSettingB(CIniFile, SecName, "FAllAfterNoneTitle", False)
        '-4.19.03------------------------------------------------------------------
        Opt.bFAllAfterNoneArtist = Ini.GetIniSettingB(CIniFile, SecName, "FAllAfterNoneArtist", True)

        '-4.19.02------------------------------------------------------------------
        Opt.bFAllAfterSimpleTitle = Ini.GetIniSettingB(CIniFile, SecName, "FAllAfterSimpleTitle", True)
        Opt.bFAllAfterSimpleArtist = Ini.GetIniSettingB(CIniFile, SecName, "FAllAfterSimpleArtist", False)

        Opt.bFAfterAllTitle = Ini.GetIniSettingB(CIniFile, SecName, "FAfterAllTitle", False)
        Opt.bFAfterAllArtist = Ini.GetIniSettingB(CIniFile, SecName, "FAfterAllArtist", False)

        Opt.bFAllAfterAllTitle = Ini.GetIniSettingB(CIniFile, SecName, "FAllAfterAllTitle", False)
        Opt.bFAllAfterAllArtist = Ini.GetIniSettingB(CIniFile, SecName, "FAllAfterAllArtist", False)

        ' A restart is needed unless both the title and artist "None" options are set. Either one
        ' False makes this True.
        Opt.bFAfterRestart = Not (Opt.bFAfterNoneTitle And Opt.bFAfterNoneArtist)
        ' Same rule for the All variants. With FAllAfterNoneTitle at its default False and
        ' FAllAfterNoneArtist True, bFAllAfterRestart ends True.
        Opt.bFAllAfterRestart = Not (Opt.bFAllAfterNoneTitle And Opt.bFAllAfterNoneArtist)

        '-4.04.09------------------------------------------------------------------
        Opt.bSkipAtIncludingKeyword = Ini.GetIniSettingB(CIniFile, SecName, "SkipAtIncludingKeyword", False)

        ' Length and timing default to 0 and are not range-checked.
        Opt.lTitleTopCutLength = Ini.GetIniSettingI(CIniFile, SecName, "TitleTopCutLength", 0)
        Opt.lTitleTopCutTiming = Ini.GetIniSettingI(CIniFile, SecName, "TitleTopCutTiming", 0)

        Opt.bTitleTopCutNumeric = Ini.GetIniSettingB(CIniFile, SecName, "TitleTopCutNumeric", True)
        Opt.bTitleTopCutStartEnd = Ini.GetIniSettingB(CIniFile, SecName, "TitleTopCutStartEnd", False)
        ' The start and end markers default to round brackets. They are read even when
        ' TitleTopCutStartEnd is False.
        Opt.sTitleTopCutStartChar = Ini.GetIniSettingS(CIniFile, SecName, "TitleTopCutStartChar", "(")
        Opt.sTitleTopCutEndChar = Ini.GetIniSettingS(CIniFile, SecName, "TitleTopCutEndChar", ")")

        ' AllAutoStopSave defaults to True and is stored as read.
        Opt.bAllAutoStopSave = Ini.GetIniSettingB(CIniFile, SecName, "AllAutoStopSave", True)

        '-4.19.23-----------------------------------------------
        Opt.bReSearchLyrics = Ini.GetIniSettingB(CIniFile, SecName, "ReSearchLyrics", False)

        ' OverWriteAnnounce is an integer mode with default 0 and no range check here.
        Opt.lOverWriteAnnounce = Ini.GetIniSettingI(CIniFile, SecName, "OverWriteAnnounce", 0)

        '-4.06.05------------------------------------------------------------------
        '-4.09---------------------------------------------------------------------
        Code = "" _
                            & "Title:[TITLE]" & vbNewLine _
                            & "Artist:[ARTIST]" & vbNewLine _
                            & "Lyrics:[LYRICS]" & vbNewLine _
                            & "Music:[MUSIC]" & vbNewLine _
                            & vbNewLine _
                            & "[BODY]" & vbNewLine _
                            & vbNewLine _
                            & "@Distributer=[SITE]" & vbNewLine _
                            & "@LyricsURL=[URL]" & vbNewLine _
                            & ""
        ' INI values are single lines. The template is stored with each line break as [crlf] and
        ' wrapped in double quotes, so its ends survive. This builds the default in that stored
        ' form.
        Code = """" & Replace(Code, vbNewLine, "[crlf]") & """"
        ' The built default is passed in its quoted, single-line form, so a missing key goes
        ' through the same unquoting below as a saved value.
        Code = Ini.GetIniSettingS(CIniFile, SecName, "LyricsFormat", Code)
        ' Only one quote is removed at each end. For example, the stored "A[crlf]B" with its
        ' quotes becomes A, line break, B. A value saved without quotes passes through unchanged.
        If Strings.Left(Code, 1) = """" Then Code = Strings.Right(Code, Code.Length - 1)
        ' This test sees the string after the first strip. A value made of a single quote mark is
        ' already empty after the first line, and this test then has nothing to remove.
        If Strings.Right(Code, 1) = """" Then Code = Strings.Left(Code, Code.Length - 1)
        ' Each [crlf] becomes vbNewLine. Traced through the default, the result is Title:[TITLE],
        ' a line break, Artist:[ARTIST], and so on, ending with a trailing line break.
        Opt.sLyricsFormat = Replace(Code, "[crlf]", vbNewLine)

        '-4.04.04------------------------------------------------------------------
        Opt.bRepeatTreat = Ini.GetIniSettingB(CIniFile, SecName, "RepeatTreat", True)

        '-4.04.09------------------------------------------------------------------
        Opt.bDeleteNoInfoLine = Ini.GetIniSettingB(CIniFile, SecName, "DeleteNoInfoLine", False)

        ' ReplaceString is only the on/off switch. The list text below is read whether it is on or
        ' off.
        Opt.bReplaceString = Ini.GetIniSettingB(CIniFile, SecName, "ReplaceString", False)
        ' The default list is a series of records: a percent-encoded source, %09, then the
        ' replacement, each record ending with %0d. ReplaceStringOpt2Dic turns this text into
        ' dStrReplace.
        Opt.sReplaceStrings = Ini.GetIniSettingS(CIniFile, SecName, "ReplaceStrings" _
                                                            , "" _
                                                            & "%e3%80%80%09" & "+" & "%0d" _
                                                            & "%ef%bc%81%09" & "!" & "%0d" _
                                                            & "%e2%80%9d%09" & "%22" & "%0d" _
                                                            & "%e2%80%9c%09" & "%22" & "%0d" _
                                                            & "%ef%bc%83%09" & "%23" & "%0d" _
                                                            & "%ef%bc%84%09" & "%24" & "%0d" _
                                                            & "%ef%bc%85%09" & "%25" & "%0d" _
                                                            & "%ef%bc%86%09" & "%26" & "%0d" _
                                                            & "%e2%80%99%09" & "'" & "%0d" _
                                                            & "%ef%bc%88%09" & "(" & "%0d" _
                                                            & "%ef%bc%89%09" & ")" & "%0d" _
                                                            & "%ef%bc%8f%09" & "%2f" & "%0d" _
                                                            & "%ef%bc%8a%09" & "*" & "%0d" _
                                                            & "%ef%bc%8d%09" & "-" & "%0d" _
                                                            & "%ef%bc%8b%09" & "%2b" & "%0d" _
                                                            & "%ef%bc%9d%09" & "%3d" & "%0d" _
                                                            & "%ef%bf%a3%09" & "%7e" & "%0d" _
                                                            & "%ef%bc%be%09" & "%5e" & "%0d" _
                                                            & "%ef%bd%9c%09" & "%7c" & "%0d" _
                                                            & "%ef%bf%a5%09" & "%5c" & "%0d" _
                                                            & "%ef%bc%a0%09" & "%40" & "%0d" _
                                                            & "%ef%bd%80%09" & "%60" & "%0d" _
                                                            & "%ef%bd%9b%09" & "%7b" & "%0d" _
                                                            & "%ef%bc%bb%09" & "%5b" & "%0d" _
                                                            & "%ef%bc%9b%09" & "%3b" & "%0d" _
                                                            & "%ef%bc%9a%09" & "%3a" & "%0d" _
                                                            & "%ef%bd%9d%09" & "%7d" & "%0d" _
                                                            & "%ef%bc%bd%09" & "%5d" & "%0d" _
                                                            & "%ef%bc%9c%09" & "%3c" & "%0d" _
                                                            & "%ef%bc%9e%09" & "%3e" & "%0d" _
                                                            & "%ef%bc%9f%09" & "%3f" & "%0d" _
                                                            & "%ef%bc%bf%09" & "_" & "%0d" _
                                                            & "%ef%bc%8c%09" & "%2c" & "%0d" _
                                                            & "%ef%bc%8e%09" & "." & "%0d" _
                                                            & "")

        '-4.05.10------------------------------------------------------------------
        '-4.09---------------------------------------------------------------------
        dStrReplace.Clear()
        ' The replacement table is rebuilt from the text even when bReplaceString is off, so
        ' turning it on later needs no reload.
        dStrReplace = ReplaceStringOpt2Dic(Opt.sReplaceStrings)

        ' ReplaceAlphabet is an integer mode, default 0, with no range check.
        Opt.lReplaceAlphabet = Ini.GetIniSettingI(CIniFile, SecName, "ReplaceAlphabet", 0)

        '*****************
        'Sites
        '*****************

        Opt.dSite.Clear()

        ' All site entries are still read from the [Search] section, because SecName is unchanged
        ' since the search options. Each site id uses the keys Site<id> for bUse, Time<id> for
        ' sTime and Score<id> for lScore.
        Opt.dSite.Add("net", New clsSite)
        ' The With block fills the entry just added under "net". Only three keys per site come
        ' from the INI, Time<id>, Site<id> and Score<id>, and some blocks skip Site<id>. Every
        ' other field is fixed in code and written again on each load, so editing those fields in
        ' the INI has no effect.
        With Opt.dSite("net")
            .sName = "歌ネット"
            .Caption = "歌ネット"
            .bArtist = True
            .bBoth = False
            ' sTime defaults to empty and is kept as text. Nothing in this function parses it.
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timenet", "")
            ' Sitenet defaults to True. Later blocks choose their own defaults, and a few ignore
            ' the Site key entirely.
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitenet", True)
            ' lSiteNo is the site's fallback position in the search order. The numbers must run 1
            ' to 59 without gaps or repeats.
            .lSiteNo = 1
            ' bAccessed is reset to False for this site, and for each of the others, on every
            ' load.
            .bAccessed = False
            .sURL = "http://www.uta-net.com/"
            ' [TITLE] in sSearchURL is replaced by the search title, and [ARTIST] where present
            ' (see eve) by the artist.
            .sSearchURL = "http://www.uta-net.com/user/ichiran.html?cursession=&curuserid=&Aselect=2&Keyword=[TITLE]&Bselect=3&Cselect=1"
            ' Score defaults to 0 and is stored without a range check.
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorenet", 0)
            ' The flags from here to bKana are fixed per site and never come from the INI.
            .bFirstofLyrics = True
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        Opt.dSite.Add("navi", New clsSite)
        ' navi is number 2. The bUseNaviNow check below is the only code here that could override
        ' its bUse afterwards.
        With Opt.dSite("navi")
            .sName = "歌詞ナビ"
            .Caption = "歌詞ナビ"
            .bArtist = True
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timenavi", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitenavi", True)
            .lSiteNo = 2
            .bAccessed = False
            .sURL = "http://kashinavi.com/"
            .sSearchURL = "http://kashinavi.com/search.php?r=kyoku&search=[TITLE]&m=&start=1"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorenavi", 0)
            .bFirstofLyrics = True
            .bAPartofLyrics = True
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        ' UseNavi is stored separately from the navi site's own Sitenavi flag.
        Opt.bUseNavi = Ini.GetIniSettingB(CIniFile, SecName, "UseNavi", True)
        ' bUseNaviNow is set to True without condition, whatever UseNavi holds.
        Opt.bUseNaviNow = True

        '-4.19.05-----------------------------------------------
        Opt.bUseUtasuki = Ini.GetIniSettingB(CIniFile, SecName, "UseUtasuki", False)
        ' The current Utasuki state starts out equal to the saved preference.
        Opt.bUseUtasukiNow = Opt.bUseUtasuki

        '-5.02.07-----------------------------------------------
        Opt.sUtasukiID = Ini.GetIniSettingS(CIniFile, SecName, "UtasukiID", "")
        ' The ID and password are held in Opt exactly as read from [Search]. Nothing here checks
        ' them.
        Opt.sUtasukiPass = Ini.GetIniSettingS(CIniFile, SecName, "UtasukiPass", "")

        ' bUseNaviNow was set to True just above, so within this function this test is False and
        ' navi keeps the value read from Sitenavi.
        If Not Opt.bUseNaviNow Then
            Opt.dSite("navi").bUse = False
        End If

        Opt.dSite.Add("yahoo", New clsSite)
        ' yahoo is number 3. Both bUse and bNoUse are fixed in code, and the final bNoUse loop
        ' would clear bUse anyway.
        With Opt.dSite("yahoo")
            .sName = "Yahoo"
            .Caption = "Yahoo!ミュージック - 歌詞"
            .bArtist = True
            .bBoth = False
            ' Time and Score are still read for this site even though it cannot be switched on.
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeyahoo", "")
            ' bUse is forced to False and the Siteyahoo key is never read. The site stays off
            ' regardless of the INI.
            .bUse = False
            '-5.02.02-----------------------------------------------
            .bNoUse = True
            .lSiteNo = 3
            .bAccessed = False
            .sURL = "http://music.yahoo.co.jp/lyrics/"
            .sSearchURL = "http://search.music.yahoo.co.jp/musicsearch?cp=[TITLE]&n1=&cc=ls"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreyahoo", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = True
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        Opt.dSite.Add("ten", New clsSite)
        ' ten is number 4. Its bBoth is True, while its search URL carries only the [TITLE]
        ' placeholder.
        With Opt.dSite("ten")
            .sName = "UtaTen"
            .Caption = "UtaTen うたてん"
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeten", "")
            ' Siteten defaults to True.
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteten", True)
            .lSiteNo = 4
            .bAccessed = False
            .sURL = "http://utaten.com/"
            .sSearchURL = "http://utaten.com/search/=/sort=release_date%3Adesc/artist_name=/title=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreten", 0)
            .bFirstofLyrics = True
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        Opt.dSite.Add("map", New clsSite)
        ' map is number 5, with bBoth False and Sitemap defaulting to True.
        With Opt.dSite("map")
            .sName = "うたまっぷ"
            .Caption = "うたまっぷ"
            .bArtist = True
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timemap", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitemap", True)
            .lSiteNo = 5
            .bAccessed = False
            .sURL = "http://www.utamap.com/"
            .sSearchURL = "http://www.utamap.com/searchkasi.php?searchname=title&sortname=3&pattern=3&word=[TITLE]&act=search"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoremap", 0)
            .bFirstofLyrics = True
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        Opt.dSite.Add("eve", New clsSite)
        ' eve is number 6. Here bUse is read before sTime, which makes no difference because the
        ' reads are independent.
        With Opt.dSite("eve")
            .sName = "イベスタ"
            .Caption = "イベスタ 歌詞とる"
            .bArtist = True
            .bBoth = True
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteeve", True)
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeeve", "")
            .lSiteNo = 6
            .bAccessed = False
            .sURL = "http://www.evesta.jp/lyric/"
            .sSearchURL = "http://www.evesta.jp/lyric/search2.php?t=[TITLE]&ct=1&a=[ARTIST]&ca=1&l=&cl=0&k="
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreeve", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        Opt.dSite.Add("mune", New clsSite)
        ' mune is number 7. Sitemune is read, but the bNoUse set at the end of the block makes the
        ' final loop force bUse back to False.
        With Opt.dSite("mune")
            .sName = "歌詞胸キュン"
            .Caption = "歌詞で胸キュン！"
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timemune", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitemune", True)
            .lSiteNo = 7
            .bAccessed = False
            .sURL = "http://kashi.kyun.jp/"
            .sSearchURL = "http://kashi.kyun.jp/cgi-bin/sch.cgi?m=5&k1=[TITLE]&si=2&k4=&si2=1"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoremune", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
            .bNoUse = True
        End With

        Opt.dSite.Add("get", New clsSite)
        ' get is number 8. Siteget defaults to True and bKana is fixed False.
        With Opt.dSite("get")
            .sName = "歌詞GET"
            .Caption = "歌詞GET"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteget", True)
            .bArtist = True
            '-4.19.17-----------------------------------------------
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeget", "")
            .lSiteNo = 8
            .bAccessed = False
            .sURL = "http://www.kget.jp/"
            .sSearchURL = "http://www.kget.jp/search/index.php?s=25&c=0&r=&t=[TITLE]&v=&f="
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreget", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With

        '-4.11.19------------------------------------------------------------------
        Opt.dSite.Add("saku", New clsSite)
        ' saku is number 9. Its bUse never comes from the INI.
        With Opt.dSite("saku")
            .sName = "歌詞サク"
            .Caption = "歌詞サク"

            '-0.24------------------------------------------------------------------
            If Ini.GetIniSettingB(CIniFile, SecName, "Sitesaku", False) Then
                ' A stored True for Sitesaku is rewritten as False in the file, so the key cannot
                ' switch the site back on. The bUse line below fixes the in-memory value to False
                ' either way.
                Ini.SaveIniSetting(CIniFile, SecName, "Sitesaku", False)
            End If
            .bUse = False

            .bArtist = True
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timesaku", "")
            .lSiteNo = 9
            .bAccessed = False
            .sURL = "http://k-saku.net/"
            .sSearchURL = "http://k-saku.net/pc/Result.php?type=freeword&search_from=title&keyword=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoresaku", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With

        '-4.12.01------------------------------------------------------------------
        Opt.dSite.Add("jtotal", New clsSite)
        ' jtotal is number 10, with both writer flags True and Sitejtotal defaulting to True.
        With Opt.dSite("jtotal")
            .sName = "J-Total"
            .Caption = "J-Total Music"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitejtotal", True)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timejtotal", "")
            .lSiteNo = 10
            .bAccessed = False
            .sURL = "http://music.j-total.net/index.html"
            .sSearchURL = "http://music.j-total.net/db/search.cgi?mode=search&page=1&sort=ac_new&word=[TITLE]&method=and"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorejtotal", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With

        '-4.13.23------------------------------------------------------------------
        Opt.dSite.Add("goo", New clsSite)
        ' goo is number 11. Its bUse is fixed False in code, and bNoUse is set at the end of the
        ' block.
        With Opt.dSite("goo")
            .sName = "goo音楽"
            .Caption = "goo音楽"
            '-5.01.13------------------------------------------------------------------
            .bUse = False
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timegoo", "")
            .lSiteNo = 11
            .bAccessed = False
            .sURL = "http://music.goo.ne.jp/lyric/db.php"
            .sSearchURL = "http://music.goo.ne.jp/lyric/db.php?a=&k=[TITLE]&l=&s=&c="
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoregoo", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = True
            '-5.02.02------------------------------------------------------------------
            .bNoUse = True
        End With

        '-4.14.03------------------------------------------------------------------
        Opt.dSite.Add("astra", New clsSite)
        ' astra is number 12 and the first site with bAbroad True, so it goes to the abroad
        ' submenu. Siteastra defaults to False.
        With Opt.dSite("astra")
            .sName = "Astraweb"
            .Caption = "Astraweb"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteastra", False)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeastra", "")
            .lSiteNo = 12
            .bAccessed = False
            .sURL = "http://lyrics.astraweb.com/"
            .sSearchURL = "http://search.lyrics.astraweb.com/?word=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreastra", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With

        '-4.14.03------------------------------------------------------------------
        Opt.dSite.Add("sing365", New clsSite)
        ' sing365 is number 13. It is an abroad site, off by default.
        With Opt.dSite("sing365")
            .sName = "sing365"
            .Caption = "sing365"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitesing365", False)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timesing365", "")
            .lSiteNo = 13
            .bAccessed = False
            .sURL = "http://www.sing365.com/"
            .sSearchURL = "http://seek.sing365.com/cgi-bin/s.cgi?q=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoresing365", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With

        '-4.17.11------------------------------------------------------------------
        Opt.dSite.Add("usen", New clsSite)
        ' usen is number 14. Its search URL has no [TITLE], and bNoUse, set early in the block,
        ' keeps it out of the menus and the MySelect strings.
        With Opt.dSite("usen")
            .sName = "USEN"
            .Caption = "USEN"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteusen", True)
            .bArtist = True
            .bBoth = True
            '-5.02.04-----------------------------------------------
            .bNoUse = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeusen", "")
            .lSiteNo = 14
            .bAccessed = False
            .sURL = "http://www.usen.com/rank/jpop.php"
            .sSearchURL = "http://www.usen.com/rank/jpop.php"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreusen", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With

        '-4.20.07------------------------------------------------------------------
        Opt.dSite.Add("time", New clsSite)
        ' time is number 15. bArtist is False here and Sitetime defaults to True.
        With Opt.dSite("time")
            .sName = "歌詞タイム"
            .Caption = "歌詞タイム"
            .bArtist = False
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timetime", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitetime", True)
            .lSiteNo = 15
            .bAccessed = False
            .sURL = "http://www.kasi-time.com/"
            ' The search goes through a Yahoo Japan query limited to the site with allintitle and
            ' site operators, not through the site's own search.
            .sSearchURL = "http://search.yahoo.co.jp/search?p=allintitle%3A[TITLE]+site%3Awww.kasi-time.com&aq=-1&oq=&ei=UTF-8&fr=top_ga1_sa&x=wrt"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoretime", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        '-4.21.28------------------------------------------------------------------
        Opt.dSite.Add("metro", New clsSite)
        ' metro is number 16, an abroad site with Sitemetro defaulting to False.
        With Opt.dSite("metro")
            .sName = "metrolyrics"
            .Caption = "metrolyrics"
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timemetro", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitemetro", False)
            .lSiteNo = 16
            .bAccessed = False
            .sURL = "http://www.metrolyrics.com/"
            .sSearchURL = "http://www.metrolyrics.com/search.php?search=[title]&category=title&action=Search"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoremetro", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With

        '-4.20.08------------------------------------------------------------------
        Opt.dSite.Add("lod", New clsSite)
        ' lod is number 17 and the first site marked bBothOnly.
        With Opt.dSite("lod")
            .sName = "LyricsOnDemand"
            .Caption = "LyricsOnDemand"
            .bArtist = True
            .bBoth = True
            ' bBothOnly is set, together with bBoth, on the sites whose sSearchURL is a fixed page
            ' rather than a search with [TITLE].
            .bBothOnly = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timelod", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitelod", False)
            .lSiteNo = 17
            .bAccessed = False
            .sURL = "http://lyricsondemand.com/"
            .sSearchURL = "http://lyricsondemand.com/b/billyjoellyrics/aninnocentmanlyrics.html"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorelod", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With

        '-4.20.14------------------------------------------------------------------
        Opt.dSite.Add("ani", New clsSite)
        ' ani is number 18. It carries both a search URL and a POST body, and bNoUse at the end
        ' keeps it out of use.
        With Opt.dSite("ani")
            .sName = "アニカシ"
            .Caption = "アニカシ"
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeani", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteani", True)
            .lSiteNo = 18
            .bAccessed = False
            .sURL = "http://www.anicashi.jp/"
            .sSearchURL = "http://www.anicashi.jp/view_song_list.php"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreani", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            ' sPost carries a form body with the same [TITLE] placeholder as sSearchURL.
            .sPost = "txt_singer_name=&txt_song_name=[TITLE]&txt_production_name=&txt_lyric="

            '-5.01.11------------------------------------------------------------------
            .bNoUse = True
        End With

        '-4.20.18------------------------------------------------------------------
        Opt.dSite.Add("listen", New clsSite)
        ' listen is number 19. bUse is fixed False and bNoUse is set at the end of the block.
        With Opt.dSite("listen")
            .sName = "Listen Japan"
            .Caption = "Listen Japan"
            .bArtist = True
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timelisten", "")
            '-4.21.21------------------------------------------------------------------
            .bUse = False
            .lSiteNo = 19
            .bAccessed = False
            .sURL = "http://listen.jp/store/"
            .sSearchURL = "http://listen.jp/store/search.aspx?idx=artword&key=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorelisten", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
            '-4.22.26------------------------------------------------------------------
            .bNoUse = True
        End With

        '-4.22.24------------------------------------------------------------------
        Opt.dSite.Add("mania", New clsSite)
        ' mania is number 20. This block, and several abroad blocks after it, never assign bKana,
        ' so that field keeps whatever a new clsSite holds.
        With Opt.dSite("mania")
            .sName = "LyricsMania"
            .Caption = "LyricsMania"
            .bArtist = False
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timemania", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitemania", False)
            .lSiteNo = 20
            .bAccessed = False
            .sURL = "http://www.lyricsmania.com/"
            .sSearchURL = "http://www.lyricsmania.com/search.php?k=[TITLE]&c=title"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoremania", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        '-4.22.26------------------------------------------------------------------
        Opt.dSite.Add("leo", New clsSite)
        ' leo is number 21. Siteleo is read, but bNoUse at the end lets the final loop switch it
        ' off.
        With Opt.dSite("leo")
            .sName = "Leo'sLyrics"
            .Caption = "Leo's Lyrics"
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeleo", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteleo", False)
            .lSiteNo = 21
            .bAccessed = False
            .sURL = "http://www.leoslyrics.com/"
            .sSearchURL = "http://www.leoslyrics.com/search.php?search=[TITLE]&ssongtitle=1"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreleo", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            '-5.02.04-----------------------------------------------
            .bNoUse = True
        End With

        '-4.22.26------------------------------------------------------------------
        Opt.dSite.Add("dark", New clsSite)
        ' dark is number 22. It has bBothOnly True and a fixed page as sSearchURL.
        With Opt.dSite("dark")
            .sName = "DarkLyrics"
            .Caption = "DarkLyrics"
            .bArtist = True
            .bBoth = True
            .bBothOnly = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timedark", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitedark", False)
            .lSiteNo = 22
            .bAccessed = False
            .sURL = "http://www.darklyrics.com/"
            .sSearchURL = "http://www.darklyrics.com/lyrics/amesoeurs/ruineshumaines.html"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoredark", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        '-4.23.14------------------------------------------------------------------
        Opt.dSite.Add("oldie", New clsSite)
        ' oldie is number 23, with bBothOnly True and a fixed page as sSearchURL.
        With Opt.dSite("oldie")
            .sName = "OldieLyrics"
            .Caption = "OldieLyrics"
            .bArtist = True
            .bBoth = True
            .bBothOnly = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeoldie", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteoldie", False)
            .lSiteNo = 23
            .bAccessed = False
            .sURL = "http://www.oldielyrics.com/"
            .sSearchURL = "http://www.oldielyrics.com/lyrics/janet_jackson/cant_b_good.html"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreoldie", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        '-4.23.14------------------------------------------------------------------
        Opt.dSite.Add("az", New clsSite)
        ' az is number 24, with bBothOnly True and a fixed page as sSearchURL.
        With Opt.dSite("az")
            .sName = "A-Z Lyrics"
            .Caption = "A-Z Lyrics"
            .bArtist = True
            .bBoth = True
            .bBothOnly = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeaz", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteaz", False)
            .lSiteNo = 24
            .bAccessed = False
            .sURL = "http://www.azlyrics.com/"
            .sSearchURL = "http://www.azlyrics.com/lyrics/kekepalmer/keepitmovin.html"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreaz", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        '-4.23.15------------------------------------------------------------------
        Opt.dSite.Add("freak", New clsSite)
        ' freak is number 25. It sets bBoth and bBothOnly to False explicitly, and its search URL
        ' carries [TITLE].
        With Opt.dSite("freak")
            .sName = "LyricsFreak"
            .Caption = "LyricsFreak"
            .bArtist = False
            .bBoth = False
            .bBothOnly = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timefreak", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitefreak", False)
            .lSiteNo = 25
            .bAccessed = False
            .sURL = "http://www.lyricsfreak.com/"
            .sSearchURL = "http://www.lyricsfreak.com/search.php?type=title&q=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorefreak", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        '-4.23.15------------------------------------------------------------------
        Opt.dSite.Add("lnet", New clsSite)
        ' lnet is number 26. bBothOnly is True here while bBoth is False, and both are stored as
        ' written.
        With Opt.dSite("lnet")
            .sName = "Lyrics.net"
            .Caption = "Lyrics.net"
            .bArtist = False
            .bBoth = False
            .bBothOnly = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timelnet", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitelnet", False)
            .lSiteNo = 26
            .bAccessed = False
            .sURL = "http://www.lyrics.net/"
            .sSearchURL = "http://www.lyrics.net/search.php?stage=results&naam=[TITLE]&keuze=2"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorelnet", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        '-4.23.17------------------------------------------------------------------
        Opt.dSite.Add("ldown", New clsSite)
        ' ldown is number 27. Its bNoUse at the end overrides Siteldown in the final loop.
        With Opt.dSite("ldown")
            .sName = "LyricsDownload"
            .Caption = "LyricsDownload"
            .bArtist = True
            .bBoth = True
            .bBothOnly = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeldown", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteldown", False)
            .lSiteNo = 27
            .bAccessed = False
            .sURL = "http://www.lyricsdownload.com/"
            .sSearchURL = "http://www.lyricsdownload.com/aerosmith-dude-looks-like-a-lady-lyrics.html"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreldown", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True

            '-4.23.21------------------------------------------------------------------
            .bNoUse = True
        End With

        '-4.23.17------------------------------------------------------------------
        Opt.dSite.Add("lmode", New clsSite)
        ' lmode is number 28, an abroad site with a [TITLE] search URL, off by default.
        With Opt.dSite("lmode")
            .sName = "lyricsmode"
            .Caption = "lyricsmode"
            .bArtist = False
            .bBoth = False
            .bBothOnly = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timelmode", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitelmode", False)
            .lSiteNo = 28
            .bAccessed = False
            .sURL = "http://www.lyricsmode.com/"
            .sSearchURL = "http://www.lyricsmode.com/search.php?s=[TITLE]&what=songs"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorelmode", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        '-4.23.17------------------------------------------------------------------
        Opt.dSite.Add("sln", New clsSite)
        ' sln is number 29, an abroad site with a [TITLE] search URL, off by default.
        With Opt.dSite("sln")
            .sName = "Songs-Lyrics"
            .Caption = "Songs-Lyrics.net"
            .bArtist = False
            .bBoth = False
            .bBothOnly = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timesln", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitesln", False)
            .lSiteNo = 29
            .bAccessed = False
            .sURL = "http://www.songs-lyrics.net/"
            .sSearchURL = "http://www.songs-lyrics.net/lyrics-quicksearch.php?s=[TITLE]&s_type=song"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoresln", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        '-4.23.24------------------------------------------------------------------
        Opt.dSite.Add("card", New clsSite)
        ' card is number 30. bArtist is False while bBoth is True. bUse is fixed False and bNoUse
        ' is set at the end.
        With Opt.dSite("card")
            .sName = "歌詞カード"
            .Caption = "歌詞カード.jp"
            .bArtist = False
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timecard", "")
            .bUse = False
            .lSiteNo = 30
            .bAccessed = False
            .sURL = "http://kashi-card.com/"
            .sSearchURL = "http://kashi-card.com/search.php?keyword=[TITLE]&dt=t"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorecard", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            '-5.02.02------------------------------------------------------------------
            .bNoUse = True
        End With

        '-4.23.26------------------------------------------------------------------
        Opt.dSite.Add("daps", New clsSite)
        ' daps is number 31, an abroad site with Sitedaps defaulting to False.
        With Opt.dSite("daps")
            .sName = "DAPS"
            .Caption = "DAPS Lyrics"
            .bArtist = True
            .bBoth = False
            .bBothOnly = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timedaps", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitedaps", False)
            .lSiteNo = 31
            .bAccessed = False
            .sURL = "http://www.dapslyrics.com/"
            .sSearchURL = "http://www.dapslyrics.com/display.php?idb=2&isp=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoredaps", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        '-4.24.07------------------------------------------------------------------
        Opt.dSite.Add("lyricz", New clsSite)
        ' lyricz is number 32. Sitelyricz is read, but both the bUseLyricz check below and its own
        ' bNoUse turn it off.
        With Opt.dSite("lyricz")
            .sName = "lyricz"
            .Caption = "lyricz.info"
            .bArtist = True
            .bBoth = True
            .bBothOnly = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timelyricz", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitelyricz", False)
            .lSiteNo = 32
            .bAccessed = False
            .sURL = "http://lyricz.info/"
            .sSearchURL = "http://txt.lyricz.info/ai/life.txt"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorelyricz", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            '-5.02.02------------------------------------------------------------------
            .bNoUse = True
        End With

        ' bUseLyricz is fixed to False here. The check below therefore always switches the lyricz
        ' site off, whatever Sitelyricz says.
        Opt.bUseLyricz = False '-4.24.07
        '-5.06.02------------------------------------------------------------------
        Opt.bUseLyriczAlbum = False
        ' bUseLyriczNow copies the fixed False, so the saved and current lyricz switches agree.
        Opt.bUseLyriczNow = Opt.bUseLyricz
        If Not Opt.bUseLyricz Then
            ' Both bUseLyricz and bUseLyriczNow are False at this point, so this always runs.
            Opt.dSite("lyricz").bUse = False
        End If

        '-5.01.11------------------------------------------------------------------
        '*****************
        Opt.dSite.Add("kashizo", New clsSite)
        ' kashizo is number 33, with both writer flags True and Sitekashizo defaulting to True.
        With Opt.dSite("kashizo")
            .sName = "歌詞蔵"
            .Caption = "歌詞蔵"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitekashizo", True)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timekashizo", "")
            .lSiteNo = 33
            .bAccessed = False
            .sURL = "http://www.kashizo.com/index.html"
            .sSearchURL = "http://www.kashizo.com/db/search.cgi?mode=search&page=1&sort=ac_new&word=[TITLE]&method=and"
            ' Reads the score for kashizo.
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorekazhizo", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With
        '*****************
        '-5.02.09-----------------------------------------------
        Opt.dSite.Add("bakka", New clsSite)
        ' bakka is number 34. Its bNoUse keeps it out of the menus and clears its bUse in the
        ' final loop.
        With Opt.dSite("bakka")
            .sName = "歌詞ばかっ"
            .Caption = "歌詞ばかっ"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitebakka", False)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timebakka", "")
            .lSiteNo = 34
            .bAccessed = False
            .sURL = "http://kasibaka.jp/"
            .sSearchURL = "http://www.google.com/cse?cx=YOUR_CSE_ID&cof=FORID:10&ie=UTF-8&q=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorebakka", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With
        '*****************
        '-5.02.02-----------------------------------------------
        Opt.dSite.Add("cherry", New clsSite)
        ' cherry is number 35. Sitecherry is read, but bNoUse at the end switches the site off.
        With Opt.dSite("cherry")
            .sName = "歌空"
            .Caption = "歌空"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitecherry", False)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timecherry", "")
            .lSiteNo = 35
            .bAccessed = False
            .sURL = "http://utasora.com/"
            .sSearchURL = "http://utasora.com/songs/?search=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorecherry", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With
        '*****************
        '-5.02.02-----------------------------------------------
        Opt.dSite.Add("tv", New clsSite)
        ' tv is number 36. bUse is fixed False and bNoUse is set. Its sSearchURL is a fixed page,
        ' with the [TITLE] placeholder in sPost instead.
        With Opt.dSite("tv")
            .sName = "Kashi.tv"
            .Caption = "Kashi.tv"
            .bUse = False
            .bNoUse = True
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timetv", "")
            .lSiteNo = 36
            .bAccessed = False
            .sURL = "http://kashi.tv/"
            .sSearchURL = "http://kashi.tv/searchresult.html"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoretv", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            '-5.02.01-----------------------------------------------
            .sPost = "Lyrics_SearchTitleName=[TITLE]&Lyrics_SearchArtist=&Lyrics_SearchMedia="
        End With
        '*****************
        '-5.03.10-----------------------------------------------
        Opt.dSite.Add("jly", New clsSite)
        ' jly is number 37. Both bFirstofLyrics and bAPartofLyrics are True, and Sitejly defaults
        ' to False.
        With Opt.dSite("jly")
            .sName = "J-lyric"
            .Caption = "J-lyric"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitejly", False)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timejly", "")
            .lSiteNo = 37
            .bAccessed = False
            .sURL = "http://j-lyric.net/"
            .sSearchURL = "http://j-lyric.net/index.php?kt=[TITLE]&ct=2&ka=&ca=2&kl=&cl=2"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorejly", 0)
            .bFirstofLyrics = True
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With
        '*****************
        '-5.03.10-----------------------------------------------
        Opt.dSite.Add("house", New clsSite)
        ' house is number 38. Both writer flags are True, and bNoUse at the end excludes it.
        With Opt.dSite("house")
            .sName = "歌詞ハウス"
            .Caption = "歌詞ハウス"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitehouse", False)
            .bArtist = True
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timehouse", "")
            .lSiteNo = 38
            .bAccessed = False
            .sURL = "http://www.kashi-house.jp/"
            .sSearchURL = "http://www.kashi-house.jp/search.cgi?q=[TITLE]&title=on"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorehouse", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With
        '*****************
        '-5.03.11-----------------------------------------------
        Opt.dSite.Add("lets", New clsSite)
        ' lets is number 39, an abroad site whose search goes through a POST body with [TITLE].
        With Opt.dSite("lets")
            .sName = "LetsSingIt"
            .Caption = "LetsSingIt"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitelets", False)
            .bArtist = False
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timelets", "")
            .lSiteNo = 39
            .bAccessed = False
            .sURL = "http://www.letssingit.com/"
            .sSearchURL = "http://search.letssingit.com/cgi-exe/am.cgi#p"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorelets", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
            .sPost = "a=search_quick&l=song&s=[TITLE]"
        End With
        '*****************
        '-5.03.11-----------------------------------------------
        Opt.dSite.Add("slc", New clsSite)
        ' slc is number 40, an abroad site with a [TITLE] search URL, off by default.
        With Opt.dSite("slc")
            .sName = "SONG LYRICS"
            .Caption = "SONG LYRICS"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteslc", False)
            .bArtist = False
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeslc", "")
            .lSiteNo = 40
            .bAccessed = False
            .sURL = "http://www.songlyrics.com/"
            .sSearchURL = "http://www.songlyrics.com/search.php?section=search&searchW=[TITLE]&searchIn3=song&searchWithinLyrics=&lyricsModeSearch=scatter"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreslc", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With
        '*****************
        '-5.03.12-----------------------------------------------
        Opt.dSite.Add("ask", New clsSite)
        ' ask is number 41, an abroad site with a [TITLE] search URL, off by default.
        With Opt.dSite("ask")
            .sName = "asklyrics"
            .Caption = "asklyrics"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteask", False)
            .bArtist = False
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeask", "")
            .lSiteNo = 41
            .bAccessed = False
            .sURL = "http://www.asklyrics.com/"
            .sSearchURL = "http://www.asklyrics.com/search.php?keyword=[TITLE]&search_type=1"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreask", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With
        '*****************
        '-5.03.12-----------------------------------------------
        Opt.dSite.Add("mp3lyr", New clsSite)
        ' mp3lyr is number 42, an abroad site, off by default.
        With Opt.dSite("mp3lyr")
            .sName = "mp3lyrics"
            .Caption = "mp3lyrics"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitemp3lyr", False)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timemp3lyr", "")
            .lSiteNo = 42
            .bAccessed = False
            .sURL = "http://www.mp3lyrics.org/"
            .sSearchURL = "http://search.mp3lyrics.org/?artist=&song=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoremp3lyr", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With
        '*****************
        '-5.03.13-----------------------------------------------
        Opt.dSite.Add("l007", New clsSite)
        ' l007 is number 43, an abroad site, off by default.
        With Opt.dSite("l007")
            .sName = "LYRICS007"
            .Caption = "LYRICS007"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitel007", False)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timel007", "")
            .lSiteNo = 43
            .bAccessed = False
            .sURL = "http://www.lyrics007.com/"
            .sSearchURL = "http://www.lyrics007.com/cgi-bin/s.cgi?q=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorel007", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With
        '*****************
        '-5.03.22-----------------------------------------------
        Opt.dSite.Add("lyred", New clsSite)
        ' lyred is number 44. bArtist is False with bBoth True, and the site is off by default.
        With Opt.dSite("lyred")
            .sName = "Lyred"
            .Caption = "Lyred"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitelyred", False)
            .bArtist = False
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timelyred", "")
            .lSiteNo = 44
            .bAccessed = False
            .sURL = "http://www.lyred.com/search.php"
            .sSearchURL = "http://www.lyred.com/search.php?artist=&album=&song=[TITLE]&count=30"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorelyred", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With
        '*****************
        '-5.03.25-----------------------------------------------
        Opt.dSite.Add("dot", New clsSite)
        ' dot is number 45. bNoUse at the end overrides Sitedot.
        With Opt.dSite("dot")
            .sName = "LYRICSDOT"
            .Caption = "LYRICSDOT"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitedot", False)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timedot", "")
            .lSiteNo = 45
            .bAccessed = False
            .sURL = "http://lyricsdot.com/index.html"
            .sSearchURL = "http://lyricsdot.com/search.html?band=&album=&song=[TITLE]&match=perfect"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoredot", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
            .bNoUse = True
        End With
        '*****************
        '-5.05.12-----------------------------------------------
        Opt.dSite.Add("musico", New clsSite)
        ' musico is number 46. Sitemusico defaults to True, but bNoUse makes the final loop switch
        ' it off.
        With Opt.dSite("musico")
            .sName = "MUSICO"
            .Caption = "MUSICO"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitemusico", True)
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timemusico", "")
            .lSiteNo = 46
            .bAccessed = False
            .sURL = "http://musico.jp/search/search_result.aspx?mode=5&key=&del=y"
            .sSearchURL = "http://musico.jp/search/lyric.aspx?key=&psize=30&view=list&gen=&lyr=&del=&nar=&ord=track&agr=&keyA=&agrA=&keyR=[TITLE]&agrR=&pop=&tag=&all_yn=n"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoremusico", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
            .bNoUse = True
        End With
        '*****************
        '-5.06.16, 5.07.05--------------------------------------
        Opt.dSite.Add("wiki", New clsSite)
        ' wiki is number 47. It has bBothOnly set, a fixed query as sSearchURL, and bNoUse at the
        ' end.
        With Opt.dSite("wiki")
            .sName = "lyricwiki"
            .Caption = "lyricwiki"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitewiki", False)
            .bArtist = True
            .bBoth = True
            .bBothOnly = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timewiki", "")
            .lSiteNo = 47
            .bAccessed = False
            .sURL = "http://lyricwiki.org/Main_Page/ja"
            .sSearchURL = "http://lyricwiki.org/api.php?song=Thunder&artist=Boys_Like_Girls&fmt=text"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorewiki", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
            .bNoUse = True
        End With
        '*****************
        '-5.06.18-----------------------------------------------
        Opt.dSite.Add("mobm", New clsSite)
        ' mobm is number 48. Both writer flags are True and bNoUse is set at the end.
        With Opt.dSite("mobm")
            .sName = "モブメロ"
            .Caption = "モブメロ"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitemobm", False)
            .bArtist = True
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timemobm", "")
            .lSiteNo = 48
            .bAccessed = False
            .sURL = "http://mobmelo.jp/"
            .sSearchURL = "http://mobmelo.jp/kensaku.php?q=[TITLE]&cat=title"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoremobm", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With
        '*****************
        '-5.06.16-----------------------------------------------
        Opt.dSite.Add("hmiku", New clsSite)
        ' hmiku is number 49, a domestic site with bArtist False, off by default.
        With Opt.dSite("hmiku")
            .sName = "初音ミクWiki"
            .Caption = "初音ミクWiki"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitehmiku", False)
            .bArtist = False
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timehmiku", "")
            .lSiteNo = 49
            .bAccessed = False
            .sURL = "http://www5.atwiki.jp/hmiku/pages/1.html"

            ' The search is a Google query limited to the wiki pages by site:, with [TITLE] inside
            ' allintitle.
            .sSearchURL = "http://www.google.co.jp/search?q=allintitle:+[TITLE]+site:www5.atwiki.jp/hmiku/pages/&hl=ja&lr=&as_qdr=all&filter=0"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorehmiku", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With
        '*****************
        '-5.06.20-----------------------------------------------
        Opt.dSite.Add("anison", New clsSite)
        ' anison is number 50. Like hmiku, it searches through a site-limited web query with
        ' [TITLE] inside allintitle.
        With Opt.dSite("anison")
            .sName = "アニメソング"
            .Caption = "アニメソングの歌詞ならここにおまかせ？"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteanison", False)
            .bArtist = False
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeanison", "")
            .lSiteNo = 50
            .bAccessed = False
            .sURL = "http://www.jtw.zaq.ne.jp/animesong/index.html"

            .sSearchURL = "http://www.google.co.jp/search?hl=ja&as_qdr=all&q=allintitle%3A[TITLE]+site%3Awww.jtw.zaq.ne.jp%2Fanimesong%2F&lr="
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreanison", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With
        '*****************
        '-5.08.21-----------------------------------------------
        Opt.dSite.Add("ism", New clsSite)
        ' ism is number 51. bNoUse at the end excludes it.
        With Opt.dSite("ism")
            .sName = "歌詞ISM"
            .Caption = "歌詞ISM"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteism", False)
            .bArtist = True
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeism", "")
            .lSiteNo = 51
            .bAccessed = False
            .sURL = "http://search.kashi-ism.jp/"
            .sSearchURL = "http://search.kashi-ism.jp/result.php?Trc=[TITLE]&Pfm=&Alb=&Kashi=&LMK=&SMK=&x=-2&y=-2"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreism", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With
        '*****************
        '-5.08.21-----------------------------------------------
        Opt.dSite.Add("gakki", New clsSite)
        ' gakki is number 52. bNoUse is set False explicitly, so Sitegakki alone decides bUse.
        With Opt.dSite("gakki")
            .sName = "楽器.me"
            .Caption = "楽器.me"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitegakki", False)
            .bArtist = True
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timegakki", "")
            .lSiteNo = 52
            .bAccessed = False
            .sURL = "http://gakufu.gakki.me/"
            .sSearchURL = "http://gakufu.gakki.me/search_music/?mode=list&sort=&word=[TITLE]&page=1"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoregakki", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = False
        End With
        '*****************
        '-5.08.22-----------------------------------------------
        Opt.dSite.Add("abc", New clsSite)
        ' abc is number 53, with bNoUse explicitly False and Siteabc defaulting to False.
        With Opt.dSite("abc")
            .sName = "歌詞ABC"
            .Caption = "歌詞ABC"
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteabc", False)
            .bArtist = False
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeabc", "")
            .lSiteNo = 53
            .bAccessed = False
            .sURL = "http://www.kasiabc.com/"
            .sSearchURL = "http://www.kasiabc.com/m/lyrics-search/?search_type=2&search=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreabc", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = False
        End With
        '*****************
        '-5.08.22-----------------------------------------------
        Opt.dSite.Add("gyao", New clsSite)
        ' gyao is number 54. Sitegyao defaults to True and bNoUse is False.
        With Opt.dSite("gyao")
            .sName = "GyaO"
            .Caption = "Gyao - 歌詞"
            .bArtist = True
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timegyao", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitegyao", True)
            .bNoUse = False
            .lSiteNo = 54
            .bAccessed = False
            .sURL = "http://lyrics.gyao.yahoo.co.jp/"
            .sSearchURL = "http://lyrics.gyao.yahoo.co.jp/lyrics_search?p=[TITLE]&tg=t&sm=1"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoregyao", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With
        '*****************
        '-5.09.01-----------------------------------------------
        Opt.dSite.Add("jpl", New clsSite)
        ' jpl is number 55. Sitejpl defaults to True and bNoUse is False.
        With Opt.dSite("jpl")
            .sName = "JP歌詞"
            .Caption = "JP歌詞"
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timejpl", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitejpl", True)
            .bNoUse = False
            .lSiteNo = 55
            .bAccessed = False
            .sURL = "http://jplyrics.com/"
            .sSearchURL = "http://jplyrics.com/?s=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorejpl", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With
        '*****************
        '-5.09.03-----------------------------------------------
        Opt.dSite.Add("oo", New clsSite)
        ' oo is number 56. Siteoo defaults to True and bNoUse is False.
        With Opt.dSite("oo")
            .sName = "Oo歌詞"
            .Caption = "Oo歌詞"
            .bArtist = True
            .bBoth = True
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeoo", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteoo", True)
            .bNoUse = False
            .lSiteNo = 56
            .bAccessed = False
            .sURL = "http://www.littleoslo.com/lyj/home/"
            .sSearchURL = "http://www.littleoslo.com/lyj/home/?s=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreoo", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With
        '*****************
        '-5.09.09-----------------------------------------------
        Opt.dSite.Add("petit", New clsSite)
        ' petit is number 57. Sitepetit defaults to True, bBoth is False, and bKana is True.
        With Opt.dSite("petit")
            .sName = "プチリリ"
            .Caption = "プチリリ"
            .bArtist = True
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timepetit", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Sitepetit", True)
            .bNoUse = False
            .lSiteNo = 57
            .bAccessed = False
            .sURL = "http://petitlyrics.com/"
            .sSearchURL = "http://petitlyrics.com/search_lyrics/?title=[TITLE]"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorepetit", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With
        '*****************
        '-5.10.19-----------------------------------------------
        Opt.dSite.Add("utasuki", New clsSite)
        ' utasuki is number 58. Its Siteutasuki flag is read separately from the UseUtasuki option
        ' read earlier in [Search].
        With Opt.dSite("utasuki")
            .sName = "うたスキ"
            .Caption = "うたスキ"
            .bArtist = False
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timeutasuki", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siteutasuki", False)
            .bNoUse = False
            .lSiteNo = 58
            .bAccessed = False
            .sURL = "http://joysound.com/ex/utasuki/"
            .sSearchURL = "http://joysound.com/ex/search/songsearchword.htm?karaokeall=1&wiiall=1&keitaiall=0&searchType=01&searchWord=[TITLE]&searchWordType=2&searchLikeType=2"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scoreutasuki", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With
        '*****************
        '-5.11.13-----------------------------------------------
        Opt.dSite.Add("rockjp", New clsSite)
        ' rockjp is number 59, the highest site number, matching lSiteMax below.
        With Opt.dSite("rockjp")
            .sName = "ROCK LYRICS"
            .Caption = "ROCK LYRICS"
            .bArtist = False
            .bBoth = False
            .sTime = Ini.GetIniSettingS(CIniFile, SecName, "Timerockjp", "")
            .bUse = Ini.GetIniSettingB(CIniFile, SecName, "Siterockjp", True)
            .bNoUse = False
            .lSiteNo = 59
            .bAccessed = False
            .sURL = "http://rocklyric.jp/"
            .sSearchURL = "http://rocklyric.jp/searchlyric.php?title=[TITLE]&x=0&y=0"
            .lScore = Ini.GetIniSettingI(CIniFile, SecName, "Scorerockjp", 0)
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With
        '*****************


        '-4.19.11-----------------------------------------------
        For Each s In Opt.dSite.Keys
            ' Runs after every site is defined. Any site marked bNoUse is switched off whatever
            ' its Site key says. A site added after this loop would not be covered.
            If Opt.dSite(s).bNoUse Then
                ' bNoUse itself stays set. The menu and MySelect loops below test it again.
                Opt.dSite(s).bUse = False
            End If
        Next
        '-5.02.02------------------------------------------------------------------
        lSiteMax = 59

        'Sub Site Order
        Opt.dSiteOrder.Clear()
        '-5.11.13------------------------------------------------------------------
        Opt.sSiteVer = "5.90"

        ' The saved site order is trusted only when its SiteVer matches sSiteVer exactly. A
        ' missing SiteVer also counts as a mismatch. On any mismatch the order is rebuilt as 1..59
        ' in lSiteNo order, and every saved SiteOrderN is ignored.
        If Ini.GetIniSettingS(CIniFile, SecName, "SiteVer", "") <> Opt.sSiteVer Then
            ' Each position here equals that site's lSiteNo, so this default order matches what
            ' the other branch builds when every SiteOrder key is blank.
            Opt.dSiteOrder.Add(1, "net")
            Opt.dSiteOrder.Add(2, "navi")
            Opt.dSiteOrder.Add(3, "yahoo")
            Opt.dSiteOrder.Add(4, "ten")
            Opt.dSiteOrder.Add(5, "map")
            Opt.dSiteOrder.Add(6, "eve")
            Opt.dSiteOrder.Add(7, "mune")
            Opt.dSiteOrder.Add(8, "get")
            Opt.dSiteOrder.Add(9, "saku")
            '-4.12.01------------------------------------------------------------------
            Opt.dSiteOrder.Add(10, "jtotal")
            '-4.13.23------------------------------------------------------------------
            Opt.dSiteOrder.Add(11, "goo")
            '-4.14.03------------------------------------------------------------------
            Opt.dSiteOrder.Add(12, "astra")
            Opt.dSiteOrder.Add(13, "sing365")
            '-4.17.11------------------------------------------------------------------
            Opt.dSiteOrder.Add(14, "usen")
            '-4.20.07------------------------------------------------------------------
            Opt.dSiteOrder.Add(15, "time")
            '-4.21.28------------------------------------------------------------------
            Opt.dSiteOrder.Add(16, "metro")
            '-4.20.08------------------------------------------------------------------
            Opt.dSiteOrder.Add(17, "lod")
            '-4.20.14------------------------------------------------------------------
            Opt.dSiteOrder.Add(18, "ani")
            '-4.20.18------------------------------------------------------------------
            Opt.dSiteOrder.Add(19, "listen")
            '-4.22.24------------------------------------------------------------------
            Opt.dSiteOrder.Add(20, "mania")
            '-4.22.26------------------------------------------------------------------
            Opt.dSiteOrder.Add(21, "leo")
            '-4.22.26------------------------------------------------------------------
            Opt.dSiteOrder.Add(22, "dark")
            '-4.23.14------------------------------------------------------------------
            Opt.dSiteOrder.Add(23, "oldie")
            '-4.23.14------------------------------------------------------------------
            Opt.dSiteOrder.Add(24, "az")
            '-4.23.15------------------------------------------------------------------
            Opt.dSiteOrder.Add(25, "freak")
            '-4.23.15------------------------------------------------------------------
            Opt.dSiteOrder.Add(26, "lnet")
            '-4.23.17------------------------------------------------------------------
            Opt.dSiteOrder.Add(27, "ldown")
            '-4.23.17------------------------------------------------------------------
            Opt.dSiteOrder.Add(28, "lmode")
            '-4.23.17------------------------------------------------------------------
            Opt.dSiteOrder.Add(29, "sln")
            '-4.23.24------------------------------------------------------------------
            Opt.dSiteOrder.Add(30, "card")
            '-4.23.26------------------------------------------------------------------
            Opt.dSiteOrder.Add(31, "daps")
            '-4.24.07------------------------------------------------------------------
            Opt.dSiteOrder.Add(32, "lyricz")

            '-5.01.11------------------------------------------------------------------
            Opt.dSiteOrder.Add(33, "kashizo")
            '-5.02.09------------------------------------------------------------------
            Opt.dSiteOrder.Add(34, "bakka")
            '-5.02.02------------------------------------------------------------------
            Opt.dSiteOrder.Add(35, "cherry")
            '-5.02.02------------------------------------------------------------------
            Opt.dSiteOrder.Add(36, "tv")
            '-5.03.10------------------------------------------------------------------
            Opt.dSiteOrder.Add(37, "jly")
            '-5.03.10------------------------------------------------------------------
            Opt.dSiteOrder.Add(38, "house")
            '-5.03.11------------------------------------------------------------------
            Opt.dSiteOrder.Add(39, "lets")
            '-5.03.11------------------------------------------------------------------
            Opt.dSiteOrder.Add(40, "slc")
            '-5.03.12------------------------------------------------------------------
            Opt.dSiteOrder.Add(41, "ask")
            '-5.03.12------------------------------------------------------------------
            Opt.dSiteOrder.Add(42, "mp3lyr")
            '-5.03.13------------------------------------------------------------------
            Opt.dSiteOrder.Add(43, "l007")
            '-5.03.22------------------------------------------------------------------
            Opt.dSiteOrder.Add(44, "lyred")
            '-5.03.25------------------------------------------------------------------
            Opt.dSiteOrder.Add(45, "dot")
            '-5.05.12------------------------------------------------------------------
            Opt.dSiteOrder.Add(46, "musico")
            '-5.06.16, 5.07.05---------------------------------------------------------
            Opt.dSiteOrder.Add(47, "wiki")

            '-5.06.18------------------------------------------------------------------
            Opt.dSiteOrder.Add(48, "mobm")
            '-5.06.20------------------------------------------------------------------
            Opt.dSiteOrder.Add(49, "hmiku")
            '-5.06.20------------------------------------------------------------------
            Opt.dSiteOrder.Add(50, "anison")
            '-5.08.21------------------------------------------------------------------
            Opt.dSiteOrder.Add(51, "ism")
            '-5.08.21------------------------------------------------------------------
            Opt.dSiteOrder.Add(52, "gakki")
            '-5.08.22------------------------------------------------------------------
            Opt.dSiteOrder.Add(53, "abc")
            '-5.08.22------------------------------------------------------------------
            Opt.dSiteOrder.Add(54, "gyao")
            '-5.09.01------------------------------------------------------------------
            Opt.dSiteOrder.Add(55, "jpl")
            '-5.09.03------------------------------------------------------------------
            Opt.dSiteOrder.Add(56, "oo")
            '-5.09.09------------------------------------------------------------------
            Opt.dSiteOrder.Add(57, "petit")
            '-5.10.19------------------------------------------------------------------
            Opt.dSiteOrder.Add(58, "utasuki")
            '-5.11.13------------------------------------------------------------------
            Opt.dSiteOrder.Add(59, "rockjp")

            ' A SiteNum above 0 means an order had been saved before. Only then is the user told
            ' that it was discarded. A first run with no saved order stays silent.
            If Ini.GetIniSettingI(CIniFile, SecName, "SiteNum", 0) > 0 Then
                ' This function writes no SiteVer or SiteOrder keys, so the rebuilt order lives
                ' only in Opt.dSiteOrder.
                MsgBox("対応サイトが変更になりましたので、検索順序がリセットされました", MsgBoxStyle.Information)
            End If
        Else
            ' Reads SiteOrder1 to SiteOrder59 into slots 1 to 59. An empty slot takes the site
            ' whose lSiteNo equals the slot number. For example, a missing SiteOrder15 becomes
            ' "time".
            For j = 1 To lSiteMax
                ' CType(j, String) gives plain digits, so slot 7 reads the key SiteOrder7.
                t = Ini.GetIniSettingS(CIniFile, SecName, "SiteOrder" & CType(j, String), "")
                ' Every number from 1 to 59 is assigned to exactly one site above, so this
                ' fallback always finds a key. A new site needs its own lSiteNo for this to stay
                ' true.
                If t = "" Then
                    '-4.19.14-----------------------------------------------
                    For Each v In Opt.dSite.Keys
                        ' The inner loop checks the sites in dictionary order until one has this
                        ' slot's lSiteNo.
                        u = Opt.dSite(v)
                        If u.lSiteNo = j Then
                            t = v
                            ' Exit For leaves only the inner key loop. The outer slot loop goes on
                            ' to the next position.
                            Exit For
                        End If
                    Next

                End If
                ' The slot number is the dictionary key, so each position 1 to lSiteMax appears
                ' once. The same site id can still appear in two slots if the INI lists it twice.
                Opt.dSiteOrder.Add(j, t)

            Next
        End If

        'secret mode
        Opt.bSecretMode = Ini.GetIniSettingB(CIniFile, SecName, "bSecretMode", False)

        '-5.11.13------------------------------------------------------------------
        If Not conFavorite.Items.ContainsKey("cfCassini") Then

            ' SortedDictionary keyed by caption. The menu therefore lists sites alphabetically by
            ' caption, not by lSiteNo or search order.
            Dim d As New SortedDictionary(Of String, String)

            ' This whole menu block runs only while cfCassini is absent. Later loads skip it, so
            ' changes to bSecretMode or bNoUse made after the first build do not reach the menus.
            For Each s In Opt.dSite.Keys
                c = Opt.dSite(s)
                ' tf1 starts True for each site, so a site is hidden only by an explicit bNoUse or
                ' by bSecret while secret mode is off.
                tf1 = True
                ' bNoUse sites never appear in the menu. bSecret sites appear only when
                ' bSecretMode is on. All other sites are split by bAbroad into the domestic and
                ' abroad submenus.
                If c.bNoUse Then
                    tf1 = False
                ElseIf c.bSecret Then
                    If Not Opt.bSecretMode Then
                        tf1 = False
                    End If
                End If

                If tf1 Then
                    ' Domestic means bAbroad is False. Every site that is not hidden lands in
                    ' exactly one of the two submenus.
                    If Not c.bAbroad Then
                        ' Captions must stay unique among the domestic sites. SortedDictionary.Add
                        ' throws ArgumentException on a repeated key, and no error handler is
                        ' active here.
                        d.Add(c.Caption, s)
                    End If
                End If
            Next
            ' Keys come out in caption order because d is a SortedDictionary, and d(s) maps each
            ' caption back to its site id.
            For Each s In d.Keys
                c = Opt.dSite(d(s))
                ' Items.Add with a string returns the new ToolStripItem. It is kept in t1 so the
                ' lines below can set its Tag, image and handler.
                t1 = conFavorite2_1.Items.Add(AndAnd(c.Caption))
                ' Tag packs the site id and the home URL with a tab between them. The fixed entry
                ' at the end uses the same shape.
                t1.Tag = d(s) & vbTab & c.sURL
                ' ImageList images are looked up by site id. A site with no icon under its id gets
                ' Nothing, and the item shows no image.
                t1.Image = ILFavicon.Images(d(s))
                ' Every site item and the fixed entry share this one MouseDown handler. The Tag is
                ' what differs between them.
                AddHandler t1.MouseDown, AddressOf tbFavoriteMenu_MouseDown

            Next
            ' The dictionary is reused for the abroad submenu, so it is emptied first.
            d.Clear()
            ' The second pass repeats the visibility test and keeps only bAbroad sites for the
            ' abroad submenu.
            For Each s In Opt.dSite.Keys
                c = Opt.dSite(s)
                tf2 = True
                If c.bNoUse Then
                    tf2 = False
                ElseIf c.bSecret Then
                    If Not Opt.bSecretMode Then
                        tf2 = False
                    End If
                End If

                If tf2 Then
                    If c.bAbroad Then
                        ' Same selection rule as the domestic loop, but only bAbroad sites are
                        ' kept. Captions must again be unique within this set.
                        d.Add(c.Caption, s)
                    End If
                End If
            Next
            For Each s In d.Keys
                c = Opt.dSite(d(s))
                ' Abroad items go to conFavorite2_2, with the same text, Tag, icon and handler
                ' pattern as the domestic ones.
                t1 = conFavorite2_2.Items.Add(AndAnd(c.Caption))
                t1.Tag = d(s) & vbTab & c.sURL
                t1.Image = ILFavicon.Images(d(s))
                AddHandler t1.MouseDown, AddressOf tbFavoriteMenu_MouseDown

            Next
            ' Emptied again. d is not used after this point.
            d.Clear()

            ' The separator and the fixed Cassini entry go at the end of the top-level menu. Their
            ' presence is what the guard above checks on later loads.
            conFavorite.Items.Add(New ToolStripSeparator())
            ' Added after both submenus are filled, so this entry sits below the separator at the
            ' end of the top-level menu.
            t1 = conFavorite.Items.Add("Cassini")
            '-5.11.16------------------------------------------------------------------
            t1.Name = "cfCassini"
            t1.Tag = "cassini" & vbTab & "http://lyrics-tool.example/cassini.html"
            ' The icon is looked up by the key "cassini", the same id-keyed lookup used for the
            ' site icons.
            t1.Image = ILFavicon.Images("cassini")
            AddHandler t1.MouseDown, AddressOf tbFavoriteMenu_MouseDown

        End If

        ' [Search] is still the section for the auto-stop, auto-save and selection keys below.
        Opt.bAutoStop = Ini.GetIniSettingB(CIniFile, SecName, "bAutoStop", True)
        ' AutoStop and AutoSave both default to True and are stored as read.
        Opt.bAutoSave = Ini.GetIniSettingB(CIniFile, SecName, "bAutoSave", True)
        '-4.04.02------------------------------------------------------------------
        Opt.bAutoMultiSave = Ini.GetIniSettingB(CIniFile, SecName, "bAutoMultiSave", False)

        '-4.04.06------------------------------------------------------------------
        Opt.iAutoMultiSave = Ini.GetIniSettingI(CIniFile, SecName, "iAutoMultiSave", 0)

        '-4.12.06------------------------------------------------------------------
        Opt.bAutoMultiSaveAll = Ini.GetIniSettingB(CIniFile, SecName, "bAutoMultiSaveAll", False)
        ' The multi-save counters default to 0 and have no range checks.
        Opt.iAutoMultiSaveAll = Ini.GetIniSettingI(CIniFile, SecName, "iAutoMultiSaveAll", 0)

        ' MakeSiteSelection() runs three times even when all three keys exist. A VB argument is
        ' evaluated before the call.
        Opt.sMySelect1 = Ini.GetIniSettingS(CIniFile, SecName, "MySelect1", MakeSiteSelection())
        ' Each slot's default is built fresh from the dSite state as it stands after the bNoUse
        ' loop.
        Opt.sMySelect2 = Ini.GetIniSettingS(CIniFile, SecName, "MySelect2", MakeSiteSelection())
        Opt.sMySelect3 = Ini.GetIniSettingS(CIniFile, SecName, "MySelect3", MakeSiteSelection())

        '-4.16.28------------------------------------------------------------------
        For Each s In Opt.dSite.Keys
            ' MySelect strings list site ids, each followed by "|". Removing "id|" drops a bNoUse
            ' site, so "net|mune|map|" with mune marked bNoUse becomes "net|map|".
            If Opt.dSite(s).bNoUse Then
                '-4.23.10------------------------------------------------------------------
                Opt.sMySelect1 = Replace(Opt.sMySelect1, s & "|", "")
                Opt.sMySelect2 = Replace(Opt.sMySelect2, s & "|", "")
                Opt.sMySelect3 = Replace(Opt.sMySelect3, s & "|", "")
            End If
        Next

        '-4.23.10------------------------------------------------------------------
        Code = Ini.GetIniSettingS(CIniFile, SecName, "MySelect1Name", "マイセレクト１").Trim
        ' A blank name, including one of only spaces since name 1 is trimmed, restores the default
        ' label.
        If Code <> "" Then
            ' For example, a stored name of three spaces trims to empty, and the default label
            ' comes back.
            Opt.sMySelect1Name = Code
        Else
            Opt.sMySelect1Name = "マイセレクト１"
        End If

        Code = Ini.GetIniSettingS(CIniFile, SecName, "MySelect2Name", "マイセレクト２")
        ' Name 2 is not trimmed, so a name made only of spaces is kept as its label.
        If Code <> "" Then
            Opt.sMySelect2Name = Code
        Else
            Opt.sMySelect2Name = "マイセレクト２"
        End If

        Code = Ini.GetIniSettingS(CIniFile, SecName, "MySelect3Name", "マイセレクト３")
        ' Name 3 behaves like name 2: only a truly empty string restores the default.
        If Code <> "" Then
            Opt.sMySelect3Name = Code
        Else
            Opt.sMySelect3Name = "マイセレクト３"
        End If
        ' The menu captions take the final names, so blank names show the defaults.
        mnSelectMySelectSites1.Text = Opt.sMySelect1Name
        mnSelectMySelectSites2.Text = Opt.sMySelect2Name
        mnSelectMySelectSites3.Text = Opt.sMySelect3Name
        '-4.12.06------------------------------------------------------------------
        Opt.bFirstSearchLastSite = Ini.GetIniSettingB(CIniFile, SecName, "bFirstSearchLastSite", True)

        '-4.19.11-----------------------------------------------
        Opt.bTaskTrayinAllAutoMode = Ini.GetIniSettingB(CIniFile, SecName, "bTaskTrayinAllAutoMode", False)

        '-4.24.03------------------------------------------------------------------
        Opt.bTaskTrayinSearchEnd = Ini.GetIniSettingB(CIniFile, SecName, "bTaskTrayinSearchEnd", False)

        '-4.16.03------------------------------------------------------------------
        Opt.bAutoSortbyPoint = Ini.GetIniSettingB(CIniFile, SecName, "bAutoSortByPoint", True)
        ' Point sorting defaults to True and score sorting to False, so a file without these keys
        ' already satisfies the rule below.
        Opt.bAutoSortbyScore = Ini.GetIniSettingB(CIniFile, SecName, "bAutoSortByScore", False)
        ' Sorting by point and by score are exclusive. When both are saved True, point sorting
        ' wins.
        If Opt.bAutoSortbyPoint And Opt.bAutoSortbyScore Then
            Opt.bAutoSortbyScore = False
        End If

        '-4.19.20-----------------------------------------------
        Opt.bDoubleEngine = Ini.GetIniSettingB(CIniFile, SecName, "bDoubleEngine", True)

        '-5.12.01------------------------------------------------------------------
        Opt.bSelectNewSearchResult = Ini.GetIniSettingB(CIniFile, SecName, "bSelectNewSearchResult", True)

        '*************
        'Save Section
        '*************

        SecName = "Save"

        '-4.20.31------------------------------------------------------------------
        Opt.bLyricsFolderSame = Ini.GetIniSettingB(CIniFile, SecName, "bLyricsFolderSame", True)
        ' The folder text is kept as read even when the checks below fall back to saving beside
        ' the music.
        Opt.sLyricsFolder = Ini.GetIniSettingS(CIniFile, SecName, "sLyricsFolder", "")
        ' A custom lyrics folder is honoured only when set and existing. Otherwise lyrics are
        ' saved next to the music (bLyricsFolderSame).
        If Opt.sLyricsFolder = "" Then
            Opt.bLyricsFolderSame = True
        ElseIf Not My.Computer.FileSystem.DirectoryExists(Opt.sLyricsFolder) Then
            Opt.bLyricsFolderSame = True
        End If

        ' SameTimeStamp defaults to True.
        Opt.bSameTimeStamp = Ini.GetIniSettingB(CIniFile, SecName, "bSameTimeStamp", True)

        '-4.20.20------------------------------------------------------------------
        Opt.bLyricsFolderPlusPath = Ini.GetIniSettingB(CIniFile, SecName, "bLyricsFolderPlusPath", False)
        ' The extra subfolder defaults to %artist% and the file name format to "%artist% -
        ' %title%". Both are stored as text with no validation.
        Opt.sLyricsFolderPlusPath = Ini.GetIniSettingS(CIniFile, SecName, "sLyricsFolderPlusPath", "%artist%")
        Opt.lLyricsFileName = Ini.GetIniSettingI(CIniFile, SecName, "lLyricsFileName", 0)
        Opt.sLyricsFileNameFormat = Ini.GetIniSettingS(CIniFile, SecName, "sLyricsFileNameFormat", "%artist% - %title%")

        '-4.09---------------------------------------------------------------------
        Opt.bSubFolder = Ini.GetIniSettingB(CIniFile, SecName, "SubFolder", False)

        '-4.16.09------------------------------------------------------------------
        Opt.b1SubFolder = Ini.GetIniSettingB(CIniFile, SecName, "SubFolder1", True)

        ' SubFolder and SubFolder1 were first read from [File]. The reads just above take them
        ' again from [Save], so the [Save] values win.
        Opt.bSaveA = Ini.GetIniSettingB(CIniFile, SecName, "bSaveDialog", False)
        If Opt.bSaveA Then
            ' bToolBarMiniIcon was read in [Init], and it picks the 24 or 32 pixel icon. The
            ' save-dialog variant (SaveA) is used when bSaveDialog is on.
            If Opt.bToolBarMiniIcon Then
                ' The icon choice reuses bToolBarMiniIcon from [Init], so both toolbar settings
                ' must be read before this point.
                tbSave.Image = My.Resources.tb_SaveA24
            Else
                tbSave.Image = My.Resources.tb_SaveA32
            End If
        Else
            If Opt.bToolBarMiniIcon Then
                tbSave.Image = My.Resources.tb_Save24
            Else
                tbSave.Image = My.Resources.tb_Save32
            End If
        End If

        '-4.05.03------------------------------------------------------------------
        Opt.sTxtExt = Ini.GetIniSettingS(CIniFile, SecName, "TxtExt", "txt")

        '-4.16.25------------------------------------------------------------------
        Opt.dLyricsExt.Clear()
        ' ReadExt is a "|" list. Dots and spaces are removed and each entry is lowercased. For
        ' example, ".TXT| lrc" gives txt and lrc, and "txt|.TXT" gives txt once. An empty key falls
        ' back to TxtExt.
        Code = Ini.GetIniSettingS(CIniFile, SecName, "ReadExt", "txt")
        ' Only an empty ReadExt falls back to TxtExt. A missing key uses the default "txt"
        ' instead.
        If Code = "" Then Code = Opt.sTxtExt
        ' Split on "|" always yields at least one element, so the loop below runs at least once.
        Dim sAry() As String = Split(Code, "|")
        For Each Code In sAry
            ' Replace removes every dot, not only a leading one, so "tar.gz" would become "targz".
            Code = LCase(Trim(Replace(Code, ".", "")))
            If Code > "" AndAlso Not Opt.dLyricsExt.ContainsKey(Code) Then
                Opt.dLyricsExt.Add(Code, 0)
            End If
        Next
        ' The read list is never empty, and it always holds the save extension sTxtExt, so saved
        ' lyrics can be read back.
        If Opt.dLyricsExt.Count = 0 Then
            ' Reached only when every entry was blank or made only of dots and spaces.
            Opt.dLyricsExt.Add(Opt.sTxtExt, 0)
        End If

        '-4.16.25------------------------------------------------------------------
        If Not Opt.dLyricsExt.ContainsKey(Opt.sTxtExt) Then
            ' For example, TxtExt "lrc" with ReadExt "txt" ends with both txt and lrc in the read
            ' list. Note that sTxtExt is added exactly as stored, without the lowercasing the
            ' ReadExt entries get.
            Opt.dLyricsExt.Add(Opt.sTxtExt, 0)
        End If

        '-5.01.12------------------------------------------------------------------
        Opt.lSaveCharType = Ini.GetIniSettingI(CIniFile, SecName, "SaveCharType", 0)

        'Section Connect
        SecName = "Connect"

        '-5.02.02------------------------------------------------------------------
        Opt.bNoSearchAtConnectMode = Ini.GetIniSettingB(CIniFile, SecName, "bNoSearchAtConnectMode", False)
        ' Connect flags are rebuilt from empty on every load. The availability check for each
        ' player follows right after its flag is added.
        Opt.dbConnect.Clear()
        ' dbConnect is keyed by short player ids, and each flag defaults to False.
        Opt.dbConnect.Add("wmp", Ini.GetIniSettingB(CIniFile, SecName, "wmp", False))
        '-4.08.10-4.09-------------------------------------------------------------
        Opt.dbConnect.Add("amp", Ini.GetIniSettingB(CIniFile, SecName, "amp", False))
        ' This flag is added first and checked right after, against the installation result taken
        ' in [Init].
        Opt.dbConnect.Add("itn", Ini.GetIniSettingB(CIniFile, SecName, "itn", False))

        '-4.20.21------------------------------------------------------------------
        If Not Opt.bInstalledItunes And Opt.dbConnect("itn") Then
            MsgBox("iTunesが見つからないので、" & vbNewLine _
                         & "iTunes連携機能をオフにします", MsgBoxStyle.Information)
            ' Cleared in memory only. The INI keeps True, so this check and its message come back
            ' on the next load.
            Opt.dbConnect("itn") = False
        End If

        '-4.21.12------------------------------------------------------------------
        Opt.dbConnect.Add("kbm", Ini.GetIniSettingB(CIniFile, SecName, "kbm", False))
        '-4.23.01------------------------------------------------------------------
        Opt.dbConnect.Add("ftl", Ini.GetIniSettingB(CIniFile, SecName, "ftl", False))
        '-4.24.04------------------------------------------------------------------
        Opt.dbConnect.Add("jet", Ini.GetIniSettingB(CIniFile, SecName, "jet", False))
        '-5.07.05------------------------------------------------------------------
        Opt.dbConnect.Add("llt", Ini.GetIniSettingB(CIniFile, SecName, "llt", False))

        '-5.11.02------------------------------------------------------------------
        Opt.dbConnect.Add("fhy", Ini.GetIniSettingB(CIniFile, SecName, "fhy", False))

        '-4.20.08------------------------------------------------------------------
        Opt.dbConnect.Add("mm", Ini.GetIniSettingB(CIniFile, SecName, "mm", False))

        '-4.20.21------------------------------------------------------------------
        If Not Opt.bInstalledMM And Opt.dbConnect("mm") Then
            MsgBox("MediaMonkeyが見つからないので、" & vbNewLine _
                         & "MediaMonkey連携機能をオフにします", MsgBoxStyle.Information)
            ' Same in-memory change for this player. Nothing here writes it back.
            Opt.dbConnect("mm") = False
        End If

        '-4.08.09------------------------------------------------------------------
        Opt.bConnectMethodAllAuto = Ini.GetIniSettingB(CIniFile, SecName, "bConnectMethodAllAuto", True)

        '-4.08.04------------------------------------------------------------------
        Opt.bTaskTray = Ini.GetIniSettingB(CIniFile, SecName, "bTaskTray", False)

        ' Expand and shrink are read independently, and neither is made to exclude the other.
        Opt.bExpandLyricsWindow = Ini.GetIniSettingB(CIniFile, SecName, "bExpandLyricsWindow", False)
        Opt.bShrinkLyricsWindow = Ini.GetIniSettingB(CIniFile, SecName, "bShrinkLyricsWindow", False)

        ' Transparency defaults to off. The key colour read below is stored either way.
        Opt.bUseTransparent = Ini.GetIniSettingB(CIniFile, SecName, "bUseTransparent", False)

        '-4.04.09------------------------------------------------------------------
        Code = GetColorCode(Ini.GetIniSettingS(CIniFile, SecName, "TransparencyKey", "#010101"), "FF010101")
        ' Parsed the same way as the lyrics colours. The default "FF010101" gives an opaque
        ' near-black key.
        Opt.iTransparencyKey = Convert.ToInt32(Code, 16)

        '-4.04.06------------------------------------------------------------------
        Opt.bToWindowOnUndecieded = Ini.GetIniSettingB(CIniFile, SecName, "bToWindowOnUndecieded", False)
        ' These window-on-result flags default to False and are independent of each other.
        Opt.bToWindowOnNotfound = Ini.GetIniSettingB(CIniFile, SecName, "bToWindowOnNotfound", False)

        '-5.13.08------------------------------------------------------------------
        Opt.bToWindowOnConnectEnd = Ini.GetIniSettingB(CIniFile, SecName, "bToWindowOnConnectEnd", False)


        '-4.04.09------------------------------------------------------------------
        Opt.bAutoScroll = Ini.GetIniSettingB(CIniFile, SecName, "bAutoScroll", True)
        ' The auto-scroll keys are in the [Connect] section.
        Opt.lAutoScrollPitch = Ini.GetIniSettingI(CIniFile, SecName, "lAutoScrollPitch", 1)
        ' A pitch of 0 becomes 1. The connect intervals below fall back to 500 and 50 the same
        ' way. Negative values pass unchanged.
        If Opt.lAutoScrollPitch = 0 Then Opt.lAutoScrollPitch = 1

        ' For example, a stored 0 becomes 500, while -10 passes unchanged.
        Opt.lConnectTimeNormal = Ini.GetIniSettingI(CIniFile, SecName, "lConnectTimeNormal", 500)
        If Opt.lConnectTimeNormal = 0 Then Opt.lConnectTimeNormal = 500
        Opt.lConnectTimeTimeTag = Ini.GetIniSettingI(CIniFile, SecName, "lConnectTimeTimeTag", 50)
        ' The time-tag interval follows the same rule: 0 becomes 50, and any other value is kept.
        If Opt.lConnectTimeTimeTag = 0 Then Opt.lConnectTimeTimeTag = 50


        '-4.16.17------------------------------------------------------------------
        Opt.sFittlePath = Ini.GetIniSettingS(CIniFile, SecName, "FittlePath", "")

        '-4.22.05------------------------------------------------------------------
        Opt.sLilithPath = Ini.GetIniSettingS(CIniFile, SecName, "LilithPath", "")
        '-4.30.18------------------------------------------------------------------
        Opt.suLilithPath = Ini.GetIniSettingS(CIniFile, SecName, "uLilithPath", "")

        '-4.22.05------------------------------------------------------------------
        Opt.sAIMP2Path = Ini.GetIniSettingS(CIniFile, SecName, "AIMP2Path", "")

        '-4.23.05------------------------------------------------------------------
        Opt.sXMPlayPath = Ini.GetIniSettingS(CIniFile, SecName, "XMPlayPath", "")

        '-4.23.08------------------------------------------------------------------
        Opt.sH2k6Path = Ini.GetIniSettingS(CIniFile, SecName, "H2k6Path", "")

        '-5.03.16------------------------------------------------------------------
        '************
        'Section Info
        '************

        SecName = "Info"

        '-5.04.24------------------------------------------------------------------
        Opt.bReadInfomp3infp = Ini.GetIniSettingB(CIniFile, SecName, "bReadInfoBymp3infp", True)
        ' Shell32 defaults to False while the other two readers default to True.
        Opt.bReadInfoShell32 = Ini.GetIniSettingB(CIniFile, SecName, "bReadInfoByShell32", False)
        Opt.bReadInfoMediaInfo = Ini.GetIniSettingB(CIniFile, SecName, "bReadInfoByMediaInfo", True)
        ' When only Shell32 is enabled, MediaInfo is turned on as well. For example,
        ' mp3infp=False, MediaInfo=False and Shell32=True end with MediaInfo True.
        If Not Opt.bReadInfoMediaInfo And Not Opt.bReadInfomp3infp And Opt.bReadInfoShell32 Then
            Opt.bReadInfoMediaInfo = True
        End If

        ' Cleared first, so slots 1 to 3 are always added fresh and cannot collide.
        Opt.dReadInfo.Clear()
        ' Slots 1 to 3 give the order in which the readers are tried by name. The defaults are
        ' mp3infp, Shell32, MediaInfo.
        Opt.dReadInfo.Add(1, Ini.GetIniSettingS(CIniFile, SecName, "ReadInfo1", "mp3infp"))
        ' The reader names are plain strings and are not checked against the enable flags above.
        Opt.dReadInfo.Add(2, Ini.GetIniSettingS(CIniFile, SecName, "ReadInfo2", "Shell32"))
        Opt.dReadInfo.Add(3, Ini.GetIniSettingS(CIniFile, SecName, "ReadInfo3", "MediaInfo"))

        '-4.16.00------------------------------------------------------------------
        '-4.16.08------------------------------------------------------------------
        Opt.bHanZen = Ini.GetIniSettingB(CIniFile, SecName, "bHanZen", True)

        '-4.24.13------------------------------------------------------------------
        Opt.bIgnoreApe = Ini.GetIniSettingB(CIniFile, SecName, "bIgnoreApe", False)

        'fnd
        '-4.17.10------------------------------------------------------------------
        Opt.bNDCNTamp = Ini.GetIniSettingB(CIniFile, SecName, "bNDCNTamp", False)
        ' These not-display flags each have their own default and are stored as read.
        Opt.bNDCNTitunes = Ini.GetIniSettingB(CIniFile, SecName, "bNDCNTitunes", True)
        Opt.bNDCNTwmp = Ini.GetIniSettingB(CIniFile, SecName, "bNDCNTwmp", True)

        'Not Display No Connect Play List
        '-4.17.10------------------------------------------------------------------
        Opt.bNDCPLamp = Ini.GetIniSettingB(CIniFile, SecName, "bNDCPLamp", False)
        Opt.bNDCPLitunes = Ini.GetIniSettingB(CIniFile, SecName, "bNDCPLitunes", True)
        Opt.bNDCPLwmp = Ini.GetIniSettingB(CIniFile, SecName, "bNDCPLwmp", True)

        'Not Display No File (Play List)
        '-4.17.10------------------------------------------------------------------
        Opt.bNDPLFkbm = Ini.GetIniSettingB(CIniFile, SecName, "bNDPLFkbm", True)
        ' The playlist-file flags default to True, False and True in turn.
        Opt.bNDPLFm3u = Ini.GetIniSettingB(CIniFile, SecName, "bNDPLFm3u", False)
        Opt.bNDPLFxml = Ini.GetIniSettingB(CIniFile, SecName, "bNDPLFxml", True)

        'Not Display No Connect No Play List
        '-4.17.16------------------------------------------------------------------
        Opt.bNDCNTikara = Ini.GetIniSettingB(CIniFile, SecName, "bNDCNTikara", True)
        '-4.17.16------------------------------------------------------------------
        Opt.bNDCNTfb2k = Ini.GetIniSettingB(CIniFile, SecName, "bNDCNTfb2k", False)
        '-4.22.06------------------------------------------------------------------
        Opt.bNDCNTFittle = Ini.GetIniSettingB(CIniFile, SecName, "bNDCNTFittle", False)

        '-4.22.14------------------------------------------------------------------
        Opt.bNDCNTlilith = Ini.GetIniSettingB(CIniFile, SecName, "bNDCNTlilith", False)

        '-5.11.02------------------------------------------------------------------
        Opt.bNDCNTfhy = Ini.GetIniSettingB(CIniFile, SecName, "bNDCNTfhy", False)

        '-4.20.15------------------------------------------------------------------
        Opt.bNDCNTQCD = Ini.GetIniSettingB(CIniFile, SecName, "bNDCNTQCD", True)

        '-4.20.21------------------------------------------------------------------
        '-4.23.19------------------------------------------------------------------
        Opt.bNDCNTMM = Ini.GetIniSettingB(CIniFile, SecName, "bNDCNTMM", True)

        'M3U
        '-4.16.00------------------------------------------------------------------
        Opt.bm3uArtistTitle = Ini.GetIniSettingB(CIniFile, SecName, "bm3uArtistTitle", True)

        'fb2k
        '-4.15.28------------------------------------------------------------------
        Opt.bfb2kAutoCheck = Ini.GetIniSettingB(CIniFile, SecName, "bfb2kAutoCheck", True)

        ' This value is used as text. A missing key gives the default shown.
        Opt.sfb2kClassName = Ini.GetIniSettingS(CIniFile, SecName, "sfb2kClassName", "{E7076D1C-A7BF-4f39-B771-BCBE88F2A2A8}")

        '************
        'Section Connect
        '************
        SecName = "Connect"

        'SHOUT
        '-4.17.24------------------------------------------------------------------
        Dim bAmpfb2kSHOUT As Boolean = Opt.bNDCNTamp Or Opt.bNDCNTfb2k
        ' The SHOUTcast default depends on bNDCNTamp and bNDCNTfb2k from [Info]. [Info] must
        ' therefore be read before this part of [Connect].
        Opt.bSHOUTcast = Ini.GetIniSettingB(CIniFile, SecName, "bSHOUTcast", bAmpfb2kSHOUT)
        ' The default SHOUTcast site list is "kana".
        Opt.sSHOUTsites = Ini.GetIniSettingS(CIniFile, SecName, "sSHOUTsites", "kana")
        ' bSHOUTkana defaults to True, independent of the site list above.
        Opt.bSHOUTkana = Ini.GetIniSettingB(CIniFile, SecName, "bSHOUTkana", True)

        '-5.09.01------------------------------------------------------------------
        Opt.bSHOUTInverseFamilyName = Ini.GetIniSettingB(CIniFile, SecName, "bSHOUTInverseFamilyName", True)

        Opt.bSHOUTget = Ini.GetIniSettingB(CIniFile, SecName, "bSHOUTget", True)
        ' The scroll speed defaults to 2 and has no range check.
        Opt.lSHOUTscrollspeed = Ini.GetIniSettingI(CIniFile, SecName, "lSHOUTscrollspeed", 2)

        '-4.19.00-----------------------------------------------
        '************
        SecName = "TagEditor"
        ' ReadNormal is the only key read from [TagEditor].
        Opt.bTimeTagReadNormal = Ini.GetIniSettingB(CIniFile, SecName, "ReadNormal", True)

        ' ComplianceSetting runs after every setting above is loaded, so anything it sets replaces
        ' those values. The AlbumArt and preview settings below are read after it.
        If Opt.bCompliance Then Call ComplianceSetting()

        '************
        SecName = "AlbumArt"
        '************

        '-5.02.02------------------------------------------------------------------
        Opt.lAlbumArtIndex = Ini.GetIniSettingI(CIniFile, SecName, "SettingIndex", 1)
        '-5.03.07------------------------------------------------------------------
        Opt.lAlbumArtMax = Ini.GetIniSettingI(CIniFile, SecName, "SettingMax", 5)

        ' Cleared before the loop, so profile keys 1 to SettingMax start fresh on each load.
        Opt.AlbumArt.Clear()

        ' aa is an alias for the profile just added, so each setting below lands in
        ' Opt.AlbumArt(i).
        Dim aa As clsAlbumArtOption


        ' One album-art profile per index from 1 to SettingMax. Each key carries the index as a
        ' suffix, such as ImagePath2. A SettingMax of 0 or less loads no profiles.
        For i = 1 To Opt.lAlbumArtMax
            ' Keys run from 1 to SettingMax without gaps. SettingIndex is not checked against that
            ' range here.
            Opt.AlbumArt.Add(i, New clsAlbumArtOption)
            ' aa refers to the same object that is stored in the dictionary, so later assignments
            ' need no write-back.
            aa = Opt.AlbumArt(i)
            ' A missing profile name becomes "設定" followed by its number.
            aa.sName = Ini.GetIniSettingS(CIniFile, SecName, "SettingName" & i.ToString, "設定" & i.ToString)
            ' The image path defaults to "%folder%\cover".
            aa.sImagePath = Ini.GetIniSettingS(CIniFile, SecName, "ImagePath" & i.ToString, "%folder%\cover")
            '-3.24----------------------------------------------------------------------
            '-5.03.10-----------------------------------------------
            aa.bAmazonCoJp = Ini.GetIniSettingB(CIniFile, SecName, "AmazonCoJp" & i.ToString, True)
            ' Both storefront flags default to True.
            aa.bAmazonCom = Ini.GetIniSettingB(CIniFile, SecName, "AmazonCom" & i.ToString, True)
            '-4.21.40------------------------------------------------------------------
            aa.bAutoStart = Ini.GetIniSettingB(CIniFile, SecName, "AutoStart" & i.ToString, False)
            ' ResearchSimpleCut defaults to True and AutoSave to False.
            aa.bResearchSimpleCut = Ini.GetIniSettingB(CIniFile, SecName, "ResearchSimpleCut" & i.ToString, True)
            aa.bAutoSave = Ini.GetIniSettingB(CIniFile, SecName, "AutoSave" & i.ToString, False)
            '-4.21.21------------------------------------------------------------------
            aa.bOnlyCD = Ini.GetIniSettingB(CIniFile, SecName, "OnlyCD" & i.ToString, True)
            '-5.03.12-----------------------------------------------
            aa.sExt = Ini.GetIniSettingS(CIniFile, SecName, "Ext" & i.ToString, "jpg/png/gif/bmp")
            '-4.22.01------------------------------------------------------------------
            aa.bSkipAtExistImageOnAllAutoSearch = Ini.GetIniSettingB(CIniFile, SecName, "SkipAtExistImageOnAllAutoSearch" & i.ToString, True)
            '-4.23.04------------------------------------------------------------------
            aa.bNoConfirmAtAutoSave = Ini.GetIniSettingB(CIniFile, SecName, "NoConfirmAtAutoSave" & i.ToString, False)
            '-4.23.21------------------------------------------------------------------
            aa.bNoConfirmOverWrite = Ini.GetIniSettingB(CIniFile, SecName, "NoConfirmOverWrite" & i.ToString, False)
            '-5.07.11------------------------------------------------------------------
            '-5.08.23------------------------------------------------------------------
            aa.lMaxHit = Ini.GetIniSettingI(CIniFile, SecName, "MaxHit" & i.ToString, 10)
            ' Only 10, 50 and 100 are valid hit counts. Any other value becomes 10.
            If aa.lMaxHit <> 10 And aa.lMaxHit <> 50 And aa.lMaxHit <> 100 Then
                ' For example, a stored 30 becomes 10, while 50 is kept.
                aa.lMaxHit = 10
            End If

            '-4.22.05------------------------------------------------------------------
            aa.bDoubleClickExpand = Ini.GetIniSettingB(CIniFile, SecName, "DoubleClickExpand" & i.ToString, True)

            '-4.23.30------------------------------------------------------------------
            aa.bSameTimeStamp = Ini.GetIniSettingB(CIniFile, SecName, "SameTimeStamp" & i.ToString, False)

            ' The three extra sources default to off.
            aa.bGoogle = Ini.GetIniSettingB(CIniFile, SecName, "Google" & i.ToString, False)
            aa.bTower = Ini.GetIniSettingB(CIniFile, SecName, "Tower" & i.ToString, False)
            aa.bHMV = Ini.GetIniSettingB(CIniFile, SecName, "HMV" & i.ToString, False)

            '-4.22.15------------------------------------------------------------------
            aa.bAAOrg = Ini.GetIniSettingB(CIniFile, SecName, "AAOrg" & i.ToString, True)

            '-5.01.11------------------------------------------------------------------
            aa.iNextMode = Ini.GetIniSettingI(CIniFile, SecName, "NextMode" & i.ToString, 0)

            '-5.02.03------------------------------------------------------------------
            aa.bSaveFormatChange = Ini.GetIniSettingB(CIniFile, SecName, "SaveFormatChange" & i.ToString, False)
            ' Quality defaults to 80 before the range and rounding steps.
            aa.iSaveFormatQuality = Ini.GetIniSettingI(CIniFile, SecName, "SaveFormatQuality" & i.ToString, 80)
            ' Quality outside 0 to 100 becomes 80.
            If aa.iSaveFormatQuality < 0 Or aa.iSaveFormatQuality > 100 Then
                ' After this repair the value is rounded down to a multiple of 5 with integer
                ' division: 87 gives 85, 100 stays 100, and 4 gives 0.
                aa.iSaveFormatQuality = 80
            End If
            '-5.03.11-----------------------------------------------
            aa.iSaveFormatQuality = (aa.iSaveFormatQuality \ 5) * 5
            aa.iSaveFormatSize = Ini.GetIniSettingI(CIniFile, SecName, "SaveFormatSize" & i.ToString, 500)
            ' Size is at least 1 pixel. A value of 0 or less becomes 1.
            If aa.iSaveFormatSize < 1 Then
                ' There is no upper bound, so a size of 5000 is kept.
                aa.iSaveFormatSize = 1
            End If
            aa.bSaveFormatExpand = Ini.GetIniSettingB(CIniFile, SecName, "SaveFormatExpand" & i.ToString, False)
            ' Shrink defaults to True and Expand to False. They are read independently.
            aa.bSaveFormatShrink = Ini.GetIniSettingB(CIniFile, SecName, "SaveFormatShrink" & i.ToString, True)

            ''-4.24.02------------------------------------------------------------------
            aa.bTimeStampToReleaseDate = Ini.GetIniSettingB(CIniFile, SecName, "TimeStampToReleaseDate" & i.ToString, False)

            '-4.24.05------------------------------------------------------------------
            aa.bTSTRDAlbumArt = Ini.GetIniSettingB(CIniFile, SecName, "TSTRDAlbumArt" & i.ToString, False)
            ' The three TSTRD targets are read independently, each with a False default.
            aa.bTSTRDSong = Ini.GetIniSettingB(CIniFile, SecName, "TSTRDSong" & i.ToString, False)
            aa.bTSTRDLyrics = Ini.GetIniSettingB(CIniFile, SecName, "TSTRDLyrics" & i.ToString, False)
            aa.bTSTRDFolder = Ini.GetIniSettingB(CIniFile, SecName, "TSTRDFolder" & i.ToString, False)

            '-4.22.20------------------------------------------------------------------
            aa.biTunes = Ini.GetIniSettingB(CIniFile, SecName, "iTunes" & i.ToString, False)
            ' Each profile ends with two player flags, both defaulting to False.
            aa.bMediaMonkey = Ini.GetIniSettingB(CIniFile, SecName, "MediaMonkey" & i.ToString, False)
        Next

        '-4.24.16------------------------------------------------------------------
        Opt.lAlbumArtLeft = Ini.GetIniSettingI(CIniFile, SecName, "Left", -1)
        Opt.lAlbumArtTop = Ini.GetIniSettingI(CIniFile, SecName, "Top", -1)
        Opt.lAlbumArtWidth = Ini.GetIniSettingI(CIniFile, SecName, "Width", -1)
        Opt.lAlbumArtHeight = Ini.GetIniSettingI(CIniFile, SecName, "Height", -1)
        Opt.lAlbumArtSC1 = Ini.GetIniSettingI(CIniFile, SecName, "SC1", -1)
        Opt.lAlbumArtSC2 = Ini.GetIniSettingI(CIniFile, SecName, "SC2", -1)
        Opt.lAlbumArtSC3 = Ini.GetIniSettingI(CIniFile, SecName, "SC3", -1)
        ' WindowState defaults to 0 with no range check.
        Opt.lAlbumArtWindowState = Ini.GetIniSettingI(CIniFile, SecName, "WindowState", 0)
        '-4.25.01------------------------------------------------------------------
        Opt.lAlbumArtSortColumn = Ini.GetIniSettingI(CIniFile, SecName, "SortColumn", 3)

        '-4.24.22------------------------------------------------------------------
        Opt.sAlbumArtOuterExePath = Ini.GetIniSettingS(CIniFile, SecName, "OuterExePath", "AlbumArt.exe")
        '-4.25.07------------------------------------------------------------------
        Opt.sAlbumArtOuterExeCommandLine = Ini.GetIniSettingS(CIniFile, SecName, "OuterExeCommandLine", """%artist%"" ""%album%"" ""%imagefilepath%.jpg""")
        '-4.25.16------------------------------------------------------------------
        Opt.bAlbumArtOuterExeSync = Ini.GetIniSettingB(CIniFile, SecName, "OuterExeSync", False)

        '-5.04.26------------------------------------------------------------------
        Opt.bAlbumArtOmnibusReadByWMP = Ini.GetIniSettingB(CIniFile, SecName, "OmnibusReadByWMP", True)

        '-5.06.18------------------------------------------------------------------
        Opt.bAlbumArtFirstArtist = Ini.GetIniSettingB(CIniFile, SecName, "FirstArtist", False)

        '-4.18.01------------------------------------------------------------------
        Opt.bAlbumArtFixedArtist = Ini.GetIniSettingB(CIniFile, SecName, "FixedArtist", False)
        ' PrefixArtist is read here but can be overridden by the resolution below.
        Opt.bAlbumArtPrefixArtist = Ini.GetIniSettingB(CIniFile, SecName, "PrefixArtist", True)
        '-5.06.18------------------------------------------------------------------
        If Opt.bAlbumArtFirstArtist Then
            ' FirstArtist wins over the other two. With FirstArtist and FixedArtist both True,
            ' only FirstArtist stays True.
            Opt.bAlbumArtFixedArtist = False
            Opt.bAlbumArtPrefixArtist = False
        ElseIf Opt.bAlbumArtFixedArtist Then
            ' FixedArtist wins only when FirstArtist is False.
            Opt.bAlbumArtFirstArtist = False
            Opt.bAlbumArtPrefixArtist = False
        Else
            ' With neither set, PrefixArtist is forced True whatever was saved, so exactly one of
            ' the three ends True.
            Opt.bAlbumArtFirstArtist = False
            Opt.bAlbumArtFixedArtist = False
            Opt.bAlbumArtPrefixArtist = True
        End If
        '-4.23.01------------------------------------------------------------------
        Opt.sAlbumArtFixedArtistString = Ini.GetIniSettingS(CIniFile, SecName, "FixedArtistString", "オムニバス")
        '-4.23.23------------------------------------------------------------------
        Opt.bAlbumArtNoSearchByFixedArtistString = Ini.GetIniSettingB(CIniFile, SecName, "NoSearchByFixedArtistString", True)

        '-4.20.06------------------------------------------------------------------
        Opt.bAlbumArtTitleForNoAlbum = Ini.GetIniSettingB(CIniFile, SecName, "TitleForNoAlbum", False)

        '-4.26.07------------------------------------------------------------------
        Opt.sAlbumArtInfoCopy = Ini.GetIniSettingS(CIniFile, SecName, "InfoCopy", "Title|Artist|ImageSize|Binding|Format|NumberOfDiscs|ReleaseDate|RunningTime|Price|Label|EAN|ASIN")
        ' The copy list is a "|" string of field names, and the include flags modify it.
        Opt.bAlbumArtInfoCopyIncludeName = Ini.GetIniSettingB(CIniFile, SecName, "InfoCopyIncludeName", True)
        Opt.bAlbumArtInfoCopyIncludeNoInfo = Ini.GetIniSettingB(CIniFile, SecName, "InfoCopyIncludeNoInfo", False)
        Opt.bAlbumArtInfoSave = Ini.GetIniSettingB(CIniFile, SecName, "InfoSave", False)

        '-4.26.27------------------------------------------------------------------
        '-5.03.24-----------------------------------------------
        'AlbumArtPreview
        SecName = "AlbumArtPreview"
        ' Keys from here on come from the [AlbumArtPreview] section.
        Opt.bAlbumArtPreview = Ini.GetIniSettingB(CIniFile, SecName, "AlbumArtPreview", False)
        ' ViewMode defaults to 1 here.
        Opt.lAlbumArtPreviewViewMode = Ini.GetIniSettingI(CIniFile, SecName, "ViewMode", 1)
        ' A stored -1 is read as view mode 0.
        If Opt.lAlbumArtPreviewViewMode = -1 Then Opt.lAlbumArtPreviewViewMode = 0
        ' NextPicSec defaults to 30 and has no range check.
        Opt.lAlbumArtPreviewNextPicSec = Ini.GetIniSettingI(CIniFile, SecName, "NextPicSec", 30)
        ' Same colour parsing. The one value is used for both the preview box and SC4's
        ' background.
        Code = GetColorCode(Ini.GetIniSettingS(CIniFile, SecName, "BackGroundColor", "#FFFFFF"), "FFFFFFFF")
        ' The white fallback gives -1 under the signed hex reading.
        Opt.lAlbumArtPreviewBackGroundColor = Convert.ToInt32(Code, 16)
        ' The preview box and SC4 share one background colour.
        picPreview.BackColor = Color.FromArgb(Opt.lAlbumArtPreviewBackGroundColor)
        ' SC4 takes the same colour as the preview box.
        SC4.BackColor = Color.FromArgb(Opt.lAlbumArtPreviewBackGroundColor)
        ' PreviewPathMax works like ExtNum. Missing gives the single path "%folder%\cover", 0
        ' gives none, and N reads PreviewPath1 to PreviewPathN with blanks skipped and keys
        ' renumbered.
        i = Ini.GetIniSettingS(CIniFile, SecName, "PreviewPathMax", -1)
        ' Cleared before the branches. PreviewPathMax 0 leaves it empty.
        Opt.dAlbumArtPreviewPath.Clear()
        ' The count is read as a string and converted on assignment. Only -1 selects the single
        ' default path.
        If i = -1 Then
            Opt.dAlbumArtPreviewPath.Add(1, "%folder%\cover")
        ElseIf i > 0 Then
            For j = 1 To i
                Code = Ini.GetIniSettingS(CIniFile, SecName, "PreviewPath" & j.ToString, "")
                If Code > "" Then
                    ' Keys are renumbered without gaps. For example, paths 1="a", 2="" and 3="b"
                    ' load as {1:"a", 2:"b"}.
                    Opt.dAlbumArtPreviewPath.Add(Opt.dAlbumArtPreviewPath.Count + 1, Code)
                End If
            Next
        End If

        '-5.03.15-----------------------------------------------
        Opt.sAlbumArtPreviewExt = Ini.GetIniSettingS(CIniFile, SecName, "Ext", "jpg/png/gif/bmp")

        ' This TitleForNoAlbum comes from [AlbumArtPreview], separate from the [AlbumArt] key of
        ' the same name.
        Opt.bAlbumArtPreviewTitleForNoAlbum = Ini.GetIniSettingB(CIniFile, SecName, "TitleForNoAlbum", False)
        ' Applies the loaded preview settings to the form. This must come after every preview key
        ' above is read.
        AlbumArtPreviewShowChange()

        ' True is returned only after every section has been read and the preview refresh has run.
        Return True

    End Function

#End Region


End Class
