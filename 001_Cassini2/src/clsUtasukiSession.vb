' Fetches song lyrics through a logged-in web session and turns the binary reply into a lyrics
' record. Page requests made with GetHtml or PostHtml share one cookie container. When a reply
' shows the guest greeting, they call Login once and then repeat the request. GetLyrics reads a
' song number out of a page, and PostHTMLJoy2 posts it to the lyrics endpoint. GetJoyLyrics then
' walks the returned bytes as length-prefixed key/value pairs and maps the known keys onto the
' record, widening half-width kana as it goes. The id and password fields must be set before any
' login is needed.
Imports System
Imports System.IO
Imports System.Net
Imports System.Net.HttpWebRequest
Imports System.Net.ServicePointManager
Imports System.Collections.Specialized
Imports System.Text

Public Class clsUtasukiSession ' Utasuki Session Class
    ''' <summary>
    ''' Login sends id and password as the form fields loginId and loginPass; both start empty.
    ''' </summary>
    Public id As String = ""
    Public password As String = ""
    ''' <summary>
    ''' Enc decodes every GET and POST response body here, while PostHtmlInner encodes the request
    ''' body as ASCII.
    ''' </summary>
    Public Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
    ''' <summary>
    ''' Each HttpWebRequest made by this class attaches this container, so cookies set by Login
    ''' carry into later requests; the WebClient calls in PostHTMLJoy and PostHTMLJoy2 do not use
    ''' it.
    ''' </summary>
    Public cc As New CookieContainer()

    ''' <summary>
    ''' If the first reply contains the guest greeting, this logs in and posts once more, returning
    ''' "" when Login fails; the second reply is returned as is, even if it still shows the guest
    ''' greeting.
    ''' </summary>
    Private Function PostHtml(ByVal url As String, ByVal vals As Hashtable) As String
        Dim html As String = PostHtmlInner(url, vals)
        If html.Contains(">ようこそ！ゲストさん<") Then
            If Login() = False Then
                Return ""
            End If
            html = PostHtmlInner(url, vals)
        End If

        Return html
    End Function 'PostHtml

    ''' <summary>
    ''' Same retry rule as PostHtml but for GET: one Login on a guest page, "" on a failed login,
    ''' and at most two requests.
    ''' </summary>
    Public Function GetHtml(ByVal url As String) As String
        Dim html As String = GetHtmlInner(url)

        If html.Contains(">ようこそ！ゲストさん<") Then
            If Login() = False Then
                Return ""
            End If
            html = GetHtmlInner(url)
        End If

        Return html
    End Function 'GetHtml

    ''' <summary>
    ''' Takes the text between "selSongNo_" and the next "_" as the song number; e.g. a page
    ''' containing "selSongNo_12345_x" gives "12345". An empty page or one without the marker yields
    ''' an empty clsLyricsInfo.
    ''' </summary>
    Public Function GetLyrics(ByVal sURL As String) As clsLyricsInfo

        Dim aFind() As String
        Dim aDelim() As String = {"selSongNo_", "_"}
        Dim oRet As New clsLyricsInfo

        Dim sHTML As String = Me.GetHtml(sURL)

        ' sHTML > "" is a string comparison that is true for any non-empty text.
        If sHTML > "" AndAlso sHTML.Contains("selSongNo_") = True Then
            aFind = Split(sHTML, aDelim(0), 2)
            aFind = Split(aFind(1), aDelim(1), 2)
            Dim sD As String = aFind(0)

            oRet = PostHTMLJoy2(sD)

        End If

        Return oRet
    End Function

    ''' <summary>
    ''' Exceptions from GetResponse, such as HTTP error statuses or network failures, reach the
    ''' caller; GetHtml and Logout do not catch them.
    ''' </summary>
    Private Function GetHtmlInner(ByVal url As String) As String
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        Dim html As String
        request.CookieContainer = cc
        Using response As WebResponse = request.GetResponse()
        Dim st As Stream = response.GetResponseStream()
        Dim r As StreamReader = New StreamReader(st, Enc)
        html = r.ReadToEnd()
        r.Close()
        st.Close()
        End Using

        Return html
    End Function 'GetHtmlInner

    Private Function PostHtmlInner(ByVal url As String, ByVal vals As Hashtable) As String
        Dim postDataQuery As String = ""
        ' Keys and values are URL-encoded as UTF-8, with a trailing "&". Hashtable order
        ' is not fixed. The encoded text is pure ASCII.
        For Each key As String In vals.Keys
            postDataQuery &= _
                String.Format("{0}={1}&", Uri.EscapeDataString(key), Uri.EscapeDataString(Convert.ToString(vals(key))))
        Next key

        ' Uri.EscapeDataString output contains only ASCII, so ASCII bytes carry it unchanged, and
        ' ContentLength is taken from this same array.
        Dim postData As Byte() = System.Text.Encoding.ASCII.GetBytes(postDataQuery)
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        Dim retHTML As String

        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded"
        request.ContentLength = postData.Length
        request.CookieContainer = cc
        ' The body must be written and the stream closed before GetResponse, and it must be
        ' exactly ContentLength bytes long.
        Dim reqStream As Stream = request.GetRequestStream()
        reqStream.Write(postData, 0, postData.Length)
        reqStream.Close()

        Using response As WebResponse = request.GetResponse()
        Dim st As Stream = response.GetResponseStream()
        Dim r As StreamReader = New StreamReader(st, Enc)
        retHTML = r.ReadToEnd()
        r.Close()
        st.Close()
        End Using

        Return retHTML
    End Function 'PostHtmlInner

    ''' <summary>
    ''' Logout goes through GetHtml, so a session that has already fallen back to guest logs in
    ''' first and then requests the logout page.
    ''' </summary>
    Public Sub Logout()
        GetHtml("http://joysound.com/ex/utasuki/logout.htm")
    End Sub 'Logout

    ''' <summary>
    ''' Uses PostHtmlInner rather than PostHtml, so a failed login cannot trigger another login.
    ''' Success means only that the guest greeting is absent from the reply.
    ''' </summary>
    Public Function Login() As Boolean
        Dim vals As New System.Collections.Hashtable()
        vals("loginId") = id
        vals("loginPass") = password

        Dim sURL As String = "https://joysound.com/ex/utasuki/forwardExclusiveLogin.htm"
        Dim retHTML As String = PostHtmlInner(sURL, vals)
        Dim b As Boolean = retHTML.Contains(">ようこそ！ゲストさん<")

        Return Not b ' return success as true instead of error true
    End Function 'Login
    '===============================================================================

    Private Function PostHTMLJoy2(ByVal sD As String) As clsLyricsInfo

        ' Posts the song number as the form field "sno". "identity" asks for an uncompressed body,
        ' which GetJoyLyrics reads byte by byte. Any failure is swallowed and an empty record is
        ' returned.
        Dim oRet As New clsLyricsInfo()
        Dim nvc As New NameValueCollection()

        nvc.Add("sno", sD)
        Dim sServer As String = "http://joysound.com/ex/api/lyrics/_getLyrics.htm"
        Dim myWebClient As New WebClient()
        myWebClient.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
        myWebClient.Headers.Add("Referer", "http://joysound.com/")
        myWebClient.Headers.Add("Accept-Language", "ja")
        myWebClient.Headers.Add("Accept-Encoding", "identity")
        myWebClient.Headers.Add("Accept", "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/x-shockwave-flash, */*")
        Try
            Dim response As Byte() = myWebClient.UploadValues(sServer, nvc)

            myWebClient.Dispose()
            oRet = GetJoyLyrics(response)
            Return oRet
        Catch ex As Exception
        End Try

        myWebClient.Dispose()
        Return oRet

    End Function

    ''' <summary>
    ''' Builds a binary body: the fixed 58-byte header, then one byte per character of sD, then 0,
    ''' 0, 9. It is parsed by the same GetJoyLyrics.
    ''' </summary>
    Private Function PostHTMLJoy(ByVal sD As String) As clsLyricsInfo

        Dim oRet As New clsLyricsInfo()
        Dim oUpload As Byte()
        Dim bReturn(57) As Byte

        bReturn(0) = &H0
        bReturn(1) = &H0
        bReturn(2) = &H0
        bReturn(3) = &H0
        bReturn(4) = &H0
        bReturn(5) = &H1
        bReturn(6) = 0
        bReturn(7) = &H1A
        bReturn(8) = &H78
        bReturn(9) = &H69
        bReturn(10) = &H6E
        bReturn(11) = &H67
        bReturn(12) = &H5F
        bReturn(13) = &H63
        bReturn(14) = &H66
        bReturn(15) = &H63
        bReturn(16) = &H2E
        bReturn(17) = &H73
        bReturn(18) = &H6F
        bReturn(19) = &H6E
        bReturn(20) = &H67
        bReturn(21) = &H64
        bReturn(22) = &H61
        bReturn(23) = &H74
        bReturn(24) = &H61
        bReturn(25) = &H2E
        bReturn(26) = &H67
        bReturn(27) = &H65
        bReturn(28) = &H74
        bReturn(29) = &H5F
        bReturn(30) = &H64
        bReturn(31) = &H61
        bReturn(32) = &H74
        bReturn(33) = &H61
        bReturn(34) = &H0
        bReturn(35) = &H2
        bReturn(36) = &H2F
        bReturn(37) = &H31
        bReturn(38) = &H0
        bReturn(39) = &H0
        bReturn(40) = &H0
        bReturn(41) = &H33
        bReturn(42) = &HA
        bReturn(43) = &H0
        bReturn(44) = &H0
        bReturn(45) = &H0
        bReturn(46) = &H1
        bReturn(47) = &H3
        bReturn(48) = &H0
        bReturn(49) = &H5
        bReturn(50) = &H73
        bReturn(51) = &H44
        bReturn(52) = &H61
        bReturn(53) = &H74
        bReturn(54) = &H61
        bReturn(55) = &H2
        bReturn(56) = &H0
        bReturn(57) = &H20

        oUpload = bReturn

        Dim iC As Integer
        Dim s As String
        For iC = 0 To sD.Length - 1
            s = sD(iC)
            ' The array grows by one element for each character; a 5-character sD gives 58 + 5 + 3
            ' = 66 bytes.
            ReDim Preserve oUpload(UBound(oUpload) + 1)
            oUpload(UBound(oUpload)) = Asc(s)
        Next
        Dim sURL As String
        ReDim Preserve oUpload(UBound(oUpload) + 1)
        oUpload(UBound(oUpload)) = 0
        ReDim Preserve oUpload(UBound(oUpload) + 1)
        oUpload(UBound(oUpload)) = 0
        ReDim Preserve oUpload(UBound(oUpload) + 1)
        oUpload(UBound(oUpload)) = 9
        sURL = "http://www.lyriget.jp/flashservices/gateway"

        Dim myWebClient As New WebClient()
        myWebClient.Headers.Add("Content-Type", "application/x-www-form-urlencoded")
        myWebClient.Headers.Add("Referer", "http://www.lyriget.jp/viewer/viewLyrics.swf?sd=" & sD)
        myWebClient.Headers.Add("Accept-Language", "ja")
        myWebClient.Headers.Add("Accept-Encoding", "gzip, deflate")

        myWebClient.Headers.Add("Accept", "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/x-shockwave-flash, */*")
        Try
            Dim response As Byte() = myWebClient.UploadData(sURL, oUpload)
            myWebClient.Dispose()
            oRet = GetJoyLyrics(response)
            Return oRet
        Catch ex As Exception
        End Try

        myWebClient.Dispose()
        Return oRet

    End Function
    ''' <summary>
    ''' Parsing starts at offset 229 and skips zero bytes. Each entry is a one-byte key length and
    ''' key, then one ignored byte, then a two-byte big-endian value length and the value, both
    ''' decoded as UTF-8. Any index overrun or duplicate key ends parsing silently, and the pairs
    ''' read so far are kept.
    ''' </summary>
    Private Function GetJoyLyrics(ByVal bInput As Byte()) As clsLyricsInfo

        Dim oReturn As New clsLyricsInfo
        Dim dLyrics As New Dictionary(Of String, String)
        Dim bLyricsPart() As Byte
        Dim iStart As Integer
        Dim iLen As Integer
        Dim sKey As String
        Dim sVal As String

        Try
            iStart = 229
            iLen = 0
            sKey = "" : sVal = ""

            While 1 = 1
                If bInput(iStart) > 0 Then Exit While
                iStart += 1
            End While

            While 1 = 1

                iLen = bInput(iStart)
                ReDim bLyricsPart(iLen - 1) ' get key
                For i2 As Integer = 0 To (iLen - 1)
                    bLyricsPart(i2) = bInput(i2 + iStart + 1)
                Next i2
                iStart += iLen + 1
                sKey = System.Text.Encoding.UTF8.GetString(bLyricsPart)

                ' This byte is overwritten two lines later, so only the two bytes after it form
                ' the length; e.g. 0x01 0x2C gives 1*256 + 44 = 300.
                iLen = bInput(iStart)
                iStart += 1
                iLen = (bInput(iStart) * 256)
                iStart += 1
                iLen += bInput(iStart)
                iStart += 1
                ReDim bLyricsPart(iLen - 1) ' get value
                For i2 As Integer = 0 To (iLen - 1)
                    bLyricsPart(i2) = bInput(i2 + iStart)
                Next i2
                iStart += iLen
                sVal = System.Text.Encoding.UTF8.GetString(bLyricsPart)
                dLyrics.Add(sKey, sVal)

                ' After a value, a nonzero byte is the next key length. A single zero is skipped
                ' and the byte after it is used, and two zeros in a row end the list.
                iLen = bInput(iStart)
                If iLen = 0 Then
                    iStart += 1
                    iLen = bInput(iStart)
                    If iLen = 0 Then Exit While
                End If

            End While
        Catch ex As Exception
        End Try

        ' Only these five keys fill the record; other keys are ignored, and a field whose key is
        ' absent keeps its default.
        For Each sKey In dLyrics.Keys
            Select Case sKey
                Case "KNM"
                    oReturn.sArtist = fKanaHan2Zen(dLyrics(sKey))
                Case "MNM"
                    oReturn.sTitle = fKanaHan2Zen(dLyrics(sKey))
                Case "SINM"
                    oReturn.sLyrics = fKanaHan2Zen(dLyrics(sKey))
                Case "KAS"
                    oReturn.sBody = fKanaHan2Zen(dLyrics(sKey))
                Case "SKNM"
                    oReturn.sMusic = fKanaHan2Zen(dLyrics(sKey))

            End Select
        Next

        Return oReturn
    End Function

    ''' <summary>
    ''' Returns the input untouched unless the Like pattern finds a half-width katakana character.
    ''' Otherwise it gathers consecutive half-width characters and widens each run with StrConv,
    ''' copying every other character as is.
    ''' </summary>
    Private Function fKanaHan2Zen(ByVal myString As String) As String

        Dim tString As String
        Dim s As String
        Dim sHalfKana As String
        Dim i As Integer

        tString = ""
        sHalfKana = ""
        If myString Like "*[｡-ﾟ]*" = True Then
            For i = 0 To myString.Length - 1
                s = myString(i)
                Dim j As Integer = Asc(s)
                ' Asc returns the code-page value, so this 161–223 range matches half-width
                ' katakana only when the system code page is Shift-JIS.
                If 161 <= j AndAlso j <= 223 Then
                    sHalfKana &= s
                Else
                    If sHalfKana.Length > 0 Then
                        tString &= StrConv(sHalfKana, VbStrConv.Wide, 0)
                        sHalfKana = ""
                    End If
                    tString &= s
                End If
            Next
            ' Flushes a run that reaches the end of the string, which the loop alone would drop.
            If sHalfKana.Length > 0 Then
                tString &= StrConv(sHalfKana, VbStrConv.Wide, 0)
            End If
        Else
            Return myString
        End If
        Return tString
    End Function

End Class
