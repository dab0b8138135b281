' Collects lyric-file links by scraping an index page into a title-to-path dictionary and searches
' that dictionary with Like patterns. It also reads and writes lyrics, titles, composer, lyricist
' and album art through SongsDB COM objects, and holds the program-wide module state. SetLyriczURL
' must run before SearchLyricz, because the search returns False while the shared dictionary of
' the module's cLyricz instance is empty. Each SongsDB method follows the same sequence: create an
' SDBSongData, set Path, call ReadTags, then read or change fields, and call WriteTags when
' writing. The lyric and title methods call InitMediaMonkey first; the artwork methods do not.
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32

'For lyrics
Imports System.Web

Public Class clsLyricz
    ''' <summary>
    ''' Keys are decoded "artist - title" texts and values are the .txt link paths as written in the
    ''' page. When a key repeats, the first path found is kept. SetLyriczURL clears this dictionary
    ''' before each rebuild.
    ''' </summary>
    Public dLyriczURL As New Dictionary(Of String, String)
    ''' <summary>
    ''' Runs two passes over the lines of one fetched page. Pass one reads the top list of
    ''' ready-made "artist - title" links. Pass two reads artist headers and the links under them,
    ''' and can also fetch album pages. The same clsWebAccess instance, encoding and referer are
    ''' used for every request.
    ''' </summary>
    Public Sub SetLyriczURL()
        Dim sHTML As String
        Dim sBaseURL As String = "http://lyricz.info/"
        Dim sReferer As String = sBaseURL
        Dim sEncode As String = "shift_jis"

        Dim clsWebAccess As New clsWebAccess
        sHTML = clsWebAccess.GetHTML(sBaseURL, sEncode, sReferer)

        dLyriczURL.Clear()

        '第１段階目
        'トップページから25項目ずつデータを取得する
        If sHTML > "" Then
            ' Any exception stops parsing but keeps the entries already added. For example, a page
            ' without the base marker makes sArySource1(1) out of range, so the dictionary stays
            ' empty.
            Try
                ' With a limit of 2, everything before the first marker is dropped and the rest
                ' stays in one piece.
                Dim sArySource1() As String = Split(sHTML, "<BASE href=http://txt.lyricz.info/test.cgi/", 2)
                ' Splitting on LF alone leaves CR at line ends; the Trim and the marker tests
                ' tolerate it.
                Dim sArySource() As String = Split(sArySource1(1), vbLf) '改行ごとに配列に入れる

                ' iLoop is shared by both passes, so pass two starts on the line after the one
                ' that ended pass one.
                Dim iLoop As Integer = 0
                Dim sTmp As String
                Dim sTmpA() As String

                While iLoop <= UBound(sArySource)
                    sTmp = sArySource(iLoop)

                    If sTmp > "" Then
                        ' The marker line ends pass one; the increment skips it so pass two does
                        ' not read it again.
                        If InStr(sTmp, "<font size=1>※敬称略") > 0 Then
                            iLoop = iLoop + 1
                            Exit While
                        End If
                        ' A line counts only when it has all four markers. Because And does not
                        ' short-circuit, every InStr is evaluated even when an earlier one fails.
                        If InStr(sTmp, "<a href=") > 0 And InStr(sTmp, ".txt>") > 0 And InStr(sTmp, "</a>") > 0 And InStr(sTmp, " - ") > 0 Then
                            'TXTファイルのURLをセット
                            sTmpA = Split(sTmp, "<a href=", 2)
                            ' For example, "<a href=ab/12.txt>Artist - Song</a>" gives the path
                            ' "ab/12.txt" here and the key "Artist - Song" below.
                            sTmpA = Split(sTmpA(1), ".txt>", 2)
                            sBaseURL = sTmpA(0) & ".txt"

                            sTmpA = Split(sTmpA(1), "</a>", 2)
                            sTmpA(0) = HttpUtility.HtmlDecode(Trim(sTmpA(0)))
                            ' The " - " test is repeated on the decoded link text because the
                            ' earlier test also matched " - " outside the link.
                            If InStr(sTmpA(0), " - ") > 0 Then
                                If Not dLyriczURL.ContainsKey(sTmpA(0)) Then dLyriczURL.Add(sTmpA(0), sBaseURL)
                            End If
                        End If
                    End If
                    iLoop = iLoop + 1
                End While

                '第２段階目
                'アーティスト名単位の全アルバムを取得する
                Dim sArtist As String = ""
                ' sArtist carries over from the last bold header line to every link line after it
                ' until the next header. Before any header it is empty, so keys start with " - ".
                While iLoop <= UBound(sArySource)
                    sTmp = sArySource(iLoop)
                    If sTmp > "" Then
                        If sTmp.Length >= 3 AndAlso sTmp.Substring(0, 3) = "<b>" And InStr(sTmp, "</b>") > 0 Then
                            'アーティスト名
                            sTmp = sTmp.Substring(3, sTmp.Length - 3)

                            sTmpA = Split(sTmp, "</b>", 2)
                            ' The next step cuts everything from the last space onward when the
                            ' name ends in ")". For example, "Name (JP)" becomes "Name".
                            sArtist = HttpUtility.HtmlDecode(Trim(sTmpA(0)))

                            '20150502
                            If sArtist.EndsWith(")") AndAlso InStrRev(sArtist, " ") > 0 Then sArtist = sArtist.Substring(0, InStrRev(sArtist, " ") - 1)

                        ElseIf sTmp.Contains("<a href=") And sTmp.Contains(".txt>") Then
                            'タイトル名とそのURL
                            'アーティスト名（sArtist）を参照する

                            'TXTファイルのURLをセット
                            sTmpA = Split(sTmp, "<a href=", 2)
                            sTmpA = Split(sTmpA(1), ".txt>", 2)
                            ' This parse works as in pass one, but the key is built as sArtist & "
                            ' - " & link text, so the link text itself need not contain " - ".
                            sBaseURL = sTmpA(0) & ".txt"

                            sTmpA = Split(sTmpA(1), "</a>", 2)
                            sTmpA(0) = HttpUtility.HtmlDecode(Trim(sTmpA(0)))
                            sTmpA(0) = sArtist & " - " & sTmpA(0)
                            If Not dLyriczURL.ContainsKey(sTmpA(0)) Then dLyriczURL.Add(sTmpA(0), sBaseURL)

                        ElseIf mod_Cassini2.Opt.bUseLyriczAlbum AndAlso (sTmp.Contains("<a href=") And sTmp.Contains("ALBUM")) Then
                            'アルバム単位の配列を処理する
                            sTmpA = Split(sTmp, "<a href=", 2)
                            ' The album path is the text between "<a href=" and the first ">". It
                            ' is appended to the fixed script address, and each such line costs
                            ' one more page request.
                            sTmpA = Split(sTmpA(1), ">", 2)
                            Dim sAlbum As String = sTmpA(0).Trim
                            Dim sAlbumURL As String = "http://txt.lyricz.info/test.cgi/" & sAlbum
                            Dim sAlbumHTML As String = clsWebAccess.GetHTML(sAlbumURL, sEncode, sReferer)

                            'LF ごとに分配して、.txt を含む行だけYRL ID を取得
                            Dim sAlbumArray() As String = Split(sAlbumHTML, vbLf)
                            ' For example, with album "x/" and the line "<a
                            ' href=""1.txt"">Song</a>", the quotes are stripped to give "1" and
                            ' the path "x/1.txt". The text after ".txt" splits at ">" to give
                            ' "Song", so the key is "artist - Song".
                            For Each sLine As String In sAlbumArray
                                If sLine.Contains("<a href=") And sLine.Contains(".txt") Then
                                    sTmpA = Split(sLine, "<a href=", 2)
                                    sTmpA = Split(sTmpA(1), ".txt", 2)
                                    If sTmpA(0).StartsWith("""") Then
                                        sTmpA(0) = sTmpA(0).Substring(1, sTmpA(0).Length - 1)
                                    End If
                                    If sTmpA(0).EndsWith("""") Then
                                        sTmpA(0) = sTmpA(0).Substring(0, sTmpA(0).Length - 1)
                                    End If

                                    sBaseURL = sAlbum & sTmpA(0) & ".txt"

                                    sTmpA = Split(sTmpA(1), ">", 2)
                                    sTmpA = Split(sTmpA(1), "</a>", 2)
                                    sTmpA(0) = HttpUtility.HtmlDecode(Trim(sTmpA(0)))
                                    sTmpA(0) = sArtist & " - " & sTmpA(0)
                                    If Not dLyriczURL.ContainsKey(sTmpA(0)) Then dLyriczURL.Add(sTmpA(0), sBaseURL)
                                End If
                            Next sLine
                        ElseIf sTmp.Contains("<BASE href=http://lyricz.info/>") Then
                            ' A second base marker ends the listing, so later lines are not read.
                            Exit While
                        End If
                    End If
                    iLoop = iLoop + 1
                End While
            Catch ex As Exception
                'とりあえず例外判定はなし
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Escapes the Like wildcards in both inputs, builds one lower-case pattern, and copies every
    ''' matching entry of dLyriczURL into dRes. dRes is cleared first, so on False it is empty.
    ''' </summary>
    Public Function SearchLyricz(sTitle As String, sArtist As String, ByRef dRes As Dictionary(Of String, String)) As Boolean
        'dLyriczURLを参照する
        dRes.Clear()

        If dLyriczURL.Count = 0 Then
            Return False
        End If

        Dim sLike As String = ""
        sTitle = Trim(sTitle)
        sArtist = Trim(sArtist)

        ' "[" must be escaped first. Otherwise the brackets added for "*", "?" and "#" would be
        ' escaped again; for example, "[*]" would become "[[]*]".
        sTitle = Replace(sTitle, "[", "[[]")
        sTitle = Replace(sTitle, "*", "[*]")
        sTitle = Replace(sTitle, "?", "[?]")
        sTitle = Replace(sTitle, "#", "[#]")

        sArtist = Replace(sArtist, "[", "[[]")
        sArtist = Replace(sArtist, "*", "[*]")
        sArtist = Replace(sArtist, "?", "[?]")
        sArtist = Replace(sArtist, "#", "[#]")

        ' Title "Song" with artist "A" gives "*a* - *song*", which matches "Band A - My Song".
        ' When both are empty, the Else branch gives "** - *", which matches every key containing
        ' " - ".
        If sTitle > "" And sArtist > "" Then
            sLike = "*" & sArtist & "* - *" & sTitle & "*"
        ElseIf sTitle > "" Then
            sLike = "* - *" & sTitle & "*"
        Else
            sLike = "*" & sArtist & "* - *"
        End If

        '大文字・小文字を区別しないようにする
        sLike = LCase(sLike)

        Dim scKey As String
        ' Both the pattern and each key are lower-cased, so matching ignores case whatever Option
        ' Compare is set to.
        For Each sKey As String In dLyriczURL.Keys
            scKey = LCase(sKey)
            If scKey Like sLike Then
                dRes.Add(sKey, dLyriczURL(sKey))
            End If
        Next
        If dRes.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function
End Class
Public Class clsMediaMonkey
    ''' <summary>
    ''' True when at least one process with that exact name is running.
    ''' </summary>
    Public Function IsMediaMonkey() As Boolean
        Dim prcs() As System.Diagnostics.Process = _
        System.Diagnostics.Process.GetProcessesByName("MediaMonkey")
        Return prcs.Length > 0
    End Function
    ''' <summary>
    ''' If the process is not running, starts it minimized from the configured path, waits for input
    ''' idle and checks again. It then polls SDBApplication.IsRunning every 50 ms with no time
    ''' limit. Any exception returns False.
    ''' </summary>
    Public Function InitMediaMonkey() As Boolean
        Try
            Dim sPath As String
            If Not IsMediaMonkey() Then
                sPath = mod_Cassini2.Opt.dPlayerPath("MediaMonkey")
                ' With an empty or missing path nothing is started, and the recheck below returns
                ' False.
                If sPath > "" AndAlso System.IO.File.Exists(sPath) Then
                    Dim startpInfo As New ProcessStartInfo
                    startpInfo.FileName = sPath
                    startpInfo.WindowStyle = ProcessWindowStyle.Minimized
                    Dim p As System.Diagnostics.Process = Process.Start(startpInfo)
                    p.WaitForInputIdle()
                End If
                If Not IsMediaMonkey() Then
                    Return False
                End If
            End If


            Dim SongsDB As New SongsDB.SDBApplication
            Do Until SongsDB.IsRunning
                Thread.Sleep(50)
            Loop
            SongsDB = Nothing

            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Returns "" both when start-up fails and when the tag has no lyrics, so callers cannot tell
    ''' those cases apart.
    ''' </summary>
    Public Function GetLyrics(ByVal sFileName As String) As String
        Dim sLyric As String = ""
        If InitMediaMonkey() = False Then
            Return ""
        End If

        Try
            Dim SDBSong As New SongsDB.SDBSongData
            SDBSong.Path = sFileName
            SDBSong.ReadTags()

            sLyric = SDBSong.Lyrics

            SDBSong = Nothing
        Catch ex As Exception
        End Try

        Return sLyric
    End Function

    Public Function GetTitle(ByVal sFileName As String) As String
        Dim sTitle As String = ""
        If InitMediaMonkey() = False Then
            Return ""
        End If

        Try
            Dim SDBSong As New SongsDB.SDBSongData
            SDBSong.Path = sFileName
            SDBSong.ReadTags()

            sTitle = SDBSong.Title

            SDBSong = Nothing
        Catch ex As Exception
        End Try

        Return sTitle
    End Function

    ''' <summary>
    ''' True only when the read lyrics compare greater than "". Failure to start or read gives
    ''' False.
    ''' </summary>
    Public Function CheckLyrics(ByVal sFileName As String) As Boolean
        Dim HasLyrics As Boolean = False
        If InitMediaMonkey() = False Then
            Return False
        End If

        Try
            Dim SDBSong As New SongsDB.SDBSongData
            SDBSong.Path = sFileName
            SDBSong.ReadTags()

            If SDBSong.Lyrics > "" Then HasLyrics = True
            SDBSong = Nothing
        Catch ex As Exception
        End Try

        Return HasLyrics
    End Function
    ''' <summary>
    ''' Always replaces the lyrics. The composer and lyricist are each written only when the value
    ''' is non-empty and its own option is on. Returns True only when WriteTags finishes without an
    ''' exception.
    ''' </summary>
    Public Function SetLyrics2(ByVal sFileName As String, ByVal sLyrics As String, Optional ByVal sComposer As String = "", Optional ByVal sLyricist As String = "") As Boolean
        Dim OK As Boolean = False
        If InitMediaMonkey() = False Then
            Return False
        End If

        Try
            Dim SDBSong As New SongsDB.SDBSongData
            SDBSong.Path = sFileName
            SDBSong.ReadTags()

            SDBSong.Lyrics = sLyrics
            If (sComposer > "" Or sLyricist > "") And (mod_Cassini2.Opt.bIncludingComposer = True Or mod_Cassini2.Opt.bIncludingLyricist = True) Then
                If sComposer > "" And mod_Cassini2.Opt.bIncludingComposer = True Then SDBSong.Author = sComposer
                If sLyricist > "" And mod_Cassini2.Opt.bIncludingLyricist = True Then SDBSong.Lyricist = sLyricist
            End If

            SDBSong.WriteTags()

            OK = True
        Catch ex As Exception
        End Try

        Return OK
    End Function

    ''' <summary>
    ''' Writes the first art item with ItemStorage 0, the same test used by IsArtWork and
    ''' DeleteArtWork, to sPicPath plus an extension chosen from ImageFormat. Returns the written
    ''' path, or "" when there is no such item or on failure.
    ''' </summary>
    Public Function GetArtWork(ByVal sFileName As String, ByVal sPicPath As String) As String
        Dim sReturn As String = ""
        If InitMediaMonkey() = False Then
            Return ""
        End If

        Try
            Dim SDBSong As New SongsDB.SDBSongData
            SDBSong.Path = sFileName
            SDBSong.ReadTags()

            Dim SDBAlbum As SongsDB.SDBAlbumArtList
            Dim sbAlbumArtItem As SongsDB.SDBAlbumArtItem

            SDBAlbum = SDBSong.AlbumArt
            For i As Integer = 0 To SDBAlbum.Count - 1
                sbAlbumArtItem = SDBAlbum(i)

                If sbAlbumArtItem.ItemStorage = 0 Then
                    Dim SDBFS As New SongsDB.SDBFileSystem
                    Dim sExt As String = ""
                    ' An ImageFormat that matches none of these substrings leaves sExt empty, so
                    ' the file is written to sPicPath with no extension.
                    If sbAlbumArtItem.Image.ImageFormat.Contains("jpeg") Then
                        sExt = ".jpg"
                    ElseIf sbAlbumArtItem.Image.ImageFormat.Contains("bmp") Then
                        sExt = ".bmp"
                    ElseIf sbAlbumArtItem.Image.ImageFormat.Contains("png") Then
                        sExt = ".png"
                    ElseIf sbAlbumArtItem.Image.ImageFormat.Contains("tif") Then
                        sExt = ".tif"
                    ElseIf sbAlbumArtItem.Image.ImageFormat.Contains("gif") Then
                        sExt = ".gif"
                    End If
                    ' The True argument lets an existing file at that path be replaced.
                    Dim objStream As SongsDB.SDBTextFile = SDBFS.CreateTextFile(sPicPath & sExt, True)
                    objStream.WriteData(sbAlbumArtItem.Image.ImageData, sbAlbumArtItem.Image.ImageDataLen)
                    objStream.Close()
                    SDBFS = Nothing
                    sReturn = sPicPath & sExt
                    Exit For
                End If
            Next
            SDBSong = Nothing
        Catch ex As Exception
        End Try
        Return sReturn
    End Function
    ''' <summary>
    ''' Does not call InitMediaMonkey. When art exists and bConfirm is True, choosing Cancel leaves
    ''' the tags untouched and returns False. Otherwise all existing items are removed before the
    ''' new picture is added.
    ''' </summary>
    Public Function SetArtWork(ByVal sFileName As String, ByVal sPicPath As String, Optional ByVal bConfirm As Boolean = False) As Boolean
        'アートワークが既にある場合は確認のみ
        Dim bReturn As Boolean = False
        Dim bCancel As Boolean = False
        Try
            Dim SDBSong As New SongsDB.SDBSongData
            SDBSong.Path = sFileName
            SDBSong.ReadTags()
            Dim SDBAlbum As SongsDB.SDBAlbumArtList
            SDBAlbum = SDBSong.AlbumArt
            If SDBAlbum.Count > 0 Then
                If bConfirm = True Then
                    If MsgBox("現在のアートワークを上書きしますか？", _
                   MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                        bCancel = True
                    End If
                End If
                If bCancel = False Then
                    Dim iCount As Integer = SDBAlbum.Count
                    ' Deleting from the last index down keeps the remaining indices valid; a
                    ' forward loop would skip every other item.
                    For i As Integer = iCount - 1 To 0 Step -1
                        SDBAlbum.Delete(i)
                    Next
                End If
            End If
            If bCancel = False Then
                ' ItemStorage 0 makes the new item match the test that GetArtWork, IsArtWork and
                ' DeleteArtWork use.
                With SDBSong.AlbumArt.AddNew
                    .PicturePath = sPicPath
                    .ItemType = 3
                    .ItemStorage = 0
                End With
                SDBSong.WriteTags()
                ' The method waits half a second after writing before it reports success.
                Threading.Thread.Sleep(500)
                bReturn = True
            End If
            SDBSong = Nothing
        Catch ex As Exception
        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' True only when some art item has ItemStorage 0; items stored any other way do not count.
    ''' </summary>
    Public Function IsArtWork(ByVal sFileName As String) As Boolean
        '指定したファイルにアートワークが存在するか否か
        Dim bReturn As Boolean = False
        Try
            Dim SDBSong As New SongsDB.SDBSongData
            SDBSong.Path = sFileName
            SDBSong.ReadTags()
            Dim SDBAlbum As SongsDB.SDBAlbumArtList
            SDBAlbum = SDBSong.AlbumArt
            If SDBAlbum.Count > 0 Then
                Dim sbAlbumArtItem As SongsDB.SDBAlbumArtItem
                For i As Integer = 0 To SDBAlbum.Count - 1
                    sbAlbumArtItem = SDBAlbum(i)
                    If sbAlbumArtItem.ItemStorage = 0 Then
                        bReturn = True
                        Exit For
                    End If
                Next
            End If
            SDBSong = Nothing
        Catch ex As Exception
        End Try
        Return bReturn
    End Function

    ''' <summary>
    ''' Removes only the first item with ItemStorage 0 and writes the tags once. Any other items
    ''' stay in the file.
    ''' </summary>
    Public Function DeleteArtWork(ByVal sFileName As String) As Boolean
        'アートワークを削除する
        'アートワークの削除が実行された戻り値が True
        Dim bReturn As Boolean = False
        Try
            Dim SDBSong As New SongsDB.SDBSongData
            SDBSong.Path = sFileName
            SDBSong.ReadTags()
            Dim SDBAlbum As SongsDB.SDBAlbumArtList
            SDBAlbum = SDBSong.AlbumArt
            If SDBAlbum.Count > 0 Then
                Dim iCount As Integer = SDBAlbum.Count
                Dim sbAlbumArtItem As SongsDB.SDBAlbumArtItem
                For i As Integer = 0 To iCount - 1
                    sbAlbumArtItem = SDBAlbum(i)
                    If sbAlbumArtItem.ItemStorage = 0 Then
                        SDBAlbum.Delete(i)
                        SDBSong.WriteTags()
                        bReturn = True   '削除実行
                        Exit For
                    End If
                Next
            End If
            SDBSong = Nothing
        Catch ex As Exception
        End Try
        Return bReturn
    End Function
End Class

''' <summary>
''' Program-wide state shared by the forms and classes: the options (Opt), the command line,
''' the running flags and versions, and a few helpers.
''' </summary>
Public Module mod_Cassini2

    '歌詞ファイル名 (Opt.lLyricsFileName, cmbLyricsFileName の順)
    Public Enum eLyricsFileName
        same = 0            'オーディオファイル名に準拠
        titleOnly = 1       'タイトル
        artistAndTitle = 2  '「アーティスト - タイトル」
    End Enum

    '英数字の全角半角変換 (Opt.lReplaceAlphabet, rdoReplaceAlphabet0..2)
    Public Enum ReplaceAlphabetMode
        ramNone = 0         '変換しない
    End Enum

    '上書き確認 (Opt.lOverWriteAnnounce, cmbOverWriteAnnounce の順)
    Public Enum OverWriteAnnounceMode
        owaNone = 2         '確認しない
    End Enum

    'アルバムアートプレビュー (Opt.lAlbumArtPreviewViewMode)
    Public Enum PreviewMode
        Expand = 0          '画像がなくても常に表示 (rdoPicPreviewAlways)
    End Enum

    Public Opt As New clsOpt
    Public CmdLine As New clsCmdLine
    Public cNavi As New clsNavi
    Public cSesUS As New clsUtasukiSession
    ''' <summary>
    ''' This is the single shared instance whose dictionary SetLyriczURL fills and SearchLyricz
    ''' reads.
    ''' </summary>
    Public cLyricz As New clsLyricz
    ''' <summary>
    ''' Declared without New, so it is Nothing until some code assigns it.
    ''' </summary>
    Public cADTest As clsAlbumData

    Public bSearching As Boolean = False
    Public bAddList As Boolean = False
    Public bMultiSelectMode As Boolean = False
    Public bSpecialSearchMode As Boolean = False
    Public bShoutCast As Boolean = False
    Public bEditedTimeTag As Boolean = False
    Public bShowWizard As Boolean = False
    Public bShowCheckNewVersion As Boolean = False
    Public bFirstViewMode As Boolean = False
    ''' <summary>
    ''' Default of Opt.bCompliance when the settings hold no Compliance value. No save code
    ''' writes that value back, so this default is what the program runs with: saving lyrics is
    ''' refused ("法令遵守のため、保存機能はなくなりました。").
    ''' </summary>
    Public bBasicCompliance As Boolean = True
    Public bDEBUGMODE As Boolean = False
    Public bDEBUGRESULT As Boolean = False
    Public bDEBUGRESULTLyrics As Boolean = False
    Public bWheeled As Boolean = False
    Public modbPetitGet As Boolean = False

    Public iWheeledTime As Integer = 0
    Public iWheeledTop As Integer = 0
    Public itnMS As Integer = 0
    Public itnSec As Integer = -1
    Public itnNow As Integer = 0
    Public lSiteMax As Integer
    '演奏中の Winamp 系ウィンドウ (clsGetWinamp.EnumerateWindows が見つける)
    Public ipWinamp As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' Versions are "major.minorbuildrevision" of the file version, e.g. 2.9.7.0 gives "2.970";
    ''' ver.txt holds the same digits without the dot ("2970"). "0" in sOldCasVer means no
    ''' earlier run.
    ''' </summary>
    Public sOldCasVer As String = "0"
    Public sNewCasVer As String = "0"
    Public sCheckedCasVer As String = ""
    Public sCassiniVer As String = ""
    Public smp3infpVer As String = ""
    Public sWMPVer As String = ""
    Public sEditedLyrics As String = ""
    Public sAssociatedSong As String = ""
    Public modsPetitHTML As String = ""
    Public modsPetitURL As String = ""
    Public modsUtasukiID As String = ""
    Public modsUtasukiPass As String = ""

    '置換文字列 (置換前, 置換後)
    Public dStrReplace As New Dictionary(Of String, String)

    ''' <summary>
    ''' Strips tags, decodes HTML entities, deletes CR, LF and tabs and trims the ends, as the
    ''' private TrimF of clsSearchLyrics does.
    ''' </summary>
    Public Function TrimF(ByVal S As String) As String
        ' Tags are removed before decoding so that encoded text such as "&lt;x&gt;" survives as
        ' "<x>" instead of being stripped. For example, "<b>A&amp;B</b>" plus CR LF becomes "A&B".
        S = System.Text.RegularExpressions.Regex.Replace(S, "<[^<]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        S = HttpUtility.HtmlDecode(S)

        S = Replace(S, vbCr, "")
        S = Replace(S, vbLf, "")
        S = Replace(S, vbTab, "")
        Return Trim(S)
    End Function

    ''' <summary>
    ''' Reads the stored replacement table: records of URL-encoded (UTF-8) old text, %09, new
    ''' text, each ended by %0d. Records without %09 or with empty old text are skipped; for a
    ''' repeated old text the first record wins.
    ''' </summary>
    Public Function ReplaceStringOpt2Dic(ByVal S As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        ' For example, "a%09b%0d" splits into "a%09b" and "". The empty record has no %09 and is
        ' skipped, so the result maps "a" to "b".
        For Each sRecord As String In Split(S, "%0d")
            Dim sPair() As String = Split(sRecord, "%09", 2)
            If sPair.Length = 2 Then
                Dim sOld As String = HttpUtility.UrlDecode(sPair(0))
                If sOld <> "" AndAlso Not d.ContainsKey(sOld) Then d.Add(sOld, HttpUtility.UrlDecode(sPair(1)))
            End If
        Next
        Return d
    End Function

    ''' <summary>
    ''' Writes the replacement table in the form ReplaceStringOpt2Dic reads.
    ''' </summary>
    Public Function ReplaceStringDic2Opt(ByVal d As Dictionary(Of String, String)) As String
        ' UrlEncode turns "%" into "%25", so encoded text never contains the %09 and %0d
        ' separators. An empty dictionary gives "".
        Dim sb As New System.Text.StringBuilder
        For Each sOld As String In d.Keys
            sb.Append(HttpUtility.UrlEncode(sOld)).Append("%09").Append(HttpUtility.UrlEncode(d(sOld))).Append("%0d")
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Shows the file's properties (name, folder, size, times, attributes) in a message box
    ''' owned by the window hWnd. Nothing is shown for a file that does not exist.
    ''' </summary>
    Public Sub FileProperty(ByVal hWnd As IntPtr, ByVal sFile As String)
        ' A missing file returns without any message.
        If File.Exists(sFile) = False Then Exit Sub
        Dim fi As New FileInfo(sFile)
        Dim S As String = "名前: " & fi.Name & vbCrLf & _
            "場所: " & fi.DirectoryName & vbCrLf & _
            "サイズ: " & Format(fi.Length, "#,0") & " バイト" & vbCrLf & _
            "作成日時: " & fi.CreationTime.ToString & vbCrLf & _
            "更新日時: " & fi.LastWriteTime.ToString & vbCrLf & _
            "アクセス日時: " & fi.LastAccessTime.ToString & vbCrLf & _
            "属性: " & fi.Attributes.ToString
        ' Control.FromHandle gives Nothing when hWnd belongs to no .NET control, and the box is
        ' then shown without an owner.
        MessageBox.Show(Control.FromHandle(hWnd), S, fi.Name & " のプロパティ", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Module

Namespace AlbumArt
    Public Class AllAuto
        '全自動検索で次のサイトへ進む条件 (clsAlbumArtOption.iNextMode, rdoNextAt*)
        Public Enum NextMode
            amNone = 2          '見つからなければ次へ
        End Enum
    End Class
End Namespace

Public Class FormAlbumArtDownload
    'LVWeb の列番号 (Opt.lAlbumArtSortColumn, SetLVWebSubItems の順)
    Public Enum ColumnHeaderNo
        Priority = 3
    End Enum
End Class
