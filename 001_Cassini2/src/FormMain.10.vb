' Manages the form's stored settings and site lists, working on the shared Opt object and
' sOldCasVer. One method forces the save and lyric-embedding options off. Others read and write
' the "Init" section of cassini2.cfg in the startup folder through clsINI, and one pads colour
' codes to eight hex digits. Two functions build sorted, pipe-joined lists of site keys from
' Opt.dSite.
Imports System
Imports System.Web
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports Cassini2.LCDisplay
Imports Cassini2.LyricBlaster
Imports System.Management

#If AUTOUPDATA = 1 Then
Imports CASupporter
#End If

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form


#Region " Config Category "
    ' Confにおけるコンプライアンス設定メソッド
    Private Sub ComplianceSetting()
        'コンプライアンス対応
        Opt.bGetSaveOnDoubleClick = False
        Opt.bAutoSave = False
        Opt.bAllAutoStopSave = False
        Opt.lOverWriteAnnounce = 2
        Opt.bSaveA = False
        ' The save button icon is reassigned at the size that matches the mini-icon toolbar
        ' setting, 24 or 32.
        If Opt.bToolBarMiniIcon Then
            tbSave.Image = My.Resources.tb_Save24
        Else
            tbSave.Image = My.Resources.tb_Save32
        End If
        Opt.bIncludingLyrics = False
        Opt.bIncludingByiTunes = False
        Opt.bIncludingByMM = False
        Opt.bBothSave = False
    End Sub

#End Region

#Region " INI Category "

    ' カラーコードをSystem.Drawing.Color.ToArgb()値からHEXコードに変換して返すメソッド
    Private Function GetColorCode(ByVal S As String, ByVal sDef As String) As String
        ' An empty input returns the caller's default unchanged.
        If S = "" Then Return sDef
        If Strings.Left(S, 1) = "#" Then S = Strings.Right(S, S.Length - 1)
        ' Six hex digits are taken as RGB and given an opaque alpha, so "#12AB34" becomes
        ' "FF12AB34".
        If S.Length = 6 Then Return "FF" & S
        If S.Length = 8 Then Return S
        ' Any other length is left-padded with F and cut to its last eight characters, so "ABC"
        ' becomes "FFFFFABC".
        Return Strings.Right("FFFFFFFF" & S, 8)
    End Function

#End Region


    Private Sub GetBasicSet()
        Dim clsINI As New clsINI
        Dim ini As String = Path.Combine(Application.StartupPath, "cassini2.cfg")
        Dim c As String = "Init"


        ' "ppp" is a sentinel: if Reg reads back as "ppp", the key is missing from cassini2.cfg
        ' and the values are read through GetSetting instead.
        If clsINI.GetIniSettingS(ini, c, "Reg", "ppp") = "ppp" Then
            '数値取得時にString型ならException発生。
            Opt.bReg = GetSetting(ini, c, "Reg", "True")
            Dim ini2 As String = Path.Combine(Application.StartupPath, "default.ini")
            Dim bIniF As String = GetSetting(ini, c, "IniFile", ini2)
            Dim casver As String = GetSetting(ini, c, "casver", "0")

            ' In both branches the settings file defaults to default.ini beside the executable,
            ' and the stored version defaults to "0".
            Opt.sNowIniFile = bIniF
            sOldCasVer = casver
        Else
            Opt.bReg = clsINI.GetIniSettingB(ini, c, "Reg", True)
            Dim ini2 As String = Path.Combine(Application.StartupPath, "default.ini")
            Dim bIniF As String = clsINI.GetIniSettingS(ini, c, "IniFile", ini2)
            Dim casver As String = clsINI.GetIniSettingS(ini, c, "casver", "0")

            Opt.sNowIniFile = bIniF
            sOldCasVer = casver
        End If
    End Sub


    Public Sub SaveBasicSet(ByVal sIniFile As String)
        SaveBasicSetting("InstalledPath", Application.StartupPath)
        SaveBasicSetting("Reg", Opt.bReg)
        SaveBasicSetting("IniFile", sIniFile)
        ' The version-check flags are stored as "1" or "0" rather than as Boolean text.
        SaveBasicSetting("VersionCheckOnLoad", IIf(Opt.bVersionCheck, "1", "0"))
        SaveBasicSetting("VersionCheckWeek", IIf(Opt.bVersionCheckWeek, "1", "0"))
        Dim c As String = GetBasicSetting("VersionCheckDate", "")

        ' The check date is written only when none is stored, so a date already there is never
        ' overwritten.
        If c = "" Then
            SaveBasicSetting("VersionCheckDate", Format(Today, "yyyy/MM/dd"))
        End If
    End Sub

    ''' <summary>
    ''' Each call opens a new clsINI on cassini2.cfg, section "Init", so values saved here
    ''' round-trip through GetBasicSetting.
    ''' </summary>
    Public Sub SaveBasicSetting(ByVal sKey As String, ByVal Value As Object)
        Dim clsIni As New clsINI
        Dim ini As String = Path.Combine(Application.StartupPath, "cassini2.cfg")
        Dim sec As String = "Init"


        clsIni.SaveIniSetting(ini, sec, sKey, Value)
    End Sub

    Public Function GetBasicSetting(ByVal sKey As String, ByVal sDefault As String) As String

        Dim s As String
        Dim clsINI As New clsINI
        Dim ini As String = Path.Combine(Application.StartupPath, "cassini2.cfg")
        Dim sec As String = "Init"

        s = clsINI.GetIniSettingS(ini, sec, sKey, sDefault)
        Return s
    End Function

    ''' <summary>
    ''' Returns the keys of sites marked for use, joined by "|". Secret sites are left out unless
    ''' secret mode is on.
    ''' </summary>
    Private Function MakeSiteSelection() As String
        Dim S3 As String = ""
        Dim siteData As clsSite
        Dim procit As String
        ' The SortedList orders the keys by the default string comparer, so site "b" then "a"
        ' gives "a|b".
        Dim sL As SortedList(Of String, Boolean) = New SortedList(Of String, Boolean)
        Dim lCount As Integer

        sL.Clear()
        For Each procit In Opt.dSite.Keys
            siteData = Opt.dSite(procit)
            If siteData.bUse AndAlso (Not siteData.bSecret Or Opt.bSecretMode) Then
                sL.Add(procit, True) '必ず使用がTrueなものしか入っていない、
            End If
        Next

        For lCount = 0 To sL.Count - 1
            S3 &= sL.Keys(lCount) & "|"
        Next
        ' Drops the trailing separator. With no matching sites the result is "".
        If Strings.Right(S3, 1) = "|" Then S3 = Strings.Left(S3, S3.Length - 1)

        Return S3
    End Function
    ''' <summary>
    ''' sMode picks the filter. "jap" keeps sites flagged bJPOP, "abr" keeps sites flagged bAbroad
    ''' and "all" keeps every site. "lyricz" is dropped under "jap" and "all" unless
    ''' Opt.bUseLyriczNow is set. Any other mode yields "".
    ''' </summary>
    Private Function MakeSiteSelection2(ByVal sMode As String) As String
        Dim S3 As String = ""
        Dim siteData As clsSite
        Dim procit As String
        Dim sL As SortedList(Of String, Boolean) = New SortedList(Of String, Boolean)
        Dim lCount As Integer
        sL.Clear()
        For Each procit In Opt.dSite.Keys
            siteData = Opt.dSite(procit)

            If siteData.bNoUse = False Then '廃止したサイトを除外
                Select Case sMode
                    Case "jap"
                        If (siteData.bJPOP And (procit <> "lyricz" Or Opt.bUseLyriczNow)) Then '邦楽フレグのあるモノ
                            sL.Add(procit, True)
                        End If
                    Case "abr"
                        ' The "abr" case does not check the lyricz setting, so a site flagged
                        ' bAbroad is listed whatever that option is.
                        If siteData.bAbroad Then
                            sL.Add(procit, True)
                        End If
                    Case "all"
                        If (procit <> "lyricz" Or Opt.bUseLyriczNow) Then
                            sL.Add(procit, True)
                        End If
                End Select

            End If
        Next

        For lCount = 0 To sL.Count - 1
            S3 &= sL.Keys(lCount) & "|"
        Next
        ' Removes the final "|" the same way as MakeSiteSelection.
        If Strings.Right(S3, 1) = "|" Then S3 = Strings.Left(S3, S3.Length - 1)

        Return S3
    End Function

End Class
