' Builds a table from artist name to URL by downloading one page as EUC-JP text and scanning the
' lc_cat_registCat calls inside its LC_CAT block, then answers case-insensitive artist lookups
' against that table. SetURLs must run before IsArtist can find anything, because IsArtist only
' reads dArtistURLs. Once one or more entries are stored, bReady stops later downloads. An empty
' result leaves bReady false, so the next SetURLs call tries again.
Option Explicit On 
Option Strict On

'CHA118

Public Class clsBlog118

    Friend dArtistURLs As New Dictionary(Of String, String)
    Friend bReady As Boolean = False
    Friend Sub SetURLs()
        If Opt.dSite("blog118").bUse = False Then Exit Sub
        If bReady = True Then Exit Sub
        Dim c As New clsWebAccess
        Dim s As String
        Dim sFrom As String = "http://lyricsblog.example/"
        Dim sEncode As String = "EUC-JP"
        s = c.GetHTML(sFrom, sEncode, sFrom)
        dArtistURLs.Clear()

        Dim s2() As String
        If InStr(s, "id=""LC_CAT"">") > 0 Then 'may be updated layout
            s2 = Split(s, "id=""LC_CAT"">", 2)
            Do
                If InStr(s2(1), "lc_cat_registCat(""") = 0 Then Exit Do
                ' Trace for lc_cat_registCat("Name","url",5,...): the splits give Name as the
                ' artist, then url, then 5 as the count. Each text field has CR, LF, tabs and tags
                ' removed and is HTML-decoded.
                s2 = Split(s2(1), "lc_cat_registCat(""", 2)
                s2 = Split(s2(1), """,", 2)
                s2(0) = Replace(s2(0), vbCr, "")
                s2(0) = Replace(s2(0), vbLf, "")
                s2(0) = Replace(s2(0), vbTab, "")
                s2(0) = System.Text.RegularExpressions.Regex.Replace(s2(0), "<[^<]*>", "", _
                             System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim sArtist As String = Web.HttpUtility.HtmlDecode(Trim(s2(0)))
                s2 = Split(s2(1), """", 2)
                s2 = Split(s2(1), """,", 2)
                s2(0) = Replace(s2(0), vbCr, "")
                s2(0) = Replace(s2(0), vbLf, "")
                s2(0) = Replace(s2(0), vbTab, "")
                s2(0) = System.Text.RegularExpressions.Regex.Replace(s2(0), "<[^<]*>", "", _
                             System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim sName As String
                Dim sURL As String = Web.HttpUtility.HtmlDecode(Trim(s2(0)))
                s2 = Split(s2(1), ",", 2)
                sName = Web.HttpUtility.HtmlDecode(Trim(s2(0)))
                'CHA119
                If IsNumeric(sName) Then
                    Dim iNumber As Integer = CInt(sName)
                    If iNumber > 0 Then
                        If dArtistURLs.ContainsKey(sArtist) = False Then
                            Try
                                dArtistURLs.Add(sArtist, sURL)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            Loop
            If dArtistURLs.Count > 0 Then bReady = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the stored key rather than the input. It first tries an exact case-insensitive
    ''' match, then either trimmed half of a key split at its first slash, so input "b" matches the
    ''' key "A / B". An empty result means no match.
    ''' </summary>
    Friend Function IsArtist(ByVal sA As String) As String
        If dArtistURLs.Count = 0 Then Return ""
        For Each s2 As String In dArtistURLs.Keys
            If sA.ToLower = s2.ToLower Then Return s2
        Next
        Dim s() As String
        For Each s2 As String In dArtistURLs.Keys
            If InStr(s2, "/") > 0 Then
                s = Split(s2, "/", 2)
                Dim i As Int32
                For i = 0 To 1
                    If Trim(s(i)).ToLower = sA.ToLower Then Return s2
                Next
            End If
        Next
        Return ""
    End Function

End Class
