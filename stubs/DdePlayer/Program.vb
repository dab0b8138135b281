' Stand-in player program: stands in for the players Cassini2 follows as running programs,
' KbMedia Player, Lilith, uLilith (over DDE), iTunes and MediaMonkey (reached by the stand-ins
' stubs/iTunesLib and stubs/SongsDB). It plays no sound: it holds a song list, a play state and a
' position that advances with the clock, serves them through the NDde stand-in, and takes the seek.
'   DdePlayer.exe kbm|lilith|ulilith|itunes|mediamonkey [song files or .m3u/.m3u8 ...]
'   DdePlayer.exe /seek:<n>ms     (KbMedia Player's own command line: seeks the running one)
' Typed commands while it runs: play, pause, stop, next, seek <seconds>, quit.
' Its window (what FindWindow finds) is a file <TEMP>/stub-windows/<window class> holding the
' process id and the window title, there while it runs: TFrmMIDI (KbMedia Player), Lilith,
' uLilith, iTunes. As KbMedia Player it writes its path where the player's setup does
' (HKCU\Software\Kobarin's Soft\KbMedia Player\Path, Kbmplay), which clsGetKBM starts to seek;
' as iTunes it writes the key iTunes' setup leaves (HKLM\SOFTWARE\Apple Computer, Inc.\iTunes).
' As MediaMonkey it runs itself again through a copy of the Mono runtime named MediaMonkey
' (<TEMP>/stub-players/MediaMonkey), so that a process of that name is there as with the real one;
' the copy ends when the first process ends.
Imports NDde.Client

Module Program

    Private sWindowFile As String = ""
    Private server As PlayerServer

    Function Main(ByVal args() As String) As Integer
        If args.Length > 0 AndAlso args(0).StartsWith("/seek:") Then
            Dim c As New DdeClient("KbMedia Player", "KbMedia Player")
            If c.TryConnect() <> 0 Then Return 1
            Dim r As Integer = c.TryExecute(args(0), 1000)
            c.Disconnect()
            Return If(r = 0, 0, 1)
        End If

        Dim sKind As String = If(args.Length > 0, args(0).ToLower, "")
        Dim sService As String = ""
        Dim sClass As String = ""
        Dim sTitle As String = ""
        Select Case sKind
            Case "kbm" : sService = "KbMedia Player" : sClass = "TFrmMIDI" : sTitle = "KbMedia Player"
            Case "lilith" : sService = "LILITH_EXT_CONTROL" : sClass = "Lilith" : sTitle = "Lilith"
            Case "ulilith" : sService = "uLilithDdeControl" : sClass = "uLilith" : sTitle = "uLilith"
            Case "itunes" : sService = "iTunes" : sClass = "iTunes" : sTitle = "iTunes"
            Case "mediamonkey" : sService = "MediaMonkey"
            Case Else
                Console.Error.WriteLine("usage: DdePlayer.exe kbm|lilith|ulilith|itunes|mediamonkey [songs or .m3u ...]")
                Console.Error.WriteLine("       DdePlayer.exe /seek:<n>ms")
                Return 2
        End Select

        Dim sExe As String = Reflection.Assembly.GetExecutingAssembly.Location
        Dim sParent As String = Environment.GetEnvironmentVariable("STUB_PLAYER_PARENT")
        If sKind = "mediamonkey" AndAlso sParent Is Nothing Then Return RunAsMediaMonkey(sExe, args)
        If sParent IsNot Nothing Then
            Dim t As New Thread(AddressOf WatchParent)
            t.IsBackground = True
            t.Start(CInt(sParent))
        End If

        Dim st As New PlayerState(args.Skip(1))
        AddHandler st.SongChanged, Sub(f) Say("playing " & f)
        st.Start()

        server = New PlayerServer(sService, sKind, st)
        server.Register()
        If sClass > "" Then
            sWindowFile = Path.Combine(Path.GetTempPath(), "stub-windows", sClass)
            Directory.CreateDirectory(Path.GetDirectoryName(sWindowFile))
            File.WriteAllText(sWindowFile, Process.GetCurrentProcess.Id.ToString & vbLf & sTitle & vbLf)
        End If
        If sKind = "kbm" Then
            Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Kobarin's Soft\KbMedia Player\Path")
                k.SetValue("Kbmplay", sExe)
            End Using
        End If
        ' As iTunes it leaves the key its setup writes, by which Cassini2 sees iTunes installed.
        If sKind = "itunes" Then Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\Apple Computer, Inc.\iTunes").Close()
        AddHandler Console.CancelKeyPress, Sub(o, e) Quit()
        Say(sService & " stand-in running, process " & Process.GetCurrentProcess.Id.ToString)

        Do
            Dim sLine As String = Console.ReadLine()
            If sLine Is Nothing Then
                ' no more typed input: keep playing until ended
                Thread.Sleep(Timeout.Infinite)
            End If
            Dim a() As String = sLine.Trim.Split(New Char() {" "c}, 2)
            Select Case a(0).ToLower
                Case "play" : st.Play()
                Case "pause" : st.Pause()
                Case "stop" : st.StopPlay()
                Case "next" : st.NextSong()
                Case "seek"
                    Dim d As Double
                    If a.Length > 1 AndAlso Double.TryParse(a(1), d) Then st.Seek(CLng(d * 1000))
                Case "quit", "exit" : Quit()
                Case "" : Continue Do
            End Select
            Say(st.Status & " " & st.FileName & " " & (st.Position / 1000).ToString("0.0") & "s")
        Loop
    End Function

    Private Sub Say(ByVal s As String)
        Try
            Console.WriteLine(s)
        Catch ex As IOException
        End Try
    End Sub

    Private Sub Quit()
        If sWindowFile > "" Then File.Delete(sWindowFile)
        server.Unregister()
        Environment.Exit(0)
    End Sub

    ' The copy of the runtime ends with the process that started it.
    Private Sub WatchParent(ByVal o As Object)
        Do
            Thread.Sleep(500)
            Try
                If Process.GetProcessById(CInt(o)).HasExited Then Quit()
            Catch ex As ArgumentException
                Quit()
            End Try
        Loop
    End Sub

    Private Function RunAsMediaMonkey(ByVal sExe As String, ByVal args() As String) As Integer
        Dim sRuntime As String = Path.Combine(Path.GetTempPath(), "stub-players", "MediaMonkey")
        If Not File.Exists(sRuntime) Then
            Directory.CreateDirectory(Path.GetDirectoryName(sRuntime))
            File.Copy("/proc/self/exe", sRuntime)
            Process.Start("chmod", "+x """ & sRuntime & """").WaitForExit()
        End If
        Dim psi As New ProcessStartInfo(sRuntime, """" & sExe & """ " & String.Join(" ", args.Select(Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.EnvironmentVariables("STUB_PLAYER_PARENT") = Process.GetCurrentProcess.Id.ToString
        Dim p As Process = Process.Start(psi)
        p.WaitForExit()
        Return p.ExitCode
    End Function

End Module
