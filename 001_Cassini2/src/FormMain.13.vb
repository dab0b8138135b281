' Saves the application's options and window layout, either through an INI file or through VB's
' SaveSetting registry store. SaveSet tries the INI route only when registry mode is off and an
' INI path is set. If that write succeeds the method returns, and if it fails Opt.bReg is switched
' to True and the registry route runs. The registry route writes under the application name
' "Cassini2", changing MySection before each group of keys. Most values come from the shared Opt
' object, and a few come from form controls and splitter fields. Colours are stored as "#" plus
' six hex digits, and collections as a count key followed by numbered or keyed entries.
Option Strict Off
Option Explicit On

Imports NDde.Client
Imports System.IO
Imports AxWMPLib
Imports Cassini2.KeyboardHook
Imports System.Web.HttpUtility
Imports System.Math
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Security.Cryptography
Imports System.Management

Partial Public Class FormMain
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Writes every persisted option in one pass and is meant to be called as a whole, since each
	''' group relies on MySection having been set just before it. In INI mode nothing after the
	''' early return runs, so the registry keeps whatever an earlier save left there. In registry
	''' mode each key is overwritten, and a key that is not written this time keeps its old value
	''' rather than being deleted.
	''' </summary>
	Sub SaveSet()

        ' These are the first two levels of every SaveSetting call. MySection is reassigned before
        ' each group so that all writes until the next reassignment land in that section.
        Dim MyAppName As String = "Cassini2"
        Dim MySection As String = "Init"

		'設定を保存
        If Opt.bReg = False AndAlso Opt.sNowIniFile > "" Then
            'レジストリモードでない&INIパスがある時
            If SaveSetIni(Opt.sNowIniFile) = False Then
                'INI保存できなかった場合
                '初期化モードに
                Opt.bReg = True
            Else
                ' A successful INI save ends the method here, so none of the registry writes below
                ' run, including the final version write.
                Exit Sub
            End If
        End If
        ' This runs both in plain registry mode and when an INI save has just failed and bReg was
        ' forced to True. It always runs before any registry write below.
        SaveBasicSet(Opt.sNowIniFile)

        'プレイヤーパス
        MySection = "PlayerPath"
        ' Each player path goes under its own key in the PlayerPath section, read from dPlayerPath
        ' by a fixed name.
        SaveSetting(MyAppName, MySection, "WindowsMediaPlayer", Opt.dPlayerPath("WindowsMediaPlayer"))
        SaveSetting(MyAppName, MySection, "iTunes", Opt.dPlayerPath("iTunes"))
        SaveSetting(MyAppName, MySection, "fb2k", Opt.dPlayerPath("fb2k"))
        SaveSetting(MyAppName, MySection, "XMPlay", Opt.dPlayerPath("XMPlay"))
        SaveSetting(MyAppName, MySection, "Winamp", Opt.dPlayerPath("Winamp"))
        ' The registry key name differs from the dictionary key here, because the dictionary key
        ' contains a slash that the stored name drops.
        SaveSetting(MyAppName, MySection, "QCDQMP", Opt.dPlayerPath("QCD/QMP"))
        SaveSetting(MyAppName, MySection, "Apollo", Opt.dPlayerPath("Apollo"))
        SaveSetting(MyAppName, MySection, "KMPlayer", Opt.dPlayerPath("KMPlayer"))
        SaveSetting(MyAppName, MySection, "AIMP2", Opt.dPlayerPath("AIMP2"))
        SaveSetting(MyAppName, MySection, "MediaMonkey", Opt.dPlayerPath("MediaMonkey"))
        SaveSetting(MyAppName, MySection, "kbMedia Player", Opt.dPlayerPath("kbMedia Player"))
        SaveSetting(MyAppName, MySection, "Fittle", Opt.dPlayerPath("Fittle"))
        SaveSetting(MyAppName, MySection, "JetAudio", Opt.dPlayerPath("JetAudio"))
        SaveSetting(MyAppName, MySection, "Lilith", Opt.dPlayerPath("Lilith"))

        ' Switches back to the Init section after the player paths, so the version and window
        ' geometry below go under Init.
        MySection = "Init"

        SaveSetting(MyAppName, MySection, "ver", sVer)


        ' While minimized the current bounds do not describe a usable window, so no geometry is
        ' written and the last saved position stays in the store.
        If Me.WindowState <> FormWindowState.Minimized Then
            '最小化以外なら位置を記録

            If Me.WindowState = FormWindowState.Maximized Then
                '最大化なら

                SaveSetting(MyAppName, MySection, "Maximize", CStr(True))
                ' While maximized, RestoreBounds gives the normal-state rectangle. The stored size
                ' is therefore what the window returns to, and Maximize=True records the state
                ' separately.
                With RestoreBounds
                    SaveSetting(MyAppName, MySection, "Top", CStr(.Top))
                    SaveSetting(MyAppName, MySection, "Height", CStr(.Height))

                    ' In expanded mode only the rightmost lWidth pixels are stored, with the left
                    ' edge moved so the right edge stays put. For example, Left 100, Width 900 and
                    ' lWidth 400 store Left 600 and Width 400, and the right edge is 1000 in both
                    ' cases.
                    If chkExpand.Checked Then
                        '展開ならば
                        SaveSetting(MyAppName, MySection, "Left", CStr(.Left + .Width - lWidth))
                        SaveSetting(MyAppName, MySection, "Width", CStr(lWidth))
                    Else
                        'そうでないならば
                        SaveSetting(MyAppName, MySection, "Left", CStr(.Left))
                        SaveSetting(MyAppName, MySection, "Width", CStr(.Width))
                    End If
                End With
            Else
                'それ以外
                SaveSetting(MyAppName, MySection, "Maximize", CStr(False))
                ' In the normal state the form's own bounds are used. The Integer values are
                ' converted to strings implicitly because Option Strict is Off.
                SaveSetting(MyAppName, MySection, "Top", Me.Top)
                SaveSetting(MyAppName, MySection, "Height", Me.Height)

                ' This is the same expanded-mode adjustment as in the maximized branch, using the
                ' live form bounds instead of RestoreBounds.
                If chkExpand.Checked Then
                    '展開ならば
                    SaveSetting(MyAppName, MySection, "Left", CStr(Me.Left + Me.Width - lWidth))
                    SaveSetting(MyAppName, MySection, "Width", CStr(lWidth))
                Else
                    'そうでないならば
                    SaveSetting(MyAppName, MySection, "Left", Me.Left)
                    SaveSetting(MyAppName, MySection, "Width", Me.Width)
                End If
            End If
        End If

        ' The folder is written only when NowFol is set. Otherwise the previously stored Folder
        ' value remains.
        If NowFol Is Nothing = False Then
            SaveSetting(MyAppName, MySection, "Folder", NowFol)
        End If

        ' Spl1 comes from lSC1 when the window is expanded and from lstSC1 otherwise, so the
        ' stored splitter value depends on the mode at save time.
        If chkExpand.Checked Then
            SaveSetting(MyAppName, MySection, "Spl1", lSC1)
        Else
            SaveSetting(MyAppName, MySection, "Spl1", lstSC1)
        End If
        SaveSetting(MyAppName, MySection, "Spl2", lstSC2)
        SaveSetting(MyAppName, MySection, "Spl4", lstSC4)
        ' Spl1Max is written only when not expanded. While expanded, the last value saved in the
        ' unexpanded state is kept.
        If chkExpand.Checked = False Then
            'ウィンドウが展開していない時は
            SaveSetting(MyAppName, MySection, "Spl1Max", lstSC1M)

        End If
        SaveSetting(MyAppName, MySection, "Spl2Max", lstSC2M)
        SaveSetting(MyAppName, MySection, "Spl4Max", lstSC4M)


        SaveSetting(MyAppName, MySection, "ClearList", CStr(tbCheckClearList.Checked))

        ' Boolean options are stored through CStr, giving the strings "True" or "False".
        SaveSetting(MyAppName, MySection, "ToolBarText", CStr(Opt.bToolBarText))
        SaveSetting(MyAppName, MySection, "ToolBarMiniIcon", CStr(Opt.bToolBarMiniIcon))


        SaveSetting(MyAppName, MySection, "TopMost", CStr(Opt.bTopMost))

        SaveSetting(MyAppName, MySection, "UseProxy", CStr(Opt.bUseProxy))
        SaveSetting(MyAppName, MySection, "ProxyAddress", CStr(Opt.sProxyAddress))
        SaveSetting(MyAppName, MySection, "ProxyPort", CStr(Opt.sProxyPort))

        SaveSetting(MyAppName, MySection, "BrowserExePath", CStr(Opt.sBrowserExePath))
        SaveSetting(MyAppName, MySection, "UseAssociatedBrowser", CStr(Opt.bUseAssociatedBrowser))

        ' The lyrics editor font is read from the control itself rather than from Opt, so whatever
        ' font the control currently shows is what gets persisted.
        SaveSetting(MyAppName, MySection, "LyricsFontFamily", CStr(txtLyrics.Font.FontFamily.Name))
        ' Font.Size is a Single and CInt rounds half to even, so 10.5 is stored as 10 and 11.5 as
        ' 12.
        SaveSetting(MyAppName, MySection, "LyricsFontSize", CStr(CInt(txtLyrics.Font.Size)))
        ' The FontStyle enum is converted implicitly and stored as its numeric value. For example,
        ' Bold combined with Italic is stored as "3".
        SaveSetting(MyAppName, MySection, "LyricsFontStyle", txtLyrics.Font.Style)

        Dim sColor As String
        ' Hex gives the colour value in hexadecimal, and Right keeps the last six digits. For
        ' example, &HFF0000 becomes "#FF0000", and a negative ARGB value such as -16777216 gives
        ' Hex "FF000000", stored as "#000000". A value with fewer than six hex digits, such as
        ' &HFF, is kept whole, giving "#FF".
        sColor = "#" & Strings.Right(Hex(Opt.lLyricsForeColor), 6)
        SaveSetting(MyAppName, MySection, "LyricsForeColor", sColor)
        sColor = "#" & Strings.Right(Hex(Opt.lLyricsBackColor), 6)
        SaveSetting(MyAppName, MySection, "LyricsBackColor", sColor)

        ' The alignment enum and the WordWrap Boolean are converted implicitly, as a number and as
        ' "True"/"False".
        SaveSetting(MyAppName, MySection, "LyricsVerticalPosition", txtLyrics.TextAlign)
        SaveSetting(MyAppName, MySection, "LyricsWordWrap", txtLyrics.WordWrap)


        SaveSetting(MyAppName, MySection, "LyricsViewFontFamily", CStr(lblLyricsTest.Font.FontFamily.Name))
        ' The view font size comes from Opt.lLyricsViewMaxSize, not from lblLyricsTest's font. The
        ' family and style, however, are read from the label.
        SaveSetting(MyAppName, MySection, "LyricsViewFontSize", CStr(Opt.lLyricsViewMaxSize))
        SaveSetting(MyAppName, MySection, "LyricsViewFontStyle", lblLyricsTest.Font.Style)
        sColor = "#" & Strings.Right(Hex(Opt.lLyricsViewForeColor), 6)
        SaveSetting(MyAppName, MySection, "LyricsViewForeColor", sColor)
        sColor = "#" & Strings.Right(Hex(Opt.lLyricsViewBackColor), 6)
        SaveSetting(MyAppName, MySection, "LyricsViewBackColor", sColor)
        SaveSetting(MyAppName, MySection, "LyricsViewVerticalPosition", lblLyricsTest.TextAlign)
        SaveSetting(MyAppName, MySection, "LyricsViewAutoShrink", CStr(Opt.bLyricsViewAutoShrink))
        SaveSetting(MyAppName, MySection, "LyricsViewAutoWordWrap", CStr(Opt.bLyricsViewWordWrap))

        sColor = "#" & Strings.Right(Hex(Opt.lLyricsTagForeColor), 6)
        SaveSetting(MyAppName, MySection, "LyricsTagForeColor", sColor)
        sColor = "#" & Strings.Right(Hex(Opt.lLyricsTagBackColor), 6)
        SaveSetting(MyAppName, MySection, "LyricsTagBackColor", sColor)

        SaveSetting(MyAppName, MySection, "NotExpandWidth", CStr(Opt.bNotExpandWidth))

        SaveSetting(MyAppName, MySection, "EraseToolBar", CStr(Opt.bEraseToolBar))


        SaveSetting(MyAppName, MySection, "WinampTimePlayer", CStr(Opt.bWinampTimePlayer))
        SaveSetting(MyAppName, MySection, "Offset", CStr(Opt.lOffset))


        SaveSetting(MyAppName, MySection, "ViewMode", CStr(Opt.lViewMode))

        SaveSetting(MyAppName, MySection, "TaskTrayAlways", CStr(Opt.bTaskTrayAlways))

        SaveSetting(MyAppName, MySection, "TaskTrayAtMinimized", CStr(Opt.bTaskTrayAtMinimized))
        SaveSetting(MyAppName, MySection, "InvisibleAtMinimized", CStr(Opt.bInvisibleAtMinimized))

        ' The File section holds the post-save command, tag options, filters, the extension list
        ' and folder-opening options.
        MySection = "File"

        SaveSetting(MyAppName, MySection, "bExecuteOnSaved", CStr(Opt.bExecuteOnSaved))
        SaveSetting(MyAppName, MySection, "sExecutePathOnSaved", Opt.sExecutePathOnSaved)
        SaveSetting(MyAppName, MySection, "sCommandLineOnSaved", Opt.sCommandLineOnSaved)
        SaveSetting(MyAppName, MySection, "lTiming1OnSaved", CStr(Opt.lTiming1OnSaved))
        SaveSetting(MyAppName, MySection, "lTiming2OnSaved", CStr(Opt.lTiming2OnSaved))

        SaveSetting(MyAppName, MySection, "bGetUSLT", CStr(Opt.bGetUSLT))
        SaveSetting(MyAppName, MySection, "bReadUSLTAtFirst", CStr(Opt.bReadUSLTAtFirst))
        SaveSetting(MyAppName, MySection, "bIncludingLyrics", CStr(Opt.bIncludingLyrics))
        SaveSetting(MyAppName, MySection, "bIncludeSameTimeStamp", CStr(Opt.bIncludeSameTimeStamp))
        SaveSetting(MyAppName, MySection, "bNoSaveAtMissingIncluding", CStr(Opt.bNoSaveAtMissingIncluding))
        SaveSetting(MyAppName, MySection, "bBothSave", CStr(Opt.bBothSave))
        SaveSetting(MyAppName, MySection, "bIncludingByiTunes", CStr(Opt.bIncludingByiTunes))
        SaveSetting(MyAppName, MySection, "bIncludingByMM", CStr(Opt.bIncludingByMM))
        SaveSetting(MyAppName, MySection, "bIncludingComposer", CStr(Opt.bIncludingComposer))
        SaveSetting(MyAppName, MySection, "bIncludingLyricist", CStr(Opt.bIncludingLyricist))

        SaveSetting(MyAppName, MySection, "bFilter", CStr(Opt.bFilter))
        SaveSetting(MyAppName, MySection, "bFilterReg", CStr(Opt.bFilterReg))
        SaveSetting(MyAppName, MySection, "sFilter", Opt.sFilter)
        SaveSetting(MyAppName, MySection, "bExtFilter", CStr(Opt.bExtFilter))


        ' The count is written first, followed by the keys as dExt1, dExt2 and so on in
        ' enumeration order. For example, keys "mp3" and "ogg" give ExtNum=2, dExt1=mp3 and
        ' dExt2=ogg. Only the keys of dExt are stored, not its values, and numbered entries from
        ' an earlier, larger save are left in place.
        SaveSetting(MyAppName, MySection, "ExtNum", CStr(Opt.dExt.Count))
        If Opt.dExt.Count > 0 Then
            Dim iExtNum As Integer = 1
            For Each v In Opt.dExt.Keys
                SaveSetting(MyAppName, MySection, "dExt" & iExtNum, v)
                iExtNum += 1
            Next
        End If

        SaveSetting(MyAppName, MySection, "Mkvextract", Opt.sMkvextract)


        SaveSetting(MyAppName, MySection, "CueCode", CStr(Opt.lCueCode))

        SaveSetting(MyAppName, MySection, "OpenFolder", CStr(Opt.bOpenFolder))
        SaveSetting(MyAppName, MySection, "AllSearchOnOpenFiles", CStr(Opt.bAllSearchOnOpenFiles))
        SaveSetting(MyAppName, MySection, "SubFolder", CStr(Opt.bSubFolder))
        SaveSetting(MyAppName, MySection, "SubFolder1", CStr(Opt.b1SubFolder))

        SaveSetting(MyAppName, MySection, "bDblClkPlay", CStr(Opt.bDblClkPlay))
        SaveSetting(MyAppName, MySection, "bDblClkSearch", CStr(Opt.bDblClkSearch))
        SaveSetting(MyAppName, MySection, "bDblClkMediaPlayer", CStr(Opt.bDblCklMediaPlayer))

        ' CStr is applied to a string option here. Opt.sTagEditorPath is passed as a string either
        ' way.
        SaveSetting(MyAppName, MySection, "sTagEditorPath", CStr(Opt.sTagEditorPath))

        ' A missing playlist path is replaced with an empty string on Opt itself before writing,
        ' so both the field and the stored value become "".
        If Opt.sOutputPlayList Is Nothing Then Opt.sOutputPlayList = ""
        SaveSetting(MyAppName, MySection, "sOutputPlayList", Opt.sOutputPlayList)


        ' The Search section holds the keyword handling, the site list with its scores and the
        ' automatic search/save options.
        MySection = "Search"

        ' Unlike dExt, each entry's own key is built into the name, so key 3 is stored as
        ' "FutaiKeyword3" with the dictionary's value. NumFutaiKeyword records how many entries
        ' there were.
        SaveSetting(MyAppName, MySection, "NumFutaiKeyword", CStr(Opt.dFutaiKeyword.Count))
        If Opt.dFutaiKeyword.Count > 0 Then
            For Each v In Opt.dFutaiKeyword.Keys
                SaveSetting(MyAppName, MySection, "FutaiKeyword" & v.ToString, Opt.dFutaiKeyword.Item(v))
            Next
        End If


        SaveSetting(MyAppName, MySection, "TimeOut", CStr(Opt.lTimeOut))

        SaveSetting(MyAppName, MySection, "UseExcelGetPhonetic", CStr(Opt.bUseExcelGetPhonetic))
        SaveSetting(MyAppName, MySection, "AllowBadSpell", CStr(Opt.bAllowBadSpell))

        SaveSetting(MyAppName, MySection, "GetSaveOnDoubleClick", CStr(Opt.bGetSaveOnDoubleClick))

        SaveSetting(MyAppName, MySection, "RemoveSymbol", CStr(Opt.bRemoveSymbol))

        SaveSetting(MyAppName, MySection, "CutCode", CStr(Opt.bCutCode))
        SaveSetting(MyAppName, MySection, "AutoCutRestart", CStr(Opt.bFAfterRestart))

        SaveSetting(MyAppName, MySection, "Keyword", CStr(Opt.lKeyword))
        SaveSetting(MyAppName, MySection, "KeywordDetail1", CStr(Opt.lKeywordDetail1))
        SaveSetting(MyAppName, MySection, "KeywordDetail2", CStr(Opt.lKeywordDetail2))
        SaveSetting(MyAppName, MySection, "KeywordDetail3", CStr(Opt.lKeywordDetail3))
        SaveSetting(MyAppName, MySection, "KeywordDetail4", CStr(Opt.lKeywordDetail4))


        SaveSetting(MyAppName, MySection, "RestrictMaxPage", CStr(Opt.bRestrictMaxPage))
        SaveSetting(MyAppName, MySection, "MaxPage", CStr(Opt.lMaxPage))
        SaveSetting(MyAppName, MySection, "MaxHit", CStr(Opt.lMaxHit))
        SaveSetting(MyAppName, MySection, "LyricsFormat", CStr(Opt.sLyricsFormat))

        SaveSetting(MyAppName, MySection, "RepeatTreat", CStr(Opt.bRepeatTreat))

        SaveSetting(MyAppName, MySection, "DeleteNoInfoLine", CStr(Opt.bDeleteNoInfoLine))


        SaveSetting(MyAppName, MySection, "ReplaceString", CStr(Opt.bReplaceString))
        ' The replacement dictionary is first converted into a string through ReplaceStringDic2Opt
        ' and stored back into Opt.sReplaceStrings. Opt and the registry therefore hold the same
        ' string after this step.
        Opt.sReplaceStrings = ReplaceStringDic2Opt(dStrReplace)
        SaveSetting(MyAppName, MySection, "ReplaceStrings", Opt.sReplaceStrings)
        SaveSetting(MyAppName, MySection, "ReplaceAlphabet", CStr(Opt.lReplaceAlphabet))

        SaveSetting(MyAppName, MySection, "FutaiCharacterTitle", Opt.sFutaiCharacterTitle)
        SaveSetting(MyAppName, MySection, "FutaiCharacterArtist", Opt.sFutaiCharacterArtist)

        SaveSetting(MyAppName, MySection, "FBtnSimpleTitle", CStr(Opt.bFBtnSimpleTitle))
        SaveSetting(MyAppName, MySection, "FBtnSimpleArtist", CStr(Opt.bFBtnSimpleArtist))

        SaveSetting(MyAppName, MySection, "FPrevNoCutTitle", CStr(Opt.bFPrevNoCutTitle))
        SaveSetting(MyAppName, MySection, "FPrevNoCutArtist", CStr(Opt.bFPrevNoCutArtist))
        SaveSetting(MyAppName, MySection, "FPrevSimpleTitle", CStr(Opt.bFPrevSimpleTitle))
        SaveSetting(MyAppName, MySection, "FPrevSimpleArtist", CStr(Opt.bFPrevSimpleArtist))

        SaveSetting(MyAppName, MySection, "FAfterNoneTitle", CStr(Opt.bFAfterNoneTitle))
        SaveSetting(MyAppName, MySection, "FAfterNoneArtist", CStr(Opt.bFAfterNoneArtist))
        SaveSetting(MyAppName, MySection, "FAfterSimpleTitle", CStr(Opt.bFAfterSimpleTitle))
        SaveSetting(MyAppName, MySection, "FAfterSimpleArtist", CStr(Opt.bFAfterSimpleArtist))

        SaveSetting(MyAppName, MySection, "FAllAfterNoneTitle", CStr(Opt.bFAllAfterNoneTitle))
        SaveSetting(MyAppName, MySection, "FAllAfterNoneArtist", CStr(Opt.bFAllAfterNoneArtist))
        SaveSetting(MyAppName, MySection, "FAllAfterSimpleTitle", CStr(Opt.bFAllAfterSimpleTitle))
        SaveSetting(MyAppName, MySection, "FAllAfterSimpleArtist", CStr(Opt.bFAllAfterSimpleArtist))


        SaveSetting(MyAppName, MySection, "FAllPrevNoCutTitle", CStr(Opt.bFAllPrevNoCutTitle))
        SaveSetting(MyAppName, MySection, "FAllPrevNoCutArtist", CStr(Opt.bFAllPrevNoCutArtist))
        SaveSetting(MyAppName, MySection, "FAllPrevSimpleTitle", CStr(Opt.bFAllPrevSimpleTitle))
        SaveSetting(MyAppName, MySection, "FAllPrevSimpleArtist", CStr(Opt.bFAllPrevSimpleArtist))

        SaveSetting(MyAppName, MySection, "FAfterAllTitle", CStr(Opt.bFAfterAllTitle))
        SaveSetting(MyAppName, MySection, "FAfterAllArtist", CStr(Opt.bFAfterAllArtist))

        SaveSetting(MyAppName, MySection, "FAllAfterAllTitle", CStr(Opt.bFAllAfterAllTitle))
        SaveSetting(MyAppName, MySection, "FAllAfterAllArtist", CStr(Opt.bFAllAfterAllArtist))

        SaveSetting(MyAppName, MySection, "SkipAtIncludingKeyword", CStr(Opt.bSkipAtIncludingKeyword))

        SaveSetting(MyAppName, MySection, "TitleTopCutLength", CStr(Opt.lTitleTopCutLength))
        SaveSetting(MyAppName, MySection, "TitleTopCutTiming", CStr(Opt.lTitleTopCutTiming))
        SaveSetting(MyAppName, MySection, "TitleTopCutNumeric", CStr(Opt.bTitleTopCutNumeric))
        SaveSetting(MyAppName, MySection, "TitleTopCutStartEnd", CStr(Opt.bTitleTopCutStartEnd))
        SaveSetting(MyAppName, MySection, "TitleTopCutStartChar", Opt.sTitleTopCutStartChar)
        SaveSetting(MyAppName, MySection, "TitleTopCutEndChar", Opt.sTitleTopCutEndChar)


        ' The site count comes from lSiteMax, not from the size of dSite or dSiteOrder.
        SaveSetting(MyAppName, MySection, "SiteNum", CStr(lSiteMax))
        SaveSetting(MyAppName, MySection, "SiteVer", Opt.sSiteVer)

        ' Each order entry goes under "SiteOrder" followed by its key.
        For Each v In Opt.dSiteOrder.Keys
            SaveSetting(MyAppName, MySection, "SiteOrder" & v, Opt.dSiteOrder.Item(v))
        Next

        For Each v In Opt.dSite.Keys
            'シークレットモードかシリアス非シークレットならシリアスのみ出力
            If Opt.dSite(v).bSecret = False Or Opt.bSecretMode = True Then
                SaveSetting(MyAppName, MySection, "Site" & v, CStr(Opt.dSite.Item(v).bUse))
                SaveSetting(MyAppName, MySection, "Score" & v, CStr(Opt.dSite.Item(v).lScore))
                SaveSetting(MyAppName, MySection, "Time" & v, Opt.dSite.Item(v).sTime)
            End If
        Next

        SaveSetting(MyAppName, MySection, "UseNavi", CStr(Opt.bUseNavi))
        SaveSetting(MyAppName, MySection, "UseUtasuki", CStr(Opt.bUseUtasuki))
        SaveSetting(MyAppName, MySection, "UtasukiID", CStr(Opt.sUtasukiID))
        SaveSetting(MyAppName, MySection, "UtasukiPass", CStr(Opt.sUtasukiPass))

        SaveSetting(MyAppName, MySection, "UseLyricz", CStr(Opt.bUseLyricz))
        SaveSetting(MyAppName, MySection, "UseLyriczAlbum", CStr(Opt.bUseLyriczAlbum))


        SaveSetting(MyAppName, MySection, "bAutoStop", CStr(Opt.bAutoStop))
        SaveSetting(MyAppName, MySection, "bAutoSave", CStr(Opt.bAutoSave))
        SaveSetting(MyAppName, MySection, "bAutoMultiSave", CStr(Opt.bAutoMultiSave))
        SaveSetting(MyAppName, MySection, "iAutoMultiSave", CStr(Opt.iAutoMultiSave))
        SaveSetting(MyAppName, MySection, "bAutoMultiSaveAll", CStr(Opt.bAutoMultiSaveAll))
        SaveSetting(MyAppName, MySection, "iAutoMultiSaveAll", CStr(Opt.iAutoMultiSaveAll))

        SaveSetting(MyAppName, MySection, "AllAutoStopSave", CStr(Opt.bAllAutoStopSave))

        SaveSetting(MyAppName, MySection, "ReSearchLyrics", CStr(Opt.bReSearchLyrics))
        SaveSetting(MyAppName, MySection, "OverWriteAnnounce", CStr(Opt.lOverWriteAnnounce))


        ' Missing selection strings are set to "" on Opt before writing, so later code sees empty
        ' strings instead of Nothing.
        If Opt.sMySelect1 Is Nothing Then Opt.sMySelect1 = ""
        If Opt.sMySelect2 Is Nothing Then Opt.sMySelect2 = ""
        If Opt.sMySelect3 Is Nothing Then Opt.sMySelect3 = ""
        SaveSetting(MyAppName, MySection, "MySelect1", Opt.sMySelect1)
        SaveSetting(MyAppName, MySection, "MySelect2", Opt.sMySelect2)
        SaveSetting(MyAppName, MySection, "MySelect3", Opt.sMySelect3)
        SaveSetting(MyAppName, MySection, "MySelect1Name", Opt.sMySelect1Name)
        SaveSetting(MyAppName, MySection, "MySelect2Name", Opt.sMySelect2Name)
        SaveSetting(MyAppName, MySection, "MySelect3Name", Opt.sMySelect3Name)

        SaveSetting(MyAppName, MySection, "bFirstSearchLastSite", CStr(Opt.bFirstSearchLastSite))

        SaveSetting(MyAppName, MySection, "bTaskTrayinAllAutoMode", CStr(Opt.bTaskTrayinAllAutoMode))
        SaveSetting(MyAppName, MySection, "bTaskTrayinSearchEnd", CStr(Opt.bTaskTrayinSearchEnd))
        SaveSetting(MyAppName, MySection, "bAutoSortByScore", CStr(Opt.bAutoSortbyScore))
        SaveSetting(MyAppName, MySection, "bAutoSortByPoint", CStr(Opt.bAutoSortbyPoint))

        SaveSetting(MyAppName, MySection, "bDoubleEngine", CStr(Opt.bDoubleEngine))
        SaveSetting(MyAppName, MySection, "bSelectNewSearchResult", CStr(Opt.bSelectNewSearchResult))

        ' The Save section holds the lyrics output folder, the file naming, the extensions and the
        ' character type.
        MySection = "Save"

        SaveSetting(MyAppName, MySection, "bLyricsFolderSame", CStr(Opt.bLyricsFolderSame))
        SaveSetting(MyAppName, MySection, "sLyricsFolder", Opt.sLyricsFolder)
        SaveSetting(MyAppName, MySection, "bSameTimeStamp", CStr(Opt.bSameTimeStamp))

        SaveSetting(MyAppName, MySection, "bLyricsFolderPlusPath", CStr(Opt.bLyricsFolderPlusPath))
        SaveSetting(MyAppName, MySection, "sLyricsFolderPlusPath", Opt.sLyricsFolderPlusPath)
        SaveSetting(MyAppName, MySection, "lLyricsFileName", CStr(Opt.lLyricsFileName))
        SaveSetting(MyAppName, MySection, "sLyricsFileNameFormat", Opt.sLyricsFileNameFormat)

        ' SubFolder and SubFolder1 are also written under File above, from the same Opt fields, so
        ' both sections carry identical values.
        SaveSetting(MyAppName, MySection, "SubFolder", CStr(Opt.bSubFolder))
        SaveSetting(MyAppName, MySection, "SubFolder1", CStr(Opt.b1SubFolder))

        SaveSetting(MyAppName, MySection, "bSaveDialog", CStr(Opt.bSaveA))
        SaveSetting(MyAppName, MySection, "TxtExt", Opt.sTxtExt)

        ' This joins the keys of dLyricsExt with "|" into a single value instead of using numbered
        ' keys.
        Dim sExt As String = ""
        For Each v In Opt.dLyricsExt.Keys
            sExt &= v & "|"
        Next
        ' This strips the trailing "|". For example, keys "txt" and "lrc" give "txt|lrc".
        ' With no key in dLyricsExt, sExt stays empty and is saved so.
        If sExt > "" Then sExt = sExt.Substring(0, sExt.Length - 1)
        SaveSetting(MyAppName, MySection, "ReadExt", sExt)

        SaveSetting(MyAppName, MySection, "SaveCharType", CStr(Opt.lSaveCharType))

        ' The Connect section holds the per-player connection flags, the window behaviour and the
        ' scroll timing.
        MySection = "Connect"
        SaveSetting(MyAppName, MySection, "bNoSearchAtConnectMode", CStr(Opt.bNoSearchAtConnectMode))


        ' One flag is read from dbConnect for each short code, and each code is used unchanged as
        ' the key name.
        SaveSetting(MyAppName, MySection, "wmp", CStr(Opt.dbConnect("wmp")))
        SaveSetting(MyAppName, MySection, "amp", CStr(Opt.dbConnect("amp")))
        SaveSetting(MyAppName, MySection, "itn", CStr(Opt.dbConnect("itn")))
        SaveSetting(MyAppName, MySection, "kbm", CStr(Opt.dbConnect("kbm")))
        SaveSetting(MyAppName, MySection, "ftl", CStr(Opt.dbConnect("ftl")))
        SaveSetting(MyAppName, MySection, "jet", CStr(Opt.dbConnect("jet")))
        SaveSetting(MyAppName, MySection, "llt", CStr(Opt.dbConnect("llt")))
        SaveSetting(MyAppName, MySection, "fhy", CStr(Opt.dbConnect("fhy")))
        SaveSetting(MyAppName, MySection, "mm", CStr(Opt.dbConnect("mm")))


        SaveSetting(MyAppName, MySection, "bConnectMethodAllAuto", CStr(Opt.bConnectMethodAllAuto))
        SaveSetting(MyAppName, MySection, "bTaskTray", CStr(Opt.bTaskTray))


        SaveSetting(MyAppName, MySection, "bExpandLyricsWindow", CStr(Opt.bExpandLyricsWindow))
        SaveSetting(MyAppName, MySection, "bShrinkLyricsWindow", CStr(Opt.bShrinkLyricsWindow))

        SaveSetting(MyAppName, MySection, "bUseTransparent", CStr(Opt.bUseTransparent))
        ' The transparency key colour uses the same "#" plus last-six-hex-digits encoding as the
        ' lyrics colours.
        sColor = "#" & Strings.Right(Hex(Opt.iTransparencyKey), 6)
        SaveSetting(MyAppName, MySection, "TransparencyKey", sColor)


        SaveSetting(MyAppName, MySection, "bToWindowOnUndecieded", CStr(Opt.bToWindowOnUndecieded))
        SaveSetting(MyAppName, MySection, "bToWindowOnNotfound", CStr(Opt.bToWindowOnNotfound))
        SaveSetting(MyAppName, MySection, "bToWindowOnConnectEnd", CStr(Opt.bToWindowOnConnectEnd))

        SaveSetting(MyAppName, MySection, "bAutoScroll", CStr(Opt.bAutoScroll))
        SaveSetting(MyAppName, MySection, "lAutoScrollPitch", CStr(Opt.lAutoScrollPitch))

        SaveSetting(MyAppName, MySection, "lConnectTimeNormal", CStr(Opt.lConnectTimeNormal))
        SaveSetting(MyAppName, MySection, "lConnectTimeTimeTag", CStr(Opt.lConnectTimeTimeTag))

        SaveSetting(MyAppName, MySection, "bSHOUTcast", CStr(Opt.bSHOUTcast))
        SaveSetting(MyAppName, MySection, "sSHOUTsites", CStr(Opt.sSHOUTsites))
        SaveSetting(MyAppName, MySection, "bSHOUTkana", CStr(Opt.bSHOUTkana))
        SaveSetting(MyAppName, MySection, "bSHOUTInverseFamilyName", CStr(Opt.bSHOUTInverseFamilyName))
        SaveSetting(MyAppName, MySection, "bSHOUTget", CStr(Opt.bSHOUTget))
        SaveSetting(MyAppName, MySection, "lSHOUTscrollspeed", CStr(Opt.lSHOUTscrollspeed))


        SaveSetting(MyAppName, MySection, "FittlePath", CStr(Opt.sFittlePath))
        SaveSetting(MyAppName, MySection, "LilithPath", CStr(Opt.sLilithPath))
        SaveSetting(MyAppName, MySection, "uLilithPath", CStr(Opt.suLilithPath))
        SaveSetting(MyAppName, MySection, "AIMP2Path", CStr(Opt.sAIMP2Path))
        SaveSetting(MyAppName, MySection, "XMPlayPath", CStr(Opt.sXMPlayPath))
        SaveSetting(MyAppName, MySection, "H2k6Path", CStr(Opt.sH2k6Path))

        ' The Info section holds the tag-reading sources and the per-player no-dialog flags.
        MySection = "Info"

        ' These key names contain "By" while the Opt fields do not, so the two names differ.
        SaveSetting(MyAppName, MySection, "bReadInfoBymp3infp", CStr(Opt.bReadInfomp3infp))
        SaveSetting(MyAppName, MySection, "bReadInfoByShell32", CStr(Opt.bReadInfoShell32))
        SaveSetting(MyAppName, MySection, "bReadInfoByMediaInfo", CStr(Opt.bReadInfoMediaInfo))

        ' Three fixed entries, ReadInfo1 to ReadInfo3, are taken from dReadInfo at indexes 1 to 3.
        For i = 1 To 3
            SaveSetting(MyAppName, MySection, "ReadInfo" & i.ToString, Opt.dReadInfo(i))
        Next


        SaveSetting(MyAppName, MySection, "bHanZen", CStr(Opt.bHanZen))
        SaveSetting(MyAppName, MySection, "bIgnoreApe", CStr(Opt.bIgnoreApe))

        SaveSetting(MyAppName, MySection, "bNDCNTamp", CStr(Opt.bNDCNTamp))
        SaveSetting(MyAppName, MySection, "bNDCNTitunes", CStr(Opt.bNDCNTitunes))
        SaveSetting(MyAppName, MySection, "bNDCNTwmp", CStr(Opt.bNDCNTwmp))
        SaveSetting(MyAppName, MySection, "bNDCPLamp", CStr(Opt.bNDCPLamp))
        SaveSetting(MyAppName, MySection, "bNDCPLitunes", CStr(Opt.bNDCPLitunes))
        SaveSetting(MyAppName, MySection, "bNDCPLwmp", CStr(Opt.bNDCPLwmp))
        SaveSetting(MyAppName, MySection, "bNDPLFkbm", CStr(Opt.bNDPLFkbm))
        SaveSetting(MyAppName, MySection, "bNDPLFm3u", CStr(Opt.bNDPLFm3u))

        SaveSetting(MyAppName, MySection, "bNDPLFxml", CStr(Opt.bNDPLFxml))

        SaveSetting(MyAppName, MySection, "bNDCNTikara", CStr(Opt.bNDCNTikara))
        SaveSetting(MyAppName, MySection, "bNDCNTfb2k", CStr(Opt.bNDCNTfb2k))
        SaveSetting(MyAppName, MySection, "bNDCNTFittle", CStr(Opt.bNDCNTFittle))

        SaveSetting(MyAppName, MySection, "bNDCNTlilith", CStr(Opt.bNDCNTlilith))
        SaveSetting(MyAppName, MySection, "bNDCNTfhy", CStr(Opt.bNDCNTfhy))
        SaveSetting(MyAppName, MySection, "bNDCNTQCD", CStr(Opt.bNDCNTQCD))
        SaveSetting(MyAppName, MySection, "bNDCNTMM", CStr(Opt.bNDCNTMM))

        SaveSetting(MyAppName, MySection, "bm3uArtistTitle", CStr(Opt.bm3uArtistTitle))

        SaveSetting(MyAppName, MySection, "bfb2kAutoCheck", CStr(Opt.bfb2kAutoCheck))
        SaveSetting(MyAppName, MySection, "sfb2kClassName", CStr(Opt.sfb2kClassName))

        MySection = "AlbumArt"
        ' SettingMax records how many album art settings follow. When it is 0 the loop below
        ' writes nothing.
        SaveSetting(MyAppName, MySection, "SettingIndex", CStr(Opt.lAlbumArtIndex))
        SaveSetting(MyAppName, MySection, "SettingMax", CStr(Opt.lAlbumArtMax))
        Dim oAO As clsAlbumArtOption
        ' Opt.AlbumArt is indexed from 1 to lAlbumArtMax. Each field of the setting is stored with
        ' the index appended, so the second setting's name goes under "SettingName2".
        For i = 1 To Opt.lAlbumArtMax
            oAO = Opt.AlbumArt(i)
            SaveSetting(MyAppName, MySection, "SettingName" & i.ToString, oAO.sName)
            SaveSetting(MyAppName, MySection, "ImagePath" & i.ToString, CStr(oAO.sImagePath))
            SaveSetting(MyAppName, MySection, "AmazonCoJp" & i.ToString, CStr(oAO.bAmazonCoJp))
            SaveSetting(MyAppName, MySection, "AmazonCom" & i.ToString, CStr(oAO.bAmazonCom))
            SaveSetting(MyAppName, MySection, "AutoStart" & i.ToString, CStr(oAO.bAutoStart))
            SaveSetting(MyAppName, MySection, "ResearchSimpleCut" & i.ToString, CStr(oAO.bResearchSimpleCut))
            SaveSetting(MyAppName, MySection, "AutoSave" & i.ToString, CStr(oAO.bAutoSave))
            SaveSetting(MyAppName, MySection, "OnlyCD" & i.ToString, CStr(oAO.bOnlyCD))
            SaveSetting(MyAppName, MySection, "Ext" & i.ToString, CStr(oAO.sExt))
            SaveSetting(MyAppName, MySection, "SkipAtExistImageOnAllAutoSearch" & i.ToString, CStr(oAO.bSkipAtExistImageOnAllAutoSearch))
            SaveSetting(MyAppName, MySection, "NoConfirmAtAutoSave" & i.ToString, CStr(oAO.bNoConfirmAtAutoSave))
            SaveSetting(MyAppName, MySection, "NoConfirmOverWrite" & i.ToString, CStr(oAO.bNoConfirmOverWrite))
            SaveSetting(MyAppName, MySection, "MaxHit" & i.ToString, CStr(oAO.lMaxHit))
            SaveSetting(MyAppName, MySection, "DoubleClickExpand" & i.ToString, CStr(oAO.bDoubleClickExpand))

            SaveSetting(MyAppName, MySection, "SameTimeStamp" & i.ToString, CStr(oAO.bSameTimeStamp))

            SaveSetting(MyAppName, MySection, "Google" & i.ToString, CStr(oAO.bGoogle))
            SaveSetting(MyAppName, MySection, "Tower" & i.ToString, CStr(oAO.bTower))
            SaveSetting(MyAppName, MySection, "HMV" & i.ToString, CStr(oAO.bHMV))
            SaveSetting(MyAppName, MySection, "AAOrg" & i.ToString, CStr(oAO.bAAOrg))

            SaveSetting(MyAppName, MySection, "NextMode" & i.ToString, CStr(oAO.iNextMode))

            SaveSetting(MyAppName, MySection, "SaveFormatChange" & i.ToString, CStr(oAO.bSaveFormatChange))
            SaveSetting(MyAppName, MySection, "SaveFormatQuality" & i.ToString, CStr(oAO.iSaveFormatQuality))
            SaveSetting(MyAppName, MySection, "SaveFormatSize" & i.ToString, CStr(oAO.iSaveFormatSize))
            SaveSetting(MyAppName, MySection, "SaveFormatExpand" & i.ToString, CStr(oAO.bSaveFormatExpand))
            SaveSetting(MyAppName, MySection, "SaveFormatShrink" & i.ToString, CStr(oAO.bSaveFormatShrink))

            SaveSetting(MyAppName, MySection, "TimeStampToReleaseDate" & i.ToString, CStr(oAO.bTimeStampToReleaseDate))
            SaveSetting(MyAppName, MySection, "TSTRDAlbumArt" & i.ToString, CStr(oAO.bTSTRDAlbumArt))
            SaveSetting(MyAppName, MySection, "TSTRDSong" & i.ToString, CStr(oAO.bTSTRDSong))
            SaveSetting(MyAppName, MySection, "TSTRDLyrics" & i.ToString, CStr(oAO.bTSTRDLyrics))
            SaveSetting(MyAppName, MySection, "TSTRDFolder" & i.ToString, CStr(oAO.bTSTRDFolder))

            SaveSetting(MyAppName, MySection, "iTunes" & i.ToString, CStr(oAO.biTunes))
            SaveSetting(MyAppName, MySection, "MediaMonkey" & i.ToString, CStr(oAO.bMediaMonkey))

        Next
        ' The album art window geometry and splitters are saved from the values held in Opt, not
        ' read from a live window.
        SaveSetting(MyAppName, MySection, "Left", CStr(Opt.lAlbumArtLeft))
        SaveSetting(MyAppName, MySection, "Top", CStr(Opt.lAlbumArtTop))
        SaveSetting(MyAppName, MySection, "Width", CStr(Opt.lAlbumArtWidth))
        SaveSetting(MyAppName, MySection, "Height", CStr(Opt.lAlbumArtHeight))
        SaveSetting(MyAppName, MySection, "SC1", CStr(Opt.lAlbumArtSC1))
        SaveSetting(MyAppName, MySection, "SC2", CStr(Opt.lAlbumArtSC2))
        SaveSetting(MyAppName, MySection, "SC3", CStr(Opt.lAlbumArtSC3))
        SaveSetting(MyAppName, MySection, "WindowState", CStr(Opt.lAlbumArtWindowState))
        SaveSetting(MyAppName, MySection, "SortColumn", CStr(Opt.lAlbumArtSortColumn))

        SaveSetting(MyAppName, MySection, "OuterExePath", CStr(Opt.sAlbumArtOuterExePath))
        SaveSetting(MyAppName, MySection, "OuterExeCommandLine", CStr(Opt.sAlbumArtOuterExeCommandLine))
        SaveSetting(MyAppName, MySection, "OuterExeSync", CStr(Opt.bAlbumArtOuterExeSync))

        SaveSetting(MyAppName, MySection, "OmnibusReadByWMP", CStr(Opt.bAlbumArtOmnibusReadByWMP))

        SaveSetting(MyAppName, MySection, "FirstArtist", CStr(Opt.bAlbumArtFirstArtist))
        SaveSetting(MyAppName, MySection, "FixedArtist", CStr(Opt.bAlbumArtFixedArtist))
        SaveSetting(MyAppName, MySection, "PrefixArtist", CStr(Opt.bAlbumArtPrefixArtist))
        SaveSetting(MyAppName, MySection, "FixedArtistString", CStr(Opt.sAlbumArtFixedArtistString))
        SaveSetting(MyAppName, MySection, "NoSearchByFixedArtistString", CStr(Opt.bAlbumArtNoSearchByFixedArtistString))

        SaveSetting(MyAppName, MySection, "TitleForNoAlbum", CStr(Opt.bAlbumArtTitleForNoAlbum))

        SaveSetting(MyAppName, MySection, "InfoCopy", CStr(Opt.sAlbumArtInfoCopy))
        SaveSetting(MyAppName, MySection, "InfoCopyIncludeName", CStr(Opt.bAlbumArtInfoCopyIncludeName))
        SaveSetting(MyAppName, MySection, "InfoCopyIncludeNoInfo", CStr(Opt.bAlbumArtInfoCopyIncludeNoInfo))
        SaveSetting(MyAppName, MySection, "InfoSave", CStr(Opt.bAlbumArtInfoSave))

        ' The AlbumArtPreview section holds the preview mode, timing, background colour and its
        ' list of paths.
        MySection = "AlbumArtPreview"
        SaveSetting(MyAppName, MySection, "AlbumArtPreview", CStr(Opt.bAlbumArtPreview))
        SaveSetting(MyAppName, MySection, "ViewMode", CStr(Opt.lAlbumArtPreviewViewMode))
        SaveSetting(MyAppName, MySection, "NextPicSec", CStr(Opt.lAlbumArtPreviewNextPicSec))
        Dim sForeColor As String
        ' The background colour goes through the same hex encoding, stored into sForeColor despite
        ' that name.
        sForeColor = "#" & Strings.Right(Hex(Opt.lAlbumArtPreviewBackGroundColor), 6)
        SaveSetting(MyAppName, MySection, "BackGroundColor", sForeColor)
        ' PreviewPathMax holds the count, and each path is stored under "PreviewPath" followed by
        ' its own dictionary key.
        SaveSetting(MyAppName, MySection, "PreviewPathMax", CStr(Opt.dAlbumArtPreviewPath.Count))
        For Each v In Opt.dAlbumArtPreviewPath.Keys
            SaveSetting(MyAppName, MySection, "PreviewPath" & v.ToString, Opt.dAlbumArtPreviewPath.Item(v))
        Next
        SaveSetting(MyAppName, MySection, "Ext", CStr(Opt.sAlbumArtPreviewExt))
        ' This TitleForNoAlbum is the preview's own flag, stored in this section separately from
        ' the AlbumArt key of the same name.
        SaveSetting(MyAppName, MySection, "TitleForNoAlbum", CStr(Opt.bAlbumArtPreviewTitleForNoAlbum))

        'CAS自体のバージョンを保存する
        SaveBasicSetting("casver", sNewCasVer)

    End Sub
End Class
