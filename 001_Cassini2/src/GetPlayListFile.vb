' Reads playlist files in several formats (M3U, the numbered-line format read by GetKBM, WPL and
' iTunes XML) from disk. Each entry whose file exists becomes a result, keyed 1, 2, 3 in entry
' order. Each reader loads the whole file with a fixed or detected encoding. It pulls out paths
' and, depending on option flags in Opt, title, artist and other fields. Relative M3U and WPL
' paths go through GetAbsolutePath against the playlist's own folder, and M3U and KBM entries then
' pass through GetInfo5. WPL yields bare path strings, and iTunes XML fills its fields itself
' without GetInfo5.
Imports System.IO
Imports System.Text
Public Class GetPlayListFile

    ''' <summary>
    ''' Resolves one playlist entry against the playlist's folder and returns a path only if a file
    ''' exists there, otherwise an empty string. UNC paths (leading "\\") and drive paths (":" as
    ''' second character) are taken as they are. A single leading "\" is dropped and the rest
    ''' appended to the folder, so "\sub\a.mp3" under "C:\List" becomes "C:\List\sub\a.mp3".
    ''' Anything else is combined with the folder and normalised.
    ''' </summary>
    Private Function GetAbsolutePath(sOrgPath As String, sRelativePath As String) As String
        Const Sep As String = "\"
        Const Dsep2 As String = "\\"
        Dim sBase As String = sOrgPath

        ' The base must end in a separator so it is treated as a folder; without it
        ' "C:\Music" plus "\a.mp3" would be joined as "C:\Musica.mp3".
        If Right$(sBase, 1) <> Sep Then
            sBase &= Sep
        Else
            sOrgPath = Left$(sOrgPath, sOrgPath.Length - 1)
        End If
        If Left$(sRelativePath, 2) <> Dsep2 Then
            If Mid$(sRelativePath, 2, 1) <> ":" Then
                If Left$(sRelativePath, 1) = Sep Then
                    sRelativePath = Right$(sRelativePath, sRelativePath.Length - 1)
                    sRelativePath = sBase & sRelativePath
                    If File.Exists(sRelativePath) Then Return sRelativePath
                Else
                    ' Path.GetFullPath collapses "." and ".." segments. A malformed entry makes
                    ' it throw, and the function then returns the empty result.
                    Try
                        Dim sFull As String = Path.GetFullPath(Path.Combine(sBase, sRelativePath))
                        If File.Exists(sFull) Then Return sFull
                    Catch ex As Exception
                    End Try
                End If
            Else
                If File.Exists(sRelativePath) Then Return sRelativePath
            End If
        Else
            If File.Exists(sRelativePath) Then Return sRelativePath
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Reads an M3U playlist line by line. An #EXTINF line only records a pending title and artist;
    ''' the next line not starting with "#ext" is treated as the path and consumes them. Empty lines
    ''' are skipped without clearing the pending pair, and other "#ext" lines keep it as well.
    ''' </summary>
    Public Function GetM3U(sPath As String) As Dictionary(Of Integer, clsInfo)
        Dim bTitleArtist As Boolean
        Dim icount As Integer
        Dim sText As String
        Dim sTmp1 As String
        Dim sArtist As String
        Dim sTitle As String
        Dim sFile As String

        Dim dbRet As New Dictionary(Of Integer, clsInfo)
        Dim encode As System.Text.Encoding
        Dim JD As New clsJudge()
        Dim sFileCode As String

        If Not File.Exists(sPath) Then Return dbRet

        Dim sFolder As String = System.IO.Path.GetDirectoryName(sPath)

        ' The detected name goes straight to GetEncoding, so the lines are decoded with the
        ' encoding chosen for this playlist rather than a fixed one.
        sFileCode = JD.JudgeFileCode(sPath)
        encode = System.Text.Encoding.GetEncoding(sFileCode)
        Dim [sByte] As String = File.ReadAllText(sPath, encode)

        Dim Ashiato() As String = File.ReadAllLines(sPath, encode)

        Dim I As Integer = 0 : Dim Sc As Integer = 0 : Dim S As String = ""
        sTitle = "" : sArtist = "" : sText = ""
        bTitleArtist = False
        Do
            If UBound(Ashiato) < I Then
                Exit Do
            End If
            If Ashiato(I) > "" Then
                S = Ashiato(I)
                ' Example: "#EXTINF:215,Foo - Bar" gives "Foo - Bar" after the first comma, then
                ' "Foo" and "Bar"; with Opt.bm3uArtistTitle set, Foo is the artist, otherwise the
                ' title. A line needs both a comma and " - " to yield anything.
                If LCase$(Left$(S, 7)) = "#extinf" Then
                    If InStr(S, ",") > 0 And InStr(S, " - ") > 0 Then
                        sTmp1 = Split(S, ",", 2)(1)
                        Dim TArr() As String = Split(sTmp1, " - ", 2)
                        ' A " - " that appears only before the comma leaves a single part here, as
                        ' in "#EXTINF:-1 - x,Song", so no pair is kept.
                        If UBound(TArr) = 1 Then
                            If Opt.bm3uArtistTitle = True Then
                                sTitle = Trim$(TArr(1))
                                sArtist = Trim$(TArr(0))
                            Else
                                sTitle = Trim$(TArr(0))
                                sArtist = Trim$(TArr(1))
                            End If
                            bTitleArtist = True
                        Else
                            bTitleArtist = False
                        End If
                    Else
                        bTitleArtist = False
                    End If
                Else
                    If LCase$(Left$(S, 4)) <> "#ext" Then
                        ' Anything not starting with "#ext", including other "#" lines, is tried
                        ' as a path. One that resolves to no existing file is dropped but still
                        ' clears the pending title and artist.
                        S = GetAbsolutePath(sFolder, S)
                        If S > "" Then
                            ' Keys run 1, 2, 3 without gaps, so dbRet(dbRet.Count) always
                            ' addresses the entry just added.
                            dbRet.Add(dbRet.Count + 1, New clsInfo())
                            dbRet(dbRet.Count).sFilePath = S
                            ' Title and artist are stored, and GetInfo5 is run, only when
                            ' Opt.bNDPLFm3u is set; otherwise the entry carries just its path.
                            If Opt.bNDPLFm3u = True Then
                                dbRet(dbRet.Count).sTitle = sTitle
                                dbRet(dbRet.Count).sArtist = sArtist
                                dbRet(dbRet.Count) = GetInfo5(dbRet(dbRet.Count))
                            End If
                        End If
                        bTitleArtist = False
                    End If
                End If
                If bTitleArtist = False Then
                    sTitle = "" : sArtist = ""
                End If
            End If
            I = I + 1
        Loop

        Return dbRet
    End Function

    ''' <summary>
    ''' Reads a playlist decoded as Shift-JIS (code page 932) whose lines carry a two-character
    ''' prefix. "0:" gives an absolute path, kept only if the file exists. "2:" and "3:" give title
    ''' and artist for the most recently kept path when Opt.bNDPLFkbm is set. Lines shorter than two
    ''' characters and other prefixes are ignored.
    ''' </summary>
    Public Function GetKBM(sPath As String) As Dictionary(Of Integer, clsInfo)
        Dim dbRet As New Dictionary(Of Integer, clsInfo)
        Dim encode As System.Text.Encoding
        Dim iIndex As Integer
        Dim sLine As String
        Dim sTmp As String

        If Not File.Exists(sPath) Then Return dbRet
        Dim sFolder As String = Path.GetDirectoryName(sPath)

        encode = System.Text.Encoding.GetEncoding(932)
        Dim [sByte] As String = File.ReadAllText(sPath, encode)
        Dim asTxt() As String = File.ReadAllLines(sPath, encode)

        iIndex = 0 : sLine = ""
        ' iLast holds the key of the last kept path and stays 0 until one is added, so title or
        ' artist lines before any path are dropped. After a path whose file is missing, they still
        ' go to the previous kept entry.
        Dim iLast As Integer = 0
        Do
            If iIndex > UBound(asTxt) Then
                Exit Do
            End If
            If asTxt(iIndex).Length < 2 Then
            Else
                sLine = asTxt(iIndex)
                sTmp = Left$(asTxt(iIndex), 2)
                If sTmp = "0:" Then
                    sLine = Right$(sLine, sLine.Length - 2)
                    If File.Exists(sLine) = True Then
                        dbRet.Add(dbRet.Count + 1, New clsInfo())
                        dbRet(dbRet.Count).sFilePath = sLine
                        ' GetInfo5 runs here, before the following "2:" and "3:" lines are read,
                        ' so those values are written onto the entry afterwards.
                        dbRet(dbRet.Count) = GetInfo5(dbRet(dbRet.Count))
                        iLast = dbRet.Count
                    End If
                ElseIf sTmp = "2:" And Opt.bNDPLFkbm = True Then
                    sLine = Trim$(Right$(sLine, sLine.Length - 2))
                    If iLast > 0 Then dbRet(iLast).sTitle = sLine
                ElseIf sTmp = "3:" And Opt.bNDPLFkbm = True Then
                    sLine = Trim$(Right$(sLine, sLine.Length - 2))
                    If iLast > 0 Then dbRet(iLast).sArtist = sLine
                End If
            End If
            iIndex = iIndex + 1
        Loop

        Return dbRet
    End Function

    ''' <summary>
    ''' Extracts the src value of each media element from a WPL file read as UTF-8 and returns
    ''' resolved paths only, keyed 1, 2, 3. The search is by plain text: each pass takes the text up
    ''' to the next double quote and continues after it. The loop ends once no further match or
    ''' closing quote remains.
    ''' </summary>
    Public Function GetWPL(sPath As String) As Dictionary(Of Integer, String)
        Dim dbRet As New Dictionary(Of Integer, String)
        Dim encode As System.Text.Encoding
        Dim sLine As String
        Dim sTmp As String

        If Not File.Exists(sPath) Then Return dbRet
        Dim sFolder As String = Path.GetDirectoryName(sPath)

        encode = System.Text.Encoding.GetEncoding("utf-8") '65001
        Dim [sByte] As String = File.ReadAllText(sPath, encode)

        sLine = File.ReadAllText(sPath, encode)
        Do
            ' LCase$ here and CompareMethod.Text in the split make both steps ignore case, so
            ' "<MEDIA SRC=" also matches.
            If InStr(LCase$(sLine), "<media src=""") = 0 Then
                Exit Do
            End If
            Dim TArr() As String = Split(sLine, "<media src=""", 2, CompareMethod.Text)
            If InStr(TArr(1), """") = 0 Then
                Exit Do
            End If
            TArr = Split(TArr(1), """", 2)

            ' Only these two entities are unescaped. "&amp;" goes last, so "&amp;apos;" becomes
            ' "&apos;" and not "'".
            TArr(0) = Replace(TArr(0), "&apos;", "'")
            TArr(0) = Replace(TArr(0), "&amp;", "&")

            ' Entries whose file is missing are left out, so keys stay consecutive but no longer
            ' match positions in the playlist.
            sTmp = GetAbsolutePath(sFolder, TArr(0))
            If sTmp > "" Then dbRet.Add(dbRet.Count + 1, sTmp)
            sLine = TArr(1)
        Loop

        Return dbRet
    End Function

    Public Function GetXMLiTunes(sPath As String) As Dictionary(Of Integer, clsInfo)
        Dim dbRet As New Dictionary(Of Integer, clsInfo)
        Dim encode As System.Text.Encoding
        Dim sFile As String
        Dim sTmp As String

        If Not File.Exists(sPath) Then Return dbRet
        Dim sFolder As String = Path.GetDirectoryName(sPath)

        encode = System.Text.Encoding.GetEncoding("utf-8") '65001
        Dim [sByte] As String = File.ReadAllText(sPath, encode)

        ' Removing tabs lets a key and its value separated only by tabs match the joined search
        ' strings below, and leaves the tab free to serve as a placeholder later.
        [sByte] = Replace([sByte], Chr(9), "")
        Dim TArr1() As String = Split([sByte], "<key>Track ID</key><integer>")
        sFile = ""
        If UBound(TArr1) > 0 Then
            Dim T As String = ""
            Dim B As String = "" : Dim Ab As String = ""
            Dim N As String = ""
            Dim I As Integer
            For I = 1 To UBound(TArr1)
                T = "" : B = "" : Ab = "" : N = ""
                If InStr(TArr1(I), "<key>Name</key><string>") > 0 And Opt.bNDPLFxml = True Then
                    sTmp = Split(TArr1(I), "<key>Name</key><string>", 2)(1)
                    sTmp = Split(sTmp, "</string>", 2)(0)
                    T = Trim$(sTmp)
                End If
                If InStr(TArr1(I), "<key>Artist</key><string>") > 0 And Opt.bNDPLFxml = True Then
                    sTmp = Split(TArr1(I), "<key>Artist</key><string>", 2)(1)
                    sTmp = Split(sTmp, "</string>", 2)(0)
                    B = Trim$(sTmp)
                End If
                If InStr(TArr1(I), "<key>Album</key><string>") > 0 And Opt.bNDPLFxml = True Then
                    sTmp = Split(TArr1(I), "<key>Album</key><string>", 2)(1)
                    sTmp = Split(sTmp, "</string>", 2)(0)
                    Ab = Trim$(sTmp)
                End If
                If InStr(TArr1(I), "<key>Track Number</key><integer>") > 0 And Opt.bNDPLFxml = True Then
                    sTmp = Split(TArr1(I), "<key>Track Number</key><integer>", 2)(1)
                    sTmp = Split(sTmp, "</integer>", 2)(0)
                    ' Example: a value "07" keeps its leading digits "07", and CInt turns them
                    ' into "7"; a value with no leading digit gives "" and no number.
                    N = GetTrackNumber(sTmp)
                    If IsNumeric(N) Then N = CInt(N).ToString
                End If
                If InStr(TArr1(I), "<key>Location</key><string>") > 0 Then
                    sTmp = Split(TArr1(I), "<key>Location</key><string>", 2)(1)
                    sTmp = Split(sTmp, "</string>", 2)(0)
                    sFile = sTmp
                    ' UrlDecode would turn a literal "+" into a space, so each "+" is parked as a
                    ' tab (none remain after the earlier removal) and restored after decoding.
                    ' "&#38;" is the XML form of "&" and is unescaped before decoding.
                    sFile = Replace(sFile, "+", Chr(9))
                    sFile = Replace(sFile, "&#38;", "&")
                    sFile = System.Web.HttpUtility.UrlDecode(sFile, encode)
                    sFile = Replace(sFile, Chr(9), "+")
                    If Left$(sFile, 17) = "file://localhost/" Then
                        sFile = Right$(sFile, sFile.Length - 17)
                        sFile = Replace(sFile, "/", "\")
                        If File.Exists(sFile) Then
                            dbRet.Add(dbRet.Count + 1, New clsInfo())
                            dbRet(dbRet.Count).sFilePath = sFile
                            dbRet(dbRet.Count).sTitle = T
                            dbRet(dbRet.Count).sArtist = B
                            dbRet(dbRet.Count).sAlbum = Ab
                            dbRet(dbRet.Count).sTrack = N
                        End If
                    End If
                End If
            Next
        End If

        Return dbRet
    End Function

    ''' <summary>
    ''' Drops a trailing "/" plus three characters that IsNumeric accepts, so "D:\a.cue/007" becomes
    ''' "D:\a.cue". A path of four characters or fewer is returned unchanged.
    ''' </summary>
    Private Function RemoveCueTrack(S As String) As String
        Dim sTmp As String
        If S.Length > 4 Then
            sTmp = Right$(S, 4)
            If Left$(sTmp, 1) = "/" Then
                sTmp = Right$(S, 3)
                If IsNumeric(sTmp) = True Then
                    Return Left$(S, S.Length - 4)
                End If
            End If
        End If
        Return S
    End Function

    ''' <summary>
    ''' Strips any cue track suffix from the entry's path. When the stripped path exists, the entry
    ''' is passed to FormMain.GetInfoTotal; otherwise it is returned with only the path changed.
    ''' </summary>
    Private Function GetInfo5(C As clsInfo) As clsInfo
        Dim sCue As String = ""

        C.sFilePath = RemoveCueTrack(C.sFilePath)
        If Not File.Exists(C.sFilePath) Then Return C

        FormMain.GetInfoTotal(C.sFilePath, C, False, True)
        Return C
    End Function

    ''' <summary>
    ''' Returns the leading run of digits after trimming and stops at the first other character, so
    ''' "3/12" gives "3" and "A1" gives "".
    ''' </summary>
    Private Function GetTrackNumber(S As String) As String
        S = Trim$(S)

        If S = "" Then Return ""

        Dim sRet As String = ""
        Dim sChar As String
        For Each s0 As Char In S
            sChar = s0
            If IsNumeric(sChar) Then
                sRet &= sChar
            Else
                Exit For
            End If
        Next

        Return sRet
    End Function

End Class
