Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "起動時処理"
    ''' <summary>
    ''' Loads every option at startup. If an ini file is chosen and reads successfully, the method
    ''' stops there. Otherwise each value comes from the registry under the "Cassini2" key and falls
    ''' back to the default given in the call.
    ''' </summary>
    Public Sub GetSet()
        ' sKeys is the application name passed to every GetSetting and SaveSetting call. All
        ' values below therefore sit under one application node in the current user's Visual Basic
        ' program-settings area of the registry, split into subkeys by Section. Changing this
        ' string hides every stored value, and every default in this method applies again.
        Dim sKeys As String = "Cassini2"
        ' Section is reassigned as the method moves from one group to the next. Its value at the
        ' moment of each call decides which subkey a key is read from. Moving a read across a
        ' Section assignment therefore moves where that setting is stored.
        Dim Section As String
        ' Entry and EntryReg are loop variables over site keys. Entry also holds the site key
        ' chosen for each search-order position, and it may stay empty.
        Dim Entry As String, EntryReg As String
        ' i holds a stored count before each list is filled. It is then reused as the position
        ' counter for the search order and for album-art slots. j walks the stored entries of each
        ' list.
        Dim i As Integer, j As Integer
        ' d is a scratch string reused for colour codes, list entries, the default save template
        ' and the loop variable over site keys. Nothing read into it survives from one group to
        ' the next.
        Dim d As String
        ' MaxIndex holds a font size read as text. Assigning that text to an Integer rounds it, so
        ' a stored "12.5" becomes 12 by banker's rounding.
        Dim MaxIndex As Integer
        ' DefValue only carries each geometry value as Object. It keeps the value as text, so the
        ' late-bound comparisons that follow can convert it.
        Dim DefValue As Object
        ' arrExt receives the pieces of the readable-extension list after it is split on "|".
        Dim arrExt() As String
        ' con keeps each menu item returned by Items.Add, so its Tag, Image and MouseDown handler
        ' can be set right after it is created.
        Dim con As ToolStripItem
        ' u holds the default for the SHOUTcast flag, which is derived from two Info flags.
        Dim u As Boolean
        'Main
        Section = "Init"
        ' Compliance is read from the registry before the ini branch. It is used again only at
        ' 2163, which the ini path never reaches because it returns at 39.
        Opt.bCompliance = CBool(GetSetting(sKeys, Section, "Compliance", CStr(bBasicCompliance)))

        ' "reg" in any letter case forces the registry. Any other non-empty value is taken as an
        ' ini path and replaces Opt.sNowIniFile. An empty value keeps the earlier choice.
        If LCase(CmdLine.sIniFile) = "reg" Then
            ' The registry is forced, but Opt.sNowIniFile keeps any path chosen earlier. The test
            ' that follows skips the ini load only because bReg is now True.
            Opt.bReg = True
        ElseIf CmdLine.sIniFile > "" Then
            ' A command-line path replaces any ini file chosen earlier for this run. Nothing here
            ' checks that the file exists. A path that fails to load leads to the registry
            ' fallback.
            Opt.sNowIniFile = CmdLine.sIniFile
            ' Clearing bReg lets the ini branch run even if an earlier choice had selected the
            ' registry.
            Opt.bReg = False
        End If

        ' When no ini file is named anywhere, the ini branch is skipped and every value below is
        ' read from the registry.
        If Opt.sNowIniFile > "" Then
            ' A command-line ini path makes this true even when Opt.bReg was set earlier.
            If Not Opt.bReg Or (CmdLine.sIniFile > "" And LCase(CmdLine.sIniFile) <> "reg") Then
                ' Only a successful ini load ends the method. If the load fails, everything below
                ' is read from the registry.
                If GetSetIni(Opt.sNowIniFile) = True Then Return
            End If
        End If
        ' From here every value comes from the registry, so bReg records the source actually used.
        Opt.bReg = True

        'PlayerPath
        Section = "PlayerPath"
        ' Add raises on a duplicate key, so the Clear lets this method run again without failing.
        ' The same applies to every Clear before a list is filled.
        Opt.dPlayerPath.Clear()
        ' Each entry pairs a fixed player key with an executable path. The registry can override
        ' only the path. A missing registry value falls back to the default path written here.
        Opt.dPlayerPath.Add("WindowsMediaPlayer", GetSetting(sKeys, Section, "WindowsMediaPlayer", "C:\Program Files\Windows Media Player\wmplayer.exe"))
        Opt.dPlayerPath.Add("iTunes", GetSetting(sKeys, Section, "iTunes", "C:\Program Files\iTunes\iTunes.exe"))
        Opt.dPlayerPath.Add("fb2k", GetSetting(sKeys, Section, "fb2k", "C:\Program Files\foobar2000\foobar2000.exe"))
        Opt.dPlayerPath.Add("XMPlay", GetSetting(sKeys, Section, "XMPlay", "xmplay.exe"))
        Opt.dPlayerPath.Add("Winamp", GetSetting(sKeys, Section, "Winamp", "C:\Program Files\Winamp\winamp.exe"))
        ' The dictionary key "QCD/QMP" differs from the registry name "QCDQMP". Rename them
        ' together.
        Opt.dPlayerPath.Add("QCD/QMP", GetSetting(sKeys, Section, "QCDQMP", "C:\Program Files\Quintessential Player\QCDPlayer.exe"))
        Opt.dPlayerPath.Add("Apollo", GetSetting(sKeys, Section, "Apollo", "C:\Program Files\Apollo\Apollo.exe"))
        Opt.dPlayerPath.Add("KMPlayer", GetSetting(sKeys, Section, "KMPlayer", "C:\Program Files\The KMPlayer\KMPlayer.exe"))
        Opt.dPlayerPath.Add("AIMP2", GetSetting(sKeys, Section, "AIMP2", "C:\Program Files\AIMP2\AIMP2.exe"))
        Opt.dPlayerPath.Add("MediaMonkey", GetSetting(sKeys, Section, "MediaMonkey", "C:\Program Files\MediaMonkey\MediaMonkey.exe"))
        ' The registry value name here contains a space. GetSetting accepts it as a value name
        ' like any other.
        Opt.dPlayerPath.Add("kbMedia Player", GetSetting(sKeys, Section, "kbMedia Player", "Kbmplay.exe"))
        ' Several defaults, like this one, are a bare file name with no folder, unlike the full
        ' paths used for the other entries.
        Opt.dPlayerPath.Add("Fittle", GetSetting(sKeys, Section, "Fittle", "Fittle.exe"))
        Opt.dPlayerPath.Add("JetAudio", GetSetting(sKeys, Section, "JetAudio", "C:\Program Files\JetAudio\JetAudio.exe"))
        ' Lookups by player must use these exact dictionary keys. Adding a player means adding
        ' both a key here and its registry name, and the two can differ, as they do for one entry
        ' above.
        Opt.dPlayerPath.Add("Lilith", GetSetting(sKeys, Section, "Lilith", "Lilith.exe"))

        'Init
        Section = "Init"
        ' These results are needed later. The Media checks at 206/213 and the Connect checks at
        ' 2069/2080 switch options off when the result is False.
        Opt.bInstalledItunes = IsItunesInstalled()
        Opt.bInstalledMM = IsMMInstalled()

        'フォームの位置とサイズを復元する
        DefValue = GetSetting(sKeys, Section, "Left", CStr(0))
        ' The values stay as strings inside Object. Under Option Strict Off, the comparisons below
        ' convert them to numbers late-bound.
        Dim DLeft As Object = DefValue
        ' Top defaults to 0 like Left. Both are later measured against the primary screen's
        ' bounds, not against the monitor the form was last shown on.
        DefValue = GetSetting(sKeys, Section, "Top", CStr(0))
        Dim DTop As Object = DefValue
        ' Width and height default to 620 by 480. Those pass through the clamps unchanged on any
        ' primary screen at least that large.
        DefValue = GetSetting(sKeys, Section, "Width", CStr(620))
        Dim dw As Object = DefValue
        DefValue = GetSetting(sKeys, Section, "Height", CStr(480))
        Dim dh As Object = DefValue

        ' A non-numeric stored value makes a conversion raise, and Resume Next skips that
        ' statement instead of stopping startup.
        On Error Resume Next
        ' The size is clamped to the primary screen, and a position outside it resets to 0. For
        ' example, a saved Left of 2500 on a 1920-wide primary becomes 0, and a negative Left
        ' saved on a monitor to the left also becomes 0.
        If dw > Screen.PrimaryScreen.Bounds.Width Then dw = Screen.PrimaryScreen.Bounds.Width
        ' Width and height are only ever reduced, never enlarged, so a saved size smaller than the
        ' screen is kept as it is.
        If dh > Screen.PrimaryScreen.Bounds.Height Then dh = Screen.PrimaryScreen.Bounds.Height
        ' Or evaluates both sides. If DLeft holds text that is not a number, the comparison raises
        ' and Resume Next skips the whole statement, so the text stays in DLeft. The CInt inside
        ' SetBounds then raises too, and that call is skipped, so the form keeps its designer
        ' bounds.
        If DLeft < 0 Or DLeft > Screen.PrimaryScreen.Bounds.Width Then DLeft = 0
        ' Only the top-left corner is tested. A window whose left edge fits but whose width runs
        ' past the right edge keeps its saved position.
        If DTop < 0 Or DTop > Screen.PrimaryScreen.Bounds.Height Then DTop = 0
        ' The bounds are applied only after clamping. The splitter distances at 167-169 are set
        ' afterwards against this size.
        SetBounds(CInt(DLeft), CInt(DTop), CInt(dw), CInt(dh))
        ' From here on a stored value that fails to convert raises again, until the next Resume
        ' Next. The reads between handlers must therefore convert cleanly.
        On Error GoTo 0

        ' s is reused later for the readable-extension text and as its loop variable, so the
        ' folder text does not survive past this block.
        Dim s As String = GetSetting(sKeys, Section, "Folder", "")
        ' A saved folder is used only while it still exists. Otherwise NowFol keeps its current
        ' value.
        If s > "" Then
            ' DirectoryExists is checked only at load time. A folder removed after startup is not
            ' noticed here.
            If My.Computer.FileSystem.DirectoryExists(s) = True Then NowFol = s
        End If

        ' The Boolean default becomes "True" for GetSetting, and the returned string converts back
        ' implicitly.
        tbCheckClearList.Checked = GetSetting(sKeys, Section, "ClearList", True)
        ' Adding to the list is the inverse of the clear-list checkbox. Both must change together.
        Opt.bAddList = Not (tbCheckClearList.Checked)

        ' Both toolbar flags must be set before the TBText call below, which takes them as its two
        ' arguments.
        Opt.bToolBarText = GetSetting(sKeys, Section, "ToolBarText", True)
        Opt.bToolBarMiniIcon = GetSetting(sKeys, Section, "ToolBarMiniIcon", False)
        ' This applies the toolbar style immediately. bToolBarMiniIcon must be read before 2029,
        ' which picks the save icon size from it.
        TBText(Opt.bToolBarText, Opt.bToolBarMiniIcon)

        ' TopMost is only stored in Opt here. This method never assigns the form's own TopMost
        ' property.
        Opt.bTopMost = GetSetting(sKeys, Section, "TopMost", False)

        ' The stored proxy flag is read first. It may then be switched off by the address and port
        ' check that follows.
        Opt.bUseProxy = GetSetting(sKeys, Section, "UseProxy", False)
        ' Address and port are both kept as text, and the port is never converted to a number
        ' here. A port of spaces counts as non-empty for the check that follows.
        Opt.sProxyAddress = GetSetting(sKeys, Section, "ProxyAddress", "")
        Opt.sProxyPort = GetSetting(sKeys, Section, "ProxyPort", "")
        ' The proxy is kept on only when both address and port are non-blank, whatever the stored
        ' flag says.
        If Opt.sProxyAddress = "" Or Opt.sProxyPort = "" Then Opt.bUseProxy = False
        ' An empty browser path is kept as it is. The associated-browser flag, read next, defaults
        ' to True.
        Opt.sBrowserExePath = GetSetting(sKeys, Section, "BrowserExePath", "")
        Opt.bUseAssociatedBrowser = GetSetting(sKeys, Section, "UseAssociatedBrowser", True)

        '文字等
        MaxIndex = GetSetting(sKeys, Section, "LyricsFontSize", CStr(10))
        ' The same variable is reused as a font size. A stored 0 becomes 10, because a Font needs
        ' a size above zero.
        If MaxIndex = 0 Then MaxIndex = 10
        ' If building the Font raises, the assignment is skipped and the control keeps its current
        ' font.
        On Error Resume Next
        ' The style is stored as FontStyle flag bits. For example, 3 means Bold plus Italic.
        txtLyrics.Font = New System.Drawing.Font( _
            GetSetting(sKeys, Section, "LyricsFontFamily", "MS UI Gothic"), _
            CSng(MaxIndex), _
            CType(CInt(GetSetting(sKeys, Section, "LyricsFontStyle", CStr(0))), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point)

        ' The view font repeats the lyrics font scheme with its own keys and a default of 20
        ' points. A style default of 0 means FontStyle.Regular.
        MaxIndex = GetSetting(sKeys, Section, "LyricsViewFontSize", CStr(20))
        If MaxIndex = 0 Then MaxIndex = 20
        ' Resume Next is still in force. If this Font fails to build, lblLyricsTest keeps its
        ' current font, and MaxIndex still holds the size that was attempted.
        lblLyricsTest.Font = New System.Drawing.Font( _
            GetSetting(sKeys, Section, "LyricsViewFontFamily", "MS UI Gothic"), _
            CSng(MaxIndex), _
            CType(CInt(GetSetting(sKeys, Section, "LyricsViewFontStyle", CStr(0))), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point)
        ' This records the view size as used, so a stored 0 gives 20. Resume Next is still active,
        ' so this line runs even if the font at 117 failed.
        Opt.lLyricsViewMaxSize = MaxIndex
        ' Turning the handler off here means the word-wrap read below raises for a stored value
        ' that cannot become a Boolean.
        On Error GoTo 0

        ' The default is the text "False". Assigning it to the Boolean property converts
        ' implicitly, so a stored "0" or "1" is accepted as well, with zero meaning False.
        txtLyrics.WordWrap = GetSetting(sKeys, Section, "LyricsWordWrap", CStr(False))

        ' CBool accepts "True" or "False" in any letter case, and numeric text where zero is
        ' False. Other text raises, because no handler is active here.
        Opt.bLyricsViewAutoShrink = CBool(GetSetting(sKeys, Section, "LyricsViewAutoShrink", CStr(True)))
        ' The registry name "LyricsViewAutoWordWrap" differs from the field name
        ' bLyricsViewWordWrap. Code that saves this option must use the registry name.
        Opt.bLyricsViewWordWrap = CBool(GetSetting(sKeys, Section, "LyricsViewAutoWordWrap", CStr(False)))


        ' Both reads share the default "000000", so on first run, or whenever the two stored
        ' colours are equal, the text would be invisible. A readable pair is written back before
        ' the values are read below, so the reads that follow pick up the new pair.
        If GetSetting(sKeys, Section, "LyricsForeColor", "000000") = GetSetting(sKeys, Section, "LyricsBackColor", "000000") Then
            ' These writes change the registry while the method is only loading, so after a first
            ' run the pair already exists in storage. The pair written is black text on a white
            ' background.
            SaveSetting(sKeys, Section, "LyricsBackColor", "#FFFFFF")
            SaveSetting(sKeys, Section, "LyricsForeColor", "#000000")
        End If

        ' Convert.ToInt32 with base 16 reads an eight-digit code as two's complement, so
        ' "FF000000" becomes -16777216, which Color.FromArgb takes as opaque black. A code with
        ' more than eight digits raises here, because no error handler is active.
        d = GetColorCode(GetSetting(sKeys, Section, "LyricsForeColor", "#000000"), "FF000000")
        ' The fallback passed to GetColorCode is "FF000000", opaque black, which matches the
        ' "#000000" default for the foreground.
        Opt.lLyricsForeColor = Convert.ToInt32(d, 16)
        d = GetColorCode(GetSetting(sKeys, Section, "LyricsBackColor", "#FFFFFF"), "FFFFFFFF")
        ' For the default white, "FFFFFFFF" parses to -1, which is the ARGB value of opaque white.
        Opt.lLyricsBackColor = Convert.ToInt32(d, 16)

        ' This is the same guard for the lyrics view, which defaults to white text on black. It
        ' runs before the reads at 145-148 so that they see the pair just written.
        If GetSetting(sKeys, Section, "LyricsViewForeColor", "000000") = GetSetting(sKeys, Section, "LyricsViewBackColor", "000000") Then
            ' The lyrics view pair written is white text on black, the reverse of the lyrics pane.
            SaveSetting(sKeys, Section, "LyricsViewBackColor", "#000000")
            SaveSetting(sKeys, Section, "LyricsViewForeColor", "#FFFFFF")
        End If

        d = GetColorCode(GetSetting(sKeys, Section, "LyricsViewForeColor", "#FFFFFF"), "FFFFFFFF")
        Opt.lLyricsViewForeColor = Convert.ToInt32(d, 16)
        d = GetColorCode(GetSetting(sKeys, Section, "LyricsViewBackColor", "#000000"), "FF000000")
        ' The fallback "FF000000" parses to -16777216, the same opaque black used for the lyrics
        ' foreground.
        Opt.lLyricsViewBackColor = Convert.ToInt32(d, 16)

        ' This is the same guard for tag colours, which default to white on "#000080". As above,
        ' the write must stay ahead of the reads at 155-158.
        If GetSetting(sKeys, Section, "LyricsTagForeColor", "000000") = GetSetting(sKeys, Section, "LyricsTagBackColor", "000000") Then
            ' The tag pair written is white text on the "#000080" background, so tags stand apart
            ' from both panes.
            SaveSetting(sKeys, Section, "LyricsTagBackColor", "#000080")
            SaveSetting(sKeys, Section, "LyricsTagForeColor", "#FFFFFF")
        End If

        d = GetColorCode(GetSetting(sKeys, Section, "LyricsTagForeColor", "#FFFFFF"), "FFFFFFFF")
        Opt.lLyricsTagForeColor = Convert.ToInt32(d, 16)
        d = GetColorCode(GetSetting(sKeys, Section, "LyricsTagBackColor", "#000080"), "FF000080")
        ' The fallback "FF000080" parses to -16777088. That is -16777216 plus 0x80 in the lowest,
        ' blue, byte.
        Opt.lLyricsTagBackColor = Convert.ToInt32(d, 16)

        ' Resume Next covers both alignment reads, because a stored value that is not a number
        ' makes CType raise.
        On Error Resume Next
        ' Alignment is stored as the enum's integer. The default is the control's current value,
        ' so a missing key changes nothing. Bad values are skipped under Resume Next.
        txtLyrics.TextAlign = CType(GetSetting(sKeys, Section, "LyricsVerticalPosition", CStr(txtLyrics.TextAlign)), System.Windows.Forms.HorizontalAlignment)
        ' CStr of an enum value gives its number, so the default handed to GetSetting is the
        ' label's current ContentAlignment as text, and a missing key converts straight back to
        ' it. ContentAlignment members are single-bit flags, so MiddleCenter, for example, is
        ' stored as 32.
        lblLyricsTest.TextAlign = CType(GetSetting(sKeys, Section, "LyricsViewVerticalPosition", CStr(lblLyricsTest.TextAlign)), System.Drawing.ContentAlignment)
        ' The handler goes off again before the splitter reads, which install their own Resume
        ' Next.
        On Error GoTo 0


        ' SplitterDistance raises for a value that does not fit the current panel sizes. Resume
        ' Next then leaves the designer value in place.
        On Error Resume Next
        ' SC1 defaults to 380 pixels. The form's bounds were restored earlier, so each distance is
        ' checked against the restored size.
        SC1.SplitterDistance = CInt(GetSetting(sKeys, Section, "Spl1", CStr(380)))
        ' Each splitter is a separate statement, so under Resume Next a failure on one does not
        ' prevent the others from being set.
        SC2.SplitterDistance = CInt(GetSetting(sKeys, Section, "Spl2", CStr(180)))
        SC4.SplitterDistance = CInt(GetSetting(sKeys, Section, "Spl4", CStr(40)))
        On Error GoTo 0

        Opt.bNotExpandWidth = CBool(GetSetting(sKeys, Section, "NotExpandWidth", CStr(False)))
        Opt.bEraseToolBar = CBool(GetSetting(sKeys, Section, "EraseToolBar", CStr(False)))
        Opt.bWinampTimePlayer = CBool(GetSetting(sKeys, Section, "WinampTimePlayer", CStr(False)))
        ' Offset defaults to -500 and may be negative. CInt accepts a leading minus sign in the
        ' stored text.
        Opt.lOffset = CInt(GetSetting(sKeys, Section, "Offset", CStr(-500)))
        Opt.lViewMode = CInt(GetSetting(sKeys, Section, "ViewMode", CStr(0)))

        'Maximize
        If CBool(GetSetting(sKeys, Section, "Maximize", CStr(False))) = True Then bInitMax = True
        ' -1 is what these read when no maximized splitter position was saved.
        lstSC1M = CInt(GetSetting(sKeys, Section, "Spl1Max", CStr(-1)))
        ' The three maximized splitter positions are only stored in fields here. This method does
        ' not apply them to SC1, SC2 or SC4.
        lstSC2M = CInt(GetSetting(sKeys, Section, "Spl2Max", CStr(-1)))
        lstSC4M = CInt(GetSetting(sKeys, Section, "Spl4Max", CStr(-1)))

        'TaskTray & Minimized
        Opt.bTaskTrayAlways = CBool(GetSetting(sKeys, Section, "TaskTrayAlways", CStr(False)))
        ' Both tray flags are read before the conflict between them is settled. The correction
        ' that follows changes only Opt, and the registry keeps both stored values.
        Opt.bTaskTrayAtMinimized = CBool(GetSetting(sKeys, Section, "TaskTrayAtMinimized", CStr(False)))
        ' Tray always and tray at minimize are exclusive, and "always" wins.
        If Opt.bTaskTrayAlways And Opt.bTaskTrayAtMinimized Then Opt.bTaskTrayAtMinimized = False
        ' This flag is read after the tray conflict is settled, so the check that follows sees the
        ' corrected tray flags.
        Opt.bInvisibleAtMinimized = CBool(GetSetting(sKeys, Section, "InvisibleAtMinimized", CStr(False)))
        ' Hiding on minimize needs one of the tray modes. Without either, it is cleared.
        If Opt.bTaskTrayAtMinimized = False And Opt.bTaskTrayAlways = False Then Opt.bInvisibleAtMinimized = False

        ' The Media keys below (bGetUSLT and the rest) are also stored under "File", since Section
        ' does not change until 283.
        Section = "File"
        ' The run-after-save action is split into an executable path and a command line, and both
        ' are read next, trimmed of surrounding spaces.
        Opt.bExecuteOnSaved = CBool(GetSetting(sKeys, Section, "bExecuteOnSaved", CStr(False)))
        Opt.sExecutePathOnSaved = Trim(GetSetting(sKeys, Section, "sExecutePathOnSaved", ""))
        Opt.sCommandLineOnSaved = Trim(GetSetting(sKeys, Section, "sCommandLineOnSaved", ""))
        ' Both timing values default to 0 and are not range-checked.
        Opt.lTiming1OnSaved = CInt(GetSetting(sKeys, Section, "lTiming1OnSaved", CStr(0)))
        Opt.lTiming2OnSaved = CInt(GetSetting(sKeys, Section, "lTiming2OnSaved", CStr(0)))

        'Media
        Opt.bGetUSLT = CBool(GetSetting(sKeys, Section, "bGetUSLT", CStr(False)))
        ' Among the USLT and embedding flags in this group, this is the only one whose default is
        ' True.
        Opt.bReadUSLTAtFirst = CBool(GetSetting(sKeys, Section, "bReadUSLTAtFirst", CStr(True)))
        Opt.bIncludingLyrics = CBool(GetSetting(sKeys, Section, "bIncludingLyrics", CStr(False)))
        Opt.bIncludeSameTimeStamp = CBool(GetSetting(sKeys, Section, "bIncludeSameTimeStamp", CStr(False)))
        Opt.bNoSaveAtMissingIncluding = CBool(GetSetting(sKeys, Section, "bNoSaveAtMissingIncluding", CStr(False)))
        Opt.bBothSave = CBool(GetSetting(sKeys, Section, "bBothSave", CStr(False)))
        ' The embedding engine flags are read one at a time, and each installed check runs right
        ' after its flag is read.
        Opt.bIncludingByiTunes = CBool(GetSetting(sKeys, Section, "bIncludingByiTunes", CStr(False)))
        ' This applies only when embedding is on and embedding by Opt.bIncludingByiTunes is chosen
        ' while that player was not found. The user is told, and both engine flags are cleared.
        If Opt.bInstalledItunes = False And Opt.bIncludingByiTunes And Opt.bIncludingLyrics Then
            MsgBox("iTunesが見つからないので、" & Chr(13) & Chr(10) & "iTunesによる歌詞埋め込み機能をオフにして、" _
                & Chr(13) & Chr(10) & "WMP OCX 利用に切り替えます", MsgBoxStyle.Information)
            Opt.bIncludingByiTunes = False
            Opt.bIncludingByMM = False
        End If
        Opt.bIncludingByMM = CBool(GetSetting(sKeys, Section, "bIncludingByMM", CStr(False)))
        ' This is the same check for the Opt.bInstalledMM engine. Both engine flags are cleared so
        ' the fallback named in the message is used.
        If Opt.bInstalledMM = False And Opt.bIncludingByMM And Opt.bIncludingLyrics Then
            ' The message joins its lines with Chr(13) & Chr(10), a carriage return and line feed,
            ' the same as in the earlier message.
            MsgBox("MediaMonkeyが見つからないので、" & Chr(13) & Chr(10) & "MediaMonkeyによる歌詞埋め込み機能をオフにして、" _
                & Chr(13) & Chr(10) & "WMP OCX 利用に切り替えます", MsgBoxStyle.Information)
            Opt.bIncludingByiTunes = False
            Opt.bIncludingByMM = False
        End If
        ' Composer and lyricist embedding are independent flags with no installed check, and both
        ' default to False.
        Opt.bIncludingComposer = CBool(GetSetting(sKeys, Section, "bIncludingComposer", CStr(False)))
        Opt.bIncludingLyricist = CBool(GetSetting(sKeys, Section, "bIncludingLyricist", CStr(False)))

        ' The filter flag is read first and is then cleared if the stored filter text is empty.
        Opt.bFilter = CBool(GetSetting(sKeys, Section, "bFilter", CStr(False)))
        Opt.bFilterReg = CBool(GetSetting(sKeys, Section, "bFilterReg", CStr(False)))
        Opt.sFilter = GetSetting(sKeys, Section, "sFilter", "")
        ' The filter is switched off when no filter text is stored.
        If Opt.sFilter = "" Then Opt.bFilter = False

        ' The extension filter flag defaults to True. The list it filters with is built next, from
        ' storage or from the built-in set.
        Opt.bExtFilter = CBool(GetSetting(sKeys, Section, "bExtFilter", CStr(True)))
        ' ExtNum -1 (missing) loads the built-in list. 0 leaves the list empty. A positive value
        ' reads the stored entries and skips blank ones.
        i = CInt(GetSetting(sKeys, Section, "ExtNum", CStr(-1)))
        sOldCasVer = sOldCasVer
        ' The list is emptied before either branch, which is what makes an ExtNum of 0 give an
        ' empty list.
        Opt.dExt.Clear()
        ' The built-in list holds 16 lowercase extensions, each mapped to the value 1.
        If i = -1 Then
            Opt.dExt.Add("mp3", 1)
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
            Opt.dExt.Add("flac", 1)
            Opt.dExt.Add("tak", 1)
            Opt.dExt.Add("mka", 1)
            Opt.dExt.Add("mkv", 1)
            Opt.dExt.Add("cda", 1)
        ElseIf i > 0 Then
            ' The range is inclusive and zero-based, so ExtNum = 3 reads dExt0 through dExt3,
            ' which is four values.
            For j = 0 To i
                ' Stored entries are added as written, without changing letter case or removing
                ' dots. Add raises if two stored entries hold the same text.
                d = GetSetting(sKeys, Section, "dExt" & CStr(j), "")
                If d > "" Then Opt.dExt.Add(d, 1)
            Next
            ' For settings saved below 2.519, "cda" is added when absent. For example "2.51" adds
            ' it and "2.6" does not. CDec parses the string with the current culture.
            If CDec(sOldCasVer) < 2.519D Then If Opt.dExt.ContainsKey("cda") = False Then Opt.dExt.Add("cda", 1)
        End If


        Opt.sMkvextract = GetSetting(sKeys, Section, "Mkvextract", "")
        ' This runs only when no mkvextract path is stored. Registry.GetValue gives Nothing when
        ' the key is missing, and CStr turns that into "", which skips the block.
        If Opt.sMkvextract = "" Then
            ' The full key name selects the hive. CObj("") is returned when the value name is
            ' missing under a key that exists.
            d = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\mkvmergeGUI\GUI", _
                                                   "installation_path", CObj("")))
            If d > "" Then
                'HKEY_CURRENT_USER\Software\mkvmergeGUI\GUI
                '"installation_path"="C:\\Program Files\\MKVToolNix"
                If System.IO.File.Exists(Path.Combine(d, "mkvextract.exe")) Then
                    ' The path is accepted only when the executable is found in that folder. A
                    ' folder without it leaves Opt.sMkvextract empty, and the two extensions are
                    ' then not added.
                    Opt.sMkvextract = Path.Combine(d, "mkvextract.exe")
                    ' These are guarded because the user list, or the built-in one, may already
                    ' hold "mka" and "mkv".
                    If Opt.dExt.ContainsKey("mka") = False Then Opt.dExt.Add("mka", 1)
                    If Opt.dExt.ContainsKey("mkv") = False Then Opt.dExt.Add("mkv", 1)
                End If
            End If
        End If

        Opt.lCueCode = CInt(GetSetting(sKeys, Section, "CueCode", CStr(0)))
        Opt.bOpenFolder = CBool(GetSetting(sKeys, Section, "OpenFolder", CStr(False)))
        Opt.bAllSearchOnOpenFiles = CBool(GetSetting(sKeys, Section, "AllSearchOnOpenFiles", CStr(False)))
        Opt.bSubFolder = CBool(GetSetting(sKeys, Section, "SubFolder", CStr(False)))
        ' These two are read again under "Save" at 2025-2026, and those later values win.
        Opt.b1SubFolder = CBool(GetSetting(sKeys, Section, "SubFolder1", CStr(True)))
        Opt.bDblClkPlay = CBool(GetSetting(sKeys, Section, "bDblClkPlay", CStr(False)))
        Opt.bDblClkSearch = CBool(GetSetting(sKeys, Section, "bDblClkSearch", CStr(True)))
        Opt.bDblCklMediaPlayer = CBool(GetSetting(sKeys, Section, "bDblClkMediaPlayer", CStr(True)))
        ' Both paths are read as stored, without the Trim applied to the run-after-save paths.
        Opt.sTagEditorPath = GetSetting(sKeys, Section, "sTagEditorPath", "")
        Opt.sOutputPlayList = GetSetting(sKeys, Section, "sOutputPlayList", "")

        Section = "Search"
        ' NumFutaiKeyword -1 loads the 18 built-in keywords and 0 leaves none. A positive value
        ' reads FutaiKeyword1..N, one-based unlike dExt.
        i = CInt(GetSetting(sKeys, Section, "NumFutaiKeyword", CStr(-1)))
        ' The keyword dictionary maps a position number to keyword text. Lookups therefore go by
        ' number, not by keyword.
        Opt.dFutaiKeyword.Clear()
        If i = -1 Then
            Opt.dFutaiKeyword.Clear()
            ' The built-in keywords are numbered 1 to 18 in the order they are listed here.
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
            Opt.dFutaiKeyword.Add(16, "without vocal")
            Opt.dFutaiKeyword.Add(17, "backing track")
            Opt.dFutaiKeyword.Add(18, "voiceless")
        ElseIf i > 0 Then
            ' The loop is one-based and inclusive, so a NumFutaiKeyword of 3 reads FutaiKeyword1
            ' to FutaiKeyword3.
            For j = 1 To i
                d = GetSetting(sKeys, Section, "FutaiKeyword" & j.ToString(), "")
                ' Keys are renumbered by Count + 1, so blank entries leave no gaps. For example
                ' "a", "", "b" becomes 1:"a" and 2:"b".
                If d > "" Then Opt.dFutaiKeyword.Add(Opt.dFutaiKeyword.Count + 1, d)
            Next
        End If

        ' TimeOut defaults to 1000000 and is not range-checked.
        Opt.lTimeOut = CInt(GetSetting(sKeys, Section, "TimeOut", CStr(1000000)))
        Opt.bUseExcelGetPhonetic = CBool(GetSetting(sKeys, Section, "UseExcelGetPhonetic", CStr(False)))
        Opt.bAllowBadSpell = CBool(GetSetting(sKeys, Section, "AllowBadSpell", CStr(False)))
        Opt.bGetSaveOnDoubleClick = CBool(GetSetting(sKeys, Section, "GetSaveOnDoubleClick", CStr(False)))
        Opt.bRemoveSymbol = CBool(GetSetting(sKeys, Section, "RemoveSymbol", CStr(False)))
        Opt.bCutCode = CBool(GetSetting(sKeys, Section, "CutCode", CStr(True)))

        ' Keyword and its four detail values are plain integers with no range check here. Only
        ' KeywordDetail2 defaults to 1, and the others default to 0.
        Opt.lKeyword = CInt(GetSetting(sKeys, Section, "Keyword", CStr(1)))
        Opt.lKeywordDetail1 = CInt(GetSetting(sKeys, Section, "KeywordDetail1", CStr(0)))
        Opt.lKeywordDetail2 = CInt(GetSetting(sKeys, Section, "KeywordDetail2", CStr(1)))
        Opt.lKeywordDetail3 = CInt(GetSetting(sKeys, Section, "KeywordDetail3", CStr(0)))
        Opt.lKeywordDetail4 = CInt(GetSetting(sKeys, Section, "KeywordDetail4", CStr(0)))

        ' Page limiting defaults to on, with a limit of 10 pages read next.
        Opt.bRestrictMaxPage = CBool(GetSetting(sKeys, Section, "RestrictMaxPage", CStr(True)))
        Opt.lMaxPage = CInt(GetSetting(sKeys, Section, "MaxPage", CStr(10)))
        ' MaxHit is converted with CInt, so a stored "12.5" becomes 12 before the range check that
        ' follows.
        Opt.lMaxHit = CInt(GetSetting(sKeys, Section, "MaxHit", CStr(999)))
        ' MaxHit is kept within 1..999. Zero, negative or larger values become 999.
        If Opt.lMaxHit <= 0 Or Opt.lMaxHit > 999 Then Opt.lMaxHit = 999

        ' Chr(34) puts a double quote into the default character list.
        Opt.sFutaiCharacterTitle = GetSetting(sKeys, Section, "FutaiCharacterTitle", "([{<-/～" & Chr(34) & "―「『…【〔〈《")
        ' The artist default is shorter than the title default and holds no double quote.
        Opt.sFutaiCharacterArtist = GetSetting(sKeys, Section, "FutaiCharacterArtist", "([{<「『【〔〈《")

        ' The F-flags come in Title and Artist pairs. Each registry name is the field name without
        ' its leading "b".
        Opt.bFBtnSimpleTitle = CBool(GetSetting(sKeys, Section, "FBtnSimpleTitle", CStr(True)))
        Opt.bFBtnSimpleArtist = CBool(GetSetting(sKeys, Section, "FBtnSimpleArtist", CStr(True)))
        Opt.bFPrevNoCutTitle = CBool(GetSetting(sKeys, Section, "FPrevNoCutTitle", CStr(True)))
        Opt.bFPrevNoCutArtist = CBool(GetSetting(sKeys, Section, "FPrevNoCutArtist", CStr(True)))
        Opt.bFPrevSimpleTitle = CBool(GetSetting(sKeys, Section, "FPrevSimpleTitle", CStr(False)))
        Opt.bFPrevSimpleArtist = CBool(GetSetting(sKeys, Section, "FPrevSimpleArtist", CStr(False)))
        Opt.bFAfterNoneTitle = CBool(GetSetting(sKeys, Section, "FAfterNoneTitle", CStr(True)))
        Opt.bFAfterNoneArtist = CBool(GetSetting(sKeys, Section, "FAfterNoneArtist", CStr(True)))
        Opt.bFAfterSimpleTitle = CBool(GetSetting(sKeys, Section, "FAfterSimpleTitle", CStr(False)))
        Opt.bFAfterSimpleArtist = CBool(GetSetting(sKeys, Section, "FAfterSimpleArtist", CStr(False)))
        Opt.bFAllPrevNoCutTitle = CBool(GetSetting(sKeys, Section, "FAllPrevNoCutTitle", CStr(False)))
        Opt.bFAllPrevNoCutArtist = CBool(GetSetting(sKeys, Section, "FAllPrevNoCutArtist", CStr(False)))
        Opt.bFAllPrevSimpleTitle = CBool(GetSetting(sKeys, Section, "FAllPrevSimpleTitle", CStr(False)))
        Opt.bFAllPrevSimpleArtist = CBool(GetSetting(sKeys, Section, "FAllPrevSimpleArtist", CStr(True)))
        Opt.bFAllAfterNoneTitle = CBool(GetSetting(sKeys, Section, "FAllAfterNoneTitle", CStr(False)))
        Opt.bFAllAfterNoneArtist = CBool(GetSetting(sKeys, Section, "FAllAfterNoneArtist", CStr(True)))
        Opt.bFAllAfterSimpleTitle = CBool(GetSetting(sKeys, Section, "FAllAfterSimpleTitle", CStr(True)))
        Opt.bFAllAfterSimpleArtist = CBool(GetSetting(sKeys, Section, "FAllAfterSimpleArtist", CStr(False)))

        Opt.bFAfterAllTitle = CBool(GetSetting(sKeys, Section, "FAfterAllTitle", CStr(False)))
        Opt.bFAfterAllArtist = CBool(GetSetting(sKeys, Section, "FAfterAllArtist", CStr(False)))
        Opt.bFAllAfterAllTitle = CBool(GetSetting(sKeys, Section, "FAllAfterAllTitle", CStr(False)))
        Opt.bFAllAfterAllArtist = CBool(GetSetting(sKeys, Section, "FAllAfterAllArtist", CStr(False)))

        ' Restart is needed unless both "None" flags are set. For example, NoneTitle True with
        ' NoneArtist False gives True.
        Opt.bFAfterRestart = Not (Opt.bFAfterNoneTitle And Opt.bFAfterNoneArtist)
        ' The All variant follows the same rule. Neither restart flag is stored, and both are
        ' derived again on every load.
        Opt.bFAllAfterRestart = Not (Opt.bFAllAfterNoneTitle And Opt.bFAllAfterNoneArtist)

        Opt.bSkipAtIncludingKeyword = CBool(GetSetting(sKeys, Section, "SkipAtIncludingKeyword", CStr(False)))

        Opt.lTitleTopCutLength = CInt(GetSetting(sKeys, Section, "TitleTopCutLength", CStr(0)))
        Opt.lTitleTopCutTiming = CInt(GetSetting(sKeys, Section, "TitleTopCutTiming", CStr(0)))
        Opt.bTitleTopCutNumeric = CBool(GetSetting(sKeys, Section, "TitleTopCutNumeric", CStr(True)))
        Opt.bTitleTopCutStartEnd = CBool(GetSetting(sKeys, Section, "TitleTopCutStartEnd", CStr(False)))
        ' The start and end characters default to a pair of round brackets. They are read as text
        ' and may be longer than one character.
        Opt.sTitleTopCutStartChar = GetSetting(sKeys, Section, "TitleTopCutStartChar", "(")
        Opt.sTitleTopCutEndChar = GetSetting(sKeys, Section, "TitleTopCutEndChar", ")")

        Opt.bAllAutoStopSave = CBool(GetSetting(sKeys, Section, "AllAutoStopSave", CStr(True)))
        Opt.bReSearchLyrics = CBool(GetSetting(sKeys, Section, "ReSearchLyrics", CStr(False)))

        ' OverWriteAnnounce is an integer mode with a default of 0 and no range check.
        Opt.lOverWriteAnnounce = CInt(GetSetting(sKeys, Section, "OverWriteAnnounce", CStr(0)))

        ' This is the default save template. Placeholders in brackets, such as [TITLE] and [BODY],
        ' are separated by CRLF line breaks.
        d = "Title:[TITLE]" & vbCrLf _
            & "Artist:[ARTIST]" & vbCrLf _
            & "Lyrics:[LYRICS]" & vbCrLf _
            & "Music:[MUSIC]" & vbCrLf & vbCrLf _
            & "[BODY]" & vbCrLf & vbCrLf _
            & "@Distributer=[SITE]" & vbCrLf _
            & "@LyricsURL=[URL]" & vbCrLf
        ' A stored template replaces the default as a whole. No placeholder is merged in from the
        ' default.
        Opt.sLyricsFormat = GetSetting(sKeys, Section, "LyricsFormat", d)

        Opt.bRepeatTreat = CBool(GetSetting(sKeys, Section, "RepeatTreat", CStr(True)))
        Opt.bDeleteNoInfoLine = CBool(GetSetting(sKeys, Section, "DeleteNoInfoLine", CStr(False)))

        Opt.bReplaceString = CBool(GetSetting(sKeys, Section, "ReplaceString", CStr(False)))
        ' The default is a long percent-encoded string. It is only kept here as text, and the next
        ' two statements turn it into the replacement lookup.
        Opt.sReplaceStrings = GetSetting(sKeys, Section, "ReplaceStrings", "%e3%80%80%09+%0d%ef%bc%81%09!%0d%e2%80%9d%09%22%0d%e2%80%9c%09%22%0d%ef%bc%83%09%23%0d%ef%bc%84%09%24%0d%ef%bc%85%09%25%0d%ef%bc%86%09%26%0d%e2%80%99%09'%0d%ef%bc%88%09(%0d%ef%bc%89%09)%0d%ef%bc%8f%09%2f%0d%ef%bc%8a%09*%0d%ef%bc%8d%09-%0d%ef%bc%8b%09%2b%0d%ef%bc%9d%09%3d%0d%ef%bf%a3%09%7e%0d%ef%bc%be%09%5e%0d%ef%bd%9c%09%7c%0d%ef%bf%a5%09%5c%0d%ef%bc%a0%09%40%0d%ef%bd%80%09%60%0d%ef%bd%9b%09%7b%0d%ef%bc%bb%09%5b%0d%ef%bc%9b%09%3b%0d%ef%bc%9a%09%3a%0d%ef%bd%9d%09%7d%0d%ef%bc%bd%09%5d%0d%ef%bc%9c%09%3c%0d%ef%bc%9e%09%3e%0d%ef%bc%9f%09%3f%0d%ef%bc%bf%09_%0d%ef%bc%8c%09%2c%0d%ef%bc%8e%09.%0d")
        ' Clear empties the dictionary object held before this line. dStrReplace then points to
        ' the new one built from Opt.sReplaceStrings.
        dStrReplace.Clear()
        ' Every later use of dStrReplace sees the dictionary built here. ReplaceStringOpt2Dic must
        ' therefore run after Opt.sReplaceStrings holds its final value.
        dStrReplace = ReplaceStringOpt2Dic(Opt.sReplaceStrings)

        Opt.lReplaceAlphabet = CInt(GetSetting(sKeys, Section, "ReplaceAlphabet", CStr(0)))

        '検索対象サイト
        Opt.dSite.Clear()

        ' The key is used everywhere for this site: in the registry names Site/Time/Score + key,
        ' in dSiteOrder, in the MySelect strings and in the ILFavicon image keys. lSiteNo runs
        ' 1..59 and matches the default order.
        Opt.dSite.Add("net", New clsSite)
        ' Each site block adds a new clsSite under its key and then fills it through With on the
        ' same key. The two strings must match exactly, or Item raises.
        With Opt.dSite.Item("net")
            .sName = "歌ネット"
            .Caption = "歌ネット"
            .bArtist = True
            .bBoth = False
            ' sTime is read from "Time" plus the site key with an empty default, and lScore from
            ' "Score" plus the key with 0. These registry names change whenever a key changes.
            .sTime = GetSetting(sKeys, Section, "Timenet", "")
            ' bUse is the stored on or off choice for the site. Its default differs from site to
            ' site, and this one is on.
            .bUse = CBool(GetSetting(sKeys, Section, "Sitenet", CStr(True)))
            ' lSiteNo must be unique. It must equal this site's position in the default order
            ' list, because the order loop falls back to it for blank positions.
            .lSiteNo = 1
            .bAccessed = False
            .sURL = "http://www.uta-net.com/"
            ' [TITLE] and [ARTIST] in sSearchURL and sPost are placeholders filled per search.
            .sSearchURL = "http://www.uta-net.com/user/ichiran.html?cursession=" _
                & "&curuserid=" _
                & "&Aselect=2" _
                & "&Keyword=[TITLE]" _
                & "&Bselect=3" _
                & "&Cselect=1"

            .lScore = CInt(GetSetting(sKeys, Section, "Scorenet", CStr(0)))
            ' The capability flags from here to the end of the block are fixed in code and are
            ' never read from storage.
            .bFirstofLyrics = True
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        Opt.dSite.Add("navi", New clsSite)
        With Opt.dSite.Item("navi")
            .sName = "歌詞ナビ"
            .Caption = "歌詞ナビ"
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timenavi", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitenavi", CStr(True)))
            .lSiteNo = 2
            .bAccessed = False
            .sURL = "http://kashinavi.com/"
            .sSearchURL = "http://kashinavi.com/search.php?r=kyoku" _
                & "&search=[TITLE]" _
                & "&m=" _
                & "&start=1"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorenavi", CStr(0)))
            .bFirstofLyrics = True
            .bAPartofLyrics = True
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With


        ' The stored choice is kept in Opt.bUseNavi, while a separate run-time flag is set next
        ' for the current session.
        Opt.bUseNavi = CBool(GetSetting(sKeys, Section, "UseNavi", CStr(True)))
        Opt.bUseNaviNow = True
        Opt.bUseUtasuki = CBool(GetSetting(sKeys, Section, "UseUtasuki", CStr(False)))
        ' The run-time Utasuki flag starts as a copy of the stored one.
        Opt.bUseUtasukiNow = Opt.bUseUtasuki
        ' ID and password are read as plain text from the same Search subkey as the other search
        ' options.
        Opt.sUtasukiID = GetSetting(sKeys, Section, "UtasukiID", "")
        Opt.sUtasukiPass = GetSetting(sKeys, Section, "UtasukiPass", "")
        If Opt.bUseNaviNow = False Then Opt.dSite.Item("navi").bUse = False

        Opt.dSite.Add("yahoo", New clsSite)
        With Opt.dSite.Item("yahoo")
            .sName = "Yahoo"
            .Caption = "Yahoo!ミュージック - 歌詞"
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timeyahoo", "")
            ' bUse is fixed False and bNoUse is True, so no Siteyahoo value is read.
            .bUse = False
            .bNoUse = True
            .lSiteNo = 3
            .bAccessed = False
            .sURL = "http://music.yahoo.co.jp/lyrics/"
            ' The query carries [TITLE] alone. No artist placeholder appears in it.
            .sSearchURL = "http://search.music.yahoo.co.jp/musicsearch?cp=[TITLE]" _
                & "&n1=" _
                & "&cc=ls"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreyahoo", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = True
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With


        Opt.dSite.Add("ten", New clsSite)
        With Opt.dSite.Item("ten")
            .sName = "UtaTen"
            .Caption = "UtaTen うたてん"
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timeten", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Siteten", CStr(True)))
            .lSiteNo = 4
            .bAccessed = False
            .sURL = "http://utaten.com/"
            ' Here the search URL is a single path that ends in the [TITLE] placeholder.
            .sSearchURL = "http://utaten.com/search/=/sort=release_date%3Adesc/artist_name=/title=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreten", CStr(0)))
            .bFirstofLyrics = True
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With


        Opt.dSite.Add("map", New clsSite)
        With Opt.dSite.Item("map")
            .sName = "うたまっぷ"
            .Caption = "うたまっぷ"
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timemap", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitemap", CStr(True)))
            .lSiteNo = 5
            .bAccessed = False
            .sURL = "http://www.utamap.com/"
            .sSearchURL = "http://www.utamap.com/searchkasi.php?" _
                        & "searchname=title" _
                        & "&sortname=3" _
                        & "&pattern=3" _
                        & "&word=[TITLE]" _
                        & "&act=search"

            .lScore = CInt(GetSetting(sKeys, Section, "Scoremap", CStr(0)))
            .bFirstofLyrics = True
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With


        Opt.dSite.Add("eve", New clsSite)
        With Opt.dSite.Item("eve")
            .sName = "イベスタ"
            .Caption = "イベスタ 歌詞とる"
            .bArtist = True
            .bBoth = True
            ' In this block bUse is read before sTime. The order of assignments inside a block
            ' does not matter, because nothing reads these fields until the pass after the last
            ' site.
            .bUse = CBool(GetSetting(sKeys, Section, "Siteeve", CStr(True)))
            .sTime = GetSetting(sKeys, Section, "Timeeve", "")
            .lSiteNo = 6
            .bAccessed = False
            .sURL = "http://www.evesta.jp/lyric/"
            ' This search URL carries both [TITLE] and [ARTIST], unlike most sites, which take
            ' only the title.
            .sSearchURL = "http://www.evesta.jp/lyric/search2.php?t=[TITLE]" _
                          & "&ct=1&a=[ARTIST]&ca=1" _
                          & "&l=&cl=0&k="
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreeve", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        Opt.dSite.Add("mune", New clsSite)
        With Opt.dSite.Item("mune")
            .sName = "歌詞胸キュン"
            .Caption = "歌詞で胸キュン！"
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timemune", "")
            ' bUse is read from storage here, but bNoUse is set True at the end of the block. The
            ' pass after the last site therefore switches this site off.
            .bUse = CBool(GetSetting(sKeys, Section, "Sitemune", CStr(True)))
            .lSiteNo = 7
            .bAccessed = False
            .sURL = "http://kashi.kyun.jp/"
            .sSearchURL = "http://kashi.kyun.jp/cgi-bin/sch.cgi?m=5" _
                & "&k1=[TITLE]" _
                & "&si=2" _
                & "&k4=" _
                & "&si2=1"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoremune", CStr(0)))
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
        With Opt.dSite.Item("get")
            .sName = "歌詞GET"
            .Caption = "歌詞GET"
            .bUse = CBool(GetSetting(sKeys, Section, "Siteget", CStr(True)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timeget", "")
            .lSiteNo = 8
            .bAccessed = False
            .sURL = "http://www.kget.jp/"
            .sSearchURL = "http://www.kget.jp/search/index.php?" _
                & "s=25" _
                & "&c=0" _
                & "&r=" _
                & "&t=[TITLE]" _
                & "&v=" _
                & "&f="
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreget", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            ' bKana is set to False explicitly here, while some abroad sites further down do not
            ' set it.
            .bKana = False
        End With


        Opt.dSite.Add("saku", New clsSite)
        With Opt.dSite.Item("saku")
            .sName = "歌詞サク"
            .Caption = "歌詞サク"
            ' A stored True is written back as False, and bUse is fixed False whatever is stored.
            If CBool(GetSetting(sKeys, Section, "Sitesaku", CStr(False))) = True Then
                ' The correction is written during loading, so a stored True is replaced in the
                ' registry the first time it is found.
                SaveSetting(sKeys, Section, "Sitesaku", CStr(False))
            End If
            .bUse = False
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timesaku", "")
            .lSiteNo = 9
            .bAccessed = False
            .sURL = "http://k-saku.net/"
            .sSearchURL = "http://k-saku.net/pc/Result.php?type=freeword" _
                & "&search_from=title" _
                & "&keyword=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoresaku", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With


        Opt.dSite.Add("jtotal", New clsSite)
        With Opt.dSite.Item("jtotal")
            .sName = "J-Total"
            .Caption = "J-Total Music"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitejtotal", CStr(True)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timejtotal", "")
            .lSiteNo = 10
            .bAccessed = False
            .sURL = "http://music.j-total.net/index.html"
            .sSearchURL = "http://music.j-total.net/db/search.cgi?mode=search" _
                & "&page=1" _
                & "&sort=ac_new" _
                & "&word=[TITLE]" _
                & "&method=and"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorejtotal", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With


        Opt.dSite.Add("goo", New clsSite)
        With Opt.dSite.Item("goo")
            .sName = "goo音楽"
            .Caption = "goo音楽"
            ' bUse is fixed False without reading a Site value, so no stored choice has any effect
            ' for this site.
            .bUse = False
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timegoo", "")
            .lSiteNo = 11
            .bAccessed = False
            .sURL = "http://music.goo.ne.jp/lyric/db.php"
            .sSearchURL = "http://music.goo.ne.jp/lyric/db.php?a=&k=[TITLE]&l=&s=&c="
            .lScore = CInt(GetSetting(sKeys, Section, "Scoregoo", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = True
            .bNoUse = True
        End With


        Opt.dSite.Add("astra", New clsSite)
        With Opt.dSite.Item("astra")
            .sName = "Astraweb"
            .Caption = "Astraweb"
            ' Every site marked bAbroad True defaults to off in storage. The Japanese sites have a
            ' mix of on and off defaults.
            .bUse = CBool(GetSetting(sKeys, Section, "Siteastra", CStr(False)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timeastra", "")
            .lSiteNo = 12
            .bAccessed = False
            .sURL = "http://lyrics.astraweb.com/"
            .sSearchURL = "http://search.lyrics.astraweb.com/?word=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreastra", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            ' bAbroad decides which favourites submenu the site joins when the menu is built
            ' further down.
            .bAbroad = True
            .bKana = False
        End With

        Opt.dSite.Add("sing365", New clsSite)
        With Opt.dSite.Item("sing365")
            .sName = "sing365"
            .Caption = "sing365"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitesing365", CStr(False)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timesing365", "")
            .lSiteNo = 13
            .bAccessed = False
            .sURL = "http://www.sing365.com/"
            .sSearchURL = "http://seek.sing365.com/cgi-bin/s.cgi?q=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoresing365", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With

        Opt.dSite.Add("usen", New clsSite)
        With Opt.dSite.Item("usen")
            .sName = "USEN"
            .Caption = "USEN"
            .bUse = CBool(GetSetting(sKeys, Section, "Siteusen", CStr(True)))
            .bNoUse = True
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timeusen", "")
            .lSiteNo = 14
            .bAccessed = False
            .sURL = "http://www.usen.com/rank/jpop.php"
            ' The search URL equals sURL and carries no placeholder.
            .sSearchURL = "http://www.usen.com/rank/jpop.php"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreusen", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With


        Opt.dSite.Add("time", New clsSite)
        With Opt.dSite.Item("time")
            .sName = "歌詞タイム"
            .Caption = "歌詞タイム"
            .bArtist = False
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timetime", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitetime", CStr(True)))
            .lSiteNo = 15
            .bAccessed = False
            .sURL = "http://www.kasi-time.com/"
            ' The title is searched through a general web search restricted to one site, with
            ' "%3A" as the percent-encoded colon in the query.
            .sSearchURL = "http://search.yahoo.co.jp/search?p=allintitle%3A[TITLE]" _
                & "+site%3Awww.kasi-time.com&aq=-1&oq=&ei=UTF-8&fr=top_ga1_sa&x=wrt"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoretime", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With


        Opt.dSite.Add("metro", New clsSite)
        With Opt.dSite.Item("metro")
            .sName = "metrolyrics"
            .Caption = "metrolyrics"
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timemetro", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitemetro", CStr(False)))
            .lSiteNo = 16
            .bAccessed = False
            .sURL = "http://www.metrolyrics.com/"
            .sSearchURL = "http://www.metrolyrics.com/search.php?search=[title]" _
                & "&category=title" _
                & "&action=Search"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoremetro", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With

        Opt.dSite.Add("lod", New clsSite)
        With Opt.dSite.Item("lod")
            .sName = "LyricsOnDemand"
            .Caption = "LyricsOnDemand"
            .bArtist = True
            .bBoth = True
            ' Sites that never set bBothOnly keep whatever value clsSite gives it.
            .bBothOnly = True
            .sTime = GetSetting(sKeys, Section, "Timelod", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitelod", CStr(False)))
            .lSiteNo = 17
            .bAccessed = False
            .sURL = "http://lyricsondemand.com/"
            ' This URL has no [TITLE] placeholder. The same holds for the other bBothOnly sites
            ' "dark", "oldie", "az", "ldown" and "wiki".
            .sSearchURL = "http://lyricsondemand.com/b/billyjoellyrics/aninnocentmanlyrics.html"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorelod", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False

        End With

        Opt.dSite.Add("ani", New clsSite)
        With Opt.dSite.Item("ani")
            .sName = "アニカシ"
            .Caption = "アニカシ"
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timeani", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Siteani", CStr(True)))
            .lSiteNo = 18
            .bAccessed = False
            .sURL = "http://www.anicashi.jp/"
            .sSearchURL = "http://www.anicashi.jp/view_song_list.php"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreani", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            ' sSearchURL has no placeholder. The title goes into sPost.
            .sPost = "txt_singer_name=&txt_song_name=[TITLE]&txt_production_name=&txt_lyric="
            .bNoUse = True
        End With

        Opt.dSite.Add("listen", New clsSite)
        With Opt.dSite.Item("listen")
            .sName = "Listen Japan"
            .Caption = "Listen Japan"
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timelisten", "")
            ' bUse is fixed False, and no Site value is read for this key.
            .bUse = False
            .lSiteNo = 19
            .bAccessed = False
            .sURL = "http://listen.jp/store/"
            .sSearchURL = "http://listen.jp/store/search.aspx?idx=artword&key=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorelisten", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
            .bNoUse = True
        End With

        Opt.dSite.Add("mania", New clsSite)
        With Opt.dSite.Item("mania")
            .sName = "LyricsMania"
            .Caption = "LyricsMania"
            .bArtist = False
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timemania", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitemania", CStr(False)))
            .lSiteNo = 20
            .bAccessed = False
            .sURL = "http://www.lyricsmania.com/"
            .sSearchURL = "http://www.lyricsmania.com/search.php?k=[TITLE]&c=title"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoremania", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With


        Opt.dSite.Add("leo", New clsSite)
        With Opt.dSite.Item("leo")
            .sName = "Leo'sLyrics"
            .Caption = "Leo's Lyrics"
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timeleo", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Siteleo", CStr(False)))
            .lSiteNo = 21
            .bAccessed = False
            .sURL = "http://www.leoslyrics.com/"
            .sSearchURL = "http://www.leoslyrics.com/search.php?search=[TITLE]" _
                & "&ssongtitle=1"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreleo", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            ' bKana is not set here, so it keeps the value clsSite gives it. The same is true for
            ' several abroad sites below.
            .bNoUse = True
        End With

        Opt.dSite.Add("dark", New clsSite)
        With Opt.dSite.Item("dark")
            .sName = "DarkLyrics"
            .Caption = "DarkLyrics"
            .bArtist = True
            .bBoth = True
            .bBothOnly = True
            .sTime = GetSetting(sKeys, Section, "Timedark", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitedark", CStr(False)))
            .lSiteNo = 22
            .bAccessed = False
            .sURL = "http://www.darklyrics.com/"
            .sSearchURL = "http://www.darklyrics.com/lyrics/amesoeurs/ruineshumaines.html"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoredark", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With


        Opt.dSite.Add("oldie", New clsSite)
        With Opt.dSite.Item("oldie")
            .sName = "OldieLyrics"
            .Caption = "OldieLyrics"
            .bArtist = True
            .bBoth = True
            .bBothOnly = True
            .sTime = GetSetting(sKeys, Section, "Timeoldie", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Siteoldie", CStr(False)))
            .lSiteNo = 23
            .bAccessed = False
            .sURL = "http://www.oldielyrics.com/"
            .sSearchURL = "http://www.oldielyrics.com/lyrics/janet_jackson/cant_b_good.html"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreoldie", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        Opt.dSite.Add("az", New clsSite)
        With Opt.dSite.Item("az")
            .sName = "A-Z Lyrics"
            .Caption = "A-Z Lyrics"
            .bArtist = True
            .bBoth = True
            .bBothOnly = True
            .sTime = GetSetting(sKeys, Section, "Timeaz", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Siteaz", CStr(False)))
            .lSiteNo = 24
            .bAccessed = False
            .sURL = "http://www.azlyrics.com/"
            .sSearchURL = "http://www.azlyrics.com/lyrics/kekepalmer/keepitmovin.html"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreaz", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With


        Opt.dSite.Add("freak", New clsSite)
        With Opt.dSite.Item("freak")
            .sName = "LyricsFreak"
            .Caption = "LyricsFreak"
            ' bArtist and bBoth are both False here, and bBothOnly is set False explicitly rather
            ' than left to clsSite.
            .bArtist = False
            .bBoth = False
            .bBothOnly = False
            .sTime = GetSetting(sKeys, Section, "Timefreak", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitefreak", CStr(False)))
            .lSiteNo = 25
            .bAccessed = False
            .sURL = "http://www.lyricsfreak.com/"
            .sSearchURL = "http://www.lyricsfreak.com/search.php?type=title&q=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorefreak", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With


        Opt.dSite.Add("lnet", New clsSite)
        With Opt.dSite.Item("lnet")
            .sName = "Lyrics.net"
            .Caption = "Lyrics.net"
            .bArtist = False
            .bBoth = False
            ' This site sets bBothOnly True while bBoth stays False, and its search URL still
            ' carries [TITLE].
            .bBothOnly = True
            .sTime = GetSetting(sKeys, Section, "Timelnet", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitelnet", CStr(False)))
            .lSiteNo = 26
            .bAccessed = False
            .sURL = "http://www.lyrics.net/"
            .sSearchURL = "http://www.lyrics.net/search.php?stage=results" _
                & "&naam=[TITLE]" _
                & "&keuze=2"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorelnet", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        Opt.dSite.Add("ldown", New clsSite)
        With Opt.dSite.Item("ldown")
            .sName = "LyricsDownload"
            .Caption = "LyricsDownload"
            .bArtist = True
            .bBoth = True
            .bBothOnly = True
            .sTime = GetSetting(sKeys, Section, "Timeldown", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Siteldown", CStr(False)))
            .lSiteNo = 27
            .bAccessed = False
            .sURL = "http://www.lyricsdownload.com/"
            .sSearchURL = "http://www.lyricsdownload.com/aerosmith-dude-looks-like-a-lady-lyrics.html"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreldown", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bNoUse = True
        End With


        Opt.dSite.Add("lmode", New clsSite)
        With Opt.dSite.Item("lmode")
            .sName = "lyricsmode"
            .Caption = "lyricsmode"
            .bArtist = False
            .bBoth = False
            .bBothOnly = False
            .sTime = GetSetting(sKeys, Section, "Timelmode", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitelmode", CStr(False)))
            .lSiteNo = 28
            .bAccessed = False
            .sURL = "http://www.lyricsmode.com/"
            .sSearchURL = "http://www.lyricsmode.com/search.php?s=[TITLE]" _
                & "&what=songs"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorelmode", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        Opt.dSite.Add("sln", New clsSite)
        With Opt.dSite.Item("sln")
            .sName = "Songs-Lyrics"
            .Caption = "Songs-Lyrics.net"
            .bArtist = False
            .bBoth = False
            .bBothOnly = False
            .sTime = GetSetting(sKeys, Section, "Timesln", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitesln", CStr(False)))
            .lSiteNo = 29
            .bAccessed = False
            .sURL = "http://www.songs-lyrics.net/"
            .sSearchURL = "http://www.songs-lyrics.net/lyrics-quicksearch.php?" _
                & "s=[TITLE]" _
                & "&s_type=song"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoresln", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        Opt.dSite.Add("card", New clsSite)
        With Opt.dSite.Item("card")
            .sName = "歌詞カード"
            .Caption = "歌詞カード.jp"
            .bArtist = False
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timecard", "")
            ' No Site value is read, and bUse is fixed False.
            .bUse = False
            .lSiteNo = 30
            .bAccessed = False
            .sURL = "http://kashi-card.com/"
            .sSearchURL = "http://kashi-card.com/search.php?keyword=[TITLE]&dt=t"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorecard", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bNoUse = True
        End With

        Opt.dSite.Add("daps", New clsSite)
        With Opt.dSite.Item("daps")
            .sName = "DAPS"
            .Caption = "DAPS Lyrics"
            .bArtist = True
            .bBoth = False
            .bBothOnly = False
            .sTime = GetSetting(sKeys, Section, "Timedaps", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitedaps", CStr(False)))
            .lSiteNo = 31
            .bAccessed = False
            .sURL = "http://www.dapslyrics.com/"
            .sSearchURL = "http://www.dapslyrics.com/display.php?idb=2&isp=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoredaps", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
        End With

        Opt.dSite.Add("lyricz", New clsSite)
        With Opt.dSite.Item("lyricz")
            .sName = "lyricz"
            .Caption = "lyricz.info"
            .bArtist = True
            .bBoth = True
            .bBothOnly = False
            .sTime = GetSetting(sKeys, Section, "Timelyricz", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitelyricz", CStr(False)))
            .lSiteNo = 32
            .bAccessed = False
            .sURL = "http://lyricz.info/"
            ' The search URL is a fixed text file with no placeholder.
            .sSearchURL = "http://txt.lyricz.info/ai/life.txt"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorelyricz", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With

        ' bUseLyricz is set here rather than read, so 1188 always clears bUse for "lyricz", on top
        ' of its bNoUse.
        Opt.bUseLyricz = False
        ' The album flag is also fixed False rather than read from storage.
        Opt.bUseLyriczAlbum = False
        Opt.bUseLyriczNow = Opt.bUseLyricz
        If Opt.bUseLyricz = False Then Opt.dSite.Item("lyricz").bUse = False

        Opt.dSite.Add("kashizo", New clsSite)
        With Opt.dSite.Item("kashizo")
            .sName = "歌詞蔵"
            .Caption = "歌詞蔵"
            ' This site's stored default is True, and it is not marked bNoUse.
            .bUse = CBool(GetSetting(sKeys, Section, "Sitekashizo", CStr(True)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timekashizo", "")
            .lSiteNo = 33
            .bAccessed = False
            .sURL = "http://www.kashizo.com/index.html"
            .sSearchURL = "http://www.kashizo.com/db/search.cgi?mode=search&page=1" _
                & "&sort=ac_new&word=[TITLE]&method=and"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorekazhizo", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With

        Opt.dSite.Add("bakka", New clsSite)
        With Opt.dSite.Item("bakka")
            .sName = "歌詞ばかっ"
            .Caption = "歌詞ばかっ"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitebakka", CStr(False)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timebakka", "")
            .lSiteNo = 34
            .bAccessed = False
            .sURL = "http://kasibaka.jp/"
            .sSearchURL = "http://www.google.com/cse?cx=YOUR_SEARCH_ENGINE_ID" _
                & "&cof=FORID:10&ie=UTF-8&q=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorebakka", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With


        Opt.dSite.Add("cherry", New clsSite)
        With Opt.dSite.Item("cherry")
            .sName = "歌空"
            .Caption = "歌空"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitecherry", CStr(False)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timecherry", "")
            .lSiteNo = 35
            .bAccessed = False
            .sURL = "http://utasora.com/"
            .sSearchURL = "http://utasora.com/songs/?search=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorecherry", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With

        Opt.dSite.Add("tv", New clsSite)
        With Opt.dSite.Item("tv")
            .sName = "Kashi.tv"
            .Caption = "Kashi.tv"
            ' bUse and bNoUse are both fixed, and no Site value is read for this key.
            .bUse = False
            .bNoUse = True
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timetv", "")
            .lSiteNo = 36
            .bAccessed = False
            .sURL = "http://kashi.tv/"
            .sSearchURL = "http://kashi.tv/searchresult.html"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoretv", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            ' The request body carries the title, while sSearchURL names a fixed result page.
            .sPost = "Lyrics_SearchTitleName=[TITLE]" _
                & "&Lyrics_SearchArtist=" _
                & "&Lyrics_SearchMedia="
        End With

        Opt.dSite.Add("jly", New clsSite)
        With Opt.dSite.Item("jly")
            .sName = "J-lyric"
            .Caption = "J-lyric"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitejly", CStr(False)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timejly", "")
            .lSiteNo = 37
            .bAccessed = False
            .sURL = "http://j-lyric.net/"
            .sSearchURL = "http://j-lyric.net/search.php?q=[TITLE]&t=on&c=1"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorejly", CStr(0)))
            .bFirstofLyrics = True
            .bAPartofLyrics = True
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With

        Opt.dSite.Add("house", New clsSite)
        With Opt.dSite.Item("house")
            .sName = "歌詞ハウス"
            .Caption = "歌詞ハウス"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitehouse", CStr(False)))
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timehouse", "")
            .lSiteNo = 38
            .bAccessed = False
            .sURL = "http://www.kashi-house.jp/"
            .sSearchURL = "http://www.kashi-house.jp/search.cgi?q=[TITLE]&title=on"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorehouse", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = True
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With

        Opt.dSite.Add("lets", New clsSite)
        With Opt.dSite.Item("lets")
            .sName = "LetsSingIt"
            .Caption = "LetsSingIt"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitelets", CStr(False)))
            .bArtist = False
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timelets", "")
            .lSiteNo = 39
            .bAccessed = False
            .sURL = "http://www.letssingit.com/"
            ' The search URL ends in a fragment, and the search itself goes in sPost.
            .sSearchURL = "http://search.letssingit.com/cgi-exe/am.cgi#p"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorelets", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
            .sPost = "a=search_quick&l=song&s=[TITLE]"
        End With


        Opt.dSite.Add("slc", New clsSite)
        With Opt.dSite.Item("slc")
            .sName = "SONG LYRICS"
            .Caption = "SONG LYRICS"
            .bUse = CBool(GetSetting(sKeys, Section, "Siteslc", CStr(False)))
            .bArtist = False
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timeslc", "")
            .lSiteNo = 40
            .bAccessed = False
            .sURL = "http://www.songlyrics.com/"
            .sSearchURL = "http://www.songlyrics.com/search.php?" _
                & "section=search" _
                & "&searchW=[TITLE]" _
                & "&searchIn3=song" _
                & "&searchWithinLyrics=" _
                & "&lyricsModeSearch=scatter"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreslc", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With


        Opt.dSite.Add("ask", New clsSite)
        With Opt.dSite.Item("ask")
            .sName = "asklyrics"
            .Caption = "asklyrics"
            .bUse = CBool(GetSetting(sKeys, Section, "Siteask", CStr(False)))
            .bArtist = False
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timeask", "")
            .lSiteNo = 41
            .bAccessed = False
            .sURL = "http://www.asklyrics.com/"
            .sSearchURL = "http://www.asklyrics.com/search.php?" _
                          & "keyword=[TITLE]&search_type=1"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreask", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With


        Opt.dSite.Add("mp3lyr", New clsSite)
        With Opt.dSite.Item("mp3lyr")
            .sName = "mp3lyrics"
            .Caption = "mp3lyrics"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitemp3lyr", CStr(False)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timemp3lyr", "")
            .lSiteNo = 42
            .bAccessed = False
            .sURL = "http://www.mp3lyrics.org/"
            .sSearchURL = "http://search.mp3lyrics.org/?artist=&song=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoremp3lyr", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With

        Opt.dSite.Add("l007", New clsSite)
        With Opt.dSite.Item("l007")
            .sName = "LYRICS007"
            .Caption = "LYRICS007"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitel007", CStr(False)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timel007", "")
            .lSiteNo = 43
            .bAccessed = False
            .sURL = "http://www.lyrics007.com/"
            .sSearchURL = "http://www.lyrics007.com/cgi-bin/s.cgi?q=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorel007", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With

        Opt.dSite.Add("lyred", New clsSite)
        With Opt.dSite.Item("lyred")
            .sName = "Lyred"
            .Caption = "Lyred"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitelyred", CStr(False)))
            .bArtist = False
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timelyred", "")
            .lSiteNo = 44
            .bAccessed = False
            .sURL = "http://www.lyred.com/search.php"
            .sSearchURL = "http://www.lyred.com/search.php?artist=&album=&song=[TITLE]&count=30"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorelyred", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
        End With


        Opt.dSite.Add("dot", New clsSite)
        With Opt.dSite.Item("dot")
            .sName = "LYRICSDOT"
            .Caption = "LYRICSDOT"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitedot", CStr(False)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timedot", "")
            .lSiteNo = 45
            .bAccessed = False
            .sURL = "http://lyricsdot.com/index.html"
            .sSearchURL = "http://lyricsdot.com/search.html?band=&album=" _
                & "&song=[TITLE]&match=perfect"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoredot", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
            .bNoUse = True
        End With

        Opt.dSite.Add("musico", New clsSite)
        With Opt.dSite.Item("musico")
            .sName = "MUSICO"
            .Caption = "MUSICO"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitemusico", CStr(True)))
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timemusico", "")
            .lSiteNo = 46
            .bAccessed = False
            ' sURL here points at a search page rather than at the site's front page.
            .sURL = "http://musico.jp/search/search_result.aspx?mode=5&key=&del=y"
            .sSearchURL = "http://musico.jp/search/lyric.aspx?key=&psize=30&view=list&gen=&lyr=&" _
                & "del=&nar=&ord=track&agr=&keyA=&agrA=&keyR=[TITLE]&agrR=&pop=&tag=&all_yn=n"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoremusico", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
            .bNoUse = True
        End With

        Opt.dSite.Add("wiki", New clsSite)
        With Opt.dSite.Item("wiki")
            .sName = "lyricwiki"
            .Caption = "lyricwiki"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitewiki", CStr(False)))
            .bArtist = True
            .bBoth = True
            .bBothOnly = True
            .sTime = GetSetting(sKeys, Section, "Timewiki", "")
            .lSiteNo = 47
            .bAccessed = False
            .sURL = "http://lyricwiki.org/Main_Page/ja"
            ' The query names one fixed song and artist, and no placeholder is present.
            .sSearchURL = "http://lyricwiki.org/api.php?song=Thunder" _
                & "&artist=Boys_Like_Girls&fmt=text"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorewiki", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = False
            .bAbroad = True
            .bKana = False
            .bNoUse = True
        End With

        Opt.dSite.Add("mobm", New clsSite)
        With Opt.dSite.Item("mobm")
            .sName = "モブメロ"
            .Caption = "モブメロ"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitemobm", CStr(False)))
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timemobm", "")
            .lSiteNo = 48
            .bAccessed = False
            .sURL = "http://mobmelo.jp/"
            .sSearchURL = "http://mobmelo.jp/kensaku.php?q=[TITLE]&cat=title"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoremobm", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = True
            .bMusicWriter = True
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With


        Opt.dSite.Add("hmiku", New clsSite)
        With Opt.dSite.Item("hmiku")
            .sName = "初音ミクWiki"
            .Caption = "初音ミクWiki"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitehmiku", CStr(False)))
            .bArtist = False
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timehmiku", "")
            .lSiteNo = 49
            .bAccessed = False
            .sURL = "http://www5.atwiki.jp/hmiku/pages/1.html"
            ' The title goes into a web search query restricted to one set of pages on a single
            ' host.
            .sSearchURL = "http://www.google.co.jp/search?q=allintitle:+[TITLE]+" _
                & "site:www5.atwiki.jp/hmiku/pages/&hl=ja&lr=&as_qdr=all&filter=0"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorehmiku", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With

        Opt.dSite.Add("anison", New clsSite)
        With Opt.dSite.Item("anison")
            .sName = "アニメソング"
            .Caption = "アニメソングの歌詞ならここにおまかせ？"
            .bUse = CBool(GetSetting(sKeys, Section, "Siteanison", CStr(False)))
            .bArtist = False
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timeanison", "")
            .lSiteNo = 50
            .bAccessed = False
            .sURL = "http://www.jtw.zaq.ne.jp/animesong/index.html"
            .sSearchURL = "http://www.google.co.jp/search?hl=ja&as_qdr=all&q=allintitle%3A" _
                & "[TITLE]+site%3Awww.jtw.zaq.ne.jp%2Fanimesong%2F&lr="
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreanison", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With

        Opt.dSite.Add("ism", New clsSite)
        With Opt.dSite.Item("ism")
            .sName = "歌詞ISM"
            .Caption = "歌詞ISM"
            .bUse = CBool(GetSetting(sKeys, Section, "Siteism", CStr(False)))
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timeism", "")
            .lSiteNo = 51
            .bAccessed = False
            .sURL = "http://search.kashi-ism.jp/"
            .sSearchURL = "http://search.kashi-ism.jp/result.php?Trc=[TITLE]&Pfm=&Alb=&Kashi=&LMK=&SMK=&x=-2&y=-2"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreism", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = True
        End With


        Opt.dSite.Add("gakki", New clsSite)
        With Opt.dSite.Item("gakki")
            .sName = "楽器.me"
            .Caption = "楽器.me"
            .bUse = CBool(GetSetting(sKeys, Section, "Sitegakki", CStr(False)))
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timegakki", "")
            .lSiteNo = 52
            .bAccessed = False
            .sURL = "http://gakufu.gakki.me/"
            .sSearchURL = "http://gakufu.gakki.me/search_music/?mode=list&sort=&word=[TITLE]&page=1"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoregakki", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            ' bNoUse is set False explicitly, so this site stays usable and is placed in the
            ' favourites menu.
            .bNoUse = False
        End With

        Opt.dSite.Add("abc", New clsSite)
        With Opt.dSite.Item("abc")
            .sName = "歌詞ABC"
            .Caption = "歌詞ABC"
            .bUse = CBool(GetSetting(sKeys, Section, "Siteabc", CStr(False)))
            .bArtist = False
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timeabc", "")
            .lSiteNo = 53
            .bAccessed = False
            .sURL = "http://www.kasiabc.com/"
            .sSearchURL = "http://www.kasiabc.com/m/lyrics-search/?search_type=2&search=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreabc", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
            .bNoUse = False
        End With

        'gyao
        Opt.dSite.Add("gyao", New clsSite)
        With Opt.dSite.Item("gyao")
            .sName = "GyaO"
            .Caption = "GyaO - 歌詞"
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timegyao", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitegyao", CStr(True)))
            .bNoUse = False
            .lSiteNo = 54
            .bAccessed = False
            .sURL = "http://lyrics.gyao.yahoo.co.jp"
            .sSearchURL = "http://lyrics.gyao.yahoo.co.jp/lyrics_search?p=[TITLE]&tg=t&sm=1"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoregyao", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With


        Opt.dSite.Add("jpl", New clsSite)
        With Opt.dSite.Item("jpl")
            .sName = "JP歌詞"
            .Caption = "JP歌詞"
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timejpl", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitejpl", CStr(True)))
            .bNoUse = False
            .lSiteNo = 55
            .bAccessed = False
            .sURL = "http://jplyrics.com/"
            .sSearchURL = "http://jplyrics.com/?s=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorejpl", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With

        Opt.dSite.Add("oo", New clsSite)
        With Opt.dSite.Item("oo")
            .sName = "Oo歌詞"
            .Caption = "Oo歌詞"
            .bArtist = True
            .bBoth = True
            .sTime = GetSetting(sKeys, Section, "Timeoo", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Siteoo", CStr(True)))
            .bNoUse = False
            .lSiteNo = 56
            .bAccessed = False
            .sURL = "http://www.littleoslo.com/lyj/home/"
            .sSearchURL = "http://www.littleoslo.com/lyj/home/?s=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreoo", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = False
        End With

        Opt.dSite.Add("petit", New clsSite)
        With Opt.dSite.Item("petit")
            .sName = "プチリリ"
            .Caption = "プチリリ"
            .bArtist = True
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timepetit", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Sitepetit", CStr(True)))
            .bNoUse = False
            .lSiteNo = 57
            .bAccessed = False
            .sURL = "http://petitlyrics.com/"
            .sSearchURL = "http://petitlyrics.com/search_lyrics/?title=[TITLE]"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorepetit", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        Opt.dSite.Add("utasuki", New clsSite)
        With Opt.dSite.Item("utasuki")
            .sName = "うたスキ"
            .Caption = "うたスキ"
            .bArtist = False
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timeutasuki", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Siteutasuki", CStr(False)))
            .bNoUse = False
            .lSiteNo = 58
            .bAccessed = False
            .sURL = "http://joysound.com/ex/utasuki/"
            .sSearchURL = "http://joysound.com/ex/search/songsearchword.htm?karaokeall=1&wiiall=1&keitaiall=0&searchType=01&searchWord=[TITLE]&searchWordType=2&searchLikeType=2"
            .lScore = CInt(GetSetting(sKeys, Section, "Scoreutasuki", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        Opt.dSite.Add("rockjp", New clsSite)
        With Opt.dSite.Item("rockjp")
            .sName = "ROCK LYRICS"
            .Caption = "ROCK LYRICS"
            .bArtist = False
            .bBoth = False
            .sTime = GetSetting(sKeys, Section, "Timerockjp", "")
            .bUse = CBool(GetSetting(sKeys, Section, "Siterockjp", CStr(True)))
            .bNoUse = False
            ' 59 is the highest lSiteNo. It must equal lSiteMax, which is set right after the
            ' loop.
            .lSiteNo = 59
            .bAccessed = False
            .sURL = "http://rocklyric.jp/"
            .sSearchURL = "http://rocklyric.jp/searchlyric.php?title=[TITLE]&x=0&y=0"
            .lScore = CInt(GetSetting(sKeys, Section, "Scorerockjp", CStr(0)))
            .bFirstofLyrics = False
            .bAPartofLyrics = False
            .bLyricsWriter = False
            .bMusicWriter = False
            .bJPOP = True
            .bAbroad = False
            .bKana = True
        End With

        'フラグ適正化
        For Each d In Opt.dSite.Keys
            ' This runs after every site is added, so bNoUse overrides any stored or default bUse.
            ' For example, "usen" reads a default of True from Siteusen but is still switched off.
            ' The loop variable reuses the String d.
            If Opt.dSite.Item(d).bNoUse = True Then Opt.dSite.Item(d).bUse = False
        Next
        ' This must equal both the number of sites added above and the highest lSiteNo (59). The
        ' order loop at 1902 and the default order list depend on that match.
        lSiteMax = 59

        '検索順初期化
        Opt.dSiteOrder.Clear()
        ' A stored SiteVer that differs from this string, or is missing, throws away the saved
        ' order and rebuilds the default one. When sites are added, removed or renumbered, change
        ' this string together with lSiteMax and the default list, so that orders saved with the
        ' old length are reset rather than read.
        Opt.sSiteVer = "5.90"
        ' Section is still "Search" here, so SiteVer, SiteNum and SiteOrderN, like every
        ' Site/Time/Score value, are stored under "Search".
        If GetSetting(sKeys, Section, "SiteVer", "") <> Opt.sSiteVer Then
            '(流れ順に修正)
            Opt.dSiteOrder.Add(1, "net") '"歌ネット"
            ' The default order lists every site key once, and position n holds the site whose
            ' lSiteNo is n. Sites marked bNoUse still occupy their position.
            Opt.dSiteOrder.Add(2, "navi") '"歌詞ナビ"
            Opt.dSiteOrder.Add(3, "yahoo") '"Yahoo!ミュージック"
            Opt.dSiteOrder.Add(4, "ten")
            Opt.dSiteOrder.Add(5, "map")
            Opt.dSiteOrder.Add(6, "eve") '"イベスタ 歌詞とる"
            Opt.dSiteOrder.Add(7, "mune") '"歌詞で胸キュン"
            Opt.dSiteOrder.Add(8, "get")
            Opt.dSiteOrder.Add(9, "saku")
            Opt.dSiteOrder.Add(10, "jtotal")
            Opt.dSiteOrder.Add(11, "goo")
            Opt.dSiteOrder.Add(12, "astra")
            Opt.dSiteOrder.Add(13, "sing365")
            Opt.dSiteOrder.Add(14, "usen")
            Opt.dSiteOrder.Add(15, "time")
            Opt.dSiteOrder.Add(16, "metro")
            Opt.dSiteOrder.Add(17, "lod")
            Opt.dSiteOrder.Add(18, "ani")
            Opt.dSiteOrder.Add(19, "listen")
            Opt.dSiteOrder.Add(20, "mania")
            Opt.dSiteOrder.Add(21, "leo")
            Opt.dSiteOrder.Add(22, "dark")
            Opt.dSiteOrder.Add(23, "oldie")
            Opt.dSiteOrder.Add(24, "az")
            Opt.dSiteOrder.Add(25, "freak")
            Opt.dSiteOrder.Add(26, "lnet")
            Opt.dSiteOrder.Add(27, "ldown")
            Opt.dSiteOrder.Add(28, "lmode")
            Opt.dSiteOrder.Add(29, "sln")
            Opt.dSiteOrder.Add(30, "card")
            Opt.dSiteOrder.Add(31, "daps")
            Opt.dSiteOrder.Add(32, "lyricz")
            Opt.dSiteOrder.Add(33, "kashizo")
            Opt.dSiteOrder.Add(34, "bakka")
            Opt.dSiteOrder.Add(35, "cherry")
            Opt.dSiteOrder.Add(36, "tv")
            Opt.dSiteOrder.Add(37, "jly")
            Opt.dSiteOrder.Add(38, "house")
            Opt.dSiteOrder.Add(39, "lets")
            Opt.dSiteOrder.Add(40, "slc")
            Opt.dSiteOrder.Add(41, "ask")
            Opt.dSiteOrder.Add(42, "mp3lyr")
            Opt.dSiteOrder.Add(43, "l007")
            Opt.dSiteOrder.Add(44, "lyred")
            Opt.dSiteOrder.Add(45, "dot")
            Opt.dSiteOrder.Add(46, "musico")
            Opt.dSiteOrder.Add(47, "wiki")
            Opt.dSiteOrder.Add(48, "mobm")
            Opt.dSiteOrder.Add(49, "hmiku")
            Opt.dSiteOrder.Add(50, "anison")
            Opt.dSiteOrder.Add(51, "ism")
            Opt.dSiteOrder.Add(52, "gakki")
            Opt.dSiteOrder.Add(53, "abc")
            Opt.dSiteOrder.Add(54, "gyao")
            Opt.dSiteOrder.Add(55, "jpl")
            Opt.dSiteOrder.Add(56, "oo")
            Opt.dSiteOrder.Add(57, "petit")
            Opt.dSiteOrder.Add(58, "utasuki")
            Opt.dSiteOrder.Add(59, "rockjp")
            ' SiteNum above zero means an earlier run saved site data, so the user is told the
            ' order was reset. On a first run the key is missing, it reads as 0, and no message
            ' appears.
            If CDbl(GetSetting(sKeys, Section, "SiteNum", CStr(0))) > 0 Then
                ' The message tells the user that the search order was reset because the supported
                ' sites changed. The new order is not written back here.
                MsgBox("対応サイトが変更になりましたので、検索順序がリセットされました", MsgBoxStyle.Information)
            End If
        Else
            ' Reads SiteOrder1..SiteOrder<lSiteMax>. A blank position falls back to the site whose
            ' lSiteNo equals that position. If no site matches, Entry stays "" and an empty key is
            ' stored for that position.
            For i = 1 To lSiteMax
                ' A stored key is used as it was stored, without a lookup in Opt.dSite.
                Entry = GetSetting(sKeys, Section, "SiteOrder" & CStr(i), "")
                If Entry = "" Then
                    ' Finding the site with lSiteNo = i takes a pass over all 59 sites for each
                    ' blank position.
                    For Each EntryReg In Opt.dSite.Keys
                        With Opt.dSite.Item(EntryReg)
                            If .lSiteNo = i Then
                                Entry = EntryReg
                                ' This leaves only the inner For Each. The outer loop goes on with
                                ' the next position.
                                Exit For
                            End If
                        End With
                    Next
                End If
                ' Each position receives exactly one entry. It may be "" when neither a stored key
                ' nor a matching lSiteNo was found.
                Opt.dSiteOrder.Add(i, Entry)
            Next
        End If

        ' The menu is built only while the "cfCassini" item is absent. That item is added last at
        ' 1953, so a later call adds nothing twice.
        If conFavorite.Items.ContainsKey("cfCassini") = False Then
            ' SortedDictionary orders the menu by Caption. Two usable sites with the same Caption
            ' would make ss.Add raise. Keep captions unique among sites whose bNoUse is False.
            Dim ss As New SortedDictionary(Of String, String)
            ' The first pass collects usable sites whose bAbroad is False.
            For Each Entry In Opt.dSite.Keys
                With Opt.dSite.Item(Entry)
                    If .bNoUse = False Then
                        ' SortedDictionary uses the default String comparer, which orders captions
                        ' by the current culture. The menu order follows that comparison.
                        If .bAbroad = False Then ss.Add(.Caption, Entry)
                    End If
                End With
            Next
            For Each Entry In ss.Keys
                With Opt.dSite.Item(ss.Item(Entry))
                    ' The visible text is AndAnd applied to the Caption, while the sort key stays
                    ' the raw Caption.
                    con = conFavorite2_1.Items.Add(AndAnd(.Caption))
                    ' The Tag holds the site key, a Tab, then the URL. The same key also selects
                    ' the icon in ILFavicon, so each usable site needs an image under its key.
                    con.Tag = ss.Item(Entry) & vbTab & .sURL
                    con.Image = ILFavicon.Images.Item(ss.Item(Entry))
                    ' Every favourite item, whether a site or the fixed entry, shares this one
                    ' MouseDown handler. The handler can tell the items apart only by their Tag.
                    AddHandler con.MouseDown, AddressOf tbFavoriteMenu_MouseDown
                End With
            Next
            ' The dictionary is emptied so it can be reused for abroad sites (bAbroad True), which
            ' go to conFavorite2_2 instead of conFavorite2_1.
            ss.Clear()
            ' The second pass mirrors the first, this time for usable sites whose bAbroad is True.
            For Each Entry In Opt.dSite.Keys
                With Opt.dSite.Item(Entry)
                    If .bNoUse = False Then
                        If .bAbroad = True Then ss.Add(.Caption, Entry)
                    End If
                End With
            Next
            For Each Entry In ss.Keys
                With Opt.dSite.Item(ss.Item(Entry))
                    con = conFavorite2_2.Items.Add(AndAnd(.Caption))
                    con.Tag = ss.Item(Entry) & vbTab & .sURL
                    con.Image = ILFavicon.Images.Item(ss.Item(Entry))
                    AddHandler con.MouseDown, AddressOf tbFavoriteMenu_MouseDown
                End With
            Next
            ' ss is emptied again after the second pass and is not used once the If block ends.
            ss.Clear()
            ' The separator and the fixed entry come after both site submenus, and the entry's
            ' Name marks the menu as built for the check at 1918.
            conFavorite.Items.Add(New ToolStripSeparator)
            ' The fixed entry follows the same Tag layout as the sites, using the key "cassini"
            ' for both the Tag and the icon.
            con = conFavorite.Items.Add("Cassini")
            con.Name = ("cfCassini")
            con.Tag = "cassini" & vbTab & "http://home.example/cassini.html"
            con.Image = ILFavicon.Images.Item("cassini")
            AddHandler con.MouseDown, AddressOf tbFavoriteMenu_MouseDown
        End If

        Opt.bAutoStop = CBool(GetSetting(sKeys, Section, "bAutoStop", CStr(True)))
        Opt.bAutoSave = CBool(GetSetting(sKeys, Section, "bAutoSave", CStr(True)))
        Opt.bAutoMultiSave = CBool(GetSetting(sKeys, Section, "bAutoMultiSave", CStr(False)))
        ' Both multi-save counts default to 0, alongside flags that default to off.
        Opt.iAutoMultiSave = CInt(GetSetting(sKeys, Section, "iAutoMultiSave", CStr(0)))
        Opt.bAutoMultiSaveAll = CBool(GetSetting(sKeys, Section, "bAutoMultiSaveAll", CStr(False)))
        Opt.iAutoMultiSaveAll = CInt(GetSetting(sKeys, Section, "iAutoMultiSaveAll", CStr(0)))

        ' MakeSiteSelection supplies the default when a slot is missing. Each stored selection is
        ' a list of keys each followed by "|", and keys of bNoUse sites are removed from it.
        Opt.sMySelect1 = GetSetting(sKeys, Section, "MySelect1", MakeSiteSelection())
        Opt.sMySelect2 = GetSetting(sKeys, Section, "MySelect2", MakeSiteSelection())
        Opt.sMySelect3 = GetSetting(sKeys, Section, "MySelect3", MakeSiteSelection())
        For Each Entry In Opt.dSite.Keys
            If Opt.dSite.Item(Entry).bNoUse = True Then
                ' Replace removes every occurrence of the key followed by "|" from each of the
                ' three selection strings.
                Opt.sMySelect1 = Replace(Opt.sMySelect1, Entry & "|", "")
                Opt.sMySelect2 = Replace(Opt.sMySelect2, Entry & "|", "")
                Opt.sMySelect3 = Replace(Opt.sMySelect3, Entry & "|", "")
            End If
        Next

        ' A blank name falls back to the default label, so the menu text is never empty.
        d = GetSetting(sKeys, Section, "MySelect1Name", "マイセレクト１").Trim
        If d <> "" Then
            Opt.sMySelect1Name = d
        Else
            Opt.sMySelect1Name = "マイセレクト１"
        End If
        ' A name that is exactly empty falls back to the default label.
        d = GetSetting(sKeys, Section, "MySelect2Name", "マイセレクト２")
        If d <> "" Then
            Opt.sMySelect2Name = d
        Else
            Opt.sMySelect2Name = "マイセレクト２"
        End If
        d = GetSetting(sKeys, Section, "MySelect3Name", "マイセレクト３")
        If d <> "" Then
            Opt.sMySelect3Name = d
        Else
            Opt.sMySelect3Name = "マイセレクト３"
        End If
        ' The three menu items show the names settled just above.
        mnSelectMySelectSites1.Text = Opt.sMySelect1Name
        mnSelectMySelectSites2.Text = Opt.sMySelect2Name
        mnSelectMySelectSites3.Text = Opt.sMySelect3Name

        ' This is assigned without CBool. The stored string converts implicitly to Boolean.
        Opt.bFirstSearchLastSite = GetSetting(sKeys, Section, "bFirstSearchLastSite", CStr(True))
        Opt.bTaskTrayinAllAutoMode = CBool(GetSetting(sKeys, Section, "bTaskTrayinAllAutoMode", CStr(False)))
        Opt.bTaskTrayinSearchEnd = CBool(GetSetting(sKeys, Section, "bTaskTrayinSearchEnd", CStr(False)))
        ' Point sorting defaults to on and score sorting to off, which already satisfies the
        ' exclusivity rule that follows.
        Opt.bAutoSortbyPoint = CBool(GetSetting(sKeys, Section, "bAutoSortByPoint", CStr(True)))
        Opt.bAutoSortbyScore = CBool(GetSetting(sKeys, Section, "bAutoSortByScore", CStr(False)))
        ' Sorting by point and sorting by score are exclusive, and point wins.
        If Opt.bAutoSortbyPoint And Opt.bAutoSortbyScore Then Opt.bAutoSortbyScore = False

        ' Like bFirstSearchLastSite, this flag is assigned from the stored text without CBool.
        Opt.bDoubleEngine = GetSetting(sKeys, Section, "bDoubleEngine", CStr(True))
        Opt.bSelectNewSearchResult = CBool(GetSetting(sKeys, Section, "bSelectNewSearchResult", CStr(True)))

        'Save
        Section = "Save"
        ' Section changes to "Save", and the lyrics-folder settings below are stored there.
        Opt.bLyricsFolderSame = CBool(GetSetting(sKeys, Section, "bLyricsFolderSame", CStr(True)))
        Opt.sLyricsFolder = GetSetting(sKeys, Section, "sLyricsFolder", "")
        ' A missing or nonexistent lyrics folder forces saving beside the media file.
        If Opt.sLyricsFolder = "" Then
            Opt.bLyricsFolderSame = True
        ElseIf My.Computer.FileSystem.DirectoryExists(Opt.sLyricsFolder) = False Then
            ' Only the same-folder flag changes. The stored folder text stays in
            ' Opt.sLyricsFolder.
            Opt.bLyricsFolderSame = True
        End If
        Opt.bSameTimeStamp = CBool(GetSetting(sKeys, Section, "bSameTimeStamp", CStr(True)))
        Opt.bLyricsFolderPlusPath = CBool(GetSetting(sKeys, Section, "bLyricsFolderPlusPath", CStr(False)))
        ' The default subfolder and file-name patterns use %artist% and %title% tokens.
        Opt.sLyricsFolderPlusPath = GetSetting(sKeys, Section, "sLyricsFolderPlusPath", "%artist%")
        Opt.lLyricsFileName = CInt(GetSetting(sKeys, Section, "lLyricsFileName", CStr(0)))
        Opt.sLyricsFileNameFormat = GetSetting(sKeys, Section, "sLyricsFileNameFormat", "%artist% - %title%")

        ' These override the values read under "File" at 275-276.
        Opt.bSubFolder = CBool(GetSetting(sKeys, Section, "SubFolder", CStr(False)))
        Opt.b1SubFolder = CBool(GetSetting(sKeys, Section, "SubFolder1", CStr(True)))

        ' The registry name is "bSaveDialog", while the field is Opt.bSaveA.
        Opt.bSaveA = CBool(GetSetting(sKeys, Section, "bSaveDialog", CStr(False)))
        ' The save icon reflects the dialog mode. The 24 or 32 resource follows bToolBarMiniIcon.
        If Opt.bSaveA = True Then
            If Opt.bToolBarMiniIcon = True Then
                tbSave.Image = My.Resources.tb_SaveA24
            Else
                tbSave.Image = My.Resources.tb_SaveA32
            End If
        Else
            If Opt.bToolBarMiniIcon = True Then
                tbSave.Image = My.Resources.tb_Save24
            Else
                tbSave.Image = My.Resources.tb_Save32
            End If
        End If

        '拡張子
        Opt.sTxtExt = GetSetting(sKeys, Section, "TxtExt", "txt")
        ' The readable-extension list is rebuilt from nothing on every call.
        Opt.dLyricsExt.Clear()

        '読込用歌詞ファイル拡張子(全）
        s = GetSetting(sKeys, Section, "ReadExt", "txt")
        ' An empty ReadExt falls back to the save extension.
        If s = "" Then s = Opt.sTxtExt
        ' Split of a string with no "|" gives one element, so the default "txt" yields a single
        ' extension.
        arrExt = Split(s, "|")
        For Each s In arrExt
            ' Dots are removed, spaces trimmed and letters lowered. For example ".TXT| lrc" gives
            ' "txt" and "lrc"; a repeated one is taken once.
            s = LCase(Trim(Replace(s, ".", "")))
            ' AndAlso skips ContainsKey for an empty piece. Each key maps to 0, and only the keys
            ' are used.
            If s > "" AndAlso Not Opt.dLyricsExt.ContainsKey(s) Then Opt.dLyricsExt.Add(s, 0)
        Next
        '保険
        If Opt.dLyricsExt.Count = 0 Then Opt.dLyricsExt.Add(Opt.sTxtExt, 0)
        ' This ensures the save extension can always be read back. sTxtExt is compared as stored,
        ' without the cleanup applied at 2052.
        If Opt.dLyricsExt.ContainsKey(Opt.sTxtExt) = False Then Opt.dLyricsExt.Add(Opt.sTxtExt, 0)

        Opt.lSaveCharType = CInt(GetSetting(sKeys, Section, "SaveCharType", CStr(0)))

        'Connect
        Section = "Connect"
        ' Section changes to "Connect" for the player-link flags.
        Opt.bNoSearchAtConnectMode = CBool(GetSetting(sKeys, Section, "bNoSearchAtConnectMode", CStr(False)))

        Opt.dbConnect.Clear()
        ' Each link flag is stored under a short name, which is also its dictionary key.
        Opt.dbConnect.Add("wmp", CBool(GetSetting(sKeys, Section, "wmp", CStr(False))))
        Opt.dbConnect.Add("amp", CBool(GetSetting(sKeys, Section, "amp", CStr(False))))
        Opt.dbConnect.Add("itn", CBool(GetSetting(sKeys, Section, "itn", CStr(False))))
        ' This check runs right after "itn" is added. If it is enabled but Opt.bInstalledItunes is
        ' False, the user is told and the link is turned off.
        If Opt.bInstalledItunes = False And Opt.dbConnect.Item("itn") Then
            MsgBox("iTunesが見つからないので、" & Chr(13) & Chr(10) & "iTunes連携機能をオフにします", MsgBoxStyle.Information)
            ' Only the in-memory flag is turned off. The stored value stays True, so the message
            ' appears again on the next load while the check still fails.
            Opt.dbConnect.Item("itn") = False
        End If

        Opt.dbConnect.Add("kbm", CBool(GetSetting(sKeys, Section, "kbm", CStr(False))))
        Opt.dbConnect.Add("ftl", CBool(GetSetting(sKeys, Section, "ftl", CStr(False))))
        Opt.dbConnect.Add("jet", CBool(GetSetting(sKeys, Section, "jet", CStr(False))))
        Opt.dbConnect.Add("llt", CBool(GetSetting(sKeys, Section, "llt", CStr(False))))
        Opt.dbConnect.Add("fhy", CBool(GetSetting(sKeys, Section, "fhy", CStr(False))))
        Opt.dbConnect.Add("mm", CBool(GetSetting(sKeys, Section, "mm", CStr(False))))
        ' This is the same check for "mm" against Opt.bInstalledMM.
        If Opt.bInstalledMM = False And Opt.dbConnect.Item("mm") Then
            MsgBox("MediaMonkeyが見つからないので、" & Chr(13) & Chr(10) & "MediaMonkey連携機能をオフにします", MsgBoxStyle.Information)
            Opt.dbConnect.Item("mm") = False
        End If
        Opt.bConnectMethodAllAuto = CBool(GetSetting(sKeys, Section, "bConnectMethodAllAuto", CStr(True)))
        Opt.bTaskTray = CBool(GetSetting(sKeys, Section, "bTaskTray", CStr(False)))

        Opt.bExpandLyricsWindow = CBool(GetSetting(sKeys, Section, "bExpandLyricsWindow", CStr(False)))
        Opt.bShrinkLyricsWindow = CBool(GetSetting(sKeys, Section, "bShrinkLyricsWindow", CStr(False)))
        Opt.bUseTransparent = CBool(GetSetting(sKeys, Section, "bUseTransparent", CStr(False)))
        ' "#010101" becomes "FF010101", which reads as -16711423 through the same two's-complement
        ' parse as at 135.
        d = GetColorCode(GetSetting(sKeys, Section, "TransparencyKey", "#010101"), "FF010101")
        Opt.iTransparencyKey = Convert.ToInt32(d, 16)

        Opt.bToWindowOnUndecieded = CBool(GetSetting(sKeys, Section, "bToWindowOnUndecieded", CStr(False)))
        Opt.bToWindowOnNotfound = CBool(GetSetting(sKeys, Section, "bToWindowOnNotfound", CStr(False)))
        Opt.bToWindowOnConnectEnd = CBool(GetSetting(sKeys, Section, "bToWindowOnConnectEnd", CStr(False)))

        Opt.bAutoScroll = CBool(GetSetting(sKeys, Section, "bAutoScroll", CStr(True)))
        Opt.lAutoScrollPitch = CInt(GetSetting(sKeys, Section, "lAutoScrollPitch", CStr(1)))
        ' A zero value is replaced by its default (1, 500, 50). Negative values pass through
        ' unchanged.
        If Opt.lAutoScrollPitch = 0 Then Opt.lAutoScrollPitch = 1
        Opt.lConnectTimeNormal = CInt(GetSetting(sKeys, Section, "lConnectTimeNormal", CStr(500)))
        If Opt.lConnectTimeNormal = 0 Then Opt.lConnectTimeNormal = 500
        Opt.lConnectTimeTimeTag = CInt(GetSetting(sKeys, Section, "lConnectTimeTimeTag", CStr(50)))
        If Opt.lConnectTimeTimeTag = 0 Then Opt.lConnectTimeTimeTag = 50

        ' The player paths are read as text with empty defaults, and no file check is made here.
        Opt.sFittlePath = GetSetting(sKeys, Section, "FittlePath", "")
        Opt.sLilithPath = GetSetting(sKeys, Section, "LilithPath", "")
        Opt.suLilithPath = GetSetting(sKeys, Section, "uLilithPath", "")
        Opt.sAIMP2Path = GetSetting(sKeys, Section, "AIMP2Path", "")
        Opt.sXMPlayPath = GetSetting(sKeys, Section, "XMPlayPath", "")
        Opt.sH2k6Path = GetSetting(sKeys, Section, "H2k6Path", "")

        'Info
        Section = "Info"
        ' The mp3infp and MediaInfo readers default to on, and Shell32 to off.
        Opt.bReadInfomp3infp = CBool(GetSetting(sKeys, Section, "bReadInfoBymp3infp", CStr(True)))
        Opt.bReadInfoShell32 = CBool(GetSetting(sKeys, Section, "bReadInfoByShell32", CStr(False)))
        Opt.bReadInfoMediaInfo = CBool(GetSetting(sKeys, Section, "bReadInfoByMediaInfo", CStr(True)))
        ' At least one info reader stays on. If all three are off, MediaInfo is enabled.
        If Opt.bReadInfoMediaInfo = False And Opt.bReadInfomp3infp = False And Opt.bReadInfoShell32 = False Then
            Opt.bReadInfoMediaInfo = True
        End If
        Opt.dReadInfo.Clear()
        ' The reader priority is stored by name in positions 1..3.
        Opt.dReadInfo.Add(1, GetSetting(sKeys, Section, "ReadInfo1", "mp3infp"))
        ' The priority list is independent of the on and off flags above, so a reader can be
        ' listed while switched off.
        Opt.dReadInfo.Add(2, GetSetting(sKeys, Section, "ReadInfo2", "Shell32"))
        Opt.dReadInfo.Add(3, GetSetting(sKeys, Section, "ReadInfo3", "MediaInfo"))

        Opt.bHanZen = CBool(GetSetting(sKeys, Section, "bHanZen", CStr(True)))
        Opt.bIgnoreApe = CBool(GetSetting(sKeys, Section, "bIgnoreApe", CStr(False)))

        ' The NDC flags are plain Booleans, each with its own default, and no rule links one to
        ' another.
        Opt.bNDCNTamp = CBool(GetSetting(sKeys, Section, "bNDCNTamp", CStr(False)))
        Opt.bNDCNTitunes = CBool(GetSetting(sKeys, Section, "bNDCNTitunes", CStr(True)))
        Opt.bNDCNTwmp = CBool(GetSetting(sKeys, Section, "bNDCNTwmp", CStr(True)))
        Opt.bNDCPLamp = CBool(GetSetting(sKeys, Section, "bNDCPLamp", CStr(False)))
        Opt.bNDCPLitunes = CBool(GetSetting(sKeys, Section, "bNDCPLitunes", CStr(True)))
        Opt.bNDCPLwmp = CBool(GetSetting(sKeys, Section, "bNDCPLwmp", CStr(True)))
        Opt.bNDPLFkbm = CBool(GetSetting(sKeys, Section, "bNDPLFkbm", CStr(True)))
        Opt.bNDPLFm3u = CBool(GetSetting(sKeys, Section, "bNDPLFm3u", CStr(False)))
        Opt.bNDPLFxml = CBool(GetSetting(sKeys, Section, "bNDPLFxml", CStr(True)))

        Opt.bNDCNTikara = CBool(GetSetting(sKeys, Section, "bNDCNTikara", CStr(True)))
        Opt.bNDCNTfb2k = CBool(GetSetting(sKeys, Section, "bNDCNTfb2k", CStr(False)))
        Opt.bNDCNTFittle = CBool(GetSetting(sKeys, Section, "bNDCNTFittle", CStr(False)))
        Opt.bNDCNTlilith = CBool(GetSetting(sKeys, Section, "bNDCNTlilith", CStr(False)))
        Opt.bNDCNTfhy = CBool(GetSetting(sKeys, Section, "bNDCNTfhy", CStr(False)))
        Opt.bNDCNTQCD = CBool(GetSetting(sKeys, Section, "bNDCNTQCD", CStr(True)))
        Opt.bNDCNTMM = CBool(GetSetting(sKeys, Section, "bNDCNTMM", CStr(True)))
        Opt.bm3uArtistTitle = CBool(GetSetting(sKeys, Section, "bm3uArtistTitle", CStr(True)))

        Opt.bfb2kAutoCheck = CBool(GetSetting(sKeys, Section, "bfb2kAutoCheck", CStr(True)))
        ' The default window class name is kept as text, exactly as written.
        Opt.sfb2kClassName = GetSetting(sKeys, Section, "sfb2kClassName", "{E7076D1C-A7BF-4f39-B771-BCBE88F2A2A8}")

        'Shoutcast
        Section = "Connect"
        ' The SHOUTcast default comes from two Info flags read at 2128 and 2139, so those must
        ' stay above. Section goes back to "Connect", so these keys live there.
        u = Opt.bNDCNTamp Or Opt.bNDCNTfb2k
        ' The default passed to GetSetting is u as text, "True" or "False", so an unset key
        ' follows those two Info flags.
        Opt.bSHOUTcast = CBool(GetSetting(sKeys, Section, "bSHOUTcast", CStr(u)))
        Opt.sSHOUTsites = GetSetting(sKeys, Section, "sSHOUTsites", "kana")
        Opt.bSHOUTkana = CBool(GetSetting(sKeys, Section, "bSHOUTkana", CStr(True)))
        Opt.bSHOUTInverseFamilyName = CBool(GetSetting(sKeys, Section, "bSHOUTInverseFamilyName", CStr(True)))
        Opt.bSHOUTget = CBool(GetSetting(sKeys, Section, "bSHOUTget", CStr(True)))
        ' Scroll speed defaults to 2 and is not range-checked.
        Opt.lSHOUTscrollspeed = CInt(GetSetting(sKeys, Section, "lSHOUTscrollspeed", CStr(2)))

        Section = "TagEditor"
        ' Only one TagEditor setting is read here, and it defaults to True.
        Opt.bTimeTagReadNormal = CBool(GetSetting(sKeys, Section, "ReadNormal", CStr(True)))

        ' This runs only on the registry path, after all general options are loaded and before
        ' album-art settings, which it therefore does not see.
        If Opt.bCompliance = True Then ComplianceSetting()

        'アートワーク
        Section = "AlbumArt"
        ' The selected album-art slot defaults to 1, out of 5 slots.
        Opt.lAlbumArtIndex = CInt(GetSetting(sKeys, Section, "SettingIndex", CStr(1)))
        Opt.lAlbumArtMax = CInt(GetSetting(sKeys, Section, "SettingMax", CStr(5)))
        Opt.AlbumArt.Clear()
        ' There is one option object per slot, 1..SettingMax. Every key carries the slot number,
        ' for example "ImagePath3". SettingMax of 0 or less leaves AlbumArt empty.
        For i = 1 To Opt.lAlbumArtMax
            ' Slots are keyed by their number, and each one gets its own clsAlbumArtOption.
            Opt.AlbumArt.Add(i, New clsAlbumArtOption)
            With Opt.AlbumArt.Item(i)
                ' A missing name becomes the default label followed by the slot number.
                .sName = GetSetting(sKeys, Section, "SettingName" & i.ToString(), "設定" & i.ToString())
                .sImagePath = GetSetting(sKeys, Section, "ImagePath" & i.ToString(), "%folder%\cover")
                .bAmazonCoJp = CBool(GetSetting(sKeys, Section, "AmazonCoJp" & i.ToString(), CStr(True)))
                .bAmazonCom = CBool(GetSetting(sKeys, Section, "AmazonCom" & i.ToString(), CStr(True)))
                .bAutoStart = CBool(GetSetting(sKeys, Section, "AutoStart" & i.ToString(), CStr(False)))
                .bResearchSimpleCut = CBool(GetSetting(sKeys, Section, "ResearchSimpleCut" & i.ToString(), _
                                                       CStr(True)))
                .bAutoSave = CBool(GetSetting(sKeys, Section, "AutoSave" & i.ToString(), CStr(False)))
                .bOnlyCD = CBool(GetSetting(sKeys, Section, "OnlyCD" & i.ToString(), CStr(True)))
                ' Image extensions form one "/"-separated string, unlike the "|"-separated
                ' readable lyrics extensions.
                .sExt = GetSetting(sKeys, Section, "Ext" & i.ToString(), "jpg/png/gif/bmp")

                .bSkipAtExistImageOnAllAutoSearch = CBool(GetSetting(sKeys, Section, _
                                                                     "SkipAtExistImageOnAllAutoSearch" & _
                                                                     i.ToString(), CStr(True)))
                .bNoConfirmAtAutoSave = CBool(GetSetting(sKeys, Section, "NoConfirmAtAutoSave" & i.ToString(), _
                                                         CStr(False)))
                .bNoConfirmOverWrite = CBool(GetSetting(sKeys, Section, "NoConfirmOverWrite" & i.ToString(), _
                                                        CStr(False)))
                ' This MaxHit belongs to the slot and is separate from the search MaxHit read
                ' under "Search".
                .lMaxHit = CInt(GetSetting(sKeys, Section, "MaxHit" & i.ToString(), CStr(10)))
                ' Only 10, 50 or 100 are kept. Any other stored count, such as 20, becomes 10.
                If .lMaxHit <> 10 And .lMaxHit <> 50 And .lMaxHit <> 100 Then .lMaxHit = 10

                .bDoubleClickExpand = CBool(GetSetting(sKeys, Section, "DoubleClickExpand" & i.ToString(), _
                                                       CStr(True)))
                .bSameTimeStamp = CBool(GetSetting(sKeys, Section, "SameTimeStamp" & i.ToString(), CStr(False)))

                .bGoogle = CBool(GetSetting(sKeys, Section, "Google" & i.ToString(), CStr(False)))
                .bTower = CBool(GetSetting(sKeys, Section, "Tower" & i.ToString(), CStr(False)))
                .bHMV = CBool(GetSetting(sKeys, Section, "HMV" & i.ToString(), CStr(False)))
                .bAAOrg = CBool(GetSetting(sKeys, Section, "AAOrg" & i.ToString(), CStr(True)))

                ' NextMode is an integer per slot, with a default of 0.
                .iNextMode = CInt(GetSetting(sKeys, Section, "NextMode" & i.ToString(), CStr(0)))

                .bSaveFormatChange = _
                    CBool(GetSetting(sKeys, Section, "SaveFormatChange" & i.ToString(), CStr(False)))
                .iSaveFormatQuality = _
                    CInt(GetSetting(sKeys, Section, "SaveFormatQuality" & i.ToString(), CStr(80)))
                ' Quality outside 0..100 falls back to 80. It is then floored to a multiple of 5
                ' by integer division, so 87 becomes 85 and 4 becomes 0.
                If .iSaveFormatQuality < 0 Or .iSaveFormatQuality > 100 Then .iSaveFormatQuality = 80
                ' Integer division truncates, so every value from 0 to 100 is floored to a
                ' multiple of 5, and 100 stays 100.
                .iSaveFormatQuality = (.iSaveFormatQuality \ 5) * 5
                .iSaveFormatSize = _
                    CInt(GetSetting(sKeys, Section, "SaveFormatSize" & i.ToString(), CStr(500)))
                ' The size is kept at 1 or more. Zero or a negative value becomes 1.
                If .iSaveFormatSize < 1 Then .iSaveFormatSize = 1
                .bSaveFormatExpand = _
                    CBool(GetSetting(sKeys, Section, "SaveFormatExpand" & i.ToString(), CStr(False)))
                .bSaveFormatShrink = _
                    CBool(GetSetting(sKeys, Section, "SaveFormatShrink" & i.ToString(), CStr(True)))

                ' The release-date timestamp flag and its four target flags are read independently
                ' of one another.
                .bTimeStampToReleaseDate = _
                    CBool(GetSetting(sKeys, Section, "TimeStampToReleaseDate" & i.ToString(), CStr(False)))
                .bTSTRDAlbumArt = _
                    CBool(GetSetting(sKeys, Section, "TSTRDAlbumArt" & i.ToString(), CStr(False)))
                .bTSTRDSong = _
                    CBool(GetSetting(sKeys, Section, "TSTRDSong" & i.ToString(), CStr(False)))
                .bTSTRDLyrics = _
                    CBool(GetSetting(sKeys, Section, "TSTRDLyrics" & i.ToString(), CStr(False)))
                .bTSTRDFolder = _
                    CBool(GetSetting(sKeys, Section, "TSTRDFolder" & i.ToString(), CStr(False)))

                .biTunes = _
                    CBool(GetSetting(sKeys, Section, "iTunes" & i.ToString(), CStr(False)))
                .bMediaMonkey = _
                    CBool(GetSetting(sKeys, Section, "MediaMonkey" & i.ToString(), CStr(False)))

            End With
        Next

        ' -1 means no album art window geometry or splitter position was saved.
        Opt.lAlbumArtLeft = CInt(GetSetting(sKeys, Section, "Left", CStr(-1)))
        Opt.lAlbumArtTop = CInt(GetSetting(sKeys, Section, "Top", CStr(-1)))
        Opt.lAlbumArtWidth = CInt(GetSetting(sKeys, Section, "Width", CStr(-1)))
        Opt.lAlbumArtHeight = CInt(GetSetting(sKeys, Section, "Height", CStr(-1)))
        Opt.lAlbumArtSC1 = CInt(GetSetting(sKeys, Section, "SC1", CStr(-1)))
        Opt.lAlbumArtSC2 = CInt(GetSetting(sKeys, Section, "SC2", CStr(-1)))
        Opt.lAlbumArtSC3 = CInt(GetSetting(sKeys, Section, "SC3", CStr(-1)))
        ' WindowState defaults to 0 and SortColumn to 3.
        Opt.lAlbumArtWindowState = CInt(GetSetting(sKeys, Section, "WindowState", CStr(0)))
        Opt.lAlbumArtSortColumn = CInt(GetSetting(sKeys, Section, "SortColumn", CStr(3)))

        ' The doubled quotes produce single ones, so the default command line is "%artist%"
        ' "%album%" "%imagefilepath%.jpg".
        Opt.sAlbumArtOuterExePath = GetSetting(sKeys, Section, "OuterExePath", "AlbumArt.exe")
        Opt.sAlbumArtOuterExeCommandLine = GetSetting(sKeys, Section, _
                        "OuterExeCommandLine", """%artist%"" ""%album%"" ""%imagefilepath%.jpg""")
        Opt.bAlbumArtOuterExeSync = CBool(GetSetting(sKeys, Section, "OuterExeSync", CStr(False)))

        ' Omnibus reading defaults to on.
        Opt.bAlbumArtOmnibusReadByWMP = CBool(GetSetting(sKeys, Section, "OmnibusReadByWMP", CStr(True)))

        ' The three artist modes are read first and are resolved together just below.
        Opt.bAlbumArtFirstArtist = CBool(GetSetting(sKeys, Section, "FirstArtist", CStr(False)))
        Opt.bAlbumArtFixedArtist = CBool(GetSetting(sKeys, Section, "FixedArtist", CStr(False)))
        Opt.bAlbumArtPrefixArtist = CBool(GetSetting(sKeys, Section, "PrefixArtist", CStr(True)))
        ' The three artist modes are exclusive. First wins over Fixed, and Fixed wins over Prefix.
        ' When neither First nor Fixed is set, Prefix is forced True even if it was stored False.
        If Opt.bAlbumArtFirstArtist = True Then
            Opt.bAlbumArtFixedArtist = False
            Opt.bAlbumArtPrefixArtist = False
        ElseIf Opt.bAlbumArtFixedArtist = True Then
            Opt.bAlbumArtFirstArtist = False
            Opt.bAlbumArtPrefixArtist = False
        Else
            Opt.bAlbumArtFirstArtist = False
            Opt.bAlbumArtFixedArtist = False
            Opt.bAlbumArtPrefixArtist = True
        End If

        ' The fixed artist text is read whichever artist mode ends up chosen.
        Opt.sAlbumArtFixedArtistString = GetSetting(sKeys, Section, "FixedArtistString", "オムニバス")
        ' This is assigned without CBool. The stored string converts implicitly.
        Opt.bAlbumArtNoSearchByFixedArtistString = GetSetting(sKeys, Section, "NoSearchByFixedArtistString", _
                                                              CStr(True))

        Opt.bAlbumArtTitleForNoAlbum = CBool(GetSetting(sKeys, Section, _
                                                        "TitleForNoAlbum", CStr(False)))

        ' The copy list is a "|"-separated list of field names, in the order they are shown.
        Opt.sAlbumArtInfoCopy = GetSetting(sKeys, Section, "InfoCopy", _
                                           "Title|Artist|ImageSize|Binding|Format|NumberOfDiscs|ReleaseDate|RunningTime|Price|Label|EAN|ASIN")
        Opt.bAlbumArtInfoCopyIncludeName = _
            CBool(GetSetting(sKeys, Section, "InfoCopyIncludeName", CStr(True)))
        Opt.bAlbumArtInfoCopyIncludeNoInfo = _
            CBool(GetSetting(sKeys, Section, "InfoCopyIncludeNoInfo", CStr(False)))
        Opt.bAlbumArtInfoSave = CBool(GetSetting(sKeys, Section, "InfoSave", CStr(False)))

        'アートワークプレビュー
        Section = "AlbumArtPreview"
        ' Section changes to "AlbumArtPreview". Keys such as "Ext" and "TitleForNoAlbum" exist
        ' under both album-art sections, each with its own value.
        Opt.bAlbumArtPreview = CBool(GetSetting(sKeys, Section, "AlbumArtPreview", CStr(False)))
        Opt.lAlbumArtPreviewViewMode = CInt(GetSetting(sKeys, Section, "ViewMode", CStr(1)))
        ' A stored -1 is treated as mode 0.
        If Opt.lAlbumArtPreviewViewMode = -1 Then Opt.lAlbumArtPreviewViewMode = 0
        ' NextPicSec defaults to 30 and has no range check.
        Opt.lAlbumArtPreviewNextPicSec = CInt(GetSetting(sKeys, Section, "NextPicSec", CStr(30)))

        d = GetColorCode(GetSetting(sKeys, Section, "BackGroundColor", "#FFFFFF"), "FFFFFFFF")
        ' The default "FFFFFFFF" parses to -1, opaque white, as it does for the lyrics background.
        Opt.lAlbumArtPreviewBackGroundColor = Convert.ToInt32(d, 16)
        ' The preview box and SC4 share this background. Keep the two in step.
        picPreview.BackColor = System.Drawing.Color.FromArgb(Opt.lAlbumArtPreviewBackGroundColor)
        SC4.BackColor = System.Drawing.Color.FromArgb(Opt.lAlbumArtPreviewBackGroundColor)

        ' This follows the same pattern as the keywords: -1 gives one default path, 0 gives none,
        ' and a positive value reads PreviewPath1..N compactly numbered.
        i = CInt(GetSetting(sKeys, Section, "PreviewPathMax", CStr(-1)))
        Opt.dAlbumArtPreviewPath.Clear()
        If i = -1 Then
            ' The single default path matches the per-slot image path default.
            Opt.dAlbumArtPreviewPath.Add(1, "%folder%\cover")
        ElseIf i > 0 Then
            For j = 1 To i
                d = GetSetting(sKeys, Section, "PreviewPath" & j.ToString(), "")
                If d > "" Then Opt.dAlbumArtPreviewPath.Add(Opt.dAlbumArtPreviewPath.Count + 1, d)
            Next
        End If

        Opt.sAlbumArtPreviewExt = GetSetting(sKeys, Section, "Ext", "jpg/png/gif/bmp")

        Opt.bAlbumArtPreviewTitleForNoAlbum = CBool(GetSetting(sKeys, Section, _
                                                               "TitleForNoAlbum", CStr(False)))

        'アートワーク・プレビュー画面の初期化
        AlbumArtPreviewShowChange()

    End Sub

#End Region

End Class
