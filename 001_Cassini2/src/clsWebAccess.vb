' Sends HTTP GET, POST and download requests with a per-instance set of headers. Timeout, user
' agent and proxy fall back to the global Opt values whenever the instance value is empty or zero.
' The properties set those instance defaults, and each request method applies a header only when
' its value is non-empty. GetHTML, GetHTML2Enc and PostHTML signal failure by returning the text
' "タイムアウト". DownloadData returns a one-byte array instead, and PostHTML2 lets exceptions reach its
' caller. GetHTML2Enc can also decode one response with two encodings and keep whichever contains
' a keyword.
Imports System
Imports System.IO
Imports System.Net
Imports System.Net.HttpWebRequest
Imports System.Net.ServicePointManager
Imports System.Collections.Specialized
Imports System.Text

Public Class clsWebAccess

    'アクセスサーバ別タイムアウト設定
    Private iTimeOut As Integer = 0
    Private sReferer As String = ""
    Private sAcceptLanguage As String = "ja"
    ''' <summary>
    ''' While empty, no Accept-Encoding header is sent by any method that reads it.
    ''' </summary>
    Private sAcceptEncoding As String = ""
    Private sAccept As String = "image/gif, image/x-xbitmap, image/jpeg, image/pjpeg, application/x-shockwave-flash, */*"
    ''' <summary>
    ''' A code-page name passed to Encoding.GetEncoding whenever a caller gives no encoding, so it
    ''' must be a name that method accepts.
    ''' </summary>
    Private sEncoding As String = "shift-jis"
    Private sUserAgent As String = ""

    ''' <summary>
    ''' A value above 0 overrides Opt.lTimeOut for this instance; 0 or a negative value keeps the
    ''' global one. HttpWebRequest reads it as milliseconds.
    ''' </summary>
    Friend Property TimeOut() As Integer
        Get
            Return iTimeOut
        End Get
        Set(ByVal iVal As Integer)
            iTimeOut = iVal
        End Set
    End Property

    Friend Property Referer() As String
        Get
            Return sReferer
        End Get
        Set(ByVal sVal As String)
            sReferer = sVal
        End Set
    End Property

    Friend Property AcceptLanguage() As String
        Get
            Return sAcceptLanguage
        End Get
        Set(ByVal sVal As String)
            sAcceptLanguage = sVal
        End Set
    End Property

    Friend Property AcceptEncoding() As String
        Get
            Return sAcceptEncoding
        End Get
        Set(ByVal sVal As String)
            sAcceptEncoding = sVal
        End Set
    End Property

    Friend Property Accept() As String
        Get
            Return sAccept
        End Get
        Set(ByVal sVal As String)
            sAccept = sVal
        End Set
    End Property

    Friend Property Encoding() As String
        Get
            Return sEncoding
        End Get
        Set(ByVal sVal As String)
            sEncoding = sVal
        End Set
    End Property

    Friend Property UserAgent() As String
        Get
            Return sUserAgent
        End Get
        Set(ByVal sVal As String)
            sUserAgent = sVal
        End Set
    End Property

    ''' <summary>
    ''' Reads the body once as bytes and decodes it with sEnc1 (or the default). If sKeyword is
    ''' absent, it decodes with sEnc2, returning that text only if it contains the keyword and
    ''' "タイムアウト" otherwise. An empty keyword always matches, so the sEnc1 text is returned. Unlike
    ''' GetHTML, no Referer is sent.
    ''' </summary>
    Friend Function GetHTML2Enc(ByVal sURL As String, ByVal sEnc1 As String, ByVal sEnc2 As String, ByVal sKeyword As String) As String

        '文字コードが両方指定されていて片方にsKeyWordが含まれない場合、もう一方を返す
        If sEnc1 = "" Then sEnc1 = sEncoding

        Dim request As HttpWebRequest = CType(WebRequest.Create(sURL), HttpWebRequest)
        Dim sHTML As String
        Dim lTimeOut As Integer = Opt.lTimeOut
        Dim sUA As String = Opt.sUA

        'タイムアウト設定
        If iTimeOut > 0 Then lTimeOut = iTimeOut
        request.Timeout = lTimeOut

        'UserAgent
        If sUserAgent > "" Then sUA = sUserAgent
        request.UserAgent = sUA

        'Accept-Language
        If sAcceptLanguage > "" Then request.Headers.Add("Accept-Language", sAcceptLanguage)

        'Accept-Encoding
        If sAcceptEncoding > "" Then request.Headers.Add("Accept-Encoding", sAcceptEncoding)

        'Accept
        If sAccept > "" Then request.Accept = sAccept

        sHTML = ""
        Try
            Dim oProxy As WebProxy
            Dim bReturn As Byte()
            Dim retHTML As String
            Dim st As Stream
            Dim response As HttpWebResponse
            If Opt.bUseProxy = True Then
                Dim sProxy As String = Opt.sProxyAddress & ":" & Opt.sProxyPort
                If sProxy.StartsWith("http://", StringComparison.Ordinal) = False Then
                    sProxy = "http://" & sProxy
                End If
                oProxy = New WebProxy(sProxy)
                request.Proxy = oProxy
            End If

            response = CType(request.GetResponse, HttpWebResponse)
            Try
            st = response.GetResponseStream
            ' Keeping the raw bytes lets the body be decoded a second time without another
            ' request.
            bReturn = ReadBinaryData(st)
            retHTML = System.Text.Encoding.GetEncoding(sEnc1).GetString(bReturn)
            If retHTML.Contains(sKeyword) = False Then
                retHTML = System.Text.Encoding.GetEncoding(sEnc2).GetString(bReturn)
                If retHTML.Contains(sKeyword) Then
                    sHTML = retHTML
                Else
                    sHTML = "タイムアウト"
                End If
            Else
                sHTML = retHTML
            End If
            st.Close()
            Finally
                response.Close()
            End Try
        Catch ex As Exception
            sHTML = "タイムアウト"
        End Try

        Return sHTML

    End Function

    ''' <summary>
    ''' Per-call sEnc and sRef override the instance defaults only when non-empty. An unknown
    ''' encoding name, a timeout or an HTTP error status all return "タイムアウト".
    ''' </summary>
    Friend Function GetHTML(ByVal sURL As String, _
       Optional ByVal sEnc As String = "", _
       Optional ByVal sRef As String = "") As String
        'Null入力時は標準値を使用
        If sEnc = "" Then sEnc = sEncoding

        Dim request As HttpWebRequest = CType(WebRequest.Create(sURL), HttpWebRequest)
        Dim lTimeOut As Integer = Opt.lTimeOut
        Dim sUA As String = Opt.sUA

        'タイムアウト設定
        If iTimeOut > 0 Then lTimeOut = iTimeOut
        request.Timeout = lTimeOut

        'UserAgent
        If sUserAgent > "" Then sUA = sUserAgent
        request.UserAgent = sUA

        'Referer
        If sRef = "" Then sRef = sReferer
        request.Referer = sRef

        'Accept-Language
        If sAcceptLanguage > "" Then request.Headers.Add("Accept-Language", sAcceptLanguage)

        'Accept-Encoding
        If sAcceptEncoding > "" Then request.Headers.Add("Accept-Encoding", sAcceptEncoding)

        'Accept
        If sAccept > "" Then request.Accept = sAccept

        Try
            Dim oProxy As WebProxy
            If Opt.bUseProxy = True Then
                Dim sProxy As String = Opt.sProxyAddress & ":" & Opt.sProxyPort
                If sProxy.StartsWith("http://", StringComparison.Ordinal) = False Then
                    sProxy = "http://" & sProxy
                End If
                oProxy = New WebProxy(sProxy)
                request.Proxy = oProxy
            End If

            Dim response As HttpWebResponse = CType(request.GetResponse, HttpWebResponse)
            Try
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(sEnc)
            Dim st As Stream = response.GetResponseStream
            Dim r As New StreamReader(st, enc)
            Dim retHTML As String = r.ReadToEnd
            r.Close()
            Return retHTML
            Finally
                response.Close()
            End Try

        Catch ex As Exception
            Return "タイムアウト"

        End Try
    End Function

    ''' <summary>
    ''' The same encoding turns sPostData into bytes and decodes the reply. Referer is always added,
    ''' even when empty, while Content-Type is added only when given. Encoding.GetEncoding runs
    ''' before the Try, so an unknown encoding name throws to the caller.
    ''' </summary>
    Friend Function PostHTML(ByVal sURL As String, ByVal sPostData As String, _
         Optional ByVal sEnc As String = "", _
         Optional ByVal sRef As String = "", Optional ByVal sContenttype As String = "") As String
        'Null入力時は標準値を使用
        If sEnc = "" Then sEnc = sEncoding
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(sEnc)
        Dim request As WebClient = New WebClient()
        Dim myPostData() As Byte = enc.GetBytes(sPostData)
        Dim sUA As String

        'Null入力時は標準値を使用
        System.Net.ServicePointManager.Expect100Continue = False
        If sEnc = "" Then sEnc = sEncoding

        'User-Agent
        sUA = Opt.sUA
        If sUserAgent > "" Then sUA = sUserAgent
        request.Headers.Add("User-Agent", sUA)

        'リファラー
        If sRef = "" Then sRef = sReferer
        request.Headers.Add("Referer", sRef)

        'Content-Type
        If sContenttype > "" Then request.Headers.Add("Content-Type", sContenttype)

        'Accept-Language
        If sAcceptLanguage > "" Then request.Headers.Add("Accept-Language", sAcceptLanguage)

        'Accept-Encoding
        If sAcceptEncoding > "" Then request.Headers.Add("Accept-Encoding", sAcceptEncoding)

        'Accept
        If sAccept > "" Then request.Headers.Add("Accept", sAccept)

        Try
            Dim oProxy As WebProxy
            If Opt.bUseProxy = True Then
                Dim sProxy As String = Opt.sProxyAddress & ":" & Opt.sProxyPort
                If sProxy.StartsWith("http://", StringComparison.Ordinal) = False Then
                    sProxy = "http://" & sProxy
                End If
                oProxy = New WebProxy(sProxy)
                request.Proxy = oProxy
            End If

            Dim response As Byte() = request.UploadData(sURL, myPostData)
            request.Dispose()
            Dim retHTML As String = enc.GetString(response)
            Return retHTML

        Catch ex As Exception
            Return "タイムアウト"

        End Try

    End Function
    ''' <summary>
    ''' Sends the dictionary as form fields and decodes the reply as UTF-8. It applies none of the
    ''' instance headers, timeout or proxy, and it catches no exceptions.
    ''' </summary>
    Friend Function PostHTML2(ByVal sURL As String, ByVal dPosts As Dictionary(Of String, String))

        Dim request As WebClient = New WebClient()
        Dim nvc As New NameValueCollection()
        Dim sKey As String

        For Each sKey In dPosts.Keys
            nvc.Add(sKey, dPosts(sKey))

        Next

        Dim response As Byte() = request.UploadValues(sURL, nvc)
        request.Dispose()
        Dim retHTML As String = System.Text.Encoding.UTF8.GetString(response)
        Return retHTML


    End Function

    ''' <summary>
    ''' Content-Type, Accept-Language and Accept are fixed here, not taken from the instance. On any
    ''' failure the initial one-element array holding 0 is returned, so callers can tell failure by
    ''' a length of 1.
    ''' </summary>
    Friend Function DownloadData(ByVal sURL As String, Optional ByVal sRef As String = "") As Byte()
        Dim sUA As String
        Dim myData(0) As Byte
        Dim request As WebClient = New WebClient()

        'User-Agent
        sUA = Opt.sUA
        If sUserAgent > "" Then sUA = sUserAgent
        request.Headers.Add("User-Agent", sUA)

        'リファラー
        If sRef = "" Then sRef = sReferer
        request.Headers.Add("Referer", sRef)

        'Content-Type, Accept-Language, Accept-Encoding, Accept, X_FLASH_VERSION, verify-v1
        request.Headers.Add("Content-Type", "application/x-shockwave-flash")
        request.Headers.Add("Accept-Language", "ja-JP")
        If sAcceptEncoding > "" Then request.Headers.Add("Accept-Encoding", sAcceptEncoding)
        request.Headers.Add("Accept", "*/*")
        request.Headers.Add("X_FLASH_VERSION", "9,0,115,0")
        request.Headers.Add("verify-v1", "YOUR_VERIFY_V1_TOKEN")

        Try
            Dim oProxy As WebProxy
            If Opt.bUseProxy = True Then
                Dim sProxy As String = Opt.sProxyAddress & ":" & Opt.sProxyPort
                If sProxy.StartsWith("http://", StringComparison.Ordinal) = False Then
                    sProxy = "http://" & sProxy
                End If
                oProxy = New WebProxy(sProxy)
                request.Proxy = oProxy
            End If

            myData = request.DownloadData(sURL)
            request.Dispose()
            Return myData
        Catch ex As Exception
        End Try

        Return myData
    End Function

    Public Shared Function ReadBinaryData(ByVal st As Stream) As Byte()
        ' Dim bBuffer(32768) creates 32769 elements, so each Read pulls at most 32769 bytes, and
        ' the loop ends when Read returns 0.
        Dim bBuffer(32768) As Byte
        Using mStream As New MemoryStream

            While 1 = 1
                Dim iBytesRead As Integer = st.Read(bBuffer, 0, bBuffer.Length)
                If iBytesRead > 0 Then
                    mStream.Write(bBuffer, 0, iBytesRead)
                Else
                    Exit While
                End If

            End While

            ' Assigning to the function name sets the return value; ToArray copies the bytes
            ' before the MemoryStream is disposed.
            ReadBinaryData = mStream.ToArray
        End Using
    End Function 'ReadBinaryData

End Class
