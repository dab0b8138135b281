''' <summary>
''' Asks a separate player window, found by its window class "PlayerCanvas", for the current track's
''' title, artist, album, album artist and track number, and keeps the answers in fields behind
''' read-only properties. GetInformations clears the fields and sends one request per item. The
''' values come back as WM_COPYDATA messages, which WndProc sorts by the request code in dwData. The
''' form stays hidden off-screen and acts as the reply target. Call GetInformations before reading
''' the properties; any item that gets no reply stays an empty string.
''' </summary>
Public Class FormQCD

    Private Const WM_USER As Integer = &H400
    ''' <summary>
    ''' Each request code is added to WM_USER to form the message sent to the player, and the same
    ''' code is expected back in dwData to identify the reply; the track title, for example, is
    ''' requested as &amp;H400 + &amp;H403 = &amp;H803.
    ''' </summary>
    Private Const WM_QCD_GET_ARTISTALBUM As Integer = &H400
    Private Const WM_QCD_GET_ARTISTTRACK As Integer = &H401
    Private Const WM_QCD_GET_TITLEALBUM As Integer = &H402
    Private Const WM_QCD_GET_TITLETRACK As Integer = &H403
    Private Const WM_QCD_GET_TRACKNUMBER As Integer = &H404
    Private Const WM_QCD_GET_DISCNUMBER As Integer = &H405
    Private Const WM_QCD_GET_GENREALBUM As Integer = &H406
    Private Const WM_QCD_GET_GENREALBUM2 As Integer = &H407
    Private Const WM_QCD_GET_GENRETRACK As Integer = &H408
    Private Const WM_QCD_GET_GENRETRACK2 As Integer = &H409
    Private Const WM_QCD_GET_YEARALBUM As Integer = &H40A
    Private Const WM_QCD_GET_YEARTRACK As Integer = &H40B
    Private Const WM_QCD_GET_PLAYLISTTEXT As Integer = &H410
    Private Const WM_COPYDATA As Integer = &H4A


    ''' <summary>
    ''' Starting as empty strings means the properties never return Nothing.
    ''' </summary>
    Private sAlbumArtist As String = ""
    Private sArtist As String = ""
    Private sAlbum As String = ""
    Private sTitle As String = ""
    Private sTrackNumber As String = ""

    ''' <summary>
    ''' Matches the Win32 COPYDATASTRUCT that lParam points to: dwData tags the payload, cbData is
    ''' its byte length and lpData points to the data, which is read here as a UTF-16 string.
    ''' </summary>
    Private Structure COPYDATASTRUCT
        Public dwData As System.IntPtr
        Public cbData As Integer
        Public lpData As System.IntPtr

    End Structure


    Public ReadOnly Property Artist() As String
        Get
            Return sArtist
        End Get
    End Property
    Public ReadOnly Property Title() As String
        Get
            Return sTitle
        End Get
    End Property

    Public ReadOnly Property Album() As String
        Get
            Return sAlbum
        End Get
    End Property

    Public ReadOnly Property TrackNumber() As String
        Get
            Return sTrackNumber
        End Get
    End Property
    Public ReadOnly Property AlbumArtist() As String
        Get
            Return sAlbumArtist

        End Get
    End Property

    Public Sub GetInformations()

        ' Clearing first stops a value from an earlier track surviving when the player does not
        ' answer for that item.
        sTitle = "" : sArtist = "" : sAlbum = "" : sAlbumArtist = "" : sTrackNumber = ""
        Dim ret As Integer
        Dim hQCD As IntPtr = GetQCDHwnd()
        ' With no player window, nothing is sent and every property stays empty.
        If IsNullPtr(hQCD) = False Then
            ret = 0
            ' wParam carries this form's handle so the player knows where to send its WM_COPYDATA
            ' reply, and lParam repeats the request code; return values are ignored.
            ret = SendMessage(hQCD, WM_USER + WM_QCD_GET_TITLETRACK, CInt(Me.Handle), New IntPtr(WM_QCD_GET_TITLETRACK))
            ret = SendMessage(hQCD, WM_USER + WM_QCD_GET_ARTISTTRACK, CInt(Me.Handle), New IntPtr(WM_QCD_GET_ARTISTTRACK))
            ret = SendMessage(hQCD, WM_USER + WM_QCD_GET_TITLEALBUM, CInt(Me.Handle), New IntPtr(WM_QCD_GET_TITLEALBUM))
            ret = SendMessage(hQCD, WM_USER + WM_QCD_GET_ARTISTALBUM, CInt(Me.Handle), New IntPtr(WM_QCD_GET_ARTISTALBUM))
            ret = SendMessage(hQCD, WM_USER + WM_QCD_GET_TRACKNUMBER, CInt(Me.Handle), New IntPtr(WM_QCD_GET_TRACKNUMBER))
        End If
    End Sub

    Private Function GetQCDHwnd() As IntPtr
        ' A Nothing window name matches any title, so this returns the first window of that class,
        ' or IntPtr.Zero.
        Dim hQCD As IntPtr = FindWindow("PlayerCanvas", Nothing)
        Return hQCD
    End Function
    Public Function IsQCD() As Boolean
        Return IsNullPtr(GetQCDHwnd()) = False
    End Function

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Dim dicSend As New Dictionary(Of Integer, String)
        ' WM_COPYDATA is handled here and not passed to the base class.
        If m.Msg = WM_COPYDATA Then
            Dim rs As New COPYDATASTRUCT
            rs = Runtime.InteropServices.Marshal.PtrToStructure(m.LParam, GetType(COPYDATASTRUCT))
            If rs.lpData <> System.IntPtr.Zero Then
                ' Replies with any other dwData are ignored.
                Select Case rs.dwData
                    Case WM_QCD_GET_TITLETRACK
                        sTitle = Runtime.InteropServices.Marshal.PtrToStringUni(rs.lpData).Trim
                    Case WM_QCD_GET_ARTISTTRACK
                        sArtist = Runtime.InteropServices.Marshal.PtrToStringUni(rs.lpData).Trim
                    Case WM_QCD_GET_ARTISTALBUM
                        sAlbumArtist = Runtime.InteropServices.Marshal.PtrToStringUni(rs.lpData).Trim
                    Case WM_QCD_GET_TITLEALBUM
                        sAlbum = Runtime.InteropServices.Marshal.PtrToStringUni(rs.lpData).Trim
                    Case WM_QCD_GET_TRACKNUMBER
                        sTrackNumber = Runtime.InteropServices.Marshal.PtrToStringUni(rs.lpData).Trim
                        ' Keeps the text before the first slash: for "5/12", InStr gives 2
                        ' (1-based), so Substring(0, 1) gives "5"; "/12" becomes "".
                        If sTrackNumber.Contains("/") Then
                            sTrackNumber = sTrackNumber.Substring(0, InStr(sTrackNumber, "/") - 1).Trim
                        End If
                End Select
            End If
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub FormQCD_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Off-screen and hidden so the form can receive messages without being seen.
        Me.Location = New Point(-1000, -1000)
        Me.Visible = False
    End Sub

    Private Function IsNullPtr(ByVal ptr As IntPtr) As Boolean
        Return ptr.Equals(System.IntPtr.Zero)

    End Function
End Class
