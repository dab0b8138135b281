Imports System.IO.Path
Imports System.IO.Directory
Imports System.Web.HttpUtility
Imports System.Threading
Imports NDde.Client
Imports System.Math
Imports Microsoft.Win32
Imports System.Runtime.InteropServices.Marshal
Imports iTunes = WMPLib

Imports mod_Cassini2.Declarations
Imports mod_Cassini2.Opt
Imports mod_Cassini2.InstantDialog
Imports mod_Cassini2.RunApp
Imports mod_Cassini2.Common
Imports CASClass
Imports Cassini2.CustomClass

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads every setting from the XML file sIniFile into the module-level option variables and
    ''' the form's controls. Returns False only when sIniFile does not exist. If the file
    ''' exists but cannot be deserialized, InitXML defaults are used and the method still returns
    ''' True.
    ''' </summary>
    Public Function GetSetXml(ByVal sIniFile As String) As Boolean
        ' fs and Xml are declared before the Try so that Xml stays in scope for every section
        ' after it. Whether the read succeeds or the Catch runs, Xml points at a clsXml instance
        ' before the first With block reads it.
        Dim fs As System.IO.FileStream
        Dim Xml As clsXml

        ' sFileName starts as the caller's name and is rewritten only when that name has no folder
        ' part. For example, "settings.xml" has an empty directory name, so it becomes the file of
        ' that name in Application.StartupPath. "conf\settings.xml" keeps its folder part and is
        ' resolved against the process's current directory instead.
        Dim sFileName As String = sIniFile
        If GetDirectoryName(sFileName) = "" Then sFileName = Combine(Application.StartupPath, sFileName)

        ' The existence test runs before anything is changed. A False return therefore leaves
        ' every Opt value, dictionary and control exactly as it was before the call.
        If System.IO.File.Exists(sFileName) = False Then
            Return False
        End If
        Try
            'シリアル化するオブジェクトをシリアライズするモジュールの作成
            Dim xmlfile As String

            ' xmlfile is only a second name for sFileName. The serializer and the stream both work
            ' on the path resolved above.
            xmlfile = sFileName
            'XMLファイルを開く
            Dim cls1 As New System.Xml.Serialization.XmlSerializer(GetType(clsXml))
            ' FileMode.Open requires the file to exist. The file was checked just above, but if it
            ' cannot be opened now, for example because it is locked or was removed in between,
            ' the same Catch as for a deserialize failure handles it.
            fs = New System.IO.FileStream(xmlfile, System.IO.FileMode.Open)

            'XMLファイルを読み込み
            Xml = CType(cls1.Deserialize(fs), clsXml)
            fs.Close()
        Catch ex As Exception
            ' The Catch covers both opening and parsing, so a malformed or partly written file
            ' produces a fresh clsXml. Every section below then reads whatever InitXML put into
            ' that object, and the method continues exactly as it would for a good file.
            Xml = New clsXml
            InitXML(Xml)
        End Try

        ' sDrive is a scratch string reused throughout. It holds the start folder, each hex colour
        ' code, the lyrics format, the MySelect names, the ReadExt list and each preview path.
        ' Every use assigns it before reading, so no value carries over from one section to the
        ' next.
        Dim sDrive As String
        ' The dictionary keys are the strings written here, not the property names. For example,
        ' the QCDQMP value is stored under "QCD/QMP" and kbMedia_Player under "kbMedia Player", so
        ' any lookup of a player path must use these exact strings.
        With Xml.PlayerPath
            ' Cleared first so each call rebuilds the player map from the loaded values instead of
            ' adding the same keys again.
            Opt.dPlayerPath.Clear()
            ' Dictionary.Add throws on a key that is already present. After the Clear above, the
            ' fourteen keys added in this block are all distinct, so none of these calls can throw
            ' for that reason.
            Opt.dPlayerPath.Add("WindowsMediaPlayer", .WindowsMediaPlayer)
            Opt.dPlayerPath.Add("iTunes", .iTunes)
            Opt.dPlayerPath.Add("fb2k", .fb2k)
            Opt.dPlayerPath.Add("XMPlay", .XMPlay)
            Opt.dPlayerPath.Add("Winamp", .Winamp)
            Opt.dPlayerPath.Add("QCD/QMP", .QCDQMP)
            Opt.dPlayerPath.Add("Apollo", .Apollo)
            Opt.dPlayerPath.Add("KMPlayer", .KMPlayer)
            Opt.dPlayerPath.Add("AIMP2", .AIMP2)
            Opt.dPlayerPath.Add("MediaMonkey", .MediaMonkey)
            Opt.dPlayerPath.Add("kbMedia Player", .kbMedia_Player)
            Opt.dPlayerPath.Add("Fittle", .Fittle)
            Opt.dPlayerPath.Add("JetAudio", .JetAudio)
            Opt.dPlayerPath.Add("Lilith", .Lilith)
        End With

        ' The Init section restores window bounds, the start folder, splitters, toolbar style,
        ' proxy, lyric fonts, colours and alignment, and tray behaviour. Some of its values feed
        ' later sections: the two install flags are used by the File and Connect checks, and
        ' bToolBarMiniIcon selects the save-button image.
        With Xml.Init
            ' bCompliance is only stored at this point. ComplianceSetting acts on it once, at the
            ' end of the method, after every section has written its options.
            Opt.bCompliance = .Compliance
            ' Each load runs both install checks once and caches the results in Opt. The File and
            ' Connect sections consult them to switch off features that need the missing program,
            ' so they must be set before either of those sections runs.
            Opt.bInstalledItunes = IsItunesInstalled()
            Opt.bInstalledMM = IsMMInstalled()
            ' Typed as Object so the comparisons and SetBounds below convert the values
            ' late-bound. Each clamp has its own Try, so a value that cannot be compared skips
            ' only that clamp.
            Dim gLeft As Object = .Left
            Dim gTop As Object = .Top
            Dim gWidth As Object = .Width
            Dim gHeight As Object = .Height
            ' My.Computer.Screen is the primary screen. On a multi-monitor desktop, the limits
            ' below are the primary monitor's size, not the size of the whole desktop.
            Try
                ' A saved size larger than the primary screen is cut down to it. For example, a
                ' Width of 2560 on a 1920-pixel screen becomes 1920.
                If gWidth > My.Computer.Screen.Bounds.Width Then gWidth = My.Computer.Screen.Bounds.Width
            Catch ex As Exception
            End Try
            Try
                ' The same clamp applies to the height. For example, a saved Height of 1200 on a
                ' 1080-pixel-high screen becomes 1080.
                If gHeight > My.Computer.Screen.Bounds.Height Then gHeight = My.Computer.Screen.Bounds.Height
            Catch ex As Exception
            End Try
            Try
                ' Only the top-left corner is checked. A Left below 0 or beyond the screen width
                ' becomes 0; the right edge is not checked against Left + Width.
                If (gLeft < 0) Or (gLeft > My.Computer.Screen.Bounds.Width) Then gLeft = 0
            Catch ex As Exception
            End Try
            Try
                ' Top gets the same test as Left. For example, a Top of -8 becomes 0, and so does
                ' a Top of 1500 on a 1080-pixel-high screen, while a Top of 300 is kept.
                If (gTop < 0) Or (gTop > My.Computer.Screen.Bounds.Height) Then gTop = 0
            Catch ex As Exception
            End Try
            ' SetBounds receives the clamped values, and the late-bound call converts each Object
            ' to Integer here. A value that cannot become an Integer therefore makes the whole
            ' call fail, not just that one argument.
            Try
                ' If SetBounds fails, the form keeps its designer bounds.
                SetBounds(gLeft, gTop, gWidth, gHeight)
            Catch ex As Exception
            End Try

            ' The saved folder is placed in sDrive first so that it can be checked before NowFol
            ' is touched.
            sDrive = .Folder
            ' The folder is taken only when it is non-empty and still exists. Otherwise NowFol
            ' keeps its current value.
            If sDrive > "" Then
                ' DirectoryExists returns False for a path that names a file or cannot be reached.
                ' Only a folder that is present right now replaces NowFol.
                If My.Computer.FileSystem.DirectoryExists(sDrive) Then
                    NowFol = sDrive
                End If
            End If

            ' SplitterDistance throws when the value is outside the range the panel sizes allow.
            ' The Try keeps the designer distance instead of aborting the load.
            Try
                SC1.SplitterDistance = .Spl1
            Catch ex As Exception
            End Try
            Try
                SC2.SplitterDistance = .Spl2
            Catch ex As Exception
            End Try

            Try
                SC4.SplitterDistance = .Spl4
            Catch ex As Exception
            End Try
            ' The saved ClearList flag goes straight to the toolbar checkbox. The matching option
            ' flag is then derived from the control rather than from the file, so the two cannot
            ' disagree.
            tbCheckClearList.Checked = .ClearList
            ' bAddList is always the inverse of the ClearList checkbox state just restored.
            Opt.bAddList = Not tbCheckClearList.Checked

            ' CType converts the stored value to Boolean. A numeric 0 gives False, any other
            ' number gives True, and a string has to read as "True", "False" or a number.
            Opt.bToolBarText = CType(.ToolBarText, Boolean)
            Opt.bToolBarMiniIcon = .ToolBarMiniIcon
            ' bToolBarMiniIcon must be set before the save-button image is chosen in the Save
            ' section, which reads it.
            TBText(Opt.bToolBarText, Opt.bToolBarMiniIcon)
            Opt.bTopMost = .TopMost
            ' UseProxy is taken as saved here. The address-and-port test just below can still
            ' switch it off.
            Opt.bUseProxy = .UseProxy

            Opt.sProxyAddress = .ProxyAddress
            Opt.sProxyPort = .ProxyPort
            ' The proxy is turned off whenever address or port is empty, whatever UseProxy says.
            If Opt.sProxyAddress = "" Or Opt.sProxyPort = "" Then
                Opt.bUseProxy = False
            End If

            ' Both browser settings are copied as saved. Unlike the start folder and the lyrics
            ' folder, the browser path is not checked for existence.
            Opt.sBrowserExePath = .BrowserExePath
            Opt.bUseAssociatedBrowser = .UseAssociatedBrowser

            Dim lyricFontSize As Integer = 10

            ' A size of 0, or a value that fails to convert, falls back to 10 points.
            Try
                ' Only a zero is replaced. A negative size is kept and makes the Font constructor
                ' below throw, which that Try catches. For example, LyricsFontSize = -3 leaves
                ' txtLyrics with its current font.
                lyricFontSize = .LyricsFontSize
                If lyricFontSize = 0 Then
                    lyricFontSize = 10
                End If
            Catch ex As Exception
            End Try
            ' An unknown family name does not throw here, because the Font constructor substitutes
            ' a default family. The Catch is reached through a size of zero or below, or a style
            ' that the named family does not support.
            Try
                ' If the Font cannot be created, txtLyrics keeps its current font.
                txtLyrics.Font = New Font(.LyricsFontFamily, lyricFontSize, CType(.LyricsFontStyle, FontStyle), GraphicsUnit.Point)
            Catch ex As Exception
            End Try

            ' lyricFontSize is reused here. If reading LyricsViewFontSize throws, the variable
            ' still holds the lyrics text size from above, not 20.
            Try
                lyricFontSize = .LyricsViewFontSize
                If lyricFontSize = 0 Then
                    lyricFontSize = 20
                End If
            Catch ex As Exception
            End Try
            Try
                ' The preview label uses the view size read just above, which defaults to 20. The
                ' negative-size rule that applies to txtLyrics applies here as well.
                lblLyricsTest.Font = New Font(.LyricsViewFontFamily, lyricFontSize, CType(.LyricsViewFontStyle, FontStyle), GraphicsUnit.Point)
            Catch ex As Exception
            End Try
            ' This is set from the size value even when creating the font for lblLyricsTest
            ' failed.
            Opt.lLyricsViewMaxSize = lyricFontSize
            ' LyricsWordWrap is converted to Boolean and applied directly to txtLyrics. The two
            ' view settings that follow are only stored in Opt.
            txtLyrics.WordWrap = CType(.LyricsWordWrap, Boolean)
            Opt.bLyricsViewAutoShrink = .LyricsViewAutoShrink
            Opt.bLyricsViewWordWrap = .LyricsViewAutoWordWrap

            ' Equal fore and back colours would make the text invisible, so both are reset to a
            ' readable pair. The reset is written back into Xml, so the corrected pair is what
            ' gets converted below.
            If .LyricsForeColor = .LyricsBackColor Then
                .LyricsBackColor = "#FFFFFF"
                .LyricsForeColor = "#000000"
            End If

            ' GetColorCode's fallback is an 8-digit ARGB hex string. Convert.ToInt32(..., 16)
            ' reads all 32 bits as a signed value, so "FF000000" gives -16777216 and "FFFFFFFF"
            ' gives -1. Color.FromArgb(Int32) takes these as opaque black and opaque white.
            sDrive = GetColorCode(.LyricsForeColor, "FF000000")
            Opt.lLyricsForeColor = Convert.ToInt32(sDrive, 16)

            ' The back-colour fallback is opaque white. If neither saved colour can be used, the
            ' lyrics text is therefore black on white.
            sDrive = GetColorCode(.LyricsBackColor, "FFFFFFFF")
            Opt.lLyricsBackColor = Convert.ToInt32(sDrive, 16)

            ' This reset pair is black text on white. The fallbacks passed to GetColorCode for the
            ' view are the reverse: white text (FFFFFFFF) on black (FF000000). Which pair is
            ' actually used depends on the saved strings GetColorCode receives.
            If .LyricsViewBackColor = .LyricsViewForeColor Then
                .LyricsViewBackColor = "#FFFFFF"
                .LyricsViewForeColor = "#000000"
            End If

            sDrive = GetColorCode(.LyricsViewForeColor, "FFFFFFFF")
            Opt.lLyricsViewForeColor = Convert.ToInt32(sDrive, 16)

            sDrive = GetColorCode(.LyricsViewBackColor, "FF000000")
            Opt.lLyricsViewBackColor = Convert.ToInt32(sDrive, 16)

            ' Only the preview label has its colours applied here. The lyrics text colours and the
            ' tag colours are stored in Opt and are not assigned to any control in this method.
            lblLyricsTest.ForeColor = Color.FromArgb(Opt.lLyricsViewForeColor)
            lblLyricsTest.BackColor = Color.FromArgb(Opt.lLyricsViewBackColor)

            ' For the tag colours, the reset pair is white text on a navy #000080 background,
            ' which matches the two fallbacks below.
            If .LyricsTagForeColor = .LyricsTagBackColor Then
                .LyricsTagBackColor = "#000080"
                .LyricsTagForeColor = "#FFFFFF"
            End If

            sDrive = GetColorCode(.LyricsTagForeColor, "FFFFFFFF")
            Opt.lLyricsTagForeColor = Convert.ToInt32(sDrive, 16)

            sDrive = GetColorCode(.LyricsTagBackColor, "FF000080")
            ' "FF000080" converts to -16777088. Color.FromArgb reads this as alpha 255, red 0,
            ' green 0 and blue 128.
            Opt.lLyricsTagBackColor = Convert.ToInt32(sDrive, 16)

            ' Despite the property name, the value is used as a HorizontalAlignment: 0 is Left, 1
            ' is Right and 2 is Center. For example, a saved 2 centres the lyrics text, while a
            ' saved 5 is rejected and ignored.
            Try
                ' CType to an enum does not check the value. Assigning an out-of-range alignment
                ' to TextAlign throws, so the Try keeps the designer alignment.
                txtLyrics.TextAlign = CType(.LyricsVerticalPosition, HorizontalAlignment)
            Catch ex As Exception
            End Try
            Try
                ' ContentAlignment members are single bit values: 1, 2, 4, 16, 32, 64, 256, 512
                ' and 1024. A saved 32 gives MiddleCenter. A sum such as 3 is not a defined
                ' member, so the label rejects it and keeps its current alignment.
                lblLyricsTest.TextAlign = CType(.LyricsViewVerticalPosition, ContentAlignment)
            Catch ex As Exception
            End Try
            Opt.bNotExpandWidth = .NotExpandWidth
            Opt.bEraseToolBar = .EraseToolBar
            Opt.bWinampTimePlayer = .WinampTimePlayer
            ' lOffset and lViewMode are copied without any range check.
            Opt.lOffset = .Offset
            Opt.lViewMode = .ViewMode

            ' bInitMax is only ever set to True here, never cleared.
            If .Maximize Then
                bInitMax = True
            End If

            ' The three saved maximised splitter distances are kept only in form fields. This
            ' method does not apply them to SC1, SC2 or SC4.
            lstSC1M = .Spl1Max
            lstSC2M = .Spl2Max
            lstSC4M = .Spl4Max

            Opt.bTaskTrayAlways = .TaskTrayAlways
            Opt.bTaskTrayAtMinimized = .TaskTrayAtMinimized
            ' Always-in-tray and tray-on-minimize are exclusive; always-in-tray wins.
            If Opt.bTaskTrayAlways And Opt.bTaskTrayAtMinimized Then
                Opt.bTaskTrayAtMinimized = False
            End If

            Opt.bInvisibleAtMinimized = .InvisibleAtMinimized
            ' Hiding on minimize is kept only when one of the tray modes is on.
            If Opt.bTaskTrayAtMinimized = False And Opt.bTaskTrayAlways = False Then
                Opt.bInvisibleAtMinimized = False
            End If

        End With

        ' The File section handles running a program after saving, lyric embedding, the file
        ' filter and extension list, the mkvextract path, the cue code, folder opening and
        ' double-click behaviour. Its two embedding checks rely on bInstalledItunes and
        ' bInstalledMM from the Init section.
        With Xml.File
            ' The five execute-on-save values are copied as saved. The path and the command line
            ' are not validated here.
            Opt.bExecuteOnSaved = .bExecuteOnSaved
            Opt.sExecutePathOnSaved = .sExecutePathOnSaved
            Opt.sCommandLineOnSaved = .sCommandLineOnSaved
            Opt.lTiming1OnSaved = .lTiming1OnSaved
            Opt.lTiming2OnSaved = .lTiming2OnSaved
            ' These tag flags are copied as saved. Of the embedding settings, only the route flags
            ' below are adjusted.
            Opt.bGetUSLT = .bGetUSLT
            Opt.bReadUSLTAtFirst = .bReadUSLTAtFirst
            Opt.bIncludingLyrics = .bIncludingLyrics
            Opt.bIncludeSameTimeStamp = .bIncludeSameTimeStamp
            Opt.bNoSaveAtMissingIncluding = .bNoSaveAtMissingIncluding
            Opt.bBothSave = .bBothSave
            ' The check below fires only when all three conditions hold: the program is missing,
            ' its route is selected and embedding is on. If embedding is off, a route selected for
            ' a missing program is left as saved and no message is shown.
            Opt.bIncludingByiTunes = .bIncludingByiTunes
            ' When bInstalledItunes is False and embedding via that route is selected, the user is
            ' told and the flags are cleared.
            If Opt.bInstalledItunes = False And Opt.bIncludingByiTunes = True And Opt.bIncludingLyrics = True Then
                MsgBox("iTunesが見つからないので、" & vbCrLf & "iTunesによる歌詞埋め込み機能をオフにして、" & vbCrLf & "WMP OCX 利用に切り替えます", MsgBoxStyle.Information)
                Opt.bIncludingByiTunes = False
                Opt.bIncludingByMM = False
            End If
            Opt.bIncludingByMM = .bIncludingByMM
            ' Same check for MediaMonkey, using bInstalledMM.
            If Opt.bInstalledMM = False And Opt.bIncludingByMM = True And Opt.bIncludingLyrics = True Then
                MsgBox("MediaMonkeyが見つからないので、" & vbCrLf & "MediaMonkeyによる歌詞埋め込み機能をオフにして、" & vbCrLf & "WMP OCX 利用に切り替えます", MsgBoxStyle.Information)
                Opt.bIncludingByiTunes = False
                Opt.bIncludingByMM = False
            End If
            Opt.bIncludingComposer = .bIncludingComposer
            Opt.bIncludingLyricist = .bIncludingLyricist
            Opt.bFilter = .bFilter
            Opt.bFilterReg = .bFilterReg
            ' The filter string is read before its emptiness check. bFilterReg keeps its saved
            ' value even when the filter is switched off.
            Opt.sFilter = .sFilter
            ' An empty filter string turns the filter off.
            If Opt.sFilter = "" Then Opt.bFilter = False
            Opt.bExtFilter = .bExtFilter
            ' dExtCount is the last index in dExtKeys, not a count. For example, dExtCount = 2
            ' reads dExtKeys(0), dExtKeys(1) and dExtKeys(2). -1 selects the built-in list. Any
            ' value below -1 leaves dExt empty.
            Dim lExtCount As Integer = .dExtCount
            ' The list is cleared before either branch, so a second load replaces the extension
            ' list instead of adding to it. Without this, the built-in branch would throw on its
            ' first Add during a repeated call.
            Opt.dExt.Clear()
            If lExtCount = -1 Then
                ' The built-in list has sixteen extensions, each stored with the value 1. This
                ' method reads only the keys, never those values.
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
            ElseIf lExtCount >= 0 Then
                ' Empty keys are skipped. A key that repeats one already in dExt makes Add throw,
                ' and nothing in this method catches it.
                For lC As Integer = 0 To lExtCount
                    ' dExtKeys therefore needs at least dExtCount + 1 elements, for example three
                    ' for dExtCount = 2. A shorter array fails on the first index past its end.
                    Dim lKey As String = .dExtKeys(lC)
                    If lKey <> "" Then
                        Opt.dExt.Add(lKey, 1)
                    End If
                Next lC
                ' When sOldCasVer reads below 2.519 as a decimal, "cda" is added if absent.
                If CDec(sOldCasVer) < 2.519D Then
                    ' This step runs only in the saved-list branch, because the built-in list
                    ' already contains "cda". For example, sOldCasVer "2.51" gives 2.51, which is
                    ' below 2.519, so "cda" is added. A value of "2.6" leaves the list unchanged.
                    If Opt.dExt.ContainsKey("cda") = False Then
                        Opt.dExt.Add("cda", 1)
                    End If
                End If
            End If
            Opt.sMkvextract = .Mkvextract
            ' With no saved path, the mkvmergeGUI registry value is tried. Registry.GetValue
            ' returns Nothing when the key is absent, and the > "" test treats that the same as
            ' empty.
            If Opt.sMkvextract = "" Then
                ' GetValue returns an Object, which is converted to String on assignment. The
                ' third argument, "", is what comes back when the key exists but has no
                ' installation_path value.
                Dim insPath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\mkvmergeGUI\GUI", "installation_path", "")
                If insPath > "" Then
                    ' Only when mkvextract.exe really exists under that path is it used, and only
                    ' then are mka and mkv added to the extensions if missing.
                    If System.IO.File.Exists(System.IO.Path.Combine(insPath, "mkvextract.exe")) Then
                        ' Only this branch fills sMkvextract. A saved non-empty path is kept as it
                        ' is, with no existence check.
                        Opt.sMkvextract = System.IO.Path.Combine(insPath, "mkvextract.exe")
                        ' ContainsKey guards both additions, so a list that already has these
                        ' extensions, such as the built-in one, does not make Add throw.
                        If Opt.dExt.ContainsKey("mka") = False Then
                            Opt.dExt.Add("mka", 1)
                        End If
                        If Opt.dExt.ContainsKey("mkv") = False Then
                            Opt.dExt.Add("mkv", 1)
                        End If
                    End If
                End If
            End If
            ' CueCode, OpenFolder and AllSearchOnOpenFiles are copied as saved, without range
            ' checks.
            Opt.lCueCode = .CueCode
            Opt.bOpenFolder = .OpenFolder
            Opt.bAllSearchOnOpenFiles = .AllSearchOnOpenFiles

            Opt.bSubFolder = .SubFolder
            Opt.b1SubFolder = .SubFolder1

            ' The three double-click flags are copied independently. This method does not make
            ' them mutually exclusive.
            Opt.bDblClkPlay = .bDblClkPlay
            Opt.bDblClkSearch = .bDblClkSearch
            Opt.bDblCklMediaPlayer = .bDblClkMediaPlayer

            ' The tag editor path and the playlist output setting are copied as saved, with no
            ' existence check.
            Opt.sTagEditorPath = .sTagEditorPath
            Opt.sOutputPlayList = .sOutputPlayList
        End With

        ' Search is held in a local because the site blocks below open nested With blocks on
        ' Opt.dSite(...). Inside those blocks a leading dot means the site object, so the saved
        ' Time, Site and Score arrays have to be reached through this name.
        Dim Search As clsXml.clsXSearch = Xml.Search
        With Search
            Dim lKeywordNum As Integer = .NumFutaiKeyword
            ' The list is cleared before either branch, so a repeated load replaces the keywords
            ' rather than appending to them or failing on duplicate keys.
            Opt.dFutaiKeyword.Clear()
            ' NumFutaiKeyword = -1 loads the built-in keyword list.
            If lKeywordNum = -1 Then
                Opt.dFutaiKeyword.Clear()
                ' The built-in list has eighteen entries with keys 1 to 18, in the order written.
                ' Any saved value other than -1 or a non-negative index leaves the dictionary
                ' empty.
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
            ElseIf lKeywordNum >= 0 Then
                ' Otherwise NumFutaiKeyword is the last index, so it reads FutaiKeyword(0) to
                ' FutaiKeyword(N). Empty entries are skipped, and keys are renumbered from Count +
                ' 1 so the result is always 1..n with no gaps. For example, entries "a", "", "b"
                ' become 1 = "a", 2 = "b".
                For i As Integer = 1 To lKeywordNum + 1
                    ' FutaiKeyword needs at least NumFutaiKeyword + 1 elements, because the loop
                    ' reads up to index NumFutaiKeyword.
                    Dim lKeyW As String = .FutaiKeyword(i - 1)
                    If lKeyW <> "" Then
                        Opt.dFutaiKeyword.Add(Opt.dFutaiKeyword.Count + 1, lKeyW)
                    End If
                Next i
            End If
            ' These search options are copied as saved. TimeOut, MaxPage and the Keyword values
            ' are not range-checked here, unlike MaxHit below.
            Opt.lTimeOut = .TimeOut
            Opt.bUseExcelGetPhonetic = .UseExcelGetPhonetic
            Opt.bAllowBadSpell = .AllowBadSpell
            Opt.bGetSaveOnDoubleClick = .GetSaveOnDoubleClick
            Opt.bRemoveSymbol = .RemoveSymbol
            Opt.bCutCode = .CutCode
            Opt.lKeyword = .Keyword
            Opt.lKeywordDetail1 = .KeywordDetail1
            Opt.lKeywordDetail2 = .KeywordDetail2
            Opt.lKeywordDetail3 = .KeywordDetail3
            Opt.lKeywordDetail4 = .KeywordDetail4
            Opt.bRestrictMaxPage = .RestrictMaxPage
            Opt.lMaxPage = .MaxPage
            Opt.lMaxHit = .MaxHit
            ' Zero, negative or above 999 becomes 999, so lMaxHit always ends in 1..999.
            If Opt.lMaxHit <= 0 Or Opt.lMaxHit > 999 Then
                Opt.lMaxHit = 999
            End If
            ' The F flags come in Title and Artist pairs and are copied one to one. Only the two
            ' restart flags after them are derived.
            Opt.sFutaiCharacterTitle = .FutaiCharacterTitle
            Opt.sFutaiCharacterArtist = .FutaiCharacterArtist
            Opt.bFBtnSimpleTitle = .FBtnSimpleTitle
            Opt.bFBtnSimpleArtist = .FBtnSimpleArtist
            Opt.bFPrevNoCutTitle = .FPrevNoCutTitle
            Opt.bFPrevNoCutArtist = .FPrevNoCutArtist
            Opt.bFPrevSimpleTitle = .FPrevSimpleTitle
            Opt.bFPrevSimpleArtist = .FPrevSimpleArtist
            Opt.bFAfterNoneTitle = .FAfterNoneTitle
            Opt.bFAfterNoneArtist = .FAfterNoneArtist
            Opt.bFAfterSimpleTitle = .FAfterSimpleTitle
            Opt.bFAfterSimpleArtist = .FAfterSimpleArtist
            Opt.bFAllPrevNoCutTitle = .FAllPrevNoCutTitle
            Opt.bFAllPrevNoCutArtist = .FAllPrevNoCutArtist
            Opt.bFAllPrevSimpleTitle = .FAllPrevSimpleTitle
            Opt.bFAllPrevSimpleArtist = .FAllPrevSimpleArtist
            Opt.bFAllAfterNoneTitle = .FAllAfterNoneTitle
            Opt.bFAllAfterNoneArtist = .FAllAfterNoneArtist
            Opt.bFAllAfterSimpleTitle = .FAllAfterSimpleTitle
            Opt.bFAllAfterSimpleArtist = .FAllAfterSimpleArtist
            Opt.bFAfterAllTitle = .FAfterAllTitle
            Opt.bFAfterAllArtist = .FAfterAllArtist
            Opt.bFAllAfterAllTitle = .FAllAfterAllTitle
            Opt.bFAllAfterAllArtist = .FAllAfterAllArtist
            ' A restart flag is True unless both its Title and Artist "None" flags are set.
            Opt.bFAfterRestart = Not (Opt.bFAfterNoneTitle = True And Opt.bFAfterNoneArtist = True)
            ' Example: FAllAfterNoneTitle True with FAllAfterNoneArtist False gives
            ' bFAllAfterRestart True. Only when both are True does it become False.
            Opt.bFAllAfterRestart = Not (Opt.bFAllAfterNoneTitle = True And Opt.bFAllAfterNoneArtist = True)
            Opt.bSkipAtIncludingKeyword = .SkipAtIncludingKeyword
            ' The title-top-cut values are copied as saved, including both characters. Nothing
            ' checks that the start and end characters are non-empty.
            Opt.lTitleTopCutLength = .TitleTopCutLength
            Opt.lTitleTopCutTiming = .TitleTopCutTiming
            Opt.bTitleTopCutNumeric = .TitleTopCutNumeric
            Opt.bTitleTopCutStartEnd = .TitleTopCutStartEnd
            Opt.sTitleTopCutStartChar = .TitleTopCutStartChar
            Opt.sTitleTopCutEndChar = .TitleTopCutEndChar
            Opt.bAllAutoStopSave = .AllAutoStopSave
            Opt.bReSearchLyrics = .ReSearchLyrics
            ' OverWriteAnnounce is stored as a number without a range check.
            Opt.lOverWriteAnnounce = .OverWriteAnnounce

            sDrive = .LyricsFormat
            ' One leading and one trailing double quote are removed. A lone quote becomes ""
            ' without error, because Right("", 1) is "".
            If Strings.Left(sDrive, 1) = """" Then sDrive = Strings.Right(sDrive, sDrive.Length - 1)
            ' Example: a saved format of "abc" wrapped in quotes loses both quotes and becomes
            ' abc. A format that only ends with a quote loses just that one character.
            If Strings.Right(sDrive, 1) = """" Then sDrive = Strings.Left(sDrive, sDrive.Length - 1)
            ' [crlf] becomes a real line break, so "a[crlf]b" is stored as "a", CRLF, "b".
            Opt.sLyricsFormat = Replace(sDrive, "[crlf]", vbCrLf)

            ' These replacement options are copied before the replacement dictionary is built from
            ' sReplaceStrings.
            Opt.bRepeatTreat = .RepeatTreat
            Opt.bDeleteNoInfoLine = .DeleteNoInfoLine
            Opt.bReplaceString = .ReplaceString
            Opt.sReplaceStrings = .ReplaceStrings
            ' Clear empties the existing dictionary instance before the variable is pointed at the
            ' one ReplaceStringOpt2Dic returns.
            dStrReplace.Clear()
            dStrReplace = ReplaceStringOpt2Dic(Opt.sReplaceStrings)

            ' ReplaceAlphabet is copied as a number without a range check.
            Opt.lReplaceAlphabet = .ReplaceAlphabet

            ' The site dictionary is cleared so that a second load does not meet existing keys,
            ' because every Add below throws on a key that is already present.
            Opt.dSite.Clear()
            ' Each site's lSiteNo is its 1-based position. It selects the saved Time, Site and
            ' Score slot (index lSiteNo - 1) and must match the key at the same position in the
            ' default dSiteOrder.
            Opt.dSite.Add("net", New clsSite)
            ' Inside this block the leading dot refers to the clsSite just added, which is why the
            ' saved arrays are reached through Search. Each site gets display texts, a home URL, a
            ' search URL template with a [TITLE] placeholder and a set of capability flags.
            ' bAccessed starts False for every site on every load.
            With Opt.dSite("net")
                .lSiteNo = 1
                .sName = "歌ネット"
                .Caption = "歌ネット"
                .bArtist = True
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.uta-net.com/"
                .sSearchURL = "http://www.uta-net.com/user/ichiran.html?cursession=&curuserid=&Aselect=2&Keyword=[TITLE]&Bselect=3&Cselect=1"
                .bFirstofLyrics = True
                .bAPartofLyrics = False
                .bLyricsWriter = True
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            Opt.dSite.Add("navi", New clsSite)
            With Opt.dSite("navi")
                .lSiteNo = 2
                .sName = "歌詞ナビ"
                .Caption = "歌詞ナビ"
                .bArtist = True
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://kashinavi.com/"
                .sSearchURL = "http://kashinavi.com/search.php?r=kyoku&search=[TITLE]&m=&start=1"
                .bFirstofLyrics = True
                .bAPartofLyrics = True
                .bLyricsWriter = True
                .bMusicWriter = True
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            ' bUseNavi comes from the saved settings. bUseNaviNow is set to True on every load,
            ' whatever was saved.
            Opt.bUseNavi = Search.UseNavi
            Opt.bUseNaviNow = True
            ' The current-session utasuki flag starts from the saved one. The saved ID and
            ' password are kept as plain strings in Opt.
            Opt.bUseUtasuki = .UseUtasuki
            Opt.bUseUtasukiNow = Opt.bUseUtasuki
            Opt.sUtasukiID = .UtasukiID
            Opt.sUtasukiPass = .UtasukiPass
            If Opt.bUseNaviNow = False Then
                Opt.dSite.Item("navi").bUse = False
            End If
            Opt.dSite.Add("yahoo", New clsSite)
            With Opt.dSite("yahoo")
                .lSiteNo = 3
                .sName = "Yahoo"
                .Caption = "Yahoo!ミュージック - 歌詞"
                .bArtist = True
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                ' This site starts with bUse False and bNoUse True, so its saved Site flag is
                ' ignored.
                .bUse = False
                .bNoUse = True
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://music.yahoo.co.jp/lyrics/"
                .sSearchURL = "http://search.music.yahoo.co.jp/musicsearch?cp=[TITLE]&n1=&cc=ls"
                .bFirstofLyrics = False
                .bAPartofLyrics = True
                .bLyricsWriter = True
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            Opt.dSite.Add("ten", New clsSite)
            With Opt.dSite("ten")
                .lSiteNo = 4
                .sName = "UtaTen"
                .Caption = "UtaTen うたてん"
                .bArtist = True
                .bBoth = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://utaten.com/"
                .sSearchURL = "http://utaten.com/search/=/sort=release_date%3Adesc/artist_name=/title=[TITLE]"
                .bFirstofLyrics = True
                .bAPartofLyrics = True
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            Opt.dSite.Add("map", New clsSite)
            With Opt.dSite("map")
                .lSiteNo = 5
                .sName = "うたまっぷ"
                .Caption = "うたまっぷ"
                .bArtist = True
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.utamap.com/"
                .sSearchURL = "http://www.utamap.com/searchkasi.php?searchname=title&sortname=3&pattern=3&word=[TITLE]&act=search"
                .bFirstofLyrics = True
                .bAPartofLyrics = False
                .bLyricsWriter = True
                .bMusicWriter = True
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            Opt.dSite.Add("eve", New clsSite)
            With Opt.dSite("eve")
                .lSiteNo = 6
                .sName = "イベスタ"
                .Caption = "イベスタ 歌詞とる"
                .bArtist = True
                .bBoth = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.evesta.jp/lyric/"
                ' This template has an [ARTIST] placeholder as well as [TITLE], unlike the
                ' templates before it.
                .sSearchURL = "http://www.evesta.jp/lyric/search2.php?t=[TITLE]&ct=1&a=[ARTIST]&ca=1&l=&cl=0&k="
                .bFirstofLyrics = False
                .bAPartofLyrics = True
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            Opt.dSite.Add("mune", New clsSite)
            With Opt.dSite("mune")
                .lSiteNo = 7
                .sName = "歌詞胸キュン"
                .Caption = "歌詞で胸キュン！"
                .bArtist = True
                .bBoth = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://kashi.kyun.jp/"
                .sSearchURL = "http://kashi.kyun.jp/cgi-bin/sch.cgi?m=5&k1=[TITLE]&si=2&k4=&si2=1"
                .bFirstofLyrics = False
                .bAPartofLyrics = True
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = True
                ' bNoUse can be set anywhere in a block. The loop after all sites clears bUse for
                ' such a site, so the position of this line inside the block does not matter.
                .bNoUse = True
            End With
            Opt.dSite.Add("get", New clsSite)
            With Opt.dSite("get")
                .lSiteNo = 8
                .sName = "歌詞GET"
                .Caption = "歌詞GET"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://www.kget.jp/"
                .sSearchURL = "http://www.kget.jp/search/index.php?s=25&c=0&r=&t=[TITLE]&v=&f="
                .bFirstofLyrics = False
                .bAPartofLyrics = True
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
            End With
            Opt.dSite.Add("saku", New clsSite)
            With Opt.dSite("saku")
                .lSiteNo = 9
                .sName = "歌詞サク"
                .Caption = "歌詞サク"
                ' For this site bUse is fixed at False and the saved Site flag is never read. Its
                ' Time and Score slots are still read.
                .bUse = False
                .sTime = Search.Time(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = False
                .bAccessed = False
                .sURL = "http://k-saku.net/"

                .sSearchURL = "http://k-saku.net/pc/Result.php?type=freeword&search_from=title&keyword=[TITLE]"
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
            With Opt.dSite("jtotal")
                .lSiteNo = 10
                .sName = "J-Total"
                .Caption = "J-Total Music"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://music.j-total.net/index.html"
                .sSearchURL = "http://music.j-total.net/db/search.cgi?mode=search&page=1&sort=ac_new&word=[TITLE]&method=and"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = True
                .bMusicWriter = True
                .bJPOP = True
                .bAbroad = False
                .bKana = False
            End With
            Opt.dSite.Add("goo", New clsSite)
            With Opt.dSite("goo")
                .lSiteNo = 11
                .sName = "goo音楽"
                .Caption = "goo音楽"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = False
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://music.goo.ne.jp/lyric/db.php"
                .sSearchURL = "http://music.goo.ne.jp/lyric/db.php?a=&k=[TITLE]&l=&s=&c="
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
            With Opt.dSite("astra")
                .lSiteNo = 12
                .sName = "Astraweb"
                .Caption = "Astraweb"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://lyrics.astraweb.com/"
                .sSearchURL = "http://search.lyrics.astraweb.com/?word=[TITLE]"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bKana = False
            End With
            Opt.dSite.Add("sing365", New clsSite)
            With Opt.dSite("sing365")
                .lSiteNo = 13
                .sName = "sing365"
                .Caption = "sing365"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://www.sing365.com/"
                .sSearchURL = "http://seek.sing365.com/cgi-bin/s.cgi?q=[TITLE]"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bKana = False
            End With
            Opt.dSite.Add("usen", New clsSite)
            With Opt.dSite("usen")
                .lSiteNo = 14
                .sName = "USEN"
                .Caption = "USEN"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                ' The saved Site flag is read into bUse, but bNoUse is also set, so the loop after
                ' the last site switches this site off again.
                .bNoUse = True
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://www.usen.com/rank/jpop.php"
                .sSearchURL = "http://www.usen.com/rank/jpop.php"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
            End With
            Opt.dSite.Add("time", New clsSite)
            With Opt.dSite("time")
                .lSiteNo = 15
                .sName = "歌詞タイム"
                .Caption = "歌詞タイム"
                .bArtist = False
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.kasi-time.com/"
                .sSearchURL = "http://search.yahoo.co.jp/search?p=allintitle%3A[TITLE]+site%3Awww.kasi-time.com&aq=-1&oq=&ei=UTF-8&fr=top_ga1_sa&x=wrt"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = True
                .bMusicWriter = True
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            Opt.dSite.Add("metro", New clsSite)
            With Opt.dSite("metro")
                .lSiteNo = 16
                .sName = "metrolyrics"
                .Caption = "metrolyrics"
                .bArtist = True
                .bBoth = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.metrolyrics.com/"
                .sSearchURL = "http://www.metrolyrics.com/search.php?search=[title]&category=title&action=Search"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bKana = False
            End With
            Opt.dSite.Add("lod", New clsSite)
            With Opt.dSite("lod")
                .lSiteNo = 17
                .sName = "LyricsOnDemand"
                .Caption = "LyricsOnDemand"
                .bArtist = True
                .bBoth = True
                ' Only some blocks set bBothOnly. Blocks that do not mention it leave the clsSite
                ' default in place.
                .bBothOnly = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://lyricsondemand.com/"
                ' This search URL is a fixed page with no [TITLE] placeholder, so it is the same
                ' for every song. The same is true for "dark", "oldie", "az" and "ldown".
                .sSearchURL = "http://lyricsondemand.com/b/billyjoellyrics/aninnocentmanlyrics.html"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bKana = False
            End With
            Opt.dSite.Add("ani", New clsSite)
            With Opt.dSite("ani")
                .lSiteNo = 18
                .sName = "アニカシ"
                .Caption = "アニカシ"
                .bArtist = True
                .bBoth = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.anicashi.jp/"
                .sSearchURL = "http://www.anicashi.jp/view_song_list.php"
                .bFirstofLyrics = False
                .bAPartofLyrics = True
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
                ' sPost holds a form body with its own [TITLE] placeholder, while this site's
                ' search URL has none.
                .sPost = "txt_singer_name=&txt_song_name=[TITLE]&txt_production_name=&txt_lyric="
                .bNoUse = True
            End With
            Opt.dSite.Add("listen", New clsSite)
            With Opt.dSite("listen")
                .lSiteNo = 19
                .sName = "Listen Japan"
                .Caption = "Listen Japan"
                .bArtist = True
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = False
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://listen.jp/store/"
                .sSearchURL = "http://listen.jp/store/search.aspx?idx=artword&key=[TITLE]"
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
            With Opt.dSite("mania")
                .lSiteNo = 20
                .sName = "LyricsMania"
                .Caption = "LyricsMania"
                .bArtist = False
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.lyricsmania.com/"
                .sSearchURL = "http://www.lyricsmania.com/search.php?k=[TITLE]&c=title"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
            End With
            Opt.dSite.Add("leo", New clsSite)
            With Opt.dSite("leo")
                .lSiteNo = 21
                .sName = "Leo'sLyrics"
                .Caption = "Leo's Lyrics"
                .bArtist = True
                .bBoth = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.leoslyrics.com/"
                .sSearchURL = "http://www.leoslyrics.com/search.php?search=[TITLE]&ssongtitle=1"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bNoUse = True
            End With
            Opt.dSite.Add("dark", New clsSite)
            With Opt.dSite("dark")
                .lSiteNo = 22
                .sName = "DarkLyrics"
                .Caption = "DarkLyrics"
                .bArtist = True
                .bBoth = True
                .bBothOnly = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.darklyrics.com/"
                .sSearchURL = "http://www.darklyrics.com/lyrics/amesoeurs/ruineshumaines.html"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
            End With
            Opt.dSite.Add("oldie", New clsSite)
            With Opt.dSite("oldie")
                .lSiteNo = 23
                .sName = "OldieLyrics"
                .Caption = "OldieLyrics"
                .bArtist = True
                .bBoth = True
                .bBothOnly = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.oldielyrics.com/"
                .sSearchURL = "http://www.oldielyrics.com/lyrics/janet_jackson/cant_b_good.html"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
            End With
            Opt.dSite.Add("az", New clsSite)
            With Opt.dSite("az")
                .lSiteNo = 24
                .sName = "A-Z Lyrics"
                .Caption = "A-Z Lyrics"
                .bArtist = True
                .bBoth = True
                .bBothOnly = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.azlyrics.com/"
                .sSearchURL = "http://www.azlyrics.com/lyrics/kekepalmer/keepitmovin.html"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
            End With
            Opt.dSite.Add("freak", New clsSite)
            With Opt.dSite("freak")
                .lSiteNo = 25
                .sName = "LyricsFreak"
                .Caption = "LyricsFreak"
                .bArtist = False
                .bBoth = False
                .bBothOnly = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.lyricsfreak.com/"
                .sSearchURL = "http://www.lyricsfreak.com/search.php?type=title&q=[TITLE]"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
            End With
            Opt.dSite.Add("lnet", New clsSite)
            With Opt.dSite("lnet")
                .lSiteNo = 26
                .sName = "Lyrics.net"
                .Caption = "Lyrics.net"
                .bArtist = False
                .bBoth = False
                .bBothOnly = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.lyrics.net/"
                .sSearchURL = "http://www.lyrics.net/search.php?stage=results&naam=[TITLE]&keuze=2"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
            End With
            Opt.dSite.Add("ldown", New clsSite)
            With Opt.dSite("ldown")
                .lSiteNo = 27
                .sName = "LyricsDownload"
                .Caption = "LyricsDownload"
                .bArtist = True
                .bBoth = True
                .bBothOnly = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.lyricsdownload.com/"
                .sSearchURL = "http://www.lyricsdownload.com/aerosmith-dude-looks-like-a-lady-lyrics.html"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bNoUse = True
            End With
            Opt.dSite.Add("lmode", New clsSite)
            With Opt.dSite("lmode")
                .lSiteNo = 28
                .sName = "lyricsmode"
                .Caption = "lyricsmode"
                .bArtist = False
                .bBoth = False
                .bBothOnly = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.lyricsmode.com/"
                .sSearchURL = "http://www.lyricsmode.com/search.php?s=[TITLE]&what=songs"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
            End With
            Opt.dSite.Add("sln", New clsSite)
            With Opt.dSite("sln")
                .lSiteNo = 29
                .sName = "Songs-Lyrics"
                .Caption = "Songs-Lyrics.net"
                .bArtist = False
                .bBoth = False
                .bBothOnly = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.songs-lyrics.net/"
                .sSearchURL = "http://www.songs-lyrics.net/lyrics-quicksearch.php?s=[TITLE]&s_type=song"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
            End With
            Opt.dSite.Add("card", New clsSite)
            With Opt.dSite("card")
                .lSiteNo = 30
                .sName = "歌詞カード"
                .Caption = "歌詞カード.jp"
                .bArtist = False
                .bBoth = True
                .sTime = Search.Time(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bUse = False
                .bAccessed = False
                .sURL = "http://kashi-card.com/"
                .sSearchURL = "http://kashi-card.com/search.php?keyword=[TITLE]&dt=t"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
                .bNoUse = True
            End With
            Opt.dSite.Add("daps", New clsSite)
            With Opt.dSite("daps")
                .lSiteNo = 31
                .sName = "DAPS"
                .Caption = "DAPS Lyrics"
                .bArtist = True
                .bBoth = False
                .bBothOnly = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.dapslyrics.com/"
                .sSearchURL = "http://www.dapslyrics.com/display.php?idb=2&isp=[TITLE]"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
            End With
            Opt.dSite.Add("lyricz", New clsSite)
            With Opt.dSite("lyricz")
                .lSiteNo = 32
                .sName = "lyricz"
                .Caption = "lyricz.info"
                .bArtist = True
                .bBoth = True
                .bBothOnly = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://lyricz.info/"
                ' This search URL points at a fixed text file and has no placeholder.
                .sSearchURL = "http://txt.lyricz.info/ai/life.txt"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
                .bNoUse = True
            End With
            ' lyricz is always disabled here. bUseLyricz is forced to False, so its bUse is
            ' cleared whatever was saved.
            Opt.bUseLyricz = False
            Opt.bUseLyriczAlbum = False
            Opt.bUseLyriczNow = Opt.bUseLyricz
            If Opt.bUseLyricz = False Then
                Opt.dSite.Item("lyricz").bUse = False
            End If
            Opt.dSite.Add("kashizo", New clsSite)
            With Opt.dSite("kashizo")
                .lSiteNo = 33
                .sName = "歌詞蔵"
                .Caption = "歌詞蔵"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://www.kashizo.com/index.html"
                .sSearchURL = "http://www.kashizo.com/db/search.cgi?mode=search&page=1&sort=ac_new&word=[TITLE]&method=and"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = True
                .bMusicWriter = True
                .bJPOP = True
                .bAbroad = False
                .bKana = False
            End With
            Opt.dSite.Add("bakka", New clsSite)
            With Opt.dSite("bakka")
                .lSiteNo = 34
                .sName = "歌詞ばかっ"
                .Caption = "歌詞ばかっ"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://kasibaka.jp/"
                .sSearchURL = "http://www.google.com/cse?cx=YOUR_CSE_ID&cof=FORID:10&ie=UTF-8&q=[TITLE]"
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
            With Opt.dSite("cherry")
                .lSiteNo = 35
                .sName = "歌空"
                .Caption = "歌空"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://utasora.com/"
                .sSearchURL = "http://utasora.com/songs/?search=[TITLE]"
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
            With Opt.dSite("tv")
                .lSiteNo = 36
                .sName = "Kashi.tv"
                .Caption = "Kashi.tv"
                .sTime = Search.Time(.lSiteNo - 1)
                ' bUse is fixed at False and bNoUse is True, so the saved Site flag for this site
                ' is never read. The title placeholder appears only in the sPost body.
                .bUse = False
                .bNoUse = True
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://kashi.tv/"
                .sSearchURL = "http://kashi.tv/searchresult.html"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
                .sPost = "Lyrics_SearchTitleName=[TITLE]&Lyrics_SearchArtist=&Lyrics_SearchMedia="
            End With
            Opt.dSite.Add("jly", New clsSite)
            With Opt.dSite("jly")
                .lSiteNo = 37
                .sName = "J-lyric"
                .Caption = "J-lyric"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://j-lyric.net/"
                .sSearchURL = "http://j-lyric.net/search.php?q=[TITLE]&t=on&c=1"
                .bFirstofLyrics = True
                .bAPartofLyrics = True
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
            End With
            Opt.dSite.Add("house", New clsSite)
            With Opt.dSite("house")
                .lSiteNo = 38
                .sName = "歌詞ハウス"
                .Caption = "歌詞ハウス"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = False
                .bAccessed = False
                .sURL = "http://www.kashi-house.jp/"
                .sSearchURL = "http://www.kashi-house.jp/search.cgi?q=[TITLE]&title=on"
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
            With Opt.dSite("lets")
                .lSiteNo = 39
                .sName = "LetsSingIt"
                .Caption = "LetsSingIt"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = False
                .bBoth = False
                .bAccessed = False
                .sURL = "http://www.letssingit.com/"
                ' The search URL ends in a fragment, and the title appears only in the sPost body
                ' below.
                .sSearchURL = "http://search.letssingit.com/cgi-exe/am.cgi#p"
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
            With Opt.dSite("slc")
                .lSiteNo = 40
                .sName = "SONG LYRICS"
                .Caption = "SONG LYRICS"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = False
                .bBoth = False
                .bAccessed = False
                .sURL = "http://www.songlyrics.com/"
                .sSearchURL = "http://www.songlyrics.com/search.php?section=search&searchW=[TITLE]&searchIn3=song&searchWithinLyrics=&lyricsModeSearch=scatter"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bKana = False
            End With
            Opt.dSite.Add("ask", New clsSite)
            With Opt.dSite("ask")
                .lSiteNo = 41
                .sName = "asklyrics"
                .Caption = "asklyrics"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = False
                .bBoth = False
                .bAccessed = False
                .sURL = "http://www.asklyrics.com/"
                .sSearchURL = "http://www.asklyrics.com/search.php?keyword=[TITLE]&search_type=1"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bKana = False
            End With
            Opt.dSite.Add("mp3lyr", New clsSite)
            With Opt.dSite("mp3lyr")
                .lSiteNo = 42
                .sName = "mp3lyrics"
                .Caption = "mp3lyrics"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://www.mp3lyrics.org/"
                .sSearchURL = "http://search.mp3lyrics.org/?artist=&song=[TITLE]"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bKana = False
            End With
            Opt.dSite.Add("l007", New clsSite)
            With Opt.dSite("l007")
                .lSiteNo = 43
                .sName = "LYRICS007"
                .Caption = "LYRICS007"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://www.lyrics007.com/"
                .sSearchURL = "http://www.lyrics007.com/cgi-bin/s.cgi?q=[TITLE]"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bKana = False
            End With
            Opt.dSite.Add("lyred", New clsSite)
            With Opt.dSite("lyred")
                .lSiteNo = 44
                .sName = "Lyred"
                .Caption = "Lyred"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = False
                .bBoth = True
                .bAccessed = False
                .sURL = "http://www.lyred.com/search.php"
                .sSearchURL = "http://www.lyred.com/search.php?artist=&album=&song=[TITLE]&count=30"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = False
                .bAbroad = True
                .bKana = False
            End With
            Opt.dSite.Add("dot", New clsSite)
            With Opt.dSite("dot")
                .lSiteNo = 45
                .sName = "LYRICSDOT"
                .Caption = "LYRICSDOT"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://lyricsdot.com/index.html"
                .sSearchURL = "http://lyricsdot.com/search.html?band=&album=&song=[TITLE]&match=perfect"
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
            With Opt.dSite("musico")
                .lSiteNo = 46
                .sName = "MUSICO"
                .Caption = "MUSICO"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bAccessed = False
                .sURL = "http://musico.jp/search/search_result.aspx?mode=5&key=&del=y"
                .sSearchURL = "http://musico.jp/search/lyric.aspx?key=&psize=30&view=list&gen=&lyr=&del=&nar=&ord=track&agr=&keyA=&agrA=&keyR=[TITLE]&agrR=&pop=&tag=&all_yn=n"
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
            With Opt.dSite("wiki")
                .lSiteNo = 47
                .sName = "lyricwiki"
                .Caption = "lyricwiki"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = True
                .bBothOnly = True
                .bAccessed = False
                .sURL = "http://lyricwiki.org/Main_Page/ja"
                ' This URL has fixed query values and no [TITLE] placeholder, so it does not
                ' change with the song being searched.
                .sSearchURL = "http://lyricwiki.org/api.php?song=Thunder&artist=Boys_Like_Girls&fmt=text"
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
            With Opt.dSite("mobm")
                .lSiteNo = 48
                .sName = "モブメロ"
                .Caption = "モブメロ"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = True
                .bBoth = False
                .bAccessed = False
                .sURL = "http://mobmelo.jp/"
                .sSearchURL = "http://mobmelo.jp/kensaku.php?q=[TITLE]&cat=title"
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
            With Opt.dSite("hmiku")
                .lSiteNo = 49
                .sName = "初音ミクWiki"
                .Caption = "初音ミクWiki"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = False
                .bBoth = False
                .bAccessed = False
                .sURL = "http://www5.atwiki.jp/hmiku/pages/1.html"
                ' The title is inserted into a web search query that is limited to one site, so
                ' this entry relies on that search service rather than a search page on the site
                ' itself.
                .sSearchURL = "http://www.google.co.jp/search?q=allintitle:+[TITLE]+site:www5.atwiki.jp/hmiku/pages/&hl=ja&lr=&as_qdr=all&filter=0"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
            End With
            Opt.dSite.Add("anison", New clsSite)
            With Opt.dSite("anison")
                .lSiteNo = 50
                .sName = "アニメソング"
                .Caption = "アニメソングの歌詞ならここにおまかせ？"
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .lScore = Search.Score(.lSiteNo - 1)
                .bArtist = False
                .bBoth = False
                .bAccessed = False
                .sURL = "http://www.jtw.zaq.ne.jp/animesong/index.html"
                .sSearchURL = "http://www.google.co.jp/search?hl=ja&as_qdr=all&q=allintitle%3A[TITLE]+site%3Awww.jtw.zaq.ne.jp%2Fanimesong%2F&lr="
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
            End With
            ' Every site block reads Search.Time, Search.Site and Search.Score at index lSiteNo -
            ' 1, so each array needs at least lSiteNo elements before that block runs. Sites 1 to
            ' 50 read with no guard, so the arrays must already hold 50 entries (indexes 0 to 49).
            ' From here on, each guard grows an array by exactly one slot before the next site
            ' reads it. For example, a 50-entry Time array becomes 51 entries via ReDim Preserve
            ' (50), and index 50 is filled with "". An array shorter than 50, or one whose length
            ' falls between the guards, is never padded, and the next read past its end throws.
            If Search.Time.Length = 50 Then
                ReDim Preserve Search.Time(50)
                Search.Time(50) = ""
            End If
            If Search.Site.Length = 50 Then
                ReDim Preserve Search.Site(50)
                Search.Site(50) = False
            End If
            If Search.Score.Length = 50 Then
                ReDim Preserve Search.Score(50)
                Search.Score(50) = 0
            End If
            Opt.dSite.Add("ism", New clsSite)
            With Opt.dSite("ism")
                .lSiteNo = 51
                .sName = "歌詞ISM"
                .Caption = "歌詞ISM"
                ' From site 51 onward, bUse is read before sTime, the reverse of most earlier
                ' blocks. The order has no effect, because each line reads its own array.
                .bUse = Search.Site(.lSiteNo - 1)
                .bArtist = True
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://search.kashi-ism.jp/"
                .sSearchURL = "http://search.kashi-ism.jp/result.php?Trc=[TITLE]&Pfm=&Alb=&Kashi=&LMK=&SMK=&x=-2&y=-2"
                .lScore = Search.Score(.lSiteNo - 1)
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
                .bNoUse = True
            End With
            ' Same one-slot padding for site 52. It fires only when the length is exactly 51,
            ' which is the case after the previous guard.
            If Search.Time.Length = 51 Then
                ReDim Preserve Search.Time(51)
                Search.Time(51) = ""
            End If
            If Search.Site.Length = 51 Then
                ReDim Preserve Search.Site(51)
                Search.Site(51) = False
            End If
            If Search.Score.Length = 51 Then
                ReDim Preserve Search.Score(51)
                Search.Score(51) = 0
            End If
            Opt.dSite.Add("gakki", New clsSite)
            With Opt.dSite("gakki")
                .lSiteNo = 52
                .sName = "楽器.me"
                .Caption = "楽器.me"
                .bUse = Search.Site(.lSiteNo - 1)
                .bArtist = True
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://gakufu.gakki.me/"
                .sSearchURL = "http://gakufu.gakki.me/search_music/?mode=list&sort=&word=[TITLE]&page=1"
                .lScore = Search.Score(.lSiteNo - 1)
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
                ' bNoUse is written as False explicitly, so the saved Site flag stays in force for
                ' this site, unlike "ism" just above.
                .bNoUse = False
            End With
            ' The same guard prepares index 52 for site 53. It fires after the previous guard, or
            ' for a file saved with exactly 52 entries.
            If Search.Time.Length = 52 Then
                ReDim Preserve Search.Time(52)
                Search.Time(52) = ""
            End If
            If Search.Site.Length = 52 Then
                ReDim Preserve Search.Site(52)
                Search.Site(52) = False
            End If
            If Search.Score.Length = 52 Then
                ReDim Preserve Search.Score(52)
                Search.Score(52) = 0
            End If
            Opt.dSite.Add("abc", New clsSite)
            With Opt.dSite("abc")
                .lSiteNo = 53
                .sName = "歌詞ABC"
                .Caption = "歌詞ABC"
                .bUse = Search.Site(.lSiteNo - 1)
                .bArtist = False
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.kasiabc.com/"
                .sSearchURL = "http://www.kasiabc.com/m/lyrics-search/?search_type=2&search=[TITLE]"
                .lScore = Search.Score(.lSiteNo - 1)
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
                .bNoUse = False
            End With
            ' Example: a file saved with 53 entries skips the earlier guards and has its slot for
            ' site 54 added here. Each later guard then adds one more slot.
            If Search.Time.Length = 53 Then
                ReDim Preserve Search.Time(53)
                Search.Time(53) = ""
            End If
            If Search.Site.Length = 53 Then
                ReDim Preserve Search.Site(53)
                Search.Site(53) = False
            End If
            If Search.Score.Length = 53 Then
                ReDim Preserve Search.Score(53)
                Search.Score(53) = 0
            End If
            Opt.dSite.Add("gyao", New clsSite)
            With Opt.dSite("gyao")
                .lSiteNo = 54
                .sName = "GyaO"
                .Caption = "GyaO - 歌詞"
                .bArtist = True
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                ' bNoUse is written as False explicitly, so the final bNoUse loop leaves the saved
                ' Site flag for this site unchanged.
                .bNoUse = False
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://lyrics.gyao.yahoo.co.jp/"
                .sSearchURL = "http://lyrics.gyao.yahoo.co.jp/lyrics_search?p=[TITLE]&tg=t&sm=1"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            ' This guard prepares index 54 for site 55. The Time, Site and Score arrays are padded
            ' independently, so they may reach this point with different lengths and each is grown
            ' only when its own length matches.
            If Search.Time.Length = 54 Then
                ReDim Preserve Search.Time(54)
                Search.Time(54) = ""
            End If
            If Search.Site.Length = 54 Then
                ReDim Preserve Search.Site(54)
                Search.Site(54) = False
            End If
            If Search.Score.Length = 54 Then
                ReDim Preserve Search.Score(54)
                Search.Score(54) = 0
            End If
            Opt.dSite.Add("jpl", New clsSite)
            With Opt.dSite("jpl")
                .lSiteNo = 55
                .sName = "JP歌詞"
                .Caption = "JP歌詞"
                .bArtist = True
                .bBoth = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .bNoUse = False
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://jplyrics.com/"
                .sSearchURL = "http://jplyrics.com/?s=[TITLE]"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
            End With
            If Search.Time.Length = 55 Then
                ReDim Preserve Search.Time(55)
                Search.Time(55) = ""
            End If
            If Search.Site.Length = 55 Then
                ReDim Preserve Search.Site(55)
                Search.Site(55) = False
            End If
            If Search.Score.Length = 55 Then
                ReDim Preserve Search.Score(55)
                Search.Score(55) = 0
            End If
            Opt.dSite.Add("oo", New clsSite)
            With Opt.dSite("oo")
                .lSiteNo = 56
                .sName = "Oo歌詞"
                .Caption = "Oo歌詞"
                .bArtist = True
                .bBoth = True
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .bNoUse = False
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://www.littleoslo.com/lyj/home/"
                .sSearchURL = "http://www.littleoslo.com/lyj/home/?s=[TITLE]"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = False
            End With
            If Search.Time.Length = 56 Then
                ReDim Preserve Search.Time(56)
                Search.Time(56) = ""
            End If
            If Search.Site.Length = 56 Then
                ReDim Preserve Search.Site(56)
                Search.Site(56) = False
            End If
            If Search.Score.Length = 56 Then
                ReDim Preserve Search.Score(56)
                Search.Score(56) = 0
            End If
            Opt.dSite.Add("petit", New clsSite)
            With Opt.dSite("petit")
                .lSiteNo = 57
                .sName = "プチリリ"
                .Caption = "プチリリ"
                .bArtist = True
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .bNoUse = False
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://petitlyrics.com/"
                .sSearchURL = "http://petitlyrics.com/search_lyrics/?title=[TITLE]"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            If Search.Time.Length = 57 Then
                ReDim Preserve Search.Time(57)
                Search.Time(57) = ""
            End If
            If Search.Site.Length = 57 Then
                ReDim Preserve Search.Site(57)
                Search.Site(57) = False
            End If
            If Search.Score.Length = 57 Then
                ReDim Preserve Search.Score(57)
                Search.Score(57) = 0
            End If
            Opt.dSite.Add("utasuki", New clsSite)
            With Opt.dSite("utasuki")
                .lSiteNo = 58
                .sName = "うたスキ"
                .Caption = "うたスキ"
                .bArtist = False
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .bNoUse = False
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://joysound.com/ex/utasuki/"
                .sSearchURL = "http://joysound.com/ex/search/songsearchword.htm?karaokeall=1&wiiall=1&keitaiall=0&searchType=01&searchWord=[TITLE]&searchWordType=2&searchLikeType=2"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            ' This is the last guard. After it, each array holds at least 59 entries, which is
            ' exactly what site 59 needs to read index 58.
            If Search.Time.Length = 58 Then
                ReDim Preserve Search.Time(58)
                Search.Time(58) = ""
            End If
            If Search.Site.Length = 58 Then
                ReDim Preserve Search.Site(58)
                Search.Site(58) = False
            End If
            If Search.Score.Length = 58 Then
                ReDim Preserve Search.Score(58)
                Search.Score(58) = 0
            End If
            ' "rockjp" is the highest-numbered site and the last one added. Its lSiteNo must equal
            ' the lSiteMax value set below.
            Opt.dSite.Add("rockjp", New clsSite)
            With Opt.dSite("rockjp")
                .lSiteNo = 59
                .sName = "ROCK LYRICS"
                .Caption = "ROCK LYRICS"
                .bArtist = False
                .bBoth = False
                .sTime = Search.Time(.lSiteNo - 1)
                .bUse = Search.Site(.lSiteNo - 1)
                .bNoUse = False
                .lScore = Search.Score(.lSiteNo - 1)
                .bAccessed = False
                .sURL = "http://rocklyric.jp/"
                .sSearchURL = "http://rocklyric.jp/searchlyric.php?title=[TITLE]&x=0&y=0"
                .bFirstofLyrics = False
                .bAPartofLyrics = False
                .bLyricsWriter = False
                .bMusicWriter = False
                .bJPOP = True
                .bAbroad = False
                .bKana = True
            End With
            ' This runs after every site is added, so bNoUse overrides both the saved Site flag
            ' and any bUse set in the blocks above. A site marked bNoUse is always off when this
            ' method ends.
            For Each s As String In Opt.dSite.Keys
                If Opt.dSite(s).bNoUse = True Then
                    Opt.dSite(s).bUse = False
                End If
            Next

            ' lSiteMax must equal the highest lSiteNo above. Both the default order and the
            ' saved-order loop use it as the number of positions.
            lSiteMax = 59
            ' The order is cleared before either branch, so a repeated load rebuilds it from
            ' scratch rather than failing on duplicate position keys.
            Opt.dSiteOrder.Clear()
            ' sSiteVer is compared with the saved SiteVer. Any mismatch throws away the user's
            ' saved search order, so this value must change whenever sites are added, removed or
            ' renumbered. Otherwise SiteOrder from the old list is reused against the new one.
            Opt.sSiteVer = "5.90"
            ' A mismatch rebuilds dSiteOrder as position N mapped to the key whose lSiteNo is N.
            ' This table must stay in step with the lSiteNo values assigned above.
            If .SiteVer <> Opt.sSiteVer Then
                ' Each position maps to the key whose lSiteNo equals it, for example 3 to "yahoo"
                ' and 51 to "ism", so the default order follows site number.
                Opt.dSiteOrder.Add(1, "net")
                Opt.dSiteOrder.Add(2, "navi")
                Opt.dSiteOrder.Add(3, "yahoo")
                Opt.dSiteOrder.Add(4, "ten")
                Opt.dSiteOrder.Add(5, "map")
                Opt.dSiteOrder.Add(6, "eve")
                Opt.dSiteOrder.Add(7, "mune")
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
                ' The reset message appears only when SiteNum is above zero. A settings object
                ' with no saved sites gets the default order silently.
                If .SiteNum > 0 Then
                    MsgBox("対応サイトが変更になりましたので、検索順序がリセットされました", MsgBoxStyle.Information)
                End If
            Else
                ' A matching SiteVer reads SiteOrder(0) to SiteOrder(lSiteMax - 1), so SiteOrder
                ' needs at least lSiteMax entries. An empty slot is filled with the key whose
                ' lSiteNo equals that position. Saved names are not checked against dSite.
                For i As Integer = 1 To lSiteMax
                    Dim sName As String = .SiteOrder(i - 1)
                    If sName = "" Then
                        ' For an empty slot, dSite is scanned in key order until the site with
                        ' lSiteNo = i is found. For example, an empty SiteOrder(4) sits at
                        ' position 5 and becomes "map". If no site matched, sName would stay ""
                        ' and be stored as is.
                        For Each k As String In Opt.dSite.Keys
                            Dim s As clsSite = Opt.dSite(k)
                            If s.lSiteNo = i Then
                                sName = k
                                Exit For
                            End If
                        Next
                    End If
                    ' The dictionary keys are positions, so a saved order that lists the same site
                    ' twice is stored without error. This method does not check that every site
                    ' appears.
                    Opt.dSiteOrder.Add(i, sName)
                Next
            End If
            ' bSecretMode must be read before the favourites menus are built, because it decides
            ' whether bSecret sites are listed.
            Opt.bSecretMode = .bSecretMode
            ' The favourites menus are built only once. The "cfCassini" item added at the end
            ' marks that the build is done, so calling this method again does not duplicate menu
            ' entries. Changes to dSite after the first call are not reflected in the menus.
            If conFavorite.Items.ContainsKey("cfCassini") = False Then
                ' Keyed by Caption, so each menu comes out sorted by caption. Two usable sites
                ' with the same Caption would make Add throw.
                Dim dFav As New SortedDictionary(Of String, String)
                ' tsmi and bOk are shared by both passes and by the final item. Each pass resets
                ' bOk for every site before testing it.
                Dim tsmi As ToolStripItem
                Dim bOk As Boolean
                ' The eligibility test is written out once for each pass. A change to the rule
                ' must be made in both loops, or the two submenus will follow different rules.
                For Each key As String In Opt.dSite.Keys
                    Dim s As clsSite = Opt.dSite(key)
                    bOk = True
                    ' Sites with bNoUse are never listed. Sites with bSecret are listed only when
                    ' bSecretMode, read just above, is True.
                    If s.bNoUse = True Then
                        bOk = False
                    ElseIf s.bSecret = True Then
                        If Opt.bSecretMode = False Then
                            bOk = False
                        End If
                    End If
                    If bOk = True Then
                        ' Sites with bAbroad False go to conFavorite2_1; the next pass puts
                        ' bAbroad True sites in conFavorite2_2.
                        If s.bAbroad = False Then
                            dFav.Add(s.Caption, key)
                        End If
                    End If
                Next
                ' Iterating the SortedDictionary keys yields the captions in string order under
                ' the default comparer, so each submenu lists its sites alphabetically by caption.
                For Each key As String In dFav.Keys
                    Dim s As clsSite = Opt.dSite(dFav(key))
                    tsmi = conFavorite2_1.Items.Add(AndAnd(s.Caption))
                    ' The Tag is the site key and its sURL joined by a Tab character.
                    ' tbFavoriteMenu_MouseDown receives this string, and ILFavicon must hold an
                    ' image under the same key.
                    tsmi.Tag = dFav(key) & Chr(9) & s.sURL
                    ' ImageList's string indexer returns Nothing when no image has that key. A
                    ' site without a favicon therefore gets a menu item with no image instead of
                    ' an error.
                    tsmi.Image = ILFavicon.Images(dFav(key))
                    ' Each item registers its handler once. Because the build runs only on the
                    ' first call, no item is ever registered twice.
                    AddHandler tsmi.MouseDown, AddressOf tbFavoriteMenu_MouseDown
                Next key
                ' dFav is cleared so that the second pass starts empty and only bAbroad sites end
                ' up in conFavorite2_2.
                dFav.Clear()
                For Each key As String In Opt.dSite.Keys
                    Dim s As clsSite = Opt.dSite(key)
                    bOk = True
                    If s.bNoUse = True Then
                        bOk = False
                    ElseIf s.bSecret = True Then
                        If Opt.bSecretMode = False Then
                            bOk = False
                        End If
                    End If
                    If bOk = True Then
                        If s.bAbroad = True Then
                            dFav.Add(s.Caption, key)
                        End If
                    End If
                Next
                For Each key As String In dFav.Keys
                    Dim s As clsSite = Opt.dSite(dFav(key))
                    tsmi = conFavorite2_2.Items.Add(AndAnd(s.Caption))
                    tsmi.Tag = dFav(key) & Chr(9) & s.sURL
                    tsmi.Image = ILFavicon.Images(dFav(key))
                    AddHandler tsmi.MouseDown, AddressOf tbFavoriteMenu_MouseDown
                Next key
                dFav.Clear()
                ' The separator and the final item go on the top-level menu conFavorite, not on
                ' either submenu.
                conFavorite.Items.Add(New ToolStripSeparator)
                tsmi = conFavorite.Items.Add("Cassini")
                ' Setting Name is what makes ContainsKey("cfCassini") return True on later calls,
                ' which stops the whole menu build from running again.
                tsmi.Name = "cfCassini"
                tsmi.Tag = "cassini" & Chr(9) & "http://www.cassini-home.example/cassini.html"
                tsmi.Image = ILFavicon.Images("cassini")
                AddHandler tsmi.MouseDown, AddressOf tbFavoriteMenu_MouseDown
            End If

            ' Auto-stop, auto-save and the multi-save counts are copied as saved. The integer
            ' counts are not range-checked here.
            Opt.bAutoStop = .bAutoStop
            Opt.bAutoSave = .bAutoSave
            Opt.bAutoMultiSave = .bAutoMultiSave
            Opt.iAutoMultiSave = .iAutoMultiSave
            Opt.bAutoMultiSaveAll = .bAutoMultiSaveAll
            Opt.iAutoMultiSaveAll = .iAutoMultiSaveAll
            Opt.sMySelect1 = .MySelect1
            Opt.sMySelect2 = .MySelect2
            Opt.sMySelect3 = .MySelect3
            ' The MySelect strings hold site keys, each followed by "|". Keys of sites marked
            ' bNoUse are removed so those sites cannot be selected.
            For Each key As String In Opt.dSite.Keys
                If Opt.dSite(key).bNoUse = True Then
                    ' Example: "net|mune|ten|", with mune marked bNoUse, becomes "net|ten|". A key
                    ' that appears without a trailing "|" is not removed.
                    Opt.sMySelect1 = Replace(Opt.sMySelect1, key & "|", "")
                    Opt.sMySelect2 = Replace(Opt.sMySelect2, key & "|", "")
                    Opt.sMySelect3 = Replace(Opt.sMySelect3, key & "|", "")
                End If
            Next

            sDrive = .MySelect1Name
            ' An empty saved name falls back to the default label for that slot.
            If sDrive <> "" Then
                Opt.sMySelect1Name = sDrive
            Else
                Opt.sMySelect1Name = "マイセレクト１"
            End If
            sDrive = .MySelect2Name
            If sDrive <> "" Then
                Opt.sMySelect2Name = sDrive
            Else
                Opt.sMySelect2Name = "マイセレクト２"
            End If
            sDrive = .MySelect3Name
            If sDrive <> "" Then
                Opt.sMySelect3Name = sDrive
            Else
                Opt.sMySelect3Name = "マイセレクト３"
            End If
            ' The three menu captions show the names resolved above, so a blank saved name still
            ' produces a labelled menu item.
            mnSelectMySelectSites1.Text = Opt.sMySelect1Name
            mnSelectMySelectSites2.Text = Opt.sMySelect2Name
            mnSelectMySelectSites3.Text = Opt.sMySelect3Name

            Opt.bFirstSearchLastSite = .bFirstSearchLastSite
            Opt.bTaskTrayinAllAutoMode = .bTaskTrayinAllAutoMode
            Opt.bTaskTrayinSearchEnd = .bTaskTrayinSearchEnd
            Opt.bAutoSortbyPoint = .bAutoSortByPoint
            Opt.bAutoSortbyScore = .bAutoSortByScore
            ' Sorting by point and by score are exclusive; point wins.
            If Opt.bAutoSortbyPoint And Opt.bAutoSortbyScore Then
                Opt.bAutoSortbyScore = False
            End If
            ' The double-engine and select-new-result flags are copied as saved.
            Opt.bDoubleEngine = .bDoubleEngine
            Opt.bSelectNewSearchResult = .bSelectNewSearchResult
        End With

        ' The Save section decides where lyric files go, how they are named, which extensions are
        ' read back, and which save-button image the toolbar shows.
        With Xml.Save
            Opt.bLyricsFolderSame = .bLyricsFolderSame
            Opt.sLyricsFolder = .sLyricsFolder
            ' An empty or missing lyrics folder forces bLyricsFolderSame to True, so sLyricsFolder
            ' is not relied on.
            If Opt.sLyricsFolder = "" Then
                Opt.bLyricsFolderSame = True
            ElseIf My.Computer.FileSystem.DirectoryExists(Opt.sLyricsFolder) = False Then
                Opt.bLyricsFolderSame = True
            End If
            ' The naming and path options are copied as saved. Unlike sLyricsFolder,
            ' sLyricsFolderPlusPath is not checked for existence.
            Opt.bSameTimeStamp = .bSameTimeStamp
            Opt.bLyricsFolderPlusPath = .bLyricsFolderPlusPath
            Opt.sLyricsFolderPlusPath = .sLyricsFolderPlusPath
            Opt.lLyricsFileName = .lLyricsFileName
            Opt.sLyricsFileNameFormat = .sLyricsFileNameFormat
            ' These overwrite the values read from Xml.File above, so the Save section's values
            ' are the ones that stay in force.
            Opt.bSubFolder = .SubFolder
            Opt.b1SubFolder = .SubFolder1

            ' bSaveA comes from the bSaveDialog setting. Together with bToolBarMiniIcon, it picks
            ' the save button image.
            Opt.bSaveA = .bSaveDialog
            ' One of four images is chosen from bSaveA and bToolBarMiniIcon. bToolBarMiniIcon was
            ' set from Init above.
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
            ' sTxtExt must be set before ReadExt is parsed, because it serves both as the fallback
            ' list and as an entry forced into dLyricsExt.
            Opt.sTxtExt = .TxtExt

            Opt.dLyricsExt.Clear()
            sDrive = .ReadExt
            ' With no ReadExt list, the save extension alone is used.
            If sDrive = "" Then sDrive = Opt.sTxtExt
            ' Split on "|" returns one element even for a string with no separator, so a single
            ' extension such as "lrc" gives a one-entry array.
            Dim sExt As String() = Split(sDrive, "|")
            For Each s As String In sExt
                ' Entries are normalised by removing dots, trimming and lower-casing. For example,
                ' ".TXT| lrc |" gives "txt" and "lrc". Two entries that normalise to the same text
                ' are taken once.
                s = LCase(Trim(Replace(s, ".", ""))) '堅牢化
                If s > "" AndAlso Not Opt.dLyricsExt.ContainsKey(s) Then
                    Opt.dLyricsExt.Add(s, 0)
                End If
            Next
            ' This is reached when every entry normalised to an empty string, for example ReadExt
            ' "|.|". sTxtExt is added as saved, without the dot removal and lower-casing that the
            ' parsed entries receive.
            If Opt.dLyricsExt.Count = 0 Then
                Opt.dLyricsExt.Add(Opt.sTxtExt, 0)
            End If
            ' The save extension is always readable, even when ReadExt leaves it out.
            If Opt.dLyricsExt.ContainsKey(Opt.sTxtExt) = False Then
                ' Example: sTxtExt "txt" with ReadExt "lrc" gives {"lrc", "txt"}. With ReadExt
                ' "lrc|txt", nothing is added here. The test uses the raw sTxtExt, so "TXT" would
                ' be added next to a parsed "txt".
                Opt.dLyricsExt.Add(Opt.sTxtExt, 0)
            End If
            ' SaveCharType is stored without a range check.
            Opt.lSaveCharType = .SaveCharType
        End With

        ' Connect is kept in a local because the SHOUT values are read from it after this With
        ' block has closed.
        Dim Connect As clsXml.clsXConnect = Xml.Connect
        With Connect
            Opt.bNoSearchAtConnectMode = .bNoSearchAtConnectMode
            ' The dictionary is cleared first so a second load does not meet duplicate keys. Nine
            ' link keys are added in total: wmp, amp, itn, kbm, ftl, jet, llt, fhy and mm.
            Opt.dbConnect.Clear()
            Opt.dbConnect.Add("wmp", .wmp)
            Opt.dbConnect.Add("amp", .amp)
            Opt.dbConnect.Add("itn", .itn)
            ' Checked right after "itn" is added and before the later keys. A missing install
            ' turns the link off and tells the user.
            If Opt.bInstalledItunes = False And Opt.dbConnect("itn") = True Then
                MsgBox("iTunesが見つからないので、" & vbCrLf & "iTunes連携機能をオフにします", MsgBoxStyle.Information)
                ' Only the value of "itn" changes. The key stays in the dictionary, and False
                ' marks the link as off.
                Opt.dbConnect("itn") = False
            End If
            Opt.dbConnect.Add("kbm", .kbm)
            Opt.dbConnect.Add("ftl", .ftl)
            Opt.dbConnect.Add("jet", .jet)
            Opt.dbConnect.Add("llt", .llt)
            Opt.dbConnect.Add("fhy", .fhy)
            Opt.dbConnect.Add("mm", .mm)
            ' Same check for "mm" when bInstalledMM is False.
            If Opt.bInstalledMM = False And Opt.dbConnect("mm") = True Then
                MsgBox("MediaMonkeyが見つからないので、" & vbCrLf & "MediaMonkey連携機能をオフにします", MsgBoxStyle.Information)
                Opt.dbConnect("mm") = False
            End If
            ' The connect-mode and window behaviour flags are copied as saved, with no
            ' cross-checks between them.
            Opt.bConnectMethodAllAuto = .bConnectMethodAllAuto
            Opt.bTaskTray = .bTaskTray
            Opt.bExpandLyricsWindow = .bExpandLyricsWindow
            Opt.bShrinkLyricsWindow = .bShrinkLyricsWindow
            Opt.bUseTransparent = .bUseTransparent
            ' Same ARGB hex conversion, giving the colour used as the transparency key.
            sDrive = GetColorCode(.TransparencyKey, "FF010101")
            ' The fallback "FF010101" converts to -16711423, an opaque colour with red, green and
            ' blue all equal to 1.
            Opt.iTransparencyKey = Convert.ToInt32(sDrive, 16)
            Opt.bToWindowOnUndecieded = .bToWindowOnUndecieded
            Opt.bToWindowOnNotfound = .bToWindowOnNotfound
            Opt.bToWindowOnConnectEnd = .bToWindowOnConnectEnd
            Opt.bAutoScroll = .bAutoScroll
            Opt.lAutoScrollPitch = .lAutoScrollPitch
            ' Zero is replaced with a default: pitch 1, normal timing 500, time-tag timing 50.
            ' Negative values are kept as read.
            If Opt.lAutoScrollPitch = 0 Then Opt.lAutoScrollPitch = 1
            ' Example: a saved lConnectTimeNormal of 0 becomes 500, while 250 stays 250. A saved
            ' lConnectTimeTimeTag of 0 becomes 50.
            Opt.lConnectTimeNormal = .lConnectTimeNormal
            If Opt.lConnectTimeNormal = 0 Then Opt.lConnectTimeNormal = 500
            Opt.lConnectTimeTimeTag = .lConnectTimeTimeTag
            If Opt.lConnectTimeTimeTag = 0 Then Opt.lConnectTimeTimeTag = 50
            ' The player paths are copied as saved. None of them is checked for existence here.
            Opt.sFittlePath = .FittlePath
            Opt.sLilithPath = .LilithPath
            Opt.suLilithPath = .uLilithPath
            Opt.sAIMP2Path = .AIMP2Path
            Opt.sXMPlayPath = .XMPlayPath
            Opt.sH2k6Path = .H2k6Path
        End With

        With Xml.Info
            ' These three tag-reader flags are read first, so the check below can make sure at
            ' least one of them is on.
            Opt.bReadInfomp3infp = .bReadInfoBymp3infp
            Opt.bReadInfoShell32 = .bReadInfoByShell32
            Opt.bReadInfoMediaInfo = .bReadInfoByMediaInfo
            ' At least one tag reader is always on; with none selected, MediaInfo is used.
            If Opt.bReadInfoMediaInfo = False And Opt.bReadInfomp3infp = False And Opt.bReadInfoShell32 = False Then
                Opt.bReadInfoMediaInfo = True
            End If
            Opt.dReadInfo.Clear()
            ' ReadInfo must hold at least three entries; they are stored under keys 1 to 3.
            Opt.dReadInfo.Add(1, .ReadInfo(0))
            ' The three ReadInfo entries are stored as saved. This method does not check them for
            ' duplicates or empty values.
            Opt.dReadInfo.Add(2, .ReadInfo(1))
            Opt.dReadInfo.Add(3, .ReadInfo(2))
            ' The remaining Info flags and the class name string are copied as saved, without
            ' cross-checks.
            Opt.bHanZen = .bHanZen
            Opt.bIgnoreApe = .bIgnoreApe
            Opt.bNDCNTamp = .bNDCNTamp
            Opt.bNDCNTitunes = .bNDCNTitunes
            Opt.bNDCNTwmp = .bNDCNTwmp
            Opt.bNDCPLamp = .bNDCPLamp
            Opt.bNDCPLitunes = .bNDCPLitunes
            Opt.bNDCPLwmp = .bNDCPLwmp
            Opt.bNDPLFkbm = .bNDPLFkbm
            Opt.bNDPLFm3u = .bNDPLFm3u
            Opt.bNDPLFxml = .bNDPLFxml
            Opt.bNDCNTikara = .bNDCNTikara
            Opt.bNDCNTfb2k = .bNDCNTfb2k
            Opt.bNDCNTFittle = .bNDCNTFittle
            Opt.bNDCNTlilith = .bNDCNTlilith
            Opt.bNDCNTfhy = .bNDCNTfhy
            Opt.bNDCNTQCD = .bNDCNTQCD
            Opt.bNDCNTMM = .bNDCNTMM
            Opt.bm3uArtistTitle = .bm3uArtistTitle
            Opt.bfb2kAutoCheck = .bfb2kAutoCheck
            Opt.sfb2kClassName = .sfb2kClassName
        End With

        ' These SHOUTcast values come from Connect, read outside its With block.
        Opt.bSHOUTcast = Connect.bSHOUTcast
        Opt.sSHOUTsites = Connect.sSHOUTsites
        Opt.bSHOUTkana = Connect.bSHOUTkana
        Opt.bSHOUTInverseFamilyName = Connect.bSHOUTInverseFamilyName
        Opt.bSHOUTget = Connect.bSHOUTget
        Opt.lSHOUTscrollspeed = Connect.lSHOUTscrollspeed
        ' bTimeTagReadNormal is not read from the file. Every load sets it to True.
        Opt.bTimeTagReadNormal = True

        ' bCompliance was set from Init at the start. ComplianceSetting runs after all the option
        ' values above are assigned.
        If Opt.bCompliance = True Then
            ComplianceSetting()
        End If

        Dim AlbumArt_ As clsXml.clsXAlbumArt = Xml.AlbumArt
        With AlbumArt_
            ' SettingIndex is stored as saved. This method does not check it against SettingMax.
            Opt.lAlbumArtIndex = .SettingIndex
            Opt.lAlbumArtMax = .SettingMax
            ' The album art entries are cleared so a second load rebuilds them. Add with keys 1 to
            ' SettingMax would otherwise throw on keys that already exist.
            Opt.AlbumArt.Clear()
            ' SettingMax entries are built with 1-based keys, so each AlbumArt array needs
            ' SettingMax elements. Zero or a negative value leaves AlbumArt empty.
            For i As Integer = 1 To Opt.lAlbumArtMax
                ' Inside the inner With, the leading dot refers to the new clsAlbumArtOption,
                ' which is why the saved arrays are reached through AlbumArt_.
                Opt.AlbumArt.Add(i, New clsAlbumArtOption)
                With Opt.AlbumArt(i)
                    .sName = AlbumArt_.SettingName(i - 1)
                    .sImagePath = AlbumArt_.ImagePath(i - 1)
                    .bAmazonCoJp = AlbumArt_.AmazonCoJp(i - 1)
                    .bAmazonCom = AlbumArt_.AmazonCom(i - 1)
                    .bAutoStart = AlbumArt_.AutoStart(i - 1)
                    .bResearchSimpleCut = AlbumArt_.ResearchSimpleCut(i - 1)
                    .bAutoSave = AlbumArt_.AutoSave(i - 1)
                    .bOnlyCD = AlbumArt_.OnlyCD(i - 1)
                    .sExt = AlbumArt_.Ext(i - 1)
                    .bSkipAtExistImageOnAllAutoSearch = AlbumArt_.SkipAtExistImageOnAllAutoSearch(i - 1)
                    .bNoConfirmAtAutoSave = AlbumArt_.NoConfirmAtAutoSave(i - 1)
                    .bNoConfirmOverWrite = AlbumArt_.NoConfirmOverWrite(i - 1)
                    ' Example: MaxHit 50 stays 50, while 20 and 0 both become 10.
                    .lMaxHit = AlbumArt_.MaxHit(i - 1)
                    ' Only 10, 50 or 100 are accepted; anything else becomes 10.
                    If .lMaxHit <> 10 And .lMaxHit <> 50 And .lMaxHit <> 100 Then
                        .lMaxHit = 10
                    End If
                    .bDoubleClickExpand = AlbumArt_.DoubleClickExpand(i - 1)
                    .bSameTimeStamp = AlbumArt_.SameTimeStamp(i - 1)
                    .bGoogle = AlbumArt_.Google(i - 1)
                    ' If either Tower or HMV cannot be read, both are reset to False together.
                    Try
                        ' bTower is assigned before HMV is read. If only HMV failed, bTower would
                        ' already hold the file's value, so the Catch resets both to keep the pair
                        ' consistent.
                        .bTower = AlbumArt_.Tower(i - 1)
                        .bHMV = AlbumArt_.HMV(i - 1)
                    Catch ex As Exception
                        .bTower = False
                        .bHMV = False
                    End Try
                    ' If AAOrg or iNextMode cannot be read, both fall back together, to True and
                    ' 0.
                    Try
                        .bAAOrg = AlbumArt_.AAOrg(i - 1)
                        ' The same reasoning applies here: bAAOrg is assigned before iNextMode is
                        ' read, so a failure on the second value must also reset the first.
                        .iNextMode = AlbumArt_.iNextMode(i - 1)
                    Catch ex As Exception
                        .bAAOrg = True
                        .iNextMode = 0
                    End Try
                    .bSaveFormatChange = AlbumArt_.SaveFormatChange(i - 1)
                    .iSaveFormatQuality = AlbumArt_.SaveFormatQuality(i - 1)
                    ' Quality outside 0..100 becomes 80, then is rounded down to a multiple of 5.
                    ' For example, 87 becomes 85 and 100 stays 100.
                    If .iSaveFormatQuality < 0 Or .iSaveFormatQuality > 100 Then
                        ' Example: -5 and 120 both become 80, which stays 80 after rounding, and 3
                        ' rounds down to 0.
                        .iSaveFormatQuality = 80
                    End If
                    .iSaveFormatQuality = (.iSaveFormatQuality \ 5) * 5
                    .iSaveFormatSize = AlbumArt_.SaveFormatSize(i - 1)
                    ' Size is at least 1.
                    If .iSaveFormatSize < 1 Then .iSaveFormatSize = 1
                    .bSaveFormatExpand = AlbumArt_.SaveFormatExpand(i - 1)
                    .bSaveFormatShrink = AlbumArt_.SaveFormatShrink(i - 1)
                    .bTimeStampToReleaseDate = AlbumArt_.TimeStampToReleaseDate(i - 1)
                    .bTSTRDAlbumArt = AlbumArt_.TSTRDAlbumArt(i - 1)
                    .bTSTRDSong = AlbumArt_.TSTRDSong(i - 1)
                    .bTSTRDLyrics = AlbumArt_.TSTRDLyrics(i - 1)
                    .bTSTRDFolder = AlbumArt_.TSTRDFolder(i - 1)
                    .biTunes = AlbumArt_.iTunes(i - 1)
                    .bMediaMonkey = AlbumArt_.MediaMonkey(i - 1)
                End With
            Next
            ' The album art window geometry is stored as saved, without the screen clamping
            ' applied to the main form.
            Opt.lAlbumArtLeft = .Left
            Opt.lAlbumArtTop = .Top
            Opt.lAlbumArtWidth = .Width
            Opt.lAlbumArtHeight = .Height
            Opt.lAlbumArtSC1 = .SC1
            Opt.lAlbumArtSC2 = .SC2
            Opt.lAlbumArtSC3 = .SC3
            Opt.lAlbumArtWindowState = .WindowState
            Opt.lAlbumArtSortColumn = .SortColumn
            Opt.sAlbumArtOuterExePath = .OuterExePath
            Opt.sAlbumArtOuterExeCommandLine = .OuterExeCommandLine
            Opt.bAlbumArtOuterExeSync = .OuterExeSync
            Opt.bAlbumArtOmnibusReadByWMP = .OmnibusReadByWMP
            Opt.bAlbumArtFirstArtist = .FirstArtist
            Opt.bAlbumArtFixedArtist = .FixedArtist
            Opt.bAlbumArtPrefixArtist = .PrefixArtist
            ' Exactly one artist mode ends up True. First beats Fixed, and Prefix is used only
            ' when neither is set.
            If Opt.bAlbumArtFirstArtist = True Then
                Opt.bAlbumArtFixedArtist = False
                Opt.bAlbumArtPrefixArtist = False
            ElseIf Opt.bAlbumArtFixedArtist = True Then
                Opt.bAlbumArtFirstArtist = False
                Opt.bAlbumArtPrefixArtist = False
            Else
                ' Example: with all three flags False, Prefix becomes True. With First and Prefix
                ' both True, only First remains.
                Opt.bAlbumArtFirstArtist = False
                Opt.bAlbumArtFixedArtist = False
                Opt.bAlbumArtPrefixArtist = True
            End If
            ' The fixed artist string is kept even when Fixed mode is off, so switching back to
            ' that mode restores it.
            Opt.sAlbumArtFixedArtistString = .FixedArtistString
            Opt.bAlbumArtNoSearchByFixedArtistString = .NoSearchByFixedArtistString
            Opt.bAlbumArtTitleForNoAlbum = .TitleForNoAlbum
            Opt.sAlbumArtInfoCopy = .InfoCopy
            Opt.bAlbumArtInfoCopyIncludeName = .InfoCopyIncludeName
            Opt.bAlbumArtInfoCopyIncludeNoInfo = .InfoCopyIncludeNoInfo
            Opt.bAlbumArtInfoSave = .InfoSave
        End With

        With Xml.AlbumArtPreview
            Opt.bAlbumArtPreview = .AlbumArtPreview
            Opt.lAlbumArtPreviewViewMode = .ViewMode
            ' -1 maps to view mode 0.
            If Opt.lAlbumArtPreviewViewMode = -1 Then
                Opt.lAlbumArtPreviewViewMode = 0
            End If
            Opt.lAlbumArtPreviewNextPicSec = .NextPicSec
            ' The fallback is opaque white, which converts to -1.
            sDrive = GetColorCode(.BackGroundColor, "FFFFFFFF")
            Opt.lAlbumArtPreviewBackGroundColor = Convert.ToInt32(sDrive, 16)
            picPreview.BackColor = Color.FromArgb(Opt.lAlbumArtPreviewBackGroundColor)
            ' The same colour is applied to the preview picture and to SC4, so the area around the
            ' picture matches its background.
            SC4.BackColor = Color.FromArgb(Opt.lAlbumArtPreviewBackGroundColor)

            Dim lPreviewPath As Integer = .PreviewPathMax
            Opt.dAlbumArtPreviewPath.Clear()
            ' Unlike dExtCount and NumFutaiKeyword, PreviewPathMax is a count: 3 reads
            ' PreviewPath(0) to PreviewPath(2). -1 gives the single default path, and 0 leaves the
            ' list empty.
            If lPreviewPath = -1 Then
                ' The default entry is the single string "%folder%\cover" under key 1. The token
                ' is kept as text at this point.
                Opt.dAlbumArtPreviewPath.Add(1, "%folder%\cover")
            ElseIf lPreviewPath > 0 Then
                For lC As Integer = 1 To lPreviewPath
                    sDrive = .PreviewPath(lC - 1)
                    If sDrive <> "" Then
                        ' Keys are renumbered 1..n from the current count, so skipped empty paths
                        ' leave no gaps.
                        Opt.dAlbumArtPreviewPath.Add(Opt.dAlbumArtPreviewPath.Count + 1, sDrive)
                    End If
                Next lC
            End If
            ' The preview extension is copied as saved. This method does not add it to any
            ' extension dictionary.
            Opt.sAlbumArtPreviewExt = .Ext

            ' This TitleForNoAlbum belongs to the preview settings and is separate from the album
            ' art TitleForNoAlbum read in the previous section.
            Opt.bAlbumArtPreviewTitleForNoAlbum = .TitleForNoAlbum
            ' Called after every preview value is set, so it sees the complete preview settings.
            AlbumArtPreviewShowChange()
        End With

        ' Also reached after the InitXML fallback, so True does not mean the file's contents were
        ' used.
        Return True
    End Function

End Class
