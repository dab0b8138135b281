Imports System.IO

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "歌詞ロード"

    ''' <summary>
    ''' Builds the lyrics file path for an entry with no local audio file, so the name comes only
    ''' from tags and options. It returns the same clsInfo with sLyricsFileName set either to a full
    ''' path or to an empty string. The name is empty for ShoutCast entries, when lyrics are kept
    ''' beside the audio, and in name mode 0.
    ''' </summary>
    Private Function GetLyricsFileNameForNotFile(ByVal C As clsInfo) As clsInfo
        'ファイル以外の曲情報から歌詞ファイル名取得
        '一度読み込んだかどうかはGetLyricsForInfo関数を使用する

        Dim LyricsDirectory As String = ""      '歌詞ディレクトリ
        Dim Artist As String = ""               '編集中のアーティスト
        Dim Title As String = ""                '編集中のタイトル
        Dim Ext As String = ""                  '編集中の拡張子
        Dim FileName As String = ""             '編集中の歌詞ファイル名
        Dim bExist As Boolean = False

        'ShoutCastなら設定しない
        If C.bShoutCast = True Then
            C.sLyricsFileName = ""
            Return C
        End If

        'オプションで歌詞－オーディオファイル同フォルダなら、ファイル名無し
        If Opt.bLyricsFolderSame Then
            ' Lyrics stored beside the audio file need an audio folder, and this entry has none,
            ' so no name is produced.
            C.sLyricsFileName = ""
            Return C
        End If

        '歌詞フォルダ存在チェック
        If Opt.sLyricsFolder > "" Then
            ' A configured folder is used only when it exists on disk; otherwise the My Documents
            ' fallback below applies.
            If Directory.Exists(Opt.sLyricsFolder) Then
                LyricsDirectory = Opt.sLyricsFolder
            End If
        End If

        '		マイドキュメント
        '歌詞フォルダが無ければマイドキュメント
        If LyricsDirectory = "" Then
            LyricsDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If

        ' Tags are made file-name safe before use, e.g. title "A/B" becomes "A_B". Trimming keeps
        ' a blank tag from counting as present in modes 1 and 2.
        Title = Trim(CheckFileNameString(C.sTitle))
        Artist = Trim(CheckFileNameString(C.sArtist))

        '歌詞フォルダにあわせたフォルダをつける
        If Opt.bLyricsFolderPlusPath Then
            ' Adds an optional per-song subfolder built from the folder template, e.g. "D:\Lyrics"
            ' plus "Artist\Album" gives "D:\Lyrics\Artist\Album". An empty template result leaves
            ' the folder unchanged.
            Dim FolderPath As String = GetLyricsFolderFormat(C)
            If FolderPath > "" Then
                LyricsDirectory = Path.Combine(LyricsDirectory, FolderPath)
            End If
        End If

        ' Modes 1 and 2 assign a name only when the needed tag is present, and a value outside 0
        ' to 3 assigns nothing. In those cases sLyricsFileName keeps whatever it already held.
        ' Mode 2 with only an artist yields "Artist - ".
        Select Case Opt.lLyricsFileName
            Case 0
                'オーディオファイル名に準拠
                C.sLyricsFileName = ""
                ' Mode 0 follows the audio file name, which this entry does not have, so the
                ' method ends here with an empty name.
                Return C
            Case 1
                'タイトル
                If Title > "" Then
                    C.sLyricsFileName = Title
                End If
            Case 2
                '「アーティスト - タイトル」
                If Artist > "" Or Title > "" Then
                    C.sLyricsFileName = Artist + " - " + Title
                End If
            Case 3
                'オプション設定
                C.sLyricsFileName = GetLyricsFileFormat(C)
        End Select

        ' This is the base path without extension. Each configured extension is tried in the
        ' dictionary's key order, and the first existing file wins, stored with its directory and
        ' extension.
        FileName = Path.Combine(LyricsDirectory, C.sLyricsFileName)

        '歌詞ファイルの存在チェック
        bExist = False
        For Each Ext In Opt.dLyricsExt.Keys
            If File.Exists(FileName + "." + Ext) Then
                bExist = True
                C.sLyricsFileName = FileName + "." + Ext
                Exit For
            End If
        Next

        '歌詞ファイルがないなら、デフォルト拡張子つける
        If bExist = False Then
            ' When no file exists, the default extension is appended and the folder prepended,
            ' e.g. "Song" with sTxtExt "txt" under "D:\Lyrics" becomes "D:\Lyrics\Song.txt".
            C.sLyricsFileName = C.sLyricsFileName + "." + Opt.sTxtExt
            C.sLyricsFileName = Path.Combine(LyricsDirectory, C.sLyricsFileName)
        End If

        Return C

    End Function


    ''' <summary>
    ''' File-based counterpart of GetLyricsFileNameForNotFile. It strips any CUE track suffix from
    ''' sFilePath, writing the stripped path back into C, and fills missing tags through GetInfo2.
    ''' It then resolves the lyrics path with the same folder, naming and extension-search rules,
    ''' with the audio file's own name and folder also available.
    ''' </summary>
    Private Function GetLyricsFileName(ByVal C As clsInfo) As clsInfo
        '歌詞読込み関数からファイル名取得
        '一度読み込んだかどうかはGetLyricsForInfo関数を使用する

        Dim LyricsDirectory As String = ""      '歌詞ディレクトリ
        Dim Artist As String = ""               '編集中のアーティスト
        Dim Title As String = ""                '編集中のタイトル
        Dim Ext As String = ""                  '編集中の拡張子
        Dim FileName As String = ""             '編集中の歌詞ファイル名
        Dim bExist As Boolean = False

        'ShoutCastなら設定しない
        If C.bShoutCast = True Then
            C.sLyricsFileName = ""
            Return C
        End If

        ' GetInfo2 reads tags only when both title and artist are empty, so entries that already
        ' have tags are not read again.
        C.sFilePath = RemoveCueTrack(C.sFilePath)
        C = GetInfo2(C)

        'オプションで歌詞－オーディオファイル同フォルダなら、オーディオファイルフォルダ
        If Opt.bLyricsFolderSame Then
            ' With the same-folder option, lyrics sit next to the audio file and the lyrics-folder
            ' setting is ignored; the subfolder template below still applies.
            LyricsDirectory = Path.GetDirectoryName(C.sFilePath)
        Else
            '歌詞フォルダ存在チェック
            If Opt.sLyricsFolder > "" Then
                If Directory.Exists(Opt.sLyricsFolder) Then
                    LyricsDirectory = Opt.sLyricsFolder
                End If
            End If

            '		マイドキュメント
            '歌詞フォルダが無ければマイドキュメント
            If LyricsDirectory = "" Then
                LyricsDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End If
        End If

        Title = Trim(CheckFileNameString(C.sTitle))
        Artist = Trim(CheckFileNameString(C.sArtist))

        '歌詞フォルダにあわせたフォルダをつける
        If Opt.bLyricsFolderPlusPath Then
            Dim FolderPath As String = GetLyricsFolderFormat(C)
            If FolderPath > "" Then
                LyricsDirectory = Path.Combine(LyricsDirectory, FolderPath)
            End If
        End If

        ' The default name is the audio file name without extension, e.g. "01 Song.mp3" gives "01
        ' Song". Modes 1 and 2 replace it only when the needed tags are present; mode 0 and any
        ' other value keep it.
        C.sLyricsFileName = Path.GetFileNameWithoutExtension(C.sFilePath)
        Select Case Opt.lLyricsFileName
            Case 0
                'オーディオファイル名に準拠
            Case 1
                'タイトル
                If Title > "" Then
                    C.sLyricsFileName = Title
                End If
            Case 2
                '「アーティスト - タイトル」
                If Artist > "" Or Title > "" Then
                    C.sLyricsFileName = Artist + " - " + Title
                End If
            Case 3
                'オプション設定
                C.sLyricsFileName = GetLyricsFileFormat(C)
            Case Else
                'オーディオファイル名に準拠
        End Select

        FileName = Path.Combine(LyricsDirectory, C.sLyricsFileName)

        '歌詞ファイルの存在チェック
        bExist = False
        ' The first extension key whose file exists wins, and the stored result then already
        ' includes the directory.
        For Each Ext In Opt.dLyricsExt.Keys
            If File.Exists(FileName + "." + Ext) Then
                bExist = True
                C.sLyricsFileName = FileName + "." + Ext
                Exit For
            End If
        Next

        '歌詞ファイルがないなら、デフォルト拡張子つける
        If bExist = False Then
            ' The fallback path gets the default extension even when no such file exists yet.
            C.sLyricsFileName = C.sLyricsFileName + "." + Opt.sTxtExt
            C.sLyricsFileName = Path.Combine(LyricsDirectory, C.sLyricsFileName)
        End If

        Return C

    End Function

    ''' <summary>
    ''' Expands the subfolder template in Opt.sLyricsFolderPlusPath with the song's tags and
    ''' file-name parts. It then cleans the result so it can be combined under the lyrics folder,
    ''' and it may return an empty string.
    ''' </summary>
    Private Function GetLyricsFolderFormat(ByVal C As clsInfo) As String
        'オプション設定されたフォルダを返す

        Dim Ext As String = ""
        Dim Filename As String = ""
        Dim FilePath As String = C.sFilePath

        FilePath = RemoveCueTrack(FilePath)

        Filename = Path.GetFileName(FilePath)
        ' InStr returns a position, so a dot anywhere in the path makes this true. The extension
        ' is kept without its dot, e.g. ".mp3" becomes "mp3", and the file name loses its
        ' extension.
        If InStr(FilePath, ".") Then
            Ext = Path.GetExtension(FilePath)
            If Strings.Left(Ext, 1) = "." Then
                Ext = Strings.Right(Ext, Ext.Length - 1)
            End If
            Filename = Path.GetFileNameWithoutExtension(FilePath)
        End If

        Dim Track2 As String = ""
        Dim Track3 As String = ""
        Dim Track As String = ""
        ' Numeric track numbers are written in three widths, e.g. "7" gives Track "7", Track2 "07"
        ' and Track3 "007". Non-numeric text such as "A1" is used unchanged for all three, and an
        ' empty track leaves all three empty.
        If C.sTrack > "" Then
            If IsNumeric(C.sTrack) Then
                Track = CInt(C.sTrack).ToString
                Track2 = Format(CInt(C.sTrack), "00")
                Track3 = Format(CInt(C.sTrack), "000")
            Else
                Track = C.sTrack
                Track2 = C.sTrack
                Track3 = C.sTrack
            End If
        End If

        FilePath = Trim(Opt.sLyricsFolderPlusPath)
        ' Tag values are inserted as they are, and %tracknumber% expands the same as %track2%.
        ' Characters from the tags are handled only by the folder cleanup that follows.
        FilePath = Replace(FilePath, "%artist%", C.sArtist)
        FilePath = Replace(FilePath, "%title%", C.sTitle)
        FilePath = Replace(FilePath, "%album%", C.sAlbum)
        FilePath = Replace(FilePath, "%tracknumber%", Track2)
        FilePath = Replace(FilePath, "%track%", Track)
        FilePath = Replace(FilePath, "%track2%", Track2)
        FilePath = Replace(FilePath, "%track3%", Track3)
        FilePath = Replace(FilePath, "%filename%", Filename)
        FilePath = Replace(FilePath, "%ext%", Ext)

        ' Backslashes survive this cleanup, so the template can create nested folders.
        FilePath = CheckFolderNameString(FilePath)

        Return FilePath

    End Function

    ''' <summary>
    ''' Performs the same template expansion as GetLyricsFolderFormat, but on
    ''' Opt.sLyricsFileNameFormat. The result is cleaned as a single file name, so a backslash from
    ''' the template or a tag becomes an underscore.
    ''' </summary>
    Private Function GetLyricsFileFormat(ByVal C As clsInfo) As String
        'オプション設定されたファイル名を返す

        Dim Ext As String = ""
        Dim Filename As String = ""
        Dim FilePath As String = C.sFilePath

        ' Errors while parsing the path are swallowed, which leaves Filename and Ext empty.
        ' Expansion still runs, and those placeholders are then removed.
        Try
            FilePath = RemoveCueTrack(FilePath)

            Filename = Path.GetFileName(FilePath)
            If InStr(FilePath, ".") Then
                Ext = Path.GetExtension(FilePath)
                If Strings.Left(Ext, 1) = "." Then
                    Ext = Strings.Right(Ext, Ext.Length - 1)
                End If
                Filename = Path.GetFileNameWithoutExtension(FilePath)
            End If
        Catch ex As Exception
        End Try

        Dim Track2 As String = ""
        Dim Track3 As String = ""
        Dim Track As String = ""
        If C.sTrack > "" Then
            If IsNumeric(C.sTrack) Then
                Track = CInt(C.sTrack).ToString
                Track2 = Format(CInt(C.sTrack), "00")
                Track3 = Format(CInt(C.sTrack), "000")
            Else
                Track = C.sTrack
                Track2 = C.sTrack
                Track3 = C.sTrack
            End If
        End If

        FilePath = Trim(Opt.sLyricsFileNameFormat)
        FilePath = Replace(FilePath, "%artist%", C.sArtist)
        FilePath = Replace(FilePath, "%title%", C.sTitle)
        FilePath = Replace(FilePath, "%album%", C.sAlbum)
        FilePath = Replace(FilePath, "%tracknumber%", Track2)
        FilePath = Replace(FilePath, "%track%", Track)
        FilePath = Replace(FilePath, "%track2%", Track2)
        FilePath = Replace(FilePath, "%track3%", Track3)
        FilePath = Replace(FilePath, "%filename%", Filename)
        FilePath = Replace(FilePath, "%ext%", Ext)

        FilePath = CheckFileNameString(FilePath)

        Return FilePath

    End Function

    ''' <summary>
    ''' Replaces each of \ / : * ? " &lt; &gt; | with an underscore, one character at a time, e.g.
    ''' "AC/DC: Live" becomes "AC_DC_ Live". Every other character passes through unchanged.
    ''' </summary>
    Private Function CheckFileNameString(ByVal S As String) As String
        'ファイル名に使えない文字を_に変換

        If S = "" Then
            Return ""
        End If

        Dim InvalidChars As String = "\/:*?""<>|"
        Dim i As Integer = 0

        For i = 1 To InvalidChars.Length
            S = Replace(S, Mid(InvalidChars, i, 1), "_")
        Next

        Return S

    End Function

    ''' <summary>
    ''' Folder variant of CheckFileNameString: the backslash is not in the list, so it stays as a
    ''' separator. Leading and trailing spaces and backslashes are stripped, e.g. " \Artist\Album\ "
    ''' becomes "Artist\Album".
    ''' </summary>
    Private Function CheckFolderNameString(ByVal S As String) As String
        'フォルダ名に使えない文字を_に変換

        If S = "" Then
            Return ""
        End If

        Dim InvalidChars As String = "/:*?""<>|"
        Dim i As Integer = 0

        For i = 1 To InvalidChars.Length
            S = Replace(S, Mid(InvalidChars, i, 1), "_")
        Next

        ' A leading backslash would make Path.Combine treat the result as rooted and drop the
        ' lyrics folder, so it is removed here.
        S = System.Text.RegularExpressions.Regex.Replace(S, "^[ \\]+", "")
        S = System.Text.RegularExpressions.Regex.Replace(S, "[ \\]+$", "")

        Return S

    End Function

    ''' <summary>
    ''' Makes sure the entry has tags before a lyrics name is derived. It strips the CUE suffix and
    ''' returns early when the audio file is missing. It calls GetInfoTotal only when title and
    ''' artist are both empty.
    ''' </summary>
    Private Function GetInfo2(ByVal CI As clsInfo) As clsInfo
        '曲情報が取得されていなければ取得

        Dim C As New clsInfo
        Dim Ext As String = ""

        C = CI
        C.sFilePath = RemoveCueTrack(CI.sFilePath)

        ' Streams, deleted files and unreachable paths return here without any tag lookup.
        If Not File.Exists(C.sFilePath) Then
            Return C
        End If

        Ext = LCase(Path.GetExtension(C.sFilePath))

        If CI.sTitle = "" And CI.sArtist = "" Then
            GetInfoTotal(C.sFilePath, C, False, False)
        End If

        Return C

    End Function

    ''' <summary>
    ''' Reads title, artist, album and track through the mp3p_ calls and merges them into C. It
    ''' returns True once a file of a type above zero is loaded, even when no tag values were found.
    ''' It returns False when loading fails or any exception is raised.
    ''' </summary>
    Private Function GetInfoBymp3infp(ByVal sFileName As String, ByRef C As clsInfo, ByVal bOverWrite As Boolean, Optional ByVal bOnlySubInfo As Boolean = False) _
            As Boolean
        'mp3infpで曲情報を取得
        'bOverWrite=Trueなら常に、Falseなら情報がなければ上書き
        'bOnlySubInfo=True アーティスト、曲名は常に上書きしない

        'CUEトラック情報除去
        sFileName = RemoveCueTrack(sFileName)

        Try
            Dim ret As Integer
            Dim FileTypes As Integer
            Dim Value As String = ""
            Dim Title As String = ""
            Dim Artist As String = ""
            Dim Album As String = ""
            Dim Track As String = ""
            ' mp3p_Load reports failure as -1. The mp3p_GetType, mp3p_GetTagType and mp3p_GetValue
            ' calls that follow take no file argument, so they must come after this load.
            ret = mp3p_Load(Me.Handle, sFileName)
            If ret <> -1 Then
                FileTypes = mp3p_GetType()
                If FileTypes > 0 Then
                    Select Case FileTypes
                        Case 1 ' MP3
                            ' MP3ファイルから所定のタグを取得する
                            ret = mp3p_GetTagType
                            ' ret is a set of tag-kind bits, and only the first matching kind is
                            ' read, never a mix. Normally APE (256 or 512) comes before RMP, ID3v2
                            ' and ID3v1. With bIgnoreApe set, APE is tried last, only when none of
                            ' the others are present.
                            If ret <> -1 Then
                                If Opt.bIgnoreApe = False Then
                                    If (ret And (256 Or 512)) Then
                                        ' APEタグ
                                        ' アルバムアーティスト(APEv1) 
                                        ' アーティスト(APEv2) 
                                        ' タイトル(APEv1)
                                        ' トラック(APEv1)
                                        If mp3p_GetValue("INAM_APE", Value) Then Title = Trim(Value)
                                        If mp3p_GetValue("IART_APE", Value) Then Artist = Trim(Value)
                                        If mp3p_GetValue("IPRD_APE", Value) Then Album = Trim(Value)
                                        If mp3p_GetValue("TRACK_APE", Value) Then Track = Trim(Value)
                                    ElseIf (ret And 4) Then
                                        ' RMPタグ
                                        If mp3p_GetValue("INAM_rmp", Value) Then Title = Trim(Value)
                                        If mp3p_GetValue("IART_rmp", Value) Then Artist = Trim(Value)
                                        If mp3p_GetValue("IPRD_rmp", Value) Then Album = Trim(Value)
                                        If mp3p_GetValue("TRACK_v1", Value) Then Track = Trim(Value) 'rmpには曲番号情報がないため
                                    ElseIf (ret And 2) Then
                                        ' ID3v2
                                        If mp3p_GetValue("INAM_v2", Value) Then Title = Trim(Value)
                                        If mp3p_GetValue("IART_v2", Value) Then Artist = Trim(Value)
                                        If mp3p_GetValue("IPRD_v2", Value) Then Album = Trim(Value)
                                        If mp3p_GetValue("TRACK_v2", Value) Then Track = Trim(Value)
                                    ElseIf (ret And 1) Then
                                        ' ID3v1
                                        If mp3p_GetValue("INAM_v1", Value) Then Title = Trim(Value)
                                        If mp3p_GetValue("IART_v1", Value) Then Artist = Trim(Value)
                                        If mp3p_GetValue("IPRD_v1", Value) Then Album = Trim(Value)
                                        If mp3p_GetValue("TRACK_v1", Value) Then Track = Trim(Value)
                                    End If
                                Else
                                    If (ret And 4) Then
                                        ' RMPタグ
                                        If mp3p_GetValue("INAM_rmp", Value) Then Title = Trim(Value)
                                        If mp3p_GetValue("IART_rmp", Value) Then Artist = Trim(Value)
                                        If mp3p_GetValue("IPRD_rmp", Value) Then Album = Trim(Value)
                                        If mp3p_GetValue("TRACK_v1", Value) Then Track = Trim(Value) 'rmpには曲番号情報がないため
                                    ElseIf (ret And 2) Then
                                        ' ID3v2
                                        If mp3p_GetValue("INAM_v2", Value) Then Title = Trim(Value)
                                        If mp3p_GetValue("IART_v2", Value) Then Artist = Trim(Value)
                                        If mp3p_GetValue("IPRD_v2", Value) Then Album = Trim(Value)
                                        If mp3p_GetValue("TRACK_v2", Value) Then Track = Trim(Value)
                                    ElseIf (ret And 1) Then
                                        ' ID3v1
                                        If mp3p_GetValue("INAM_v1", Value) Then Title = Trim(Value)
                                        If mp3p_GetValue("IART_v1", Value) Then Artist = Trim(Value)
                                        If mp3p_GetValue("IPRD_v1", Value) Then Album = Trim(Value)
                                        If mp3p_GetValue("TRACK_v1", Value) Then Track = Trim(Value)
                                    ElseIf (ret And (256 Or 512)) Then
                                        ' APEタグ
                                        ' アルバムアーティスト(APEv1) 
                                        ' アーティスト(APEv2) 
                                        ' タイトル(APEv1)
                                        ' トラック(APEv1)
                                        If mp3p_GetValue("INAM_APE", Value) Then Title = Trim(Value)
                                        If mp3p_GetValue("IART_APE", Value) Then Artist = Trim(Value)
                                        If mp3p_GetValue("IPRD_APE", Value) Then Album = Trim(Value)
                                        If mp3p_GetValue("TRACK_APE", Value) Then Track = Trim(Value)
                                    End If

                                End If
                            End If
                        ' Non-MP3 types other than 6 read the generic fields. A missing INAM falls
                        ' back to ISBJ for the title, and a missing TRACK falls back to TRACK1.
                        ' Type 6 and types above 9 read nothing, so all four values stay empty.
                        Case 2, 3, 4, 5, 7, 8, 9 'Reserved;5-9 = MP1-4 (^^ )
                            'SongData 4bytes、: 6-15 = wav-wav, wmf-wma(^^ ), tta-tta1(^^ )
                            If mp3p_GetValue("INAM", Value) Then Title = Trim(Value)
                            If Title = "" Then
                                If mp3p_GetValue("ISBJ", Value) Then Title = Trim(Value)
                            End If
                            If mp3p_GetValue("IART", Value) Then Artist = Trim(Value)
                            If mp3p_GetValue("IPRD", Value) Then Album = Trim(Value)
                            If mp3p_GetValue("TRACK", Value) Then Track = Trim(Value)
                            If Track = "" Then
                                If mp3p_GetValue("TRACK1", Value) Then Track = Trim(Value)
                            End If
                    End Select
                    ' Free-text track values are cut to their leading digits, e.g. "3/12" gives
                    ' "3".
                    Track = GetTrackNumber(Track)

                    ' Overwrite mode copies even empty values, clearing existing fields.
                    ' bOnlySubInfo shields only the title and artist.
                    If bOverWrite Then
                        '常に上書き
                        If bOnlySubInfo = False Then
                            C.sTitle = Title
                            C.sArtist = Artist
                        End If
                        C.sAlbum = Album
                        C.sTrack = Track
                    Else
                        'なければ取得
                        If bOnlySubInfo = False Then
                            ' Merge mode keeps the longer text, e.g. a stored "Song" is replaced
                            ' by the tag "Song (Live)", while a longer stored value is kept. The
                            ' track is filled only when it is empty.
                            If C.sTitle.Length < Title.Length Then C.sTitle = Title
                            If C.sArtist.Length < Artist.Length Then C.sArtist = Artist
                        End If
                        If C.sAlbum.Length < Album.Length Then C.sAlbum = Album
                        If C.sTrack = "" Then C.sTrack = Track
                    End If

                    Return True

                End If
            End If

        Catch ex As Exception
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Returns the run of digits at the start of the trimmed text, e.g. "12 of 14" gives "12".
    ''' "Track 5" gives an empty string because its first character is not a digit.
    ''' </summary>
    Private Function GetTrackNumber(ByVal S As String) As String
        'フリーテキスト文字列から曲番号
        S = Trim(S)

        If S = "" Then Return ""

        Dim Ret As String = ""
        Dim C As String
        ' Each Char is converted to a one-character String, so IsNumeric checks it alone.
        For Each C In S
            If IsNumeric(C) Then
                Ret = Ret + C
            Else
                Exit For
            End If
        Next

        Return Ret

    End Function


    ''' <summary>
    ''' Scans Shell detail column indices 0 to 9999 on the C:\ folder, where GetDetailsOf with
    ''' Nothing yields column headers. It stores the index of each header that equals one of the
    ''' fixed Japanese labels into Opt, for use by GetInfobyShell32. A label that is not found
    ''' leaves its stored index unchanged, and a repeated label keeps the last index.
    ''' </summary>
    Private Sub GetShellInfoNo()
        'タグ番号サーチ

        Dim sh As New Shell32.ShellClass
        Dim f As Shell32.Folder = sh.NameSpace("C:\")
        Dim get_str As String
        Dim no As Integer

        For no = 0 To 9999
            get_str = f.GetDetailsOf(Nothing, no)

            If get_str <> "" Then
                Select Case get_str
                    Case "タイトル"
                        Opt.lShellTitle = no
                    Case "アーティスト"
                        Opt.lShellArtist = no
                    Case "作成者"
                        Opt.lShellArtist2 = no
                    Case "アルバムのタイトル"
                        Opt.lShellAlbum = no
                    Case "トラック番号"
                        Opt.lShellTrack = no
                End Select
            End If
        Next no

    End Sub


    ''' <summary>
    ''' Reads tags through the Shell detail columns whose indices GetShellInfoNo stored in Opt; an
    ''' index of 0 or less is never read. It merges into C with the same overwrite rules as
    ''' GetInfoBymp3infp. It returns True when a title or artist was found, whether or not
    ''' bOnlySubInfo let them be written.
    ''' </summary>
    Private Function GetInfobyShell32(ByVal sFilePath As String, ByRef C As clsInfo, ByVal bOverWrite As Boolean, Optional ByVal bOnlySubInfo As Boolean = False) _
             As Boolean
        'SHELL32で曲情報を取得
        'bOverWrite=Trueなら常に、Falseなら情報がなければ上書き
        'bOnlySubInfo=True アーティスト、曲名は常に上書きしない

        Dim ret As Boolean
        Dim Title As String = ""
        Dim Album As String = ""
        Dim Artist As String = ""
        Dim Track As String = ""

        'CUEトラック情報除去
        sFilePath = RemoveCueTrack(sFilePath)

        Try
            Dim sFileName As String = Path.GetFileName(sFilePath)
            Dim sFolderName As String = Path.GetDirectoryName(sFilePath)
            Dim shellObject As Shell32.Shell = New Shell32.ShellClass()
            Dim objFolder As Shell32.Folder = shellObject.NameSpace(sFolderName)
            Dim objFile As Shell32.FolderItem = objFolder.ParseName(sFileName)
            If Opt.lShellTitle > 0 Then Title = Trim(objFolder.GetDetailsOf(objFile, Opt.lShellTitle))
            If Opt.lShellArtist > 0 Then Artist = Trim(objFolder.GetDetailsOf(objFile, Opt.lShellArtist))
            ' When the artist column is empty, the second artist index is tried.
            If Artist = "" AndAlso Opt.lShellArtist2 > 0 Then Artist = Trim(objFolder.GetDetailsOf(objFile, Opt.lShellArtist2))
            If Opt.lShellAlbum > 0 Then Album = Trim(objFolder.GetDetailsOf(objFile, Opt.lShellAlbum))
            If Opt.lShellTrack > 0 Then
                ' Leading digits are taken, and CInt drops zero padding, e.g. "03" becomes "3". A
                ' value without leading digits leaves the track empty.
                Dim TrackNo As String = GetTrackNumber(objFolder.GetDetailsOf(objFile, Opt.lShellTrack))
                If IsNumeric(TrackNo) Then
                    Track = CInt(TrackNo).ToString
                End If
            End If

        Catch ex As Exception
            ' Any exception while opening the folder or reading columns returns False before C is
            ' changed.
            Return False
        End Try

        If bOverWrite Then
            '常に上書き
            If bOnlySubInfo = False Then
                C.sTitle = Title
                C.sArtist = Artist
            End If
            C.sAlbum = Album
            C.sTrack = Track
        Else
            'なければ取得
            If bOnlySubInfo = False Then
                If C.sTitle.Length < Title.Length Then C.sTitle = Title
                If C.sArtist.Length < Artist.Length Then C.sArtist = Artist
            End If
            If C.sAlbum.Length < Album.Length Then C.sAlbum = Album
            If C.sTrack = "" Then C.sTrack = Track
        End If

        If Title > "" Or Artist > "" Then
            ret = True
        Else
            ret = False
        End If

        Return ret

    End Function

#End Region

End Class
