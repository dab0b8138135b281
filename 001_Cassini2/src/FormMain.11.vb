' Writes the program's settings to an INI file, or passes the job to SaveSetXml when the path
' names an XML file. SaveSetIni first resolves a bare file name against the startup folder and
' calls SaveBasicSet. It then writes one section after another through a single clsINI instance,
' taking values from the shared Opt object and from live form state such as window bounds,
' splitter positions and the lyrics controls. Dictionary-backed lists are stored as a count key
' followed by numbered keys. Saving also changes Opt: sReplaceStrings is rebuilt from dStrReplace,
' and null MySelect strings become empty. It ends by recording sNewCasVer through
' SaveBasicSetting.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sIniFile may be a full path or a bare file name. For XML names the result is whatever
    ''' SaveSetXml returns; otherwise the result is True once the last key is written. No exception
    ''' from a write is caught here, so any such exception reaches the caller.
    ''' </summary>
    Function SaveSetIni(ByVal sIniFile As String) As Boolean
        ' IsMatch is unanchored and ignores case, so any name that contains ".xml" anywhere goes
        ' to the XML writer, for example "set.XML.bak" as well as "set.xml".
        If System.Text.RegularExpressions.Regex.IsMatch(sIniFile, ".*\.xml", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            Return SaveSetXml(sIniFile)
        End If

        Dim bTemp As Boolean = False
        Dim sTemp As String
        ' lTemp is reused as a counter in several places: the dExt numbering, the ReadInfo 1 to 3
        ' loop, the album art profile loop and the preview path keys.
        Dim lTemp As Integer
        Dim sSec As String = ""
        Dim Ini As New clsINI
        ' Every write below uses sIniPath, not sIniFile, so all keys land in the resolved file.
        Dim sIniPath As String = sIniFile

        sSec = "Init"

        ' A bare name such as "settings.ini" has an empty directory part and is joined to
        ' Application.StartupPath. A relative path with a folder, such as "conf\a.ini", keeps its
        ' directory part and is left as given.
        If CStr(System.IO.Path.GetDirectoryName(sIniPath)) = "" Then
            sIniPath = System.IO.Path.Combine(Application.StartupPath, sIniPath)
        End If

        ' SaveBasicSet receives the already resolved path and runs before any section this method
        ' writes.
        SaveBasicSet(sIniPath)

        ' Each key matches its dPlayerPath key except one: the file key "QCDQMP" drops the slash
        ' that the dictionary key "QCD/QMP" contains.
        sSec = "PlayerPath"
        Ini.SaveIniSetting(sIniPath, sSec, "WindowsMediaPlayer", Opt.dPlayerPath("WindowsMediaPlayer"))
        Ini.SaveIniSetting(sIniPath, sSec, "iTunes", Opt.dPlayerPath("iTunes"))
        Ini.SaveIniSetting(sIniPath, sSec, "fb2k", Opt.dPlayerPath("fb2k"))
        Ini.SaveIniSetting(sIniPath, sSec, "XMPlay", Opt.dPlayerPath("XMPlay"))
        Ini.SaveIniSetting(sIniPath, sSec, "Winamp", Opt.dPlayerPath("Winamp"))
        Ini.SaveIniSetting(sIniPath, sSec, "QCDQMP", Opt.dPlayerPath("QCD/QMP"))
        Ini.SaveIniSetting(sIniPath, sSec, "Apollo", Opt.dPlayerPath("Apollo"))
        Ini.SaveIniSetting(sIniPath, sSec, "KMPlayer", Opt.dPlayerPath("KMPlayer"))
        Ini.SaveIniSetting(sIniPath, sSec, "AIMP2", Opt.dPlayerPath("AIMP2"))
        Ini.SaveIniSetting(sIniPath, sSec, "MediaMonkey", Opt.dPlayerPath("MediaMonkey"))
        Ini.SaveIniSetting(sIniPath, sSec, "kbMedia Player", Opt.dPlayerPath("kbMedia Player"))
        Ini.SaveIniSetting(sIniPath, sSec, "Fittle", Opt.dPlayerPath("Fittle"))
        Ini.SaveIniSetting(sIniPath, sSec, "JetAudio", Opt.dPlayerPath("JetAudio"))
        Ini.SaveIniSetting(sIniPath, sSec, "Lilith", Opt.dPlayerPath("Lilith"))

        sSec = "Init"

        ' The program version goes into Init beside the window geometry written next.
        Ini.SaveIniSetting(sIniPath, sSec, "ver", sVer)

        ' Only the Maximized and Normal states are handled, so a minimized window gets no
        ' Maximize, Top, Left, Width or Height keys from this call.
        Select Case Me.WindowState
            Case FormWindowState.Maximized
                Ini.SaveIniSetting(sIniPath, sSec, "Maximize", True)
                ' RestoreBounds holds the bounds the form returns to when it leaves the maximized
                ' state, so the saved geometry is the normal window and not the full-screen size.
                With Me.RestoreBounds
                    Ini.SaveIniSetting(sIniPath, sSec, "Top", .Top)
                    Ini.SaveIniSetting(sIniPath, sSec, "Height", .Height)
                    If chkExpand.Checked = True Then
                        ' 拡張モードの場合
                        Ini.SaveIniSetting(sIniPath, sSec, "Left", .Left + .Width - lWidth)
                        Ini.SaveIniSetting(sIniPath, sSec, "Width", lWidth)
                    Else
                        Ini.SaveIniSetting(sIniPath, sSec, "Left", .Left)
                        Ini.SaveIniSetting(sIniPath, sSec, "Width", .Width)
                    End If

                End With

            ' In the normal state the form's own current bounds are used, with the same right-edge
            ' adjustment in expand mode.
            Case FormWindowState.Normal
                Ini.SaveIniSetting(sIniPath, sSec, "Maximize", False)
                Ini.SaveIniSetting(sIniPath, sSec, "Top", Me.Top)
                Ini.SaveIniSetting(sIniPath, sSec, "Height", Me.Height)
                If chkExpand.Checked = True Then
                    ' 拡張モードの場合
                    Ini.SaveIniSetting(sIniPath, sSec, "Left", Me.Left + Me.Width - lWidth)
                    Ini.SaveIniSetting(sIniPath, sSec, "Width", lWidth)
                Else
                    Ini.SaveIniSetting(sIniPath, sSec, "Left", Me.Left)
                    Ini.SaveIniSetting(sIniPath, sSec, "Width", Me.Width)
                End If
        End Select

        ' Folder is written only when NowFol is set, so this call leaves that key alone while no
        ' folder has been chosen.
        If Not (NowFol Is Nothing) Then
            Ini.SaveIniSetting(sIniPath, sSec, "Folder", NowFol)
        End If

        ' The source of Spl1 depends on the mode: lSC1 in expand mode, lstSC1 in shrink mode.
        If chkExpand.Checked = True Then
            Ini.SaveIniSetting(sIniPath, sSec, "Spl1", lSC1)
        Else
            Ini.SaveIniSetting(sIniPath, sSec, "Spl1", lstSC1)
        End If
        Ini.SaveIniSetting(sIniPath, sSec, "Spl2", lstSC2)
        Ini.SaveIniSetting(sIniPath, sSec, "Spl4", lstSC4)
        ' Spl1Max is written only in shrink mode, while Spl2Max and Spl4Max are written in both
        ' modes.
        If chkExpand.Checked = False Then ' 縮小モードの時
            Ini.SaveIniSetting(sIniPath, sSec, "Spl1Max", lstSC1M)
        End If
        Ini.SaveIniSetting(sIniPath, sSec, "Spl2Max", lstSC2M)
        ' おまけスプリッタ
        Ini.SaveIniSetting(sIniPath, sSec, "Spl4Max", lstSC4M)

        ' Inside this block the dotted members are the form's own controls, while Opt values are
        ' read directly.
        With Me

            ' ClearList comes from the toolbar check state rather than from Opt.
            Ini.SaveIniSetting(sIniPath, sSec, "ClearList", tbCheckClearList.Checked)
            Ini.SaveIniSetting(sIniPath, sSec, "ToolBarText", Opt.bToolBarText)
            Ini.SaveIniSetting(sIniPath, sSec, "ToolBarMiniIcon", Opt.bToolBarMiniIcon)
            Ini.SaveIniSetting(sIniPath, sSec, "TopMost", Opt.bTopMost)
            Ini.SaveIniSetting(sIniPath, sSec, "UseProxy", Opt.bUseProxy)
            Ini.SaveIniSetting(sIniPath, sSec, "ProxyAddress", Opt.sProxyAddress)
            Ini.SaveIniSetting(sIniPath, sSec, "ProxyPort", Opt.sProxyPort)
            Ini.SaveIniSetting(sIniPath, sSec, "BrowserExePath", Opt.sBrowserExePath)
            Ini.SaveIniSetting(sIniPath, sSec, "UseAssociatedBrowser", Opt.bUseAssociatedBrowser)

            Ini.SaveIniSetting(sIniPath, sSec, "LyricsFontFamily", .txtLyrics.Font.FontFamily.Name)
            ' CInt rounds to the nearest even number on a tie, so a size of 10.5 is stored as 10
            ' and 11.5 as 12.
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsFontSize", CInt(.txtLyrics.Font.Size))
            ' FontStyle is a flag set stored as its integer value, so Bold plus Italic (1 + 2) is
            ' saved as 3.
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsFontStyle", CInt(.txtLyrics.Font.Style))
            ' Hex gives the color without padding, and Right keeps its last six digits. &HFF112233
            ' becomes "FF112233" and then "#112233", while &H123 becomes "#123".
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsForeColor", "#" + Strings.Right(Hex(Opt.lLyricsForeColor), 6))
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsBackColor", "#" + Strings.Right(Hex(Opt.lLyricsBackColor), 6))
            ' The TextAlign enum is stored as its integer value.
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsVerticalPosition", CInt(.txtLyrics.TextAlign))
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsWordWrap", .txtLyrics.WordWrap)

            Ini.SaveIniSetting(sIniPath, sSec, "LyricsViewFontFamily", .lblLyricsTest.Font.FontFamily.Name)
            ' The view font size comes from the option value and not from the test label's current
            ' font, unlike the family and style on the lines around it.
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsViewFontSize", Opt.lLyricsViewMaxSize)
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsViewFontStyle", CInt(.lblLyricsTest.Font.Style))
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsViewForeColor", "#" + Strings.Right(Hex(Opt.lLyricsViewForeColor), 6))
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsViewBackColor", "#" + Strings.Right(Hex(Opt.lLyricsViewBackColor), 6))
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsViewVerticalPosition", CInt(.lblLyricsTest.TextAlign))
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsViewAutoShrink", Opt.bLyricsViewAutoShrink)
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsViewAutoWordWrap", Opt.bLyricsViewWordWrap)

            Ini.SaveIniSetting(sIniPath, sSec, "LyricsTagForeColor", "#" + Strings.Right(Hex(Opt.lLyricsTagForeColor), 6))
            Ini.SaveIniSetting(sIniPath, sSec, "LyricsTagBackColor", "#" + Strings.Right(Hex(Opt.lLyricsTagBackColor), 6))
            Ini.SaveIniSetting(sIniPath, sSec, "NotExpandWidth", Opt.bNotExpandWidth)
            Ini.SaveIniSetting(sIniPath, sSec, "EraseToolBar", Opt.bEraseToolBar)
            Ini.SaveIniSetting(sIniPath, sSec, "WinampTimePlayer", Opt.bWinampTimePlayer)
            Ini.SaveIniSetting(sIniPath, sSec, "Offset", Opt.lOffset)
            Ini.SaveIniSetting(sIniPath, sSec, "ViewMode", Opt.lViewMode)
            Ini.SaveIniSetting(sIniPath, sSec, "TaskTrayAlways", Opt.bTaskTrayAlways)
            Ini.SaveIniSetting(sIniPath, sSec, "TaskTrayAtMinimized", Opt.bTaskTrayAtMinimized)
            Ini.SaveIniSetting(sIniPath, sSec, "InvisibleAtMinimized", Opt.bInvisibleAtMinimized)

        End With

        sSec = "File"
        Ini.SaveIniSetting(sIniPath, sSec, "bExecuteOnSaved", Opt.bExecuteOnSaved)
        Ini.SaveIniSetting(sIniPath, sSec, "sExecutePathOnSaved", Opt.sExecutePathOnSaved)
        Ini.SaveIniSetting(sIniPath, sSec, "sCommandLineOnSaved", Opt.sCommandLineOnSaved)
        Ini.SaveIniSetting(sIniPath, sSec, "lTiming1OnSaved", Opt.lTiming1OnSaved)
        Ini.SaveIniSetting(sIniPath, sSec, "lTiming2OnSaved", Opt.lTiming2OnSaved)
        Ini.SaveIniSetting(sIniPath, sSec, "bGetUSLT", Opt.bGetUSLT)
        Ini.SaveIniSetting(sIniPath, sSec, "bReadUSLTAtFirst", Opt.bReadUSLTAtFirst)
        Ini.SaveIniSetting(sIniPath, sSec, "bIncludingLyrics", Opt.bIncludingLyrics)
        Ini.SaveIniSetting(sIniPath, sSec, "bIncludeSameTimeStamp", Opt.bIncludeSameTimeStamp)
        Ini.SaveIniSetting(sIniPath, sSec, "bNoSaveAtMissingIncluding", Opt.bNoSaveAtMissingIncluding)
        Ini.SaveIniSetting(sIniPath, sSec, "bBothSave", Opt.bBothSave)
        Ini.SaveIniSetting(sIniPath, sSec, "bIncludingByiTunes", Opt.bIncludingByiTunes)
        Ini.SaveIniSetting(sIniPath, sSec, "bIncludingByMM", Opt.bIncludingByMM)
        Ini.SaveIniSetting(sIniPath, sSec, "bIncludingComposer", Opt.bIncludingComposer)
        Ini.SaveIniSetting(sIniPath, sSec, "bIncludingLyricist", Opt.bIncludingLyricist)
        Ini.SaveIniSetting(sIniPath, sSec, "bFilter", Opt.bFilter)
        Ini.SaveIniSetting(sIniPath, sSec, "bFilterReg", Opt.bFilterReg)
        Ini.SaveIniSetting(sIniPath, sSec, "sFilter", Opt.sFilter)
        Ini.SaveIniSetting(sIniPath, sSec, "bExtFilter", Opt.bExtFilter)
        ' ExtNum records how many numbered dExt keys follow.
        Ini.SaveIniSetting(sIniPath, sSec, "ExtNum", Opt.dExt.Count)
        If Opt.dExt.Count > 0 Then
            lTemp = 1
            With Opt.dExt
                ' Only the keys of dExt are saved, numbered from 1 in enumeration order, so three
                ' keys become dExt1, dExt2 and dExt3 and the dictionary values are not written.
                For Each o As Object In .Keys
                    Ini.SaveIniSetting(sIniPath, sSec, "dExt" & CStr(lTemp), o)
                    lTemp = lTemp + 1
                Next
            End With
        End If
        Ini.SaveIniSetting(sIniPath, sSec, "Mkvextract", Opt.sMkvextract)
        Ini.SaveIniSetting(sIniPath, sSec, "CueCode", Opt.lCueCode)
        Ini.SaveIniSetting(sIniPath, sSec, "OpenFolder", Opt.bOpenFolder)
        Ini.SaveIniSetting(sIniPath, sSec, "AllSearchOnOpenFiles", Opt.bAllSearchOnOpenFiles)
        Ini.SaveIniSetting(sIniPath, sSec, "SubFolder", Opt.bSubFolder)
        Ini.SaveIniSetting(sIniPath, sSec, "SubFolder1", Opt.b1SubFolder)
        Ini.SaveIniSetting(sIniPath, sSec, "bDblClkPlay", Opt.bDblClkPlay)
        Ini.SaveIniSetting(sIniPath, sSec, "bDblClkSearch", Opt.bDblClkSearch)
        Ini.SaveIniSetting(sIniPath, sSec, "bDblClkMediaPlayer", Opt.bDblCklMediaPlayer)
        Ini.SaveIniSetting(sIniPath, sSec, "sTagEditorPath", Opt.sTagEditorPath)
        Ini.SaveIniSetting(sIniPath, sSec, "sOutputPlayList", Opt.sOutputPlayList)

        sSec = "Search"
        ' NumFutaiKeyword is the count, but each key name uses the dictionary's own integer key.
        ' Keys 1, 2 and 5 therefore give FutaiKeyword1, FutaiKeyword2 and FutaiKeyword5 under a
        ' count of 3.
        Ini.SaveIniSetting(sIniPath, sSec, "NumFutaiKeyword", Opt.dFutaiKeyword.Count)
        If Opt.dFutaiKeyword.Count > 0 Then
            With Opt.dFutaiKeyword
                ' Declaring the loop variable As Integer requires every dFutaiKeyword key to
                ' convert to Integer.
                For Each i As Integer In .Keys
                    Ini.SaveIniSetting(sIniPath, sSec, "FutaiKeyword" & CStr(i), Opt.dFutaiKeyword(i))
                Next
            End With
        End If
        Ini.SaveIniSetting(sIniPath, sSec, "TimeOut", Opt.lTimeOut)
        Ini.SaveIniSetting(sIniPath, sSec, "UseExcelGetPhonetic", Opt.bUseExcelGetPhonetic)
        Ini.SaveIniSetting(sIniPath, sSec, "AllowBadSpell", Opt.bAllowBadSpell)
        Ini.SaveIniSetting(sIniPath, sSec, "GetSaveOnDoubleClick", Opt.bGetSaveOnDoubleClick)
        Ini.SaveIniSetting(sIniPath, sSec, "RemoveSymbol", Opt.bRemoveSymbol)
        Ini.SaveIniSetting(sIniPath, sSec, "CutCode", Opt.bCutCode)
        Ini.SaveIniSetting(sIniPath, sSec, "AutoCutRestart", Opt.bFAfterRestart)
        Ini.SaveIniSetting(sIniPath, sSec, "Keyword", Opt.lKeyword)
        Ini.SaveIniSetting(sIniPath, sSec, "KeywordDetail1", Opt.lKeywordDetail1)
        Ini.SaveIniSetting(sIniPath, sSec, "KeywordDetail2", Opt.lKeywordDetail2)
        Ini.SaveIniSetting(sIniPath, sSec, "KeywordDetail3", Opt.lKeywordDetail3)
        Ini.SaveIniSetting(sIniPath, sSec, "KeywordDetail4", Opt.lKeywordDetail4)
        Ini.SaveIniSetting(sIniPath, sSec, "RestrictMaxPage", Opt.bRestrictMaxPage)
        Ini.SaveIniSetting(sIniPath, sSec, "MaxPage", Opt.lMaxPage)
        Ini.SaveIniSetting(sIniPath, sSec, "MaxHit", Opt.lMaxHit)
        ' Line breaks are flattened so the format fits on one line. For example, the text A, CRLF,
        ' B is stored as "A[crlf]B" with the surrounding double quotes included in the value.
        sTemp = """" & Replace(Opt.sLyricsFormat, vbCrLf, "[crlf]") & """"
        Ini.SaveIniSetting(sIniPath, sSec, "LyricsFormat", sTemp)
        Ini.SaveIniSetting(sIniPath, sSec, "RepeatTreat", Opt.bRepeatTreat)
        Ini.SaveIniSetting(sIniPath, sSec, "DeleteNoInfoLine", Opt.bDeleteNoInfoLine)
        Ini.SaveIniSetting(sIniPath, sSec, "ReplaceString", Opt.bReplaceString)
        ' This assignment changes Opt as a side effect of saving, so Opt.sReplaceStrings matches
        ' dStrReplace afterwards whether or not the write succeeds.
        Opt.sReplaceStrings = ReplaceStringDic2Opt(dStrReplace)
        Ini.SaveIniSetting(sIniPath, sSec, "ReplaceStrings", Opt.sReplaceStrings)
        Ini.SaveIniSetting(sIniPath, sSec, "ReplaceAlphabet", Opt.lReplaceAlphabet)
        Ini.SaveIniSetting(sIniPath, sSec, "FutaiCharacterTitle", Opt.sFutaiCharacterTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FutaiCharacterArtist", Opt.sFutaiCharacterArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "FBtnSimpleTitle", Opt.bFBtnSimpleTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FBtnSimpleArtist", Opt.bFBtnSimpleArtist)

        Ini.SaveIniSetting(sIniPath, sSec, "FPrevNoCutTitle", Opt.bFPrevNoCutTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FPrevNoCutArtist", Opt.bFPrevNoCutArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "FPrevSimpleTitle", Opt.bFPrevSimpleTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FPrevSimpleArtist", Opt.bFPrevSimpleArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "FAfterNoneTitle", Opt.bFAfterNoneTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FAfterNoneArtist", Opt.bFAfterNoneArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "FAfterSimpleTitle", Opt.bFAfterSimpleTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FAfterSimpleArtist", Opt.bFAfterSimpleArtist)

        Ini.SaveIniSetting(sIniPath, sSec, "FAllAfterNoneTitle", Opt.bFAllAfterNoneTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FAllAfterNoneArtist", Opt.bFAllAfterNoneArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "FAllAfterSimpleTitle", Opt.bFAllAfterSimpleTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FAllAfterSimpleArtist", Opt.bFAllAfterSimpleArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "FAllPrevNoCutTitle", Opt.bFAllPrevNoCutTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FAllPrevNoCutArtist", Opt.bFAllPrevNoCutArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "FAllPrevSimpleTitle", Opt.bFAllPrevSimpleTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FAllPrevSimpleArtist", Opt.bFAllPrevSimpleArtist)

        Ini.SaveIniSetting(sIniPath, sSec, "FAfterAllTitle", Opt.bFAfterAllTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FAfterAllArtist", Opt.bFAfterAllArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "FAllAfterAllTitle", Opt.bFAllAfterAllTitle)
        Ini.SaveIniSetting(sIniPath, sSec, "FAllAfterAllArtist", Opt.bFAllAfterAllArtist)


        Ini.SaveIniSetting(sIniPath, sSec, "TitleTopCutLength", Opt.lTitleTopCutLength)
        Ini.SaveIniSetting(sIniPath, sSec, "TitleTopCutTiming", Opt.lTitleTopCutTiming)
        Ini.SaveIniSetting(sIniPath, sSec, "TitleTopCutNumeric", Opt.bTitleTopCutNumeric)
        Ini.SaveIniSetting(sIniPath, sSec, "TitleTopCutStartEnd", Opt.bTitleTopCutStartEnd)
        Ini.SaveIniSetting(sIniPath, sSec, "TitleTopCutStartChar", Opt.sTitleTopCutStartChar)
        Ini.SaveIniSetting(sIniPath, sSec, "TitleTopCutEndChar", Opt.sTitleTopCutEndChar)
        Ini.SaveIniSetting(sIniPath, sSec, "SkipAtIncludingKeyword", Opt.bSkipAtIncludingKeyword)

        ' SiteNum comes from lSiteMax, not from the number of entries in dSite or dSiteOrder.
        Ini.SaveIniSetting(sIniPath, sSec, "SiteNum", lSiteMax)
        Ini.SaveIniSetting(sIniPath, sSec, "SiteVer", Opt.sSiteVer)

        ' Each SiteOrder key is named after the dSiteOrder key itself, for example "SiteOrder3"
        ' for key 3.
        With Opt.dSiteOrder
            For Each o As Object In .Keys
                Ini.SaveIniSetting(sIniPath, sSec, "SiteOrder" & CStr(o), Opt.dSiteOrder(o))
            Next
        End With

        With Opt.dSite
            For Each o As Object In .Keys
                ' A site marked secret gets no Site, Score or Time keys unless secret mode is on.
                ' Or evaluates both sides, so .Item(o) is read for every key.
                If .Item(o).bSecret = False Or Opt.bSecretMode = True Then
                    Ini.SaveIniSetting(sIniPath, sSec, "Site" & CStr(o), Opt.dSite(o).bUse)
                    Ini.SaveIniSetting(sIniPath, sSec, "Score" & CStr(o), Opt.dSite(o).lScore)
                    Ini.SaveIniSetting(sIniPath, sSec, "Time" & CStr(o), Opt.dSite(o).sTime)
                End If
            Next
        End With

        Ini.SaveIniSetting(sIniPath, sSec, "UseNavi", Opt.bUseNavi)
        Ini.SaveIniSetting(sIniPath, sSec, "UseUtasuki", Opt.bUseUtasuki)
        Ini.SaveIniSetting(sIniPath, sSec, "UtasukiID", Opt.sUtasukiID)
        Ini.SaveIniSetting(sIniPath, sSec, "UtasukiPass", Opt.sUtasukiPass)
        Ini.SaveIniSetting(sIniPath, sSec, "UseLyricz", Opt.bUseLyricz)
        Ini.SaveIniSetting(sIniPath, sSec, "UseLyriczAlbum", Opt.bUseLyriczAlbum)
        Ini.SaveIniSetting(sIniPath, sSec, "bAutoStop", Opt.bAutoStop)
        Ini.SaveIniSetting(sIniPath, sSec, "bAutoSave", Opt.bAutoSave)
        Ini.SaveIniSetting(sIniPath, sSec, "bAutoMultiSave", Opt.bAutoMultiSave)
        Ini.SaveIniSetting(sIniPath, sSec, "iAutoMultiSave", Opt.iAutoMultiSave)
        Ini.SaveIniSetting(sIniPath, sSec, "bAutoMultiSaveAll", Opt.bAutoMultiSaveAll)
        Ini.SaveIniSetting(sIniPath, sSec, "iAutoMultiSaveAll", Opt.iAutoMultiSaveAll)
        Ini.SaveIniSetting(sIniPath, sSec, "AllAutoStopSave", Opt.bAllAutoStopSave)
        Ini.SaveIniSetting(sIniPath, sSec, "ReSearchLyrics", Opt.bReSearchLyrics)
        Ini.SaveIniSetting(sIniPath, sSec, "OverWriteAnnounce", Opt.lOverWriteAnnounce)

        ' Null selections are replaced in Opt itself before writing, so they stay empty strings
        ' after the save. The three Name fields below are written without this step.
        If Opt.sMySelect1 Is Nothing Then Opt.sMySelect1 = ""
        If Opt.sMySelect2 Is Nothing Then Opt.sMySelect2 = ""
        If Opt.sMySelect3 Is Nothing Then Opt.sMySelect3 = ""

        Ini.SaveIniSetting(sIniPath, sSec, "MySelect1", Opt.sMySelect1)
        Ini.SaveIniSetting(sIniPath, sSec, "MySelect2", Opt.sMySelect2)
        Ini.SaveIniSetting(sIniPath, sSec, "MySelect3", Opt.sMySelect3)

        Ini.SaveIniSetting(sIniPath, sSec, "MySelect1Name", Opt.sMySelect1Name)
        Ini.SaveIniSetting(sIniPath, sSec, "MySelect2Name", Opt.sMySelect2Name)
        Ini.SaveIniSetting(sIniPath, sSec, "MySelect3Name", Opt.sMySelect3Name)
        Ini.SaveIniSetting(sIniPath, sSec, "bFirstSearchLastSite", Opt.bFirstSearchLastSite)
        Ini.SaveIniSetting(sIniPath, sSec, "bTaskTrayinAllAutoMode", Opt.bTaskTrayinAllAutoMode)
        Ini.SaveIniSetting(sIniPath, sSec, "bTaskTrayinSearchEnd", Opt.bTaskTrayinSearchEnd)
        Ini.SaveIniSetting(sIniPath, sSec, "bAutoSortByScore", Opt.bAutoSortbyScore)
        Ini.SaveIniSetting(sIniPath, sSec, "bAutoSortByPoint", Opt.bAutoSortbyPoint)
        Ini.SaveIniSetting(sIniPath, sSec, "bDoubleEngine", Opt.bDoubleEngine)
        Ini.SaveIniSetting(sIniPath, sSec, "bSelectNewSearchResult", Opt.bSelectNewSearchResult)

        ' The Save section also holds SubFolder and SubFolder1, the same two values written under
        ' File, so after a save both sections carry identical values.
        sSec = "Save"
        Ini.SaveIniSetting(sIniPath, sSec, "bLyricsFolderSame", Opt.bLyricsFolderSame)
        Ini.SaveIniSetting(sIniPath, sSec, "sLyricsFolder", Opt.sLyricsFolder)
        Ini.SaveIniSetting(sIniPath, sSec, "bSameTimeStamp", Opt.bSameTimeStamp)
        Ini.SaveIniSetting(sIniPath, sSec, "bLyricsFolderPlusPath", Opt.bLyricsFolderPlusPath)
        Ini.SaveIniSetting(sIniPath, sSec, "sLyricsFolderPlusPath", Opt.sLyricsFolderPlusPath)
        Ini.SaveIniSetting(sIniPath, sSec, "lLyricsFileName", Opt.lLyricsFileName)
        Ini.SaveIniSetting(sIniPath, sSec, "sLyricsFileNameFormat", Opt.sLyricsFileNameFormat)
        Ini.SaveIniSetting(sIniPath, sSec, "SubFolder", Opt.bSubFolder)
        Ini.SaveIniSetting(sIniPath, sSec, "SubFolder1", Opt.b1SubFolder)
        ' The file key bSaveDialog carries the value of Opt.bSaveA.
        Ini.SaveIniSetting(sIniPath, sSec, "bSaveDialog", Opt.bSaveA)
        Ini.SaveIniSetting(sIniPath, sSec, "TxtExt", Opt.sTxtExt)

        sTemp = ""
        With Opt.dLyricsExt
            ' Keys are joined with a trailing bar that is trimmed afterwards, so keys "txt" and
            ' "lrc" give "txt|lrc|" and then "txt|lrc".
            For Each s As String In .Keys
                sTemp = sTemp & s & "|"
            Next
        End With
        ' With no key in dLyricsExt, sTemp stays empty and is saved so.
        If sTemp > "" Then sTemp = sTemp.Substring(0, sTemp.Length - 1)

        Ini.SaveIniSetting(sIniPath, sSec, "ReadExt", sTemp)

        Ini.SaveIniSetting(sIniPath, sSec, "SaveCharType", Opt.lSaveCharType)

        sSec = "Connect"
        Ini.SaveIniSetting(sIniPath, sSec, "bNoSearchAtConnectMode", Opt.bNoSearchAtConnectMode)

        ' Nine connection flags are read from dbConnect by fixed short keys, and each file key is
        ' the same as its dictionary key.
        Ini.SaveIniSetting(sIniPath, sSec, "wmp", Opt.dbConnect("wmp"))
        Ini.SaveIniSetting(sIniPath, sSec, "amp", Opt.dbConnect("amp"))
        Ini.SaveIniSetting(sIniPath, sSec, "itn", Opt.dbConnect("itn"))
        Ini.SaveIniSetting(sIniPath, sSec, "kbm", Opt.dbConnect("kbm"))
        Ini.SaveIniSetting(sIniPath, sSec, "ftl", Opt.dbConnect("ftl"))
        Ini.SaveIniSetting(sIniPath, sSec, "jet", Opt.dbConnect("jet"))
        Ini.SaveIniSetting(sIniPath, sSec, "llt", Opt.dbConnect("llt"))
        Ini.SaveIniSetting(sIniPath, sSec, "fhy", Opt.dbConnect("fhy"))
        Ini.SaveIniSetting(sIniPath, sSec, "mm", Opt.dbConnect("mm"))
        Ini.SaveIniSetting(sIniPath, sSec, "bConnectMethodAllAuto", Opt.bConnectMethodAllAuto)

        Ini.SaveIniSetting(sIniPath, sSec, "bTaskTray", Opt.bTaskTray)
        Ini.SaveIniSetting(sIniPath, sSec, "bExpandLyricsWindow", Opt.bExpandLyricsWindow)
        Ini.SaveIniSetting(sIniPath, sSec, "bShrinkLyricsWindow", Opt.bShrinkLyricsWindow)
        Ini.SaveIniSetting(sIniPath, sSec, "bUseTransparent", Opt.bUseTransparent)
        ' The transparency key uses the same six-hex-digit color format as the lyrics colors.
        Ini.SaveIniSetting(sIniPath, sSec, "TransparencyKey", "#" + Strings.Right(Hex(Opt.iTransparencyKey), 6))
        Ini.SaveIniSetting(sIniPath, sSec, "bToWindowOnUndecieded", Opt.bToWindowOnUndecieded)
        Ini.SaveIniSetting(sIniPath, sSec, "bToWindowOnNotfound", Opt.bToWindowOnNotfound)
        Ini.SaveIniSetting(sIniPath, sSec, "bToWindowOnConnectEnd", Opt.bToWindowOnConnectEnd)
        Ini.SaveIniSetting(sIniPath, sSec, "bAutoScroll", Opt.bAutoScroll)
        Ini.SaveIniSetting(sIniPath, sSec, "lAutoScrollPitch", Opt.lAutoScrollPitch)
        Ini.SaveIniSetting(sIniPath, sSec, "lConnectTimeNormal", Opt.lConnectTimeNormal)
        Ini.SaveIniSetting(sIniPath, sSec, "lConnectTimeTimeTag", Opt.lConnectTimeTimeTag)

        Ini.SaveIniSetting(sIniPath, sSec, "bSHOUTcast", Opt.bSHOUTcast)
        Ini.SaveIniSetting(sIniPath, sSec, "sSHOUTsites", Opt.sSHOUTsites)

        Ini.SaveIniSetting(sIniPath, sSec, "bSHOUTkana", Opt.bSHOUTkana)

        Ini.SaveIniSetting(sIniPath, sSec, "bSHOUTInverseFamilyName", Opt.bSHOUTInverseFamilyName)

        Ini.SaveIniSetting(sIniPath, sSec, "bSHOUTget", Opt.bSHOUTget)

        Ini.SaveIniSetting(sIniPath, sSec, "lSHOUTscrollspeed", Opt.lSHOUTscrollspeed)

        Ini.SaveIniSetting(sIniPath, sSec, "FittlePath", Opt.sFittlePath)
        Ini.SaveIniSetting(sIniPath, sSec, "LilithPath", Opt.sLilithPath)
        Ini.SaveIniSetting(sIniPath, sSec, "uLilithPath", Opt.suLilithPath)
        Ini.SaveIniSetting(sIniPath, sSec, "AIMP2Path", Opt.sAIMP2Path)
        Ini.SaveIniSetting(sIniPath, sSec, "XMPlayPath", Opt.sXMPlayPath)
        Ini.SaveIniSetting(sIniPath, sSec, "H2k6Path", Opt.sH2k6Path)

        sSec = "Info"
        ' These file key names add "By" and so differ from the option names they read, for example
        ' bReadInfoBymp3infp from Opt.bReadInfomp3infp.
        Ini.SaveIniSetting(sIniPath, sSec, "bReadInfoBymp3infp", Opt.bReadInfomp3infp)
        Ini.SaveIniSetting(sIniPath, sSec, "bReadInfoByShell32", Opt.bReadInfoShell32)
        Ini.SaveIniSetting(sIniPath, sSec, "bReadInfoByMediaInfo", Opt.bReadInfoMediaInfo)
        ' Exactly three keys, ReadInfo1 to ReadInfo3, are written from dReadInfo entries 1 to 3,
        ' however many entries dReadInfo holds.
        For lTemp = 1 To 3
            Ini.SaveIniSetting(sIniPath, sSec, "ReadInfo" & lTemp.ToString, Opt.dReadInfo(lTemp))
        Next
        Ini.SaveIniSetting(sIniPath, sSec, "bHanZen", Opt.bHanZen)
        Ini.SaveIniSetting(sIniPath, sSec, "bIgnoreApe", Opt.bIgnoreApe)

        Ini.SaveIniSetting(sIniPath, sSec, "bNDCNTamp", Opt.bNDCNTamp)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCNTitunes", Opt.bNDCNTitunes)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCNTwmp", Opt.bNDCNTwmp)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCPLamp", Opt.bNDCPLamp)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCPLitunes", Opt.bNDCPLitunes)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCPLwmp", Opt.bNDCPLwmp)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDPLFkbm", Opt.bNDPLFkbm)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDPLFm3u", Opt.bNDPLFm3u)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDPLFxml", Opt.bNDPLFxml)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCNTikara", Opt.bNDCNTikara)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCNTfb2k", Opt.bNDCNTfb2k)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCNTFittle", Opt.bNDCNTFittle)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCNTlilith", Opt.bNDCNTlilith)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCNTfhy", Opt.bNDCNTfhy)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCNTQCD", Opt.bNDCNTQCD)
        Ini.SaveIniSetting(sIniPath, sSec, "bNDCNTMM", Opt.bNDCNTMM)
        Ini.SaveIniSetting(sIniPath, sSec, "bm3uArtistTitle", Opt.bm3uArtistTitle)

        Ini.SaveIniSetting(sIniPath, sSec, "bfb2kAutoCheck", Opt.bfb2kAutoCheck)
        Ini.SaveIniSetting(sIniPath, sSec, "sfb2kClassName", Opt.sfb2kClassName)

        sSec = "AlbumArt"
        ' SettingIndex is the selected profile and SettingMax is the profile count that bounds the
        ' loop below.
        Ini.SaveIniSetting(sIniPath, sSec, "SettingIndex", Opt.lAlbumArtIndex)
        Ini.SaveIniSetting(sIniPath, sSec, "SettingMax", Opt.lAlbumArtMax)
        Dim aaOpt As clsAlbumArtOption
        ' Each profile's keys get its number as a suffix, so profile 2 writes SettingName2,
        ' MaxHit2 and so on. With lAlbumArtMax at zero or less, no profile keys are written.
        For lTemp = 1 To Opt.lAlbumArtMax
            aaOpt = Opt.AlbumArt(lTemp)
            Ini.SaveIniSetting(sIniPath, sSec, "SettingName" & lTemp.ToString, aaOpt.sName)
            Ini.SaveIniSetting(sIniPath, sSec, "ImagePath" & lTemp.ToString, aaOpt.sImagePath)
            Ini.SaveIniSetting(sIniPath, sSec, "AmazonCoJp" & lTemp.ToString, aaOpt.bAmazonCoJp)
            Ini.SaveIniSetting(sIniPath, sSec, "AmazonCom" & lTemp.ToString, aaOpt.bAmazonCom)
            Ini.SaveIniSetting(sIniPath, sSec, "AutoStart" & lTemp.ToString, aaOpt.bAutoStart)
            Ini.SaveIniSetting(sIniPath, sSec, "ResearchSimpleCut" & lTemp.ToString, aaOpt.bResearchSimpleCut)
            Ini.SaveIniSetting(sIniPath, sSec, "AutoSave" & lTemp.ToString, aaOpt.bAutoSave)
            Ini.SaveIniSetting(sIniPath, sSec, "OnlyCD" & lTemp.ToString, aaOpt.bOnlyCD)
            Ini.SaveIniSetting(sIniPath, sSec, "Ext" & lTemp.ToString, aaOpt.sExt)
            Ini.SaveIniSetting(sIniPath, sSec, "SkipAtExistImageOnAllAutoSearch" & lTemp.ToString, aaOpt.bSkipAtExistImageOnAllAutoSearch)
            Ini.SaveIniSetting(sIniPath, sSec, "NoConfirmAtAutoSave" & lTemp.ToString, aaOpt.bNoConfirmAtAutoSave)
            Ini.SaveIniSetting(sIniPath, sSec, "NoConfirmOverWrite" & lTemp.ToString, aaOpt.bNoConfirmOverWrite)
            ' MaxHit plus a number in AlbumArt does not clash with the plain MaxHit key under
            ' Search, because the two keys sit in different sections.
            Ini.SaveIniSetting(sIniPath, sSec, "MaxHit" & lTemp.ToString, aaOpt.lMaxHit)
            Ini.SaveIniSetting(sIniPath, sSec, "DoubleClickExpand" & lTemp.ToString, aaOpt.bDoubleClickExpand)
            Ini.SaveIniSetting(sIniPath, sSec, "SameTimeStamp" & lTemp.ToString, aaOpt.bSameTimeStamp)
            Ini.SaveIniSetting(sIniPath, sSec, "Google" & lTemp.ToString, aaOpt.bGoogle)
            Ini.SaveIniSetting(sIniPath, sSec, "Tower" & lTemp.ToString, aaOpt.bTower)
            Ini.SaveIniSetting(sIniPath, sSec, "HMV" & lTemp.ToString, aaOpt.bHMV)
            Ini.SaveIniSetting(sIniPath, sSec, "AAOrg" & lTemp.ToString, aaOpt.bAAOrg)
            Ini.SaveIniSetting(sIniPath, sSec, "NextMode" & lTemp.ToString, aaOpt.iNextMode)
            Ini.SaveIniSetting(sIniPath, sSec, "SaveFormatChange" & lTemp.ToString, aaOpt.bSaveFormatChange)
            Ini.SaveIniSetting(sIniPath, sSec, "SaveFormatQuality" & lTemp.ToString, aaOpt.iSaveFormatQuality)
            Ini.SaveIniSetting(sIniPath, sSec, "SaveFormatSize" & lTemp.ToString, aaOpt.iSaveFormatSize)
            Ini.SaveIniSetting(sIniPath, sSec, "SaveFormatExpand" & lTemp.ToString, aaOpt.bSaveFormatExpand)
            Ini.SaveIniSetting(sIniPath, sSec, "SaveFormatShrink" & lTemp.ToString, aaOpt.bSaveFormatShrink)
            Ini.SaveIniSetting(sIniPath, sSec, "TimeStampToReleaseDate" & lTemp.ToString, aaOpt.bTimeStampToReleaseDate)
            Ini.SaveIniSetting(sIniPath, sSec, "TSTRDAlbumArt" & lTemp.ToString, aaOpt.bTSTRDAlbumArt)
            Ini.SaveIniSetting(sIniPath, sSec, "TSTRDSong" & lTemp.ToString, aaOpt.bTSTRDSong)
            Ini.SaveIniSetting(sIniPath, sSec, "TSTRDLyrics" & lTemp.ToString, aaOpt.bTSTRDLyrics)
            Ini.SaveIniSetting(sIniPath, sSec, "TSTRDFolder" & lTemp.ToString, aaOpt.bTSTRDFolder)
            Ini.SaveIniSetting(sIniPath, sSec, "iTunes" & lTemp.ToString, aaOpt.biTunes)
            Ini.SaveIniSetting(sIniPath, sSec, "MediaMonkey" & lTemp.ToString, aaOpt.bMediaMonkey)
        Next
        ' These Left, Top, Width and Height keys sit in the AlbumArt section, apart from the main
        ' window's keys of the same names in Init.
        Ini.SaveIniSetting(sIniPath, sSec, "Left", Opt.lAlbumArtLeft)
        Ini.SaveIniSetting(sIniPath, sSec, "Top", Opt.lAlbumArtTop)
        Ini.SaveIniSetting(sIniPath, sSec, "Width", Opt.lAlbumArtWidth)
        Ini.SaveIniSetting(sIniPath, sSec, "Height", Opt.lAlbumArtHeight)
        Ini.SaveIniSetting(sIniPath, sSec, "SC1", Opt.lAlbumArtSC1)
        Ini.SaveIniSetting(sIniPath, sSec, "SC2", Opt.lAlbumArtSC2)
        Ini.SaveIniSetting(sIniPath, sSec, "SC3", Opt.lAlbumArtSC3)
        Ini.SaveIniSetting(sIniPath, sSec, "WindowState", Opt.lAlbumArtWindowState)
        Ini.SaveIniSetting(sIniPath, sSec, "SortColumn", Opt.lAlbumArtSortColumn)
        Ini.SaveIniSetting(sIniPath, sSec, "OuterExePath", Opt.sAlbumArtOuterExePath)
        Ini.SaveIniSetting(sIniPath, sSec, "OuterExeCommandLine", Opt.sAlbumArtOuterExeCommandLine)
        Ini.SaveIniSetting(sIniPath, sSec, "OuterExeSync", Opt.bAlbumArtOuterExeSync)
        Ini.SaveIniSetting(sIniPath, sSec, "OmnibusReadByWMP", Opt.bAlbumArtOmnibusReadByWMP)
        Ini.SaveIniSetting(sIniPath, sSec, "FirstArtist", Opt.bAlbumArtFirstArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "FixedArtist", Opt.bAlbumArtFixedArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "PrefixArtist", Opt.bAlbumArtPrefixArtist)
        Ini.SaveIniSetting(sIniPath, sSec, "FixedArtistString", Opt.sAlbumArtFixedArtistString)
        Ini.SaveIniSetting(sIniPath, sSec, "NoSearchByFixedArtistString", Opt.bAlbumArtNoSearchByFixedArtistString)
        Ini.SaveIniSetting(sIniPath, sSec, "TitleForNoAlbum", Opt.bAlbumArtTitleForNoAlbum)
        Ini.SaveIniSetting(sIniPath, sSec, "InfoCopy", Opt.sAlbumArtInfoCopy)
        Ini.SaveIniSetting(sIniPath, sSec, "InfoCopyIncludeName", Opt.bAlbumArtInfoCopyIncludeName)
        Ini.SaveIniSetting(sIniPath, sSec, "InfoCopyIncludeNoInfo", Opt.bAlbumArtInfoCopyIncludeNoInfo)
        Ini.SaveIniSetting(sIniPath, sSec, "InfoSave", Opt.bAlbumArtInfoSave)

        sSec = "AlbumArtPreview"
        Ini.SaveIniSetting(sIniPath, sSec, "AlbumArtPreview", Opt.bAlbumArtPreview)
        Ini.SaveIniSetting(sIniPath, sSec, "ViewMode", Opt.lAlbumArtPreviewViewMode)
        Ini.SaveIniSetting(sIniPath, sSec, "NextPicSec", Opt.lAlbumArtPreviewNextPicSec)
        ' The background color uses the same "#" plus last-six-hex-digits format as the other
        ' colors.
        Ini.SaveIniSetting(sIniPath, sSec, "BackGroundColor", "#" + Strings.Right(Hex(Opt.lAlbumArtPreviewBackGroundColor), 6))
        ' PreviewPathMax is the entry count, while the loop below names each key after the
        ' dictionary key, not after a running number.
        Ini.SaveIniSetting(sIniPath, sSec, "PreviewPathMax", Opt.dAlbumArtPreviewPath.Count)
        With Opt.dAlbumArtPreviewPath
            ' lTemp is reused as the loop variable here, so every dAlbumArtPreviewPath key must
            ' convert to Integer, and key 4 is written as "PreviewPath4".
            For Each lTemp In .Keys
                Ini.SaveIniSetting(sIniPath, sSec, "PreviewPath" & lTemp.ToString, Opt.dAlbumArtPreviewPath(lTemp))
            Next
        End With

        Ini.SaveIniSetting(sIniPath, sSec, "Ext", Opt.sAlbumArtPreviewExt)
        Ini.SaveIniSetting(sIniPath, sSec, "TitleForNoAlbum", Opt.bAlbumArtPreviewTitleForNoAlbum)

        ' This is the last step. Unlike every other key here, it goes through SaveBasicSetting,
        ' which takes no file path argument.
        SaveBasicSetting("casver", sNewCasVer)

        ' The INI path returns True here once all writes have completed.
        bTemp = True
        Return bTemp

    End Function
End Class
