' Mirrors a media player's playback state for the rest of the program by polling its
' remote-control window. A hidden form's 50 ms timer finds that window and queries play status,
' disc mode, duration and position with SendMessage. It then asks for track info, giving the
' form's handle so the reply comes back as WM_COPYDATA. WndProc unpacks that reply through
' GetDatas into path, title and artist. The read-only properties expose the last values stored,
' and SetmSec sends a seek command to the same window.
Imports System
Imports System.Windows.Forms
Imports System.Text
Imports System.Runtime.InteropServices

Public Class FormJetAudio
    Dim iTrack As Integer = 0
    Dim sFilePath As String = ""
    Dim sTitle As String = ""
    Dim sArtist As String = ""
    Dim iDuration As Integer = 0
    ''' <summary>
    ''' Set only by Timer1_Tick; a failed poll or a missing window clears bIsPlaying but keeps the
    ''' other values from the last good poll.
    ''' </summary>
    Dim iCurmSec As Integer = 0
    Dim bIsPlaying As Boolean = False
    Dim bDiscMode As Boolean = False

    Const WM_APP As Integer = &H8000

    Const WM_REMOCON_SENDCOMMAND As Integer = WM_APP + 741
    Const WM_REMOCON_GETSTATUS As Integer = WM_APP + 740
    Const JRC_ID_SEEK As Integer = 5192

    Const GET_STATUS_STATUS As Integer = 1
    Const GET_STATUS_TRACK_INFO As Integer = 5
    Const GET_STATUS_PLAY_MODE As Integer = &H80

    Const MCI_MODE_PAUSE As Integer = 529
    Const MCI_MODE_PLAY As Integer = 526
    Const MCI_MODE_STOP As Integer = 525

    Const GET_STATUS_CUR_TRACK As Integer = 8
    Const GET_STATUS_CUR_TIME As Integer = 9
    Const GET_STATUS_MAX_TIME As Integer = 10
    Const GET_STATUS_TRACK_FILENAME As Integer = 11
    Const GET_STATUS_TRACK_TITLE As Integer = 12
    Const GET_STATUS_TRACK_ARTIST As Integer = 13
    Const GET_STATUS_TRACK_LIST As Integer = 14
    Const GET_STATUS_ALBUMID As Integer = 15
    Const GET_STATUS_ALBUM_INFO As Integer = 19

    Const JRC_COPYDATA_ID_TRACK_FILENAME As Integer = &H3000
    Const JRC_COPYDATA_ID_TRACK_TITLE As Integer = &H3001
    Const JRC_COPYDATA_ID_TRACK_ARTIST As Integer = &H3002
    Const JRC_COPYDATA_ID_TRACK_LIST As Integer = &H3003
    Const JRC_COPYDATA_ID_ALBUMID As Integer = &H3004
    Const JRC_COPYDATA_ID_TRACK_INFO As Integer = &H3008
    Const JRC_COPYDATA_ID_ALBUM_INFO As Integer = &H3007

    ''' <summary>
    ''' Same field layout as the Win32 COPYDATASTRUCT, so Marshal.PtrToStructure can read it
    ''' straight from a WM_COPYDATA LParam.
    ''' </summary>
    Private Structure COPYDATASTRUCT
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure

    Const WM_COPYDATA = &H4A

    Public ReadOnly Property Title() As String
        Get
            Return sTitle
        End Get
    End Property

    Public ReadOnly Property Artist() As String
        Get
            Return sArtist
        End Get
    End Property

    Public ReadOnly Property FilePath() As String
        Get
            Return sFilePath
        End Get
    End Property

    Public ReadOnly Property CurmSec() As Integer
        Get
            Return iCurmSec
        End Get
    End Property

    Public ReadOnly Property Duration() As Integer
        Get
            Return iDuration
        End Get
    End Property

    Public ReadOnly Property DiscMode() As Boolean
        Get
            Return bDiscMode
        End Get
    End Property

    Public ReadOnly Property IsPlaying() As Boolean
        Get
            Return bIsPlaying
        End Get
    End Property

    Private Function IsNullPtr(ByVal ptr As IntPtr) As Boolean
        Return ptr.Equals(IntPtr.Zero)
    End Function

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Filled by GetDatas; the track-info reply must split into exactly three strings: file
        ' name, title and artist, in that order.
        Dim d As New Dictionary(Of Integer, String)

        If m.Msg = WM_COPYDATA Then
            Dim cds As COPYDATASTRUCT = Marshal.PtrToStructure( _
                m.LParam, _
                GetType(COPYDATASTRUCT))

            ' Only track-info payloads are used; other WM_COPYDATA messages are read and dropped,
            ' and none reach MyBase.WndProc.
            Select Case cds.dwData
                Case CType(JRC_COPYDATA_ID_TRACK_INFO, IntPtr)
                    GetDatas(cds, d)
                    If d.Count = 3 Then
                        If bDiscMode Then
                            sFilePath = "cdda://" & d.Item(1)
                        Else
                            sFilePath = d.Item(1)
                        End If
                        sTitle = d.Item(2)
                        sArtist = d.Item(3)
                    End If
            End Select
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    ''' <summary>
    ''' Splits the lpData buffer into NUL-terminated strings, decoded with sEnc and keyed 1, 2, 3 in
    ''' order. For the bytes a b NUL c with cbData 4, key 1 is "ab" and key 2 is "c", because
    ''' leftover bytes at the end count as a last string.
    ''' </summary>
    Private Sub GetDatas(ByRef cds As COPYDATASTRUCT, ByRef dDic As Dictionary(Of Integer, String), Optional ByVal sEnc As String = "shift_jis")
        dDic.Clear()
        Dim iSeek As Integer = -1
        Dim iDataSeek As Integer = -1
        Dim bInitial As Boolean = True
        Dim barr(0) As Byte

        Do
            ' A null pointer or the end of cbData stops the scan, so nothing is read past the
            ' buffer.
            If IsNullPtr(cds.lpData) OrElse iSeek + 1 >= cds.cbData Then
                If iDataSeek >= 0 Then
                    dDic.Add(dDic.Count + 1, Encoding.GetEncoding(sEnc).GetString(barr, 0, iDataSeek + 1))
                End If
                Exit Do
            End If
            iSeek = iSeek + 1 '取得位置を1つ進める
            iDataSeek = iDataSeek + 1 '要求データは1ステップごとになる
            If bInitial = False Then
                ' The first byte of each string goes into the existing one-slot array; each later
                ' byte grows the array by one.
                ReDim Preserve barr(iDataSeek)
            Else
                bInitial = False
            End If
            barr(iDataSeek) = Marshal.ReadByte(cds.lpData, iSeek) '1バイト取得
            If barr(iDataSeek) = &H0 Then 'NULならば
                ' A NUL at the start of a string, such as a double NUL, ends the whole parse, so
                ' later strings are ignored.
                If iDataSeek = 0 Then Exit Do
                ReDim Preserve barr(UBound(barr) - 1) 'NULを外す
                dDic.Add(dDic.Count + 1, Encoding.GetEncoding(sEnc).GetString(barr))
                ReDim barr(0)
                iDataSeek = -1
                bInitial = True
            End If
        Loop
    End Sub

    Private Sub FormJetAudio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form only needs a window handle for WM_COPYDATA replies, so it is moved off-screen
        ' and hidden.
        Me.Location = New Point(-1000, -1000)
        Me.Visible = False
        Timer1.Interval = 50
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Dim hWnd As IntPtr
            hWnd = FindWindow("COWON Jet-Audio Remocon Class", "Jet-Audio Remote Control")
            If Not IsNullPtr(hWnd) Then
                Dim iStatus As Integer = SendMessage(hWnd, WM_REMOCON_GETSTATUS, 0, GET_STATUS_STATUS)
                ' Any status code above MCI_MODE_STOP counts as playing, and the pause code (529)
                ' is also above it.
                If iStatus > MCI_MODE_STOP Then
                    bIsPlaying = True
                    bDiscMode = SendMessage(hWnd, WM_REMOCON_GETSTATUS, 0, GET_STATUS_PLAY_MODE) = 1
                    iDuration = SendMessage(hWnd, WM_REMOCON_GETSTATUS, 0, GET_STATUS_MAX_TIME)
                    iCurmSec = SendMessage(hWnd, WM_REMOCON_GETSTATUS, 0, GET_STATUS_CUR_TIME)
                    ' The result is not used; this call only gives Me.Handle so the player can
                    ' post the track strings back to WndProc.
                    iStatus = SendMessage(hWnd, WM_REMOCON_GETSTATUS, Me.Handle, GET_STATUS_TRACK_INFO)
                Else
                    bIsPlaying = False
                End If
            Else
                bIsPlaying = False
            End If
        Catch ex As Exception
            bIsPlaying = False
        End Try


    End Sub

    Public Sub SetmSec(ByVal imSec As Integer)
        If imSec < 0 Then
            imSec = 0
        End If
        ' Integer division drops the milliseconds, so 61500 becomes 61 seconds.
        Dim iSec As Integer = CInt(imSec \ 1000)
        Try
            Dim hWnd As IntPtr
            hWnd = FindWindow("COWON Jet-Audio Remocon Class", "Jet-Audio Remote Control")
            If Not IsNullPtr(hWnd) Then
                Dim result As IntPtr
                result = SendMessage(hWnd, WM_REMOCON_SENDCOMMAND, 0, _
                MakeLParam(JRC_ID_SEEK, iSec))
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Packs two 16-bit values into an LParam, high word first. MakeLParam(5192, 61) gives 61 *
    ''' 65536 + 5192 = 4002888.
    ''' </summary>
    Public Shared Function MakeLParam(ByVal LoWord As Integer, ByVal HiWord As Integer) As IntPtr
        Return (HiWord << 16) Or (LoWord And &HFFFF)
    End Function

End Class
