' Collects version numbers for the operating system, the .NET runtime and a fixed set of programs,
' DLLs and player plug-ins, and shows one row for each in the list view LV. Each row is backed by
' a clsVersionInformation in dVI under a 1-based key, and by a list item named "lvitm_" plus its
' sName, which is how the handlers map a list item back to its entry. Timer1 delays the full scan
' until the form has loaded. After the scan, Timer2 refreshes process data through cPM and
' re-reads rows that still lack a version. Most file lookups end in GetVer, which clears the path
' when no version is found; the menus let the user point a path-enabled row at a file and copy the
' whole list to the clipboard.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Imports Microsoft.Win32
Imports System.Management
Imports System.Threading

Public Class FormVersion
    ''' <summary>
    ''' Entries are keyed 1, 2, 3 and so on by AddVI in the order they are created; key 0 is never
    ''' used, so GetdVIIndexFromItmName can return 0 to mean no match.
    ''' </summary>
    Dim dVI As New Dictionary(Of Integer, clsVersionInformation)
    ''' <summary>
    ''' Process monitor; it is refreshed at the start of the scan and on every Timer2 tick, and shut
    ''' down when the form closes.
    ''' </summary>
    Dim cPM As New clsProcessMonitor

    ''' <summary>
    ''' Option id passed to UrlMkGetSessionOption to read the session's user-agent string, which
    ''' GetInstalledNetFrameworkVer scans for runtime tokens.
    ''' </summary>
    Private Const URLMON_OPTION_USERAGENT As Integer = &H10000001

    Private Sub FormVersion_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Ends the process monitoring that InitialLV started, before the form is disposed.
        cPM.EndProcessInformation()
        Me.Dispose()
    End Sub

    Private Sub FormVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only starts Timer1, so the slow scan runs after Load returns and the form can appear
        ' first.
        Me.Timer1.Enabled = True

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is switched off first so the one-shot scan cannot be entered again by a later
        ' tick while DoEvents in ViewVI is pumping messages.
        Me.Timer1.Enabled = False

        InitialLV()
        ' Timer2 starts only after every row exists, because its handler finds entries through the
        ' list item names.
        Me.Timer2.Enabled = True
    End Sub

    Private Sub InitialLV()
        ' The AppStarting cursor shows that the scan is running; the default cursor is restored at
        ' the end.
        Me.Cursor = Cursors.AppStarting

        ' Clearing both collections keeps the dVI keys and the list rows in step, and makes AddVI
        ' start again from key 1.
        dVI.Clear()
        LV.Items.Clear()

        cPM.GetProcessInformation()

        'まず起動してからVer取得するもの
        Dim oVI As clsVersionInformation

        'OS名
        oVI = AddVI()
        ' Each block below follows the same three steps: AddVI reserves the next key, the getter
        ' fills in name, version and path, and ViewVI with True appends the row and calls DoEvents
        ' so the list repaints as each row arrives.
        GetOSName(oVI)
        ViewVI(oVI, True)

        'OSバージョン
        oVI = AddVI()
        GetOSVer(oVI)
        ViewVI(oVI, True)

        'SP
        oVI = AddVI()
        GetOSSP(oVI)
        ViewVI(oVI, True)

        '.NetFramework
        GetInstalledNetFrameworkVer()
        ' GetInstalledNetFrameworkVer adds its own rows, one per runtime found, so they appear
        ' above the build and running rows that follow.
        oVI = AddVI()
        GetBuildNetFrameworkVer(oVI)
        ViewVI(oVI, True)
        oVI = AddVI()
        GetRunningNetFrameworkVer(oVI)
        ViewVI(oVI, True)

        'IEバージョン
        oVI = AddVI()
        GetIEVer(oVI)
        ViewVI(oVI, True)

        'Cassini本体
        oVI = AddVI()
        GetCassiniVer(oVI)
        ViewVI(oVI, True)

        'mp3infpバージョン
        oVI = AddVI()
        Getmp3infpVer(oVI)
        ViewVI(oVI, True)

        'WMPバージョン
        oVI = AddVI()
        GetWMPVer(oVI)
        ViewVI(oVI, True)

        'NDDEバージョン
        oVI = AddVI()
        GetNDDEVer(oVI)
        ViewVI(oVI, True)

        'wmpuice.dllバージョン
        oVI = AddVI()
        GetwmpuiceVer(oVI)
        ViewVI(oVI, True)

        'MKVExtractのバージョン
        oVI = AddVI()
        GetMKVExtractVer(oVI)
        ViewVI(oVI, True)

        'winampバージョン
        oVI = AddVI()
        GetWinampVer(oVI)
        ViewVI(oVI, True)

        'iTunesバージョン
        oVI = AddVI()
        GetITunesVer(oVI)
        ViewVI(oVI, True)

        'iKaraバージョン
        oVI = AddVI()
        ' The host entry added just above must already be in dVI, because the plug-in lookup finds
        ' its folder from the host entry's sPath.
        GetiKaraVer(oVI)
        ViewVI(oVI, True)

        'foobar2000バージョン
        oVI = AddVI()
        GetFb2kVer(oVI)
        ViewVI(oVI, True)

        'foo_Huygensバージョン
        oVI = AddVI()
        ' The components below are looked up from the folder of the foobar2000 row added just
        ' above, so that row must come first.
        GetfHuygensVer(oVI)
        ViewVI(oVI, True)

        'foo_mixi_feat_winampバージョン
        oVI = AddVI()
        GetfMixiFeatVer(oVI)
        ViewVI(oVI, True)

        'foo_winamp_spamバージョン
        oVI = AddVI()
        GetfWinampSpamVer(oVI)
        ViewVI(oVI, True)

        'foo_runcmdバージョン
        oVI = AddVI()
        GetfRunCMDVer(oVI)
        ViewVI(oVI, True)

        'MediaMonkeyのバージョン
        oVI = AddVI()
        GetMediaMonkeyVer(oVI)
        ViewVI(oVI, True)

        'QCDバージョン
        oVI = AddVI()
        GetQCDVer(oVI)
        ViewVI(oVI, True)

        'QMPバージョン
        oVI = AddVI()
        GetQMPVer(oVI)
        ViewVI(oVI, True)

        'Apolloバージョン
        oVI = AddVI()
        GetApolloVer(oVI)
        ViewVI(oVI, True)

        'kbMediaバージョン
        oVI = AddVI()
        GetKBMVer(oVI)
        ViewVI(oVI, True)

        'jetAudioバージョン
        oVI = AddVI()
        GetJetAudioVer(oVI)
        ViewVI(oVI, True)

        'KMPlayerバージョン
        oVI = AddVI()
        GetKMPlayerVer(oVI)
        ViewVI(oVI, True)

        oVI = AddVI()
        ' This separator row has no file behind it. mnCopy_Click recognises it by the prefix of
        ' this name and writes its path text before the name. The six rows after it are the ones
        ' Timer2_Tick retries while their version is still blank.
        oVI.sName = "以下、Cassiniと同時起動でVer取得"
        oVI.sVersion = "---------"
        oVI.sPath = "---------"
        oVI.bPath = False
        ViewVI(oVI, True)

        'Lilith
        oVI = AddVI()
        GetLilithVer(oVI)
        ViewVI(oVI, True)

        'uLilith
        oVI = AddVI()
        GetuLilithVer(oVI)
        ViewVI(oVI, True)

        'Fittleバージョン
        oVI = AddVI()
        GetFittleVer(oVI)
        ViewVI(oVI, True)

        'XMPlayバージョン
        oVI = AddVI()
        GetXMPlayVer(oVI)
        ViewVI(oVI, True)

        'AIMP2バージョン
        oVI = AddVI()
        GetAIMP2Ver(oVI)
        ViewVI(oVI, True)

        'H2k6バージョン
        oVI = AddVI()
        GetH2k6Ver(oVI)
        ViewVI(oVI, True)

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Rebuilds every row from dVI when the path column setting changes; it skips DoEvents because
    ''' no data is being read.
    ''' </summary>
    Private Sub ViewVI()
        LV.Items.Clear()

        Dim oVI As clsVersionInformation
        For Each i As Integer In dVI.Keys
            oVI = dVI.Item(i)
            Call ViewVI(oVI)
        Next
    End Sub

    ''' <summary>
    ''' Appends a row with three columns: name, version, and path (blank unless mnPath is checked).
    ''' The third subitem is always added so that ReViewVI can write SubItems(2) later.
    ''' </summary>
    Private Sub ViewVI(ByVal cVI As clsVersionInformation, Optional ByVal bDoEvents As Boolean = False)
        Dim lvItm As ListViewItem

        lvItm = LV.Items.Add(cVI.sName)
        lvItm.SubItems.Add(cVI.sVersion)

        If mnPath.Checked Then
            lvItm.SubItems.Add(cVI.sPath)
        Else
            lvItm.SubItems.Add("")
        End If

        ' The item name links the row to its dVI entry: GetdVIIndexFromItmName strips this prefix
        ' and matches sName, so two entries with the same sName would both resolve to the first
        ' one.
        lvItm.Name = "lvitm_" & cVI.sName
        If bDoEvents Then Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Updates an existing row in place after its entry was read again, so the list is not rebuilt;
    ''' it expects the three subitems that ViewVI creates.
    ''' </summary>
    Private Sub ReViewVI(ByVal Itm As ListViewItem, ByVal cVI As clsVersionInformation)
        Itm.SubItems(1).Text = cVI.sVersion

        If mnPath.Checked Then
            Itm.SubItems(2).Text = cVI.sPath
        Else
            Itm.SubItems(2).Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Adds an empty entry under key Count + 1 and returns it. For example, with 5 entries the new
    ''' key is 6, which is also the new Count used to fetch it back. Keys stay contiguous because
    ''' entries are only ever removed all at once by Clear.
    ''' </summary>
    Private Function AddVI() As clsVersionInformation
        dVI.Add(dVI.Count + 1, New clsVersionInformation)
        AddVI = dVI.Item(dVI.Count)
    End Function

    Private Sub GetOSName(ByRef cVI As clsVersionInformation)
        cVI.sName = "OS Name"

        Try
            ' Queries WMI for the operating system instances; each pass of the loop overwrites the
            ' fields, so the last instance read wins.
            Dim Cls As New ManagementClass("Win32_OperatingSystem")

            Dim i As ManagementObjectCollection = Cls.GetInstances()
            Dim j As ManagementObject
            For Each j In i
                cVI.sVersion = j("caption").ToString
                ' For example, a caption of "Microsoft Windows XP Professional" is shown as "XP
                ' Professional".
                cVI.sVersion = cVI.sVersion.Replace("Microsoft Windows ", "")
                cVI.sVersion = cVI.sVersion.Replace(",", ".")
                cVI.sPath = ""
                ' OS rows have no file behind them, so bPath False keeps the change-path command
                ' off for them.
                cVI.bPath = False
            Next

            Cls = Nothing


        Catch ex As Exception
            ' A WMI failure puts "(err)" in the version column instead of stopping the scan; the
            ' other getters handle their exceptions the same way.
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetOSVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "OS Version"

        Try
            Dim Cls As New ManagementClass("Win32_OperatingSystem")

            Dim i As ManagementObjectCollection = Cls.GetInstances()
            Dim j As ManagementObject
            For Each j In i
                ' The Version property is the dotted build string; the two replacements that
                ' follow only matter if commas appear.
                cVI.sVersion = j("Version").ToString
                cVI.sVersion = cVI.sVersion.Replace(",", ".")
                cVI.sVersion = cVI.sVersion.Replace(". ", ".")
                cVI.sPath = ""
                cVI.bPath = False
            Next

            Cls = Nothing


        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub


    Private Sub GetOSSP(ByRef cVI As clsVersionInformation)
        cVI.sName = "Service Pack"

        Try
            Dim Cls As New ManagementClass("Win32_OperatingSystem")

            Dim i As ManagementObjectCollection = Cls.GetInstances()
            Dim j As ManagementObject
            For Each j In i
                'Service Packのバージョン
                cVI.sVersion = Environment.OSVersion.ServicePack
                cVI.sVersion = cVI.sVersion.Replace(",", ".")
                cVI.sVersion = cVI.sVersion.Replace(". ", ".")
                cVI.sPath = ""
                cVI.bPath = False
            Next

            Cls = Nothing

        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetInstalledNetFrameworkVer()
        Try
            'インストールされている.NET Frameworkの一覧を取得する
            'UserAgentを取得する
            Dim sb As New System.Text.StringBuilder(1024)
            Dim size As Integer = 0
            ' Reads the session user-agent into sb, whose 1024-character capacity limits the text.
            ' Whatever text ends up in sb is scanned below; if it holds no runtime token, no rows
            ' are added.
            Dim hr As Integer = UrlMkGetSessionOption(URLMON_OPTION_USERAGENT, _
                                                      sb, sb.Capacity, size, 0)
            Dim us As String = sb.ToString()

            'その文字列から".NET CLR 文字列"のパターンをひとつずつ探していく
            Dim itm As New Dictionary(Of String, String)
            ' Finds each ".NET CLR " token followed by digits and dots, for example ".NET CLR
            ' 2.0.50727"; the Substring(9) below drops the 9-character prefix ".NET CLR " and
            ' leaves "2.0.50727".
            Dim m As Match = Regex.Match(us, ".NET CLR [0-9.]+")
            Do While m.Success
                Dim val As String = m.Value
                Dim ver As String = val.Substring(9, val.Length - 9)
                ' The dictionary drops repeated versions, so a token that appears twice produces
                ' one row.
                If Not itm.ContainsKey(ver) Then
                    itm.Add(ver, ver)
                End If
                m = m.NextMatch()
            Loop

            If itm.Count > 0 Then
                Dim cVI As clsVersionInformation
                ' Rows are numbered 1, 2 and so on, in the order their versions first appear in
                ' the string.
                Dim i As Integer = 1
                For Each sVer As String In itm.Keys
                    ' Each runtime gets its own entry and row here, which is why InitialLV calls
                    ' this method without reserving an entry first.
                    cVI = AddVI()
                    cVI.sName = "Installed .NetFramework (" & i.ToString & ")"
                    cVI.sVersion = sVer
                    cVI.sVersion = cVI.sVersion.Replace(",", ".")
                    cVI.sVersion = cVI.sVersion.Replace(". ", ".")
                    cVI.bPath = False
                    cVI.sPath = ""
                    ViewVI(cVI, True)
                    i += 1
                Next
            End If
            sb = Nothing

        Catch ex As Exception

        End Try
    End Sub

    Private Sub GetBuildNetFrameworkVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "Build .NetFramework"

        Try
            ' ImageRuntimeVersion is the runtime the assembly was built against. For example,
            ' "v2.0.50727" loses its leading v and is shown as "2.0.50727".
            cVI.sVersion = System.Reflection.Assembly.GetExecutingAssembly().ImageRuntimeVersion
            If cVI.sVersion.StartsWith("v") Then
                cVI.sVersion = cVI.sVersion.Substring(1, cVI.sVersion.Length - 1)
            End If
            cVI.sVersion = cVI.sVersion
            cVI.sVersion = cVI.sVersion.Replace(",", ".")
            cVI.sVersion = cVI.sVersion.Replace(". ", ".")
            cVI.bPath = False
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetRunningNetFrameworkVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "Running .NetFramework"

        Try
            ' Environment.Version is the runtime that is actually executing, which can differ from
            ' the build version above.
            cVI.sVersion = Environment.Version.ToString
            cVI.sVersion = cVI.sVersion.Replace(",", ".")
            cVI.sVersion = cVI.sVersion.Replace(". ", ".")
            cVI.bPath = False
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetIEVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "Internet Explorer"

        Try
            cVI.sVersion = ""
            cVI.bPath = False

            'インターネットエクスプローラーのバージョン
            Dim regkey As Microsoft.Win32.RegistryKey = _
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey( _
                "SOFTWARE\Microsoft\Internet Explorer", False)
            ' If the registry key is missing, the version stays blank rather than showing "(err)".
            If Not regkey Is Nothing Then
                ' GetValue returns the "" default when the value is absent, so CStr never receives
                ' Nothing here.
                Dim sValue As String = CStr(regkey.GetValue("Version", ""))
                cVI.sVersion = sValue
                cVI.sVersion = cVI.sVersion.Replace(",", ".")
                cVI.sVersion = cVI.sVersion.Replace(". ", ".")
            End If

        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetCassiniVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "Cassini"

        Try
            ' sCassiniVer is the program's own version label, shown with a fixed suffix. The
            ' executable path is shown, but bPath False means it cannot be changed.
            cVI.sVersion = sCassiniVer & "号機"
            cVI.sVersion = cVI.sVersion.Replace(",", ".")
            cVI.sVersion = cVI.sVersion.Replace(". ", ".")
            cVI.sPath = Application.ExecutablePath
            cVI.bPath = False
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetWMPVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "Windows Media Player"

        Try
            ' The text comes from the program-wide sWMPVer. For example, "ver. 11, 0" becomes
            ' "ver. 11. 0", then "ver.11.0", then "11.0" after the three replacements.
            cVI.sVersion = sWMPVer
            cVI.sVersion = cVI.sVersion.Replace(",", ".")
            cVI.sVersion = cVI.sVersion.Replace(". ", ".")
            cVI.sVersion = cVI.sVersion.Replace("ver.", "")
            cVI.sPath = ""
            cVI.bPath = False
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub Getmp3infpVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "mp3infp"

        Try
            ' Applies the same three-step clean-up as GetWMPVer, here to smp3infpVer.
            cVI.sVersion = smp3infpVer
            cVI.sVersion = cVI.sVersion.Replace(",", ".")
            cVI.sVersion = cVI.sVersion.Replace(". ", ".")
            cVI.sVersion = cVI.sVersion.Replace("ver.", "")
            cVI.sPath = ""
            cVI.bPath = False
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetNDDEVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "NDde.dll"

        Try
            If cVI.sPath = "" Then
                ' The default location, the program's startup folder, is used only when the entry
                ' has no path yet.
                cVI.sPath = IO.Path.Combine(Application.StartupPath, "NDde.dll")
            End If

            Call GetVer(cVI)

            cVI.bPath = False
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetwmpuiceVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "wmpuice.dll"

        Try
            If cVI.sPath = "" Then
                ' When the entry has no path yet, the file is looked for in the Windows system
                ' directory.
                cVI.sPath = IO.Path.Combine(Environment.SystemDirectory, "wmpuice.dll")
            End If

            Call GetVer(cVI)

            cVI.bPath = False
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetMKVExtractVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "MKVExtract"

        Try
            ' The path comes from the stored option, and bPath True lets the user pick the file
            ' through mnChangePath_Click, with the dialog filtered to sFilename.
            cVI.sPath = Opt.sMkvextract
            cVI.sFilename = "mkvextract.exe"
            cVI.bPath = True
            cVI.sVersion = ""

            ' A string compared with > "" is true for any non-empty value, so GetVer is skipped
            ' when no path is stored.
            If cVI.sPath > "" Then
                Call GetVer(cVI)
                If cVI.sVersion = "" Then cVI.sPath = ""
            End If
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetWinampVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "Winamp"

        Try
            cVI.sFilename = "winamp.exe"
            cVI.sVersion = ""
            cVI.sPath = ""
            cVI.bPath = True

            'HKEY_CURRENT_USER\Software\Winamp
            Dim regkey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                "Software\Winamp", False)
            If Not regkey Is Nothing Then
                ' The key's default value is read as the install folder; the executable name is
                ' appended only if that folder exists.
                Dim sValue As String = CStr(regkey.GetValue("", ""))
                If sValue > "" AndAlso Directory.Exists(sValue) Then
                    cVI.sPath = IO.Path.Combine(sValue, cVI.sFilename)
                    Call GetVer(cVI)
                End If
            End If
            ' Makes sure a row with no version never keeps a path.
            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetITunesVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "iTunes"

        Try
            cVI.sFilename = "iTunes.exe"
            cVI.sVersion = ""
            cVI.sPath = ""
            cVI.bPath = True

            Dim regkey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey( _
                "SOFTWARE\Apple Computer, Inc.\iTunes", False)
            If Not regkey Is Nothing Then
                Dim sValue As String = CStr(regkey.GetValue("ProgramFolder", ""))

                If sValue > "" Then
                    ' Path.Combine returns its second argument unchanged when that argument is
                    ' rooted, so both a relative folder name and an absolute path work here.
                    sValue = IO.Path.Combine( _
                            My.Computer.FileSystem.SpecialDirectories.ProgramFiles, sValue)
                    If Directory.Exists(sValue) Then
                        cVI.sPath = IO.Path.Combine(sValue, cVI.sFilename)
                        Call GetVer(cVI)
                    End If
                End If
            End If
            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    ''' <summary>
    ''' Shared lookup for a plug-in of the host player. The caller sets sName and sFilename first,
    ''' and the plug-in folder is derived from the sPath of the dVI entry named "iTunes", so that
    ''' entry must already exist and have a path.
    ''' </summary>
    Private Sub GetItunesPluginVer(ByRef cVI As clsVersionInformation)
        Try
            cVI.sVersion = ""
            cVI.sPath = ""
            cVI.bPath = False
            ' Marks the entry as a plug-in row; bPath False keeps its path from being chosen
            ' directly, because it follows the host's path instead.
            cVI.bITunesPlugin = True

            'Pluginのディレクトリを探す
            'iTunesのあるディレクトリを探して、plug-insディレクトリへ
            Dim sDirectory As String = ""
            For Each i As Integer In dVI.Keys
                If dVI.Item(i).sName = "iTunes" Then
                    Dim sPath As String = dVI.Item(i).sPath

                    ' If the host row has no path because no version was found, sDirectory stays
                    ' empty and the plug-in row is left blank.
                    If sPath > "" Then
                        sDirectory = IO.Path.Combine(IO.Path.GetDirectoryName(sPath), "plug-ins")
                        Exit For
                    End If
                End If
            Next

            If sDirectory > "" Then
                cVI.sPath = IO.Path.Combine(sDirectory, cVI.sFilename)
                ' Looks for the file directly in the plug-in folder first, then searches all
                ' subfolders and takes the first match; if the folder does not exist, GetFiles
                ' throws and the row shows "(err)".
                If File.Exists(cVI.sPath) Then
                    Call GetVer(cVI)
                Else
                    Dim sFiles() As String = Directory.GetFiles(sDirectory, cVI.sFilename, SearchOption.AllDirectories)
                    If sFiles.Length > 0 Then
                        cVI.sPath = sFiles(0)
                        Call GetVer(cVI)
                    End If
                End If
            End If

            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try

    End Sub

    Private Sub GetiKaraVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "iKara"

        cVI.sFilename = "iKara.dll"
        ' Relies on GetItunesPluginVer for all the work, after naming the row and the DLL to look
        ' for.
        GetItunesPluginVer(cVI)
    End Sub


    Private Sub GetFb2kVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "foobar2000"

        Try
            cVI.sFilename = "foobar2000.exe"
            cVI.sVersion = ""
            cVI.sPath = ""
            cVI.bPath = True

            Dim regkey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.LocalMachine.OpenSubKey( _
                "SOFTWARE\foobar2000", False)

            If Not regkey Is Nothing Then
                Dim sValue As String = CStr(regkey.GetValue("InstallDir", ""))

                If sValue > "" AndAlso Directory.Exists(sValue) Then
                    cVI.sPath = IO.Path.Combine(sValue, cVI.sFilename)
                    Call GetVer(cVI)
                End If
            End If

            ' Falls back to a fixed install folder when the registry gave no usable version.
            If cVI.sVersion = "" Then
                '既定のインストール先
                cVI.sPath = IO.Path.Combine("C:\Program Files\foobar2000", cVI.sFilename)
                Call GetVer(cVI)
            End If

            If cVI.sVersion = "" Then cVI.sPath = ""

        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub


    ''' <summary>
    ''' Works the same way as GetItunesPluginVer, but for components under the entry named
    ''' "foobar2000". It is used by the component getters below, and again from mnChangePath_Click
    ''' after the host path changes.
    ''' </summary>
    Private Sub GetFb2kComponentsVer(ByRef cVI As clsVersionInformation)

        Try
            cVI.sVersion = ""
            cVI.sPath = ""
            cVI.bPath = False
            cVI.bFB2kComponents = True

            'Componentsのディレクトリを探す
            'foobar2000のあるディレクトリを探して、componentsディレクトリへ
            Dim sDirectory As String = ""
            For Each i As Integer In dVI.Keys
                If dVI.Item(i).sName = "foobar2000" Then
                    Dim sPath As String = dVI.Item(i).sPath

                    If sPath > "" Then
                        sDirectory = IO.Path.Combine(IO.Path.GetDirectoryName(sPath), "components")
                        Exit For
                    End If
                End If
            Next

            If sDirectory > "" Then
                cVI.sPath = IO.Path.Combine(sDirectory, cVI.sFilename)
                If File.Exists(cVI.sPath) Then
                    Call GetVer(cVI)
                Else
                    Dim sFiles() As String = Directory.GetFiles(sDirectory, cVI.sFilename, SearchOption.AllDirectories)
                    If sFiles.Length > 0 Then
                        cVI.sPath = sFiles(0)
                        Call GetVer(cVI)
                    End If
                End If
            End If

            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try


    End Sub

    Private Sub GetfHuygensVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "foo_Huygens"
        cVI.sFilename = "foo_huygens.dll"

        GetFb2kComponentsVer(cVI)
    End Sub

    Private Sub GetfWinampSpamVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "foo_winamp_spam"
        cVI.sFilename = "foo_winamp_spam.dll"

        GetFb2kComponentsVer(cVI)
    End Sub

    Private Sub GetfMixiFeatVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "foo_mixi_feat_winamp"
        cVI.sFilename = "foo_mixi_feat_winamp.dll"

        GetFb2kComponentsVer(cVI)
    End Sub

    Private Sub GetfRunCMDVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "foo_runcmd"
        cVI.sFilename = "foo_runcmd.dll"

        GetFb2kComponentsVer(cVI)
    End Sub

    Private Sub GetfFuncVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "foo_func"
        cVI.sFilename = "foo_func.dll"

        GetFb2kComponentsVer(cVI)
    End Sub

    ''' <summary>
    ''' Prefers the path stored in the options. Otherwise it derives the path from a shell open
    ''' command under HKEY_CLASSES_ROOT, and reads the second key only when the first is missing.
    ''' </summary>
    Private Sub GetMediaMonkeyVer(ByVal cVI As clsVersionInformation)
        cVI.sName = "MediaMonkey"

        Try
            cVI.sFilename = "mediamonkey.exe"
            cVI.sVersion = ""
            cVI.sPath = ""
            cVI.bPath = True

            If IO.File.Exists(Opt.dPlayerPath.Item("MediaMonkey")) Then
                cVI.sPath = Opt.dPlayerPath.Item("MediaMonkey")
                Call GetVer(cVI)
            Else
                Dim regkey As Microsoft.Win32.RegistryKey = _
                Microsoft.Win32.Registry.ClassesRoot.OpenSubKey( _
                    "Applications\MediaMonkey.exe\shell\open\Command", False)
                If regkey Is Nothing Then
                    regkey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey( _
                    "MediaMonkey.File\Shell\open\Command", False)
                End If

                If Not regkey Is Nothing Then
                    Dim sValue As String = CStr(regkey.GetValue("", ""))

                    If sValue > "" Then
                        ' Cuts off everything after the executable name, then removes the quotes.
                        ' For example, "C:\Dir\<exe>" "%1" becomes C:\Dir\<exe>, because the match
                        ' is case-insensitive.
                        sValue = Regex.Replace(sValue, "mediamonkey\.exe.*", "MediaMonkey.exe", _
                                               RegexOptions.IgnoreCase)
                        cVI.sPath = sValue.Replace("""", "") 'ダブルクォートを消す
                        Call GetVer(cVI)
                    End If
                End If

                If cVI.sVersion = "" Then cVI.sPath = ""
            End If

        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetQCDVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "Quintessential Player"

        Try
            cVI.sFilename = "QCDPlayer.exe"
            cVI.sVersion = ""
            cVI.bPath = True

            'HKEY_CURRENT_USER\Software\Microsoft\Keyboard\Native Media Players\QCDPlayer
            Dim regkey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                "Software\Microsoft\Keyboard\Native Media Players\QCDPlayer", False)
            If Not regkey Is Nothing Then
                Dim sValue As String = CStr(regkey.GetValue("ExePath", ""))
                ' ExePath is treated as a folder; the fixed executable name is appended only if
                ' that folder exists.
                If sValue > "" AndAlso System.IO.Directory.Exists(sValue) Then
                    cVI.sPath = System.IO.Path.Combine(sValue, cVI.sFilename)
                    Call GetVer(cVI)
                End If
            End If

            ' Falls back to the usual folder under Program Files when the registry gave no
            ' version.
            If cVI.sVersion = "" Then
                cVI.sPath = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.ProgramFiles, _
                                                   "Quintessential Player\QCDPlayer.exe")
                Call GetVer(cVI)
            End If

            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetQMPVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "Quintessential Media Player"

        Try
            cVI.sFilename = "QMPlayer.exe"
            cVI.sVersion = ""
            cVI.bPath = True

            'HKEY_CURRENT_USER\Software\Microsoft\Keyboard\Native Media Players\QMPlayer
            Dim regkey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                "Software\Microsoft\Keyboard\Native Media Players\QMPlayer", False)
            If Not regkey Is Nothing Then
                Dim sValue As String = CStr(regkey.GetValue("ExePath", ""))
                If sValue > "" AndAlso System.IO.Directory.Exists(sValue) Then
                    cVI.sPath = System.IO.Path.Combine(sValue, cVI.sFilename)
                    Call GetVer(cVI)
                End If
            End If

            If cVI.sVersion = "" Then
                cVI.sPath = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.ProgramFiles, _
                                                   "Quintessential Media Player\QMPlayer.exe")
                Call GetVer(cVI)
            End If

            If cVI.sVersion = "" Then cVI.sPath = ""

        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetApolloVer(ByVal cVI As clsVersionInformation)
        cVI.sName = "Apollo"

        cVI.sFilename = "Apollo.exe"
        Try
            cVI.sVersion = ""
            cVI.bPath = True

            'HKEY_CLASSES_ROOT\Apollo.Playlist\shell\Add\command
            Dim regkey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.ClassesRoot.OpenSubKey( _
                "Apollo.Playlist\shell\Add\command", False)
            If Not regkey Is Nothing Then
                Dim sValue As String = CStr(regkey.GetValue("", ""))

                ' The command is cut at the first " /". For example, "C:\Dir\app.exe" /add "%1"
                ' gives "C:\Dir\app.exe", and the quotes are then removed.
                If sValue > "" AndAlso sValue.Contains(" /") Then
                    Dim sArray() As String = Split(sValue, " /", 2)
                    sValue = sArray(0).Replace("""", "")
                    cVI.sPath = sValue
                    Call GetVer(cVI)
                End If
            End If

            If cVI.sVersion = "" Then
                cVI.sPath = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.ProgramFiles, _
                                                   "Apollo\Apollo.exe")
                Call GetVer(cVI)
            End If

            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetKBMVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "kbMedia Player"
        cVI.sFilename = "kbmplay.exe"

        Try
            cVI.sVersion = ""
            cVI.sPath = ""
            cVI.bPath = True

            'HKEY_CURRENT_USER\Software\Kobarin's Soft\KbMedia Player\Path

            Dim regkey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                "Software\Kobarin's Soft\KbMedia Player\Path", False)

            ' The second key is read only when the first key does not exist; if the first key
            ' exists but its value is empty, the row is left blank.
            If Not regkey Is Nothing Then
                Dim sValue As String = CStr(regkey.GetValue("Kbmplay", ""))

                If sValue > "" Then
                    cVI.sPath = sValue
                    Call GetVer(cVI)
                End If
            Else
                'KbMIDI Playerの場合には
                'HKEY_CURRENT_USER\Software\Kobarin's Soft\KbMIDI Player\SearchPath を探す
                regkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                "Software\Kobarin's Soft\KbMIDI Player\SearchPath", False)
                If Not regkey Is Nothing Then
                    Dim sValue As String = CStr(regkey.GetValue("Kbmplay", ""))
                    If sValue > "" Then
                        cVI.sPath = sValue
                        Call GetVer(cVI)
                    End If
                End If
            End If

            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetFittleVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "Fittle"
        cVI.sFilename = "Fittle.exe"

        Try
            ' Fittle and the other rows after the separator take their path only from the stored
            ' options, which mnChangePath_Click fills in.
            cVI.sPath = Opt.sFittlePath
            cVI.bPath = True
            cVI.sVersion = ""

            GetVer(cVI)

            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetAIMP2Ver(ByRef cVI As clsVersionInformation)
        cVI.sName = "AIMP2"

        Try
            cVI.sFilename = "AIMP2.exe"
            cVI.sPath = Opt.sAIMP2Path
            cVI.bPath = True
            cVI.sVersion = ""

            GetVer(cVI)

            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetJetAudioVer(ByVal cVI As clsVersionInformation)
        cVI.sName = "JetAudio"

        Try
            cVI.sFilename = "JetAudio.exe"
            cVI.sVersion = ""
            cVI.bPath = True

            'HKEY_CURRENT_USER\Software\Microsoft\Keyboard\Native Media Players\jetAudio
            Dim regkey As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                "Software\Microsoft\Keyboard\Native Media Players\jetAudio", False)
            If Not regkey Is Nothing Then
                Dim sValue As String = CStr(regkey.GetValue("ExePath", ""))

                If sValue > "" AndAlso System.IO.Directory.Exists(sValue) Then
                    cVI.sPath = System.IO.Path.Combine(sValue, cVI.sFilename)
                    Call GetVer(cVI)
                End If
            End If

            If cVI.sVersion = "" Then
                cVI.sPath = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.ProgramFiles, _
                                                   "JetAudio\JetAudio.exe")
                Call GetVer(cVI)
            End If

            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetLilithVer(ByVal cVI As clsVersionInformation)
        cVI.sName = "Lilith"

        Try
            cVI.sFilename = "lilith.exe"
            cVI.sPath = Opt.sLilithPath
            cVI.bPath = True

            ' If no version is found, the row stays blank, and Timer2_Tick retries it while a path
            ' is stored.
            GetVer(cVI)
            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try

    End Sub

    Private Sub GetuLilithVer(ByVal cVI As clsVersionInformation)
        cVI.sName = "uLilith"

        Try
            cVI.sFilename = "ulilith.exe"
            cVI.sPath = Opt.suLilithPath
            cVI.bPath = True

            GetVer(cVI)
            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try

    End Sub

    Private Sub GetKMPlayerVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "KMPlayer"

        Try
            cVI.sFilename = "KMPlayer.exe"
            cVI.sVersion = ""
            cVI.sPath = ""
            cVI.bPath = True

            'HKEY_CURRENT_USER\Software\KMPlayer\KMP2.0\OptionArea
            Dim regkey As Microsoft.Win32.RegistryKey = _
                Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                "Software\KMPlayer\KMP2.0\OptionArea", False)
            If Not regkey Is Nothing Then
                ' InstallPath is used as the full executable path, unlike the folder-style values
                ' read by the other getters.
                Dim sValue As String = CStr(regkey.GetValue("InstallPath", ""))
                If sValue > "" Then
                    cVI.sPath = sValue
                    Call GetVer(cVI)
                End If

            End If

            If cVI.sVersion = "" Then
                cVI.sPath = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.ProgramFiles, _
                                                   "The KMPlayer\KMPlayer.exe")
                Call GetVer(cVI)
            End If

            If cVI.sVersion = "" Then cVI.sPath = ""

        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try
    End Sub

    Private Sub GetXMPlayVer(ByRef cVI As clsVersionInformation)
        cVI.sName = "XMPlay"

        Try
            cVI.sFilename = "xmplay.exe"
            cVI.sVersion = ""
            cVI.sPath = Opt.sXMPlayPath
            cVI.bPath = True

            Call GetVer(cVI)

            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try

    End Sub

    Private Sub GetH2k6Ver(ByRef cVI As clsVersionInformation)
        cVI.sName = "H2k6"

        Try
            cVI.sFilename = "H2k6.exe"
            cVI.sVersion = ""
            cVI.sPath = Opt.sH2k6Path
            cVI.bPath = True

            Call GetVer(cVI)

            If cVI.sVersion = "" Then cVI.sPath = ""
        Catch ex As Exception
            cVI.sVersion = "(err)"
        End Try

    End Sub

    ''' <summary>
    ''' Central version reader. It clears sVersion, reads FileVersion when sPath names an existing
    ''' file, and falls back to the file's last-write time when no version can be read. For example,
    ''' "6, 0, 2900" becomes "6. 0. 2900" and then "6.0.2900".
    ''' </summary>
    Private Sub GetVer(ByRef cVI As clsVersionInformation)

        Dim info As System.Diagnostics.FileVersionInfo
        cVI.sVersion = ""

        If cVI.sPath > "" AndAlso File.Exists(cVI.sPath) Then

            Try
                info = System.Diagnostics.FileVersionInfo.GetVersionInfo(cVI.sPath)
                cVI.sVersion = info.FileVersion

            Catch ex As Exception
                Try
                    ' A timestamp in year/month/day hour:minute:second form stands in for the
                    ' version, so the row still identifies the file.
                    cVI.sVersion = Format(File.GetLastWriteTime(cVI.sPath), "yyyy/MM/dd HH:mm:ss")
                Catch ex2 As Exception
                    cVI.sVersion = ""
                End Try
            End Try

            ' FileVersion is Nothing for files without a version resource; this fallback also
            ' keeps the Replace calls below from running on Nothing.
            If cVI.sVersion Is Nothing Then

                Try
                    cVI.sVersion = Format(File.GetLastWriteTime(cVI.sPath), "yyyy/MM/dd HH:mm:ss")
                Catch ex2 As Exception
                    cVI.sVersion = ""
                End Try
            End If
        End If
        cVI.sVersion = cVI.sVersion.Replace(",", ".")
        cVI.sVersion = cVI.sVersion.Replace(". ", ".")

        ' An empty version therefore always comes with an empty path; GetItunesPluginVer and
        ' GetFb2kComponentsVer use this to tell when a host was not found.
        If cVI.sVersion = "" Then cVI.sPath = ""
    End Sub

    Private Sub mnPath_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnPath.CheckedChanged
        ' Rebuilds all rows so the path column follows the new setting.
        Call ViewVI()
    End Sub

    Private Sub LV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LV.SelectedIndexChanged
        ' The command is switched off first, so every early exit below leaves it off.
        mnChangePath.Enabled = False

        If LV.Items.Count = 0 Then Exit Sub

        If LV.SelectedItems.Count = 0 Then Exit Sub

        Dim lvItm As ListViewItem = LV.SelectedItems(0)
        Dim i As Integer = GetdVIIndexFromItmName(lvItm.Name)
        If i > 0 Then
            ' The command is enabled only for rows whose entry allows a path change.
            mnChangePath.Enabled = dVI.Item(i).bPath
        Else
            mnChangePath.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Maps a list item name back to its dVI key by stripping the prefix and comparing sName. It
    ''' returns the first matching key, or 0 when none matches; for example, "lvitm_OS Name" gives
    ''' key 1 after a fresh scan.
    ''' </summary>
    Private Function GetdVIIndexFromItmName(ByVal sName As String) As Integer
        sName = sName.Replace("lvitm_", "")
        For Each i As Integer In dVI.Keys
            Dim cVI As clsVersionInformation
            cVI = dVI(i)
            If cVI.sName = sName Then
                Return i
            End If
        Next
        Return 0
    End Function

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Refreshes process information on each tick, before the retry checks below.
        Call cPM.GetProcessInformation()

        Dim i As Integer
        For Each lvitm As ListViewItem In LV.Items
            i = GetdVIIndexFromItmName(lvitm.Name)
            If i > 0 Then
                Dim oVI As clsVersionInformation = dVI.Item(GetdVIIndexFromItmName(lvitm.Name))
                ' Only the six option-path rows after the separator are retried, and only while
                ' their version column is blank and a path is stored; a row that already shows a
                ' version is not read again.
                Select Case oVI.sName
                    Case "Lilith"
                        'Lilithが起動されて、Versionが空ならVersion検索→master_suspendのバージョンでもいいや
                        If lvitm.SubItems(1).Text = "" Then
                            If Opt.sLilithPath > "" Then
                                Call GetLilithVer(oVI)
                                Call ReViewVI(lvitm, oVI)
                            End If
                        End If
                    Case "uLilith"
                        'uLilithが起動されて、Versionが空ならVersion検索→master_suspendのバージョンでもいいや
                        If lvitm.SubItems(1).Text = "" Then
                            If Opt.suLilithPath > "" Then
                                Call GetuLilithVer(oVI)
                                Call ReViewVI(lvitm, oVI)
                            End If
                        End If
                    Case "Fittle"
                        'Fittleが起動されて、Versionが空ならVersion検索
                        If lvitm.SubItems(1).Text = "" Then
                            If Opt.sFittlePath > "" Then
                                Call GetFittleVer(oVI)
                                Call ReViewVI(lvitm, oVI)
                            End If
                        End If
                    Case "XMPlay"
                        'XMPlayが起動されて、Versionが空ならVersion検索
                        If lvitm.SubItems(1).Text = "" Then
                            If Opt.sXMPlayPath > "" Then
                                Call GetXMPlayVer(oVI)
                                Call ReViewVI(lvitm, oVI)
                            End If
                        End If
                    Case "AIMP2"
                        'AIMP2が起動されて、Versionが空ならVersion検索
                        If lvitm.SubItems(1).Text = "" Then
                            If Opt.sAIMP2Path > "" Then
                                Call GetAIMP2Ver(oVI)
                                Call ReViewVI(lvitm, oVI)
                            End If
                        End If
                    Case "H2k6"
                        'H2k6が起動されて、Versionが空ならVersion検索
                        If lvitm.SubItems(1).Text = "" Then
                            If Opt.sH2k6Path > "" Then
                                Call GetH2k6Ver(oVI)
                                Call ReViewVI(lvitm, oVI)
                            End If
                        End If
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Lets the user pick the file for a path-enabled row and reads its version again. It stores
    ''' the path in the options for the six option-path rows, and refreshes the dependent plug-in
    ''' rows when a host path changes.
    ''' </summary>
    Private Sub mnChangePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnChangePath.Click
        If LV.SelectedItems.Count = 0 Then Exit Sub

        Dim lvItm As ListViewItem = LV.SelectedItems(0)
        Dim i As Integer = GetdVIIndexFromItmName(lvItm.Name)
        If i = 0 Then Exit Sub

        Dim cVI As clsVersionInformation = dVI.Item(i)
        If cVI.bPath = False Then Exit Sub

        Dim sFile As String = cVI.sFilename
        If sFile = "" Then sFile = "*.*"

        ' The expected file name serves as both label and pattern, for example "a.exe|a.exe", so
        ' the dialog lists only that file; "*.*" is used when no name is set.
        Me.OFD.Filter = sFile & "|" & sFile
        Me.OFD.FileName = ""

        If Me.OFD.ShowDialog() = DialogResult.OK Then
            cVI.sPath = Me.OFD.FileName

            Call GetVer(cVI)

            ' A file that yields neither a version nor a timestamp is rejected: the path is
            ' cleared and the options are left unchanged.
            If cVI.sVersion = "" Then
                cVI.sPath = ""
            Else
                'パスを記録
                Select Case cVI.sName
                    Case "Lilith"
                        Opt.sLilithPath = cVI.sPath
                    Case "uLilith"
                        Opt.suLilithPath = cVI.sPath
                    Case "Fittle"
                        Opt.sFittlePath = cVI.sPath
                    Case "AIMP2"
                        Opt.sAIMP2Path = cVI.sPath
                    Case "XMPlay"
                        Opt.sXMPlayPath = cVI.sPath
                    Case "H2k6"
                        Opt.sH2k6Path = cVI.sPath
                End Select

            End If

            Call ReViewVI(lvItm, cVI)

            ' Dependent rows are read again because their lookups start from the host entry's
            ' sPath, which has just changed.
            Select Case cVI.sName
                Case "foobar2000"
                    '他のプラグインも反映
                    cVI = dVI.Item(GetdVIIndexFromItmName("foo_Huygens"))
                    Call GetfHuygensVer(cVI)
                    ' The item collection is indexed by the Name key that ViewVI assigned.
                    lvItm = LV.Items("lvitm_foo_Huygens")
                    Call ReViewVI(lvItm, cVI)

                    cVI = dVI.Item(GetdVIIndexFromItmName("foo_winamp_spam"))
                    Call GetfWinampSpamVer(cVI)
                    lvItm = LV.Items("lvitm_foo_winamp_spam")
                    Call ReViewVI(lvItm, cVI)

                    cVI = dVI.Item(GetdVIIndexFromItmName("foo_mixi_feat_winamp"))
                    Call GetfMixiFeatVer(cVI)
                    lvItm = LV.Items("lvitm_foo_mixi_feat_winamp")
                    Call ReViewVI(lvItm, cVI)

                    cVI = dVI.Item(GetdVIIndexFromItmName("foo_mixi_feat_winamp"))
                    Call GetfMixiFeatVer(cVI)
                    lvItm = LV.Items("lvitm_foo_mixi_feat_winamp")
                    Call ReViewVI(lvItm, cVI)

                    cVI = dVI.Item(GetdVIIndexFromItmName("foo_runcmd"))
                    Call GetfRunCMDVer(cVI)
                    lvItm = LV.Items("lvitm_foo_runcmd")
                    Call ReViewVI(lvItm, cVI)

                Case "iTunes"
                    'iKaraを反映
                    cVI = dVI.Item(GetdVIIndexFromItmName("iKara"))
                    Call GetiKaraVer(cVI)
                    lvItm = LV.Items("lvitm_iKara")
                    Call ReViewVI(lvItm, cVI)
            End Select
        End If
    End Sub

    Private Sub mnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnCopy.Click
        ' Builds one line per entry in dVI key order. The path is added in parentheses only when
        ' the path column is on and the path is non-empty.
        Dim sValue As String = "_/_/_/_/_/_/ Version Information for Cassini _/_/_/_/_/_/" & vbCrLf
        For Each i As Integer In dVI.Keys
            Dim oVI As clsVersionInformation = dVI.Item(i)
            If oVI.sName.StartsWith("以下") Then
                ' The separator row writes its dash path text first, then its name.
                sValue = sValue & oVI.sPath & " " & oVI.sName
            Else
                sValue = sValue & oVI.sName & " = " & oVI.sVersion

                If mnPath.Checked Then
                    If oVI.sPath > "" Then sValue = sValue & " (" & oVI.sPath & ")"
                End If
            End If
            sValue = sValue & vbNewLine
        Next

        Dim iCount As Integer = 0
        Dim b As Boolean = False
        ' Another program can hold the clipboard. Up to 10 attempts are made, with a 100 ms pause
        ' after each of the first 9 failures, which is about 0.9 s of waiting before giving up.
        Do
            Try
                ' True keeps the text on the clipboard after this program exits.
                Clipboard.SetDataObject(sValue, True) 'Copyする
                b = True
                Exit Do
            Catch ex As Exception
                iCount += 1
                If iCount = 10 Then Exit Do
                Thread.Sleep(100)
                Application.DoEvents()
            End Try
        Loop

        ' b is set only by a successful copy, so it decides which message the user sees.
        If b Then
            MsgBox("コピーしました。", MsgBoxStyle.Information)
        Else
            MsgBox("コピーに失敗しました。", MsgBoxStyle.Exclamation)
        End If
    End Sub
End Class
