' Per-album data for the album-art feature: album and artist names, an omnibus flag, the album's
' song files keyed by integer, search words and search results keyed by string, and cover time
' stamps. GetImagePath, GetImagePath2 and GetReplacedPathForOuterExe each expand a placeholder
' template taken from Opt into a file path or command line. They replace %album%, %artist% and
' folder or file placeholders, relying on ReplaceInvalidFileChar to make names safe and on
' DecideArtist to choose the artist string. ShallowCopy duplicates the object through
' MemberwiseClone, so the dictionaries stay shared between copies.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text.RegularExpressions

Public Class clsAlbumData
    Implements ICloneable

    'このデータがOmnibusか
    Friend bOmnibus As Boolean = False

    'album artist (auto album artist of WMP12 or so)
    Friend sAlbumArtist As String = ""

    'artists attached to members of this album
    Friend sPrefixArtist As String = ""
    Friend sAlbum As String = "" 'album name
    Friend sArtist As String = "" 'artist name
    Friend iNum As Integer = 0

    'first artist on value of Artist column concatenated with ";"
    Friend sFirstArtist As String = ""

    Friend Class clsSongFile
        Friend sFileName As String = ""    'file path
        Friend sFolder As String = ""      'eachfolder
        Friend sArtist As String = "" 'artist name of this song
        Friend sLyricsPath As String = ""   'lyrics path
        Friend sTitle As String = "" 'title of this song
    End Class

    ''' <summary>
    ''' Both GetImagePath2 and GetReplacedPathForOuterExe read the entry with key 1, so callers must
    ''' store at least one song under that key.
    ''' </summary>
    Friend dSongFile As New Dictionary(Of Integer, clsSongFile) 'song file data

    Friend dSongFolder As New Dictionary(Of Integer, String) 'specific directory path of file

    Friend dArtists As New Dictionary(Of Integer, String)

    'common folder path
    Friend sFolderPath As String = ""

    Friend sAlbumSearch As String = "" 'aSearch_str searchword album
    Friend sArtistSearch As String = "" 'aSearch_str searchword artist
    Friend sAlbumOrgShort As String = "" 'aSearch_str searchword album short
    Friend sArtistOrgShort As String = "" 'aSearch_str searchword artist short
    Friend bSearched As Boolean = False 'whether it has been searched

    Friend sFoundPerfect As String = ""

    Friend iTotalResults As Integer = 0
    Friend iTotalPages As Integer = 0

    ''' <summary>
    ''' Filled per search; keys are strings and values hold one result each.
    ''' </summary>
    Friend dResult As New Dictionary(Of String, clsAlbumSearchResult) 'result (key url image url)

    'the time stamp of album art cover
    Friend dTimeStampW As Date 'written time
    Friend dTimeStampC As Object   'made time

    '指定されたファイルのイメージファイルのパスを返す
    Friend Function GetImagePath(ByVal bRemoveWildCard As Boolean, ByVal cAS As clsSongFile, Optional ByVal sTestImagePath As String = "", Optional ByVal iiTunes As Integer = -1) As String
        Dim sName As String
        ' Template from the active album-art option set; a non-empty sTestImagePath replaces it.
        sName = Opt.AlbumArt(Opt.lAlbumArtIndex).sImagePath

        If sTestImagePath > "" Then sName = sTestImagePath

        Dim biTunes As Boolean = False
        Dim bMediaMonkey As Boolean = False
        ' iiTunes -1 uses the option flags; 1 selects the "%itunes%" form, 2 the "%mdamky%" form,
        ' and any other value the template form.
        If iiTunes = -1 Then
            biTunes = Opt.AlbumArt(Opt.lAlbumArtIndex).biTunes
        Else
            biTunes = iiTunes = 1
        End If

        If iiTunes = -1 Then
            bMediaMonkey = Opt.AlbumArt(Opt.lAlbumArtIndex).bMediaMonkey
        Else
            bMediaMonkey = iiTunes = 2
        End If

        ' In the two artwork modes the template is ignored and the result is a prefix, a space and
        ' the song path, which callers split at the first space.
        If biTunes Then
            'iTunesのアートワーク
            sName = "%itunes% " & cAS.sFileName

        ElseIf bMediaMonkey Then
            'mdamkyのアートワーク
            sName = "%mdamky% " & cAS.sFileName

        Else
            ' Names go through ReplaceInvalidFileChar with wildcards disallowed, so an album "A:B"
            ' inserts "A_B"; "*" and "?" typed in the template itself survive unless
            ' bRemoveWildCard is set.
            sName = Regex.Replace(sName, "%album%", ReplaceInvalidFileChar(sAlbum, False), RegexOptions.IgnoreCase)
            sName = Regex.Replace(sName, "%title%", ReplaceInvalidFileChar(cAS.sTitle, False), RegexOptions.IgnoreCase)
            sName = Regex.Replace(sName, "%artist%", ReplaceInvalidFileChar(DecideArtist(False), False), RegexOptions.IgnoreCase)
            sName = Regex.Replace(sName, "%eachartist%", ReplaceInvalidFileChar(cAS.sArtist, False), RegexOptions.IgnoreCase)
            ' Path values are inserted through a match evaluator, so a "$" in a folder or file
            ' name is copied literally instead of being read as a replacement pattern.
            sName = Regex.Replace(sName, "%filename%", Function(m As Match) Path.GetFileNameWithoutExtension(cAS.sFileName), RegexOptions.IgnoreCase)
            sName = Regex.Replace(sName, "%folder%", Function(m As Match) sFolderPath, RegexOptions.IgnoreCase)
            sName = Regex.Replace(sName, "%eachfolder%", Function(m As Match) cAS.sFolder, RegexOptions.IgnoreCase)
            ' Wildcards are stripped last, after trimming, so they are removed from every
            ' placeholder value and from the template text alike.
            sName = sName.Trim
            If bRemoveWildCard Then
                sName = sName.Replace("*", "")
                sName = sName.Replace("?", "")
            End If
        End If

        Return sName
    End Function

    ''' <summary>
    ''' Expands the same template but never produces the artwork forms, and does not replace %title%
    ''' or %eachartist%; an empty sFil or sEachFolder falls back to the song with key 1.
    ''' </summary>
    Friend Function GetImagePath2(Optional ByVal bRemoveWildCard As Boolean = False, Optional ByVal sFil As String = "", Optional ByVal sEachFolder As String = "") As String
        Dim sName As String
        sName = Opt.AlbumArt(Opt.lAlbumArtIndex).sImagePath

        sName = Regex.Replace(sName, "%album%", ReplaceInvalidFileChar(sAlbum, False), RegexOptions.IgnoreCase)
        sName = Regex.Replace(sName, "%artist%", ReplaceInvalidFileChar(DecideArtist(False), False), RegexOptions.IgnoreCase)

        Dim sFILENAME As String
        Dim sBaseName As String
        If sFil = "" Then
            sFILENAME = dSongFile.Item(1).sFileName
        Else
            sFILENAME = sFil
        End If
        Dim sFOLDER As String
        If sEachFolder = "" Then
            ' Defaults to the directory of that song's file rather than its stored sFolder value.
            sFOLDER = Path.GetDirectoryName(dSongFile.Item(1).sFileName)
        Else
            sFOLDER = sEachFolder
        End If
        sBaseName = System.IO.Path.GetFileNameWithoutExtension(sFILENAME)
        sName = Regex.Replace(sName, "%filename%", Function(m As Match) sBaseName, RegexOptions.IgnoreCase)
        sName = Regex.Replace(sName, "%folder%", Function(m As Match) sFolderPath, RegexOptions.IgnoreCase)
        sName = Regex.Replace(sName, "%eachfolder%", Function(m As Match) sFOLDER, RegexOptions.IgnoreCase)

        sName = sName.Trim
        If bRemoveWildCard Then
            sName = sName.Replace("*", "")
            sName = sName.Replace("?", "")
        End If

        Return sName
    End Function

    '外部ツールに渡すパスを返す
    Friend Function GetReplacedPathForOuterExe(Optional ByVal sAlbum2 As String = "", Optional ByVal sArtist2 As String = "")
        Dim sFILENAME As String
        Dim sBaseName As String

        Dim sCommandLine As String
        sCommandLine = Opt.sAlbumArtOuterExeCommandLine

        sCommandLine = Regex.Replace(sCommandLine, "%folder%", Function(m As Match) sFolderPath, RegexOptions.IgnoreCase)
        If sAlbum2 = "" Then sAlbum2 = sAlbum
        sAlbum2 = sAlbum2.Trim
        sCommandLine = Regex.Replace(sCommandLine, "%album%", ReplaceInvalidFileChar(sAlbum2, False), RegexOptions.IgnoreCase)
        If sArtist2 = "" Then sArtist2 = DecideArtist(True)
        sArtist2 = sArtist2.Trim
        sCommandLine = Regex.Replace(sCommandLine, "%artist%", ReplaceInvalidFileChar(sArtist2, False), RegexOptions.IgnoreCase)
        sFILENAME = dSongFile.Item(1).sFileName
        sBaseName = System.IO.Path.GetFileNameWithoutExtension(sFILENAME)
        sCommandLine = Regex.Replace(sCommandLine, "%filename%", Function(m As Match) sBaseName, RegexOptions.IgnoreCase)
        Dim bUseImagePath As Boolean
        ' %imagefilepath% is filled only in the template mode; in either artwork mode it is
        ' replaced by nothing, since there is no image file path.
        bUseImagePath = (Not Opt.AlbumArt(Opt.lAlbumArtIndex).biTunes) And (Not Opt.AlbumArt(Opt.lAlbumArtIndex).bMediaMonkey)
        If bUseImagePath Then
            sCommandLine = Regex.Replace(sCommandLine, "%imagefilepath%", Function(m As Match) GetImagePath(True, dSongFile.Item(1)), RegexOptions.IgnoreCase)
        Else
            sCommandLine = Regex.Replace(sCommandLine, "%imagefilepath%", "", RegexOptions.IgnoreCase)
        End If

        sCommandLine = sCommandLine.Trim
        ' Wildcards are always removed here, whatever the arguments.
        sCommandLine = sCommandLine.Replace("*", "")
        sCommandLine = sCommandLine.Replace("?", "")

        Return sCommandLine
    End Function

    '指定文字をファイル名に使用できる文字に置き換える　bAllowWildCard　ワイルドカード可
    Friend Function ReplaceInvalidFileChar(ByVal strOrg As String, ByVal bAllowWildCard As Boolean, Optional ByVal chrReplace As Char = "_"c) As String
        Dim aCi As Char() = System.IO.Path.GetInvalidFileNameChars
        For Each c As Char In aCi
            Dim bReplace As Boolean = True
            If bAllowWildCard Then
                If c = "*"c Or c = "?"c Then bReplace = False
            End If
            If bReplace Then strOrg = strOrg.Replace(c, chrReplace)
        Next

        Return strOrg
    End Function

    'get album artist name for saving album artes
    'bSearch:whether the purpose of this artist string is for searching
    Friend Function DecideArtist(ByVal bSearchWord As Boolean) As String
        If bOmnibus = False Then Return sArtist 'not omnibus -> normal artist name

        'omnibus
        '-WMP albumartist
        If Opt.bAlbumArtOmnibusReadByWMP AndAlso sAlbumArtist > "" Then
            Return sAlbumArtist
        End If

        '-first artist name in a song
        If Opt.bAlbumArtFirstArtist Then
            Return sFirstArtist
        End If

        '-method of giving fixed string
        If Opt.bAlbumArtFixedArtist Then
            ' For a search, the fixed artist string can be suppressed so that only the album name
            ' is searched.
            If bSearchWord And Opt.bAlbumArtNoSearchByFixedArtistString Then
                Return ""
            Else
                Return Opt.sAlbumArtFixedArtistString
            End If
        End If

        ' Example: omnibus, no album artist, first-artist and fixed options off, sPrefixArtist "X"
        ' returns "X".
        If sPrefixArtist > "" Then Return sPrefixArtist

        If bSearchWord And Opt.bAlbumArtNoSearchByFixedArtistString Then
            Return ""
        Else
            Return Opt.sAlbumArtFixedArtistString
        End If
    End Function

    'Implemetns iCloneable
    Private Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

    'Returns a shallow copy of the current object.
    Public Function ShallowCopy() As clsAlbumData
        ' The copy has its own scalar fields but shares dSongFile, dResult and the other
        ' dictionaries with the original.
        ShallowCopy = Clone()
    End Function

End Class
