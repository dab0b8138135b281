' Reads the playlist of a running Winamp, found by its main window class, and returns its entries
' as numbered info objects keyed from 1. Counts, positions and play state come back directly from
' SendMessage with message 1024 and an IPC code in lParam. File names and titles come back as
' addresses inside Winamp's own process, so GetPlaylistFile opens that process for reading and
' copies the text out with ReadProcessMemory. Every public method looks the window up afresh and
' does nothing, or returns False or an empty result, when none is found. Each kept entry goes
' through GetInfo5.
Imports System.IO
Imports System.Text
Public Class GetWinampList
    ''' <summary>
    ''' Access right passed to OpenProcess; it permits reading the target process's memory.
    ''' </summary>
    Private Const PROCESS_VM_READ As Long = &H10L
    Private Const IPC_GETPLAYLISTFILE As Integer = 211
    Private Const IPC_GETPLAYLISTTITLE As Integer = 212
    Private Const IPC_GETLISTLENGTH As Integer = 124
    Private Const IPC_ISPLAYING As Integer = 104
    Private Const IPC_GETLISTPOS As Integer = 125
    Private Const WM_COMMAND As Integer = &H111

    ''' <summary>
    ''' Returns the handle of the first top-level window with class "Winamp v1.x" and any title, or
    ''' zero when none exists.
    ''' </summary>
    Private Function FindWinamp() As IntPtr
        Dim pClassName As String = "Winamp v1.x"
        Dim pWindowName As String = Nothing
        FindWinamp = FindWindow(pClassName, pWindowName)
    End Function

    Public Function IsWinamp() As Boolean
        IsWinamp = CBool(CInt(FindWinamp()) <> 0)
    End Function

    Public Sub StopPlaying()
        Dim Wwin As IntPtr = FindWinamp()
        If Not IsNullPtr(Wwin) Then
            SendMessage(Wwin, WM_COMMAND, 40047, 0)
        End If
    End Sub

    Public Function IsPlaying() As Boolean
        Dim Wwin As IntPtr = FindWinamp()
        If Not IsNullPtr(Wwin) Then
            ' Any positive reply counts as playing; zero or a negative reply gives False.
            Dim iRet As Integer = SendMessage(Wwin, 1024, 0, IPC_ISPLAYING).ToInt32
            If iRet > 0 Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns at most one entry: the track at Winamp's current playlist position. Unlike
    ''' GetPlayListFiles, title and artist are split from Winamp's title whatever Opt.bNDCPLamp
    ''' says.
    ''' </summary>
    Public Function GetPlayingFile() As Dictionary(Of Integer, clsInfo)
        Dim dbRet As New Dictionary(Of Integer, clsInfo)
        Dim Wwin As IntPtr = FindWinamp()
        If IsNullPtr(Wwin) Then Return dbRet

        Dim MaxSong As Integer = SendMessage(Wwin, 1024, 0, IPC_GETLISTLENGTH).ToInt32
        If MaxSong > 0 Then
            Dim SongPos As Integer = SendMessage(Wwin, 1024, 0, IPC_GETLISTPOS).ToInt32
            Dim MFile As String
            Dim sTitle As String = ""
            MFile = GetPlaylistFile(SongPos, Wwin, sTitle)
            If MFile > "" Then
                dbRet.Add(dbRet.Count + 1, New clsInfo())
                dbRet(dbRet.Count).sFilePath = MFile
                DevideTitleArtist(sTitle, dbRet(dbRet.Count).sTitle, dbRet(dbRet.Count).sArtist)

                dbRet(dbRet.Count) = GetInfo5(dbRet(dbRet.Count))
            End If
        End If

        Return dbRet
    End Function

    Public Function GetPlayListFiles() As Dictionary(Of Integer, clsInfo)
        Dim dbRet As New Dictionary(Of Integer, clsInfo)
        Dim Wwin As IntPtr = FindWinamp()
        If IsNullPtr(Wwin) Then Return dbRet

        Dim MaxSong As Integer = SendMessage(Wwin, 1024, 0, IPC_GETLISTLENGTH).ToInt32
        If MaxSong > 0 Then
            Dim Mfile As String
            Dim sTitle As String
            ' Winamp positions are zero-based, so a list of 5 is read as 0 to 4, while result keys
            ' start at 1.
            For iIndex As Integer = 0 To MaxSong - 1
                sTitle = ""
                Mfile = GetPlaylistFile(iIndex, Wwin, sTitle)
                If Mfile > "" Then
                    ' An entry such as "D:\a.cue,3" is cut back to "D:\a.cue" before it is stored.
                    If Mfile.Contains(".cue,") Then
                        Mfile = Mfile.Substring(0, InStr(Mfile, ".cue,") - 1) & ".cue"
                    End If
                    dbRet.Add(dbRet.Count + 1, New clsInfo())
                    dbRet(dbRet.Count).sFilePath = Mfile
                    If Opt.bNDCPLamp Then
                        DevideTitleArtist(sTitle, dbRet(dbRet.Count).sTitle, dbRet(dbRet.Count).sArtist)
                    End If

                    dbRet(dbRet.Count) = GetInfo5(dbRet(dbRet.Count))
                End If
            Next
        End If

        Return dbRet
    End Function

    ''' <summary>
    ''' Fetches the path and the display title of one zero-based playlist position; the title comes
    ''' back through sTitle and stays empty if it cannot be read. Both use the same steps: ask
    ''' Winamp for an address, find its process id, open the process for reading and copy up to 1001
    ''' bytes. The bytes are decoded with the system default encoding and cut at the first NUL, and
    ''' the handle is closed after each read.
    ''' </summary>
    Public Function GetPlaylistFile(ByVal TrackNo As Integer, ByVal winampWindow As IntPtr, ByRef sTitle As String) As String
        Dim PlaylistFile As String = String.Empty
        sTitle = ""
        If Not IsNullPtr(winampWindow) Then
            Dim filenameAddress As IntPtr = SendMessage(winampWindow, 1024, TrackNo, IPC_GETPLAYLISTFILE)
            If Not IsNullPtr(filenameAddress) Then
                Dim winampProcess As IntPtr
                Dim winampProcessAddress As IntPtr = 0
                ' The second argument receives the id of the process that owns the window, which
                ' OpenProcess needs.
                GetWindowThreadProcessId(winampWindow, winampProcessAddress)
                If Not IsNullPtr(winampProcessAddress) Then
                    winampProcess = OpenProcess(PROCESS_VM_READ, False, winampProcessAddress)
                    If Not IsNullPtr(winampProcess) Then
                        Dim buffer(1000) As Byte
                        Dim bytesRead As Integer = 0
                        If ReadProcessMemory(winampProcess, filenameAddress, buffer, buffer.Length, bytesRead) Then
                            PlaylistFile = System.Text.Encoding.Default.GetString(buffer)
                            PlaylistFile = Left$(PlaylistFile, InStr(PlaylistFile, vbNullChar) - 1)
                        End If
                        CloseHandle(winampProcess)
                    End If
                End If
            End If

            filenameAddress = SendMessage(winampWindow, 1024, TrackNo, IPC_GETPLAYLISTTITLE)
            If Not IsNullPtr(filenameAddress) Then
                Dim winampProcess As IntPtr
                Dim winampProcessAddress As IntPtr = 0
                GetWindowThreadProcessId(winampWindow, winampProcessAddress)
                If Not IsNullPtr(winampProcessAddress) Then
                    winampProcess = OpenProcess(PROCESS_VM_READ, False, winampProcessAddress)
                    If Not IsNullPtr(winampProcess) Then
                        Dim buffer(1000) As Byte
                        Dim bytesRead As Integer = 0
                        If ReadProcessMemory(winampProcess, filenameAddress, buffer, buffer.Length, bytesRead) Then
                            sTitle = System.Text.Encoding.Default.GetString(buffer)
                            sTitle = Left$(sTitle, InStr(sTitle, vbNullChar) - 1)
                        End If
                        CloseHandle(winampProcess)
                    End If
                End If
            End If
        End If

        Return PlaylistFile
    End Function

    Private Function IsNullPtr(ptr As IntPtr) As Boolean
        Return ptr.Equals(IntPtr.Zero)
    End Function

    ''' <summary>
    ''' Splits a Winamp title at the first " - ": with Opt.bm3uArtistTitle set, "Foo - Bar" gives
    ''' artist Foo and title Bar, otherwise the reverse. Without " - " both outputs stay empty, and
    ''' the parts are not trimmed.
    ''' </summary>
    Private Sub DevideTitleArtist(sInput As String, ByRef sTitle As String, ByRef sArtist As String)
        sTitle = "" : sArtist = ""
        If InStr(sInput, " - ") > 0 Then
            Dim TArr() As String = Split(sInput, " - ", 2)
            If Opt.bm3uArtistTitle = True Then
                sArtist = TArr(0) : sTitle = TArr(1)
            Else
                sArtist = TArr(1) : sTitle = TArr(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same trailing "/nnn" removal as in GetPlayListFile: "D:\a.cue/007" becomes "D:\a.cue".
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
    ''' Strips that suffix and passes the entry to FormMain.GetInfoTotal only when the resulting
    ''' file exists; otherwise it returns with just the path changed.
    ''' </summary>
    Private Function GetInfo5(C As clsInfo) As clsInfo
        Dim sCue As String = ""

        C.sFilePath = RemoveCueTrack(C.sFilePath)
        If Not File.Exists(C.sFilePath) Then Return C

        FormMain.GetInfoTotal(C.sFilePath, C, False, True)
        Return C
    End Function
End Class
