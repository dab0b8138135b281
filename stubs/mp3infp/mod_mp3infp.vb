' Stand-in for the mp3infp tag library (mp3infp.dll, Windows only) as Cassini2 calls it through
' its module mod_mp3infp: load a song file, tell its kind and its tags, and answer values by
' mp3infp's keys. Here the file is read with TagLibSharp.
'   mp3p_GetType: 0 unknown, 1 MP3, 2 WAV, 3 AVI, 4 VQF, 5 WMA, 7 OGG, 8 APE, 9 MP4
'   mp3p_GetTagType (MP3): bits 1 ID3v1 (read in Shift-JIS), 2 ID3v2, 512 APE (4, RIFF-MP3,
'   TagLib does not read)
'   keys: INAM/IART/IPRD/TRACK with _v1, _v2, _APE for MP3; INAM, IART, IPRD, TRACK, ISBJ for
'   the others (ISBJ from a RIFF INFO chunk only); AFMT "<rate>Hz <kbps>kbps <channels>ch".
Public Module mod_mp3infp

    Private fLoaded As TagLib.File

    ' The version in mp3infp's form (&H254 for 2.54): here TagLibSharp's own version.
    Public Function mp3p_GetVer() As Integer
        Dim v As Version = GetType(TagLib.File).Assembly.GetName().Version
        Return v.Major * &H100 + v.Minor * &H10 + v.Build
    End Function

    ' -1 when the file is missing or not one TagLib reads.
    Public Function mp3p_Load(ByVal hWnd As IntPtr, ByVal szFileName As String) As Integer
        fLoaded = Nothing
        Try
            fLoaded = TagLib.File.Create(szFileName)
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

    Public Function mp3p_GetType() As Integer
        If fLoaded Is Nothing Then Return 0
        If TypeOf fLoaded Is TagLib.Mpeg.AudioFile Then Return 1
        If TypeOf fLoaded Is TagLib.Riff.File Then
            If fLoaded.MimeType.EndsWith("avi") Then Return 3
            Return 2
        End If
        If TypeOf fLoaded Is TagLib.Asf.File Then Return 5
        If TypeOf fLoaded Is TagLib.Ogg.File Then Return 7
        If TypeOf fLoaded Is TagLib.Ape.File Then Return 8
        If TypeOf fLoaded Is TagLib.Mpeg4.File Then Return 9
        Return 0
    End Function

    ' -1 when the loaded file is not an MP3.
    Public Function mp3p_GetTagType() As Integer
        If mp3p_GetType() <> 1 Then Return -1
        Dim iRet As Integer = 0
        If (fLoaded.TagTypesOnDisk And TagLib.TagTypes.Id3v1) <> 0 Then iRet = iRet Or 1
        If (fLoaded.TagTypesOnDisk And TagLib.TagTypes.Id3v2) <> 0 Then iRet = iRet Or 2
        If (fLoaded.TagTypesOnDisk And TagLib.TagTypes.Ape) <> 0 Then iRet = iRet Or 512
        Return iRet
    End Function

    ' False for a key this file has no tag or value place for.
    Public Function mp3p_GetValue(ByVal szValueName As String, ByRef buf As String) As Boolean
        buf = ""
        If fLoaded Is Nothing Then Return False
        Dim sKey As String = szValueName
        Dim t As TagLib.Tag = fLoaded.Tag
        Dim i As Integer = szValueName.IndexOf("_"c)
        If i > 0 Then
            sKey = szValueName.Substring(0, i)
            Dim tt As TagLib.TagTypes
            Select Case szValueName.Substring(i + 1)
                Case "v1" : tt = TagLib.TagTypes.Id3v1
                Case "v2" : tt = TagLib.TagTypes.Id3v2
                Case "APE" : tt = TagLib.TagTypes.Ape
                Case Else : Return False
            End Select
            If (fLoaded.TagTypesOnDisk And tt) = 0 Then Return False
            t = fLoaded.GetTag(tt)
        End If
        Select Case sKey
            Case "INAM" : buf = t.Title
            ' TagLib splits an ID3v2 artist on "/", which mp3infp gives as the tag holds it.
            Case "IART" : buf = If(TypeOf t Is TagLib.Id3v2.Tag, String.Join("/", t.Performers), t.JoinedPerformers)
            Case "IPRD" : buf = t.Album
            Case "TRACK" : If t.Track > 0 Then buf = t.Track.ToString
            Case "ISBJ"
                Dim info As TagLib.Riff.InfoTag = TryCast(fLoaded.GetTag(TagLib.TagTypes.RiffInfo), TagLib.Riff.InfoTag)
                If info Is Nothing Then Return False
                buf = String.Join("; ", info.GetValuesAsStrings("ISBJ"))
            Case "AFMT"
                Dim p As TagLib.Properties = fLoaded.Properties
                buf = p.AudioSampleRate.ToString & "Hz " & p.AudioBitrate.ToString & "kbps " & p.AudioChannels.ToString & "ch"
            Case Else
                Return False
        End Select
        If buf Is Nothing Then buf = ""
        ' TagLib reads ID3v1 text as Latin-1; mp3infp reads it in the system code page,
        ' Shift-JIS on Japanese Windows.
        If szValueName.EndsWith("_v1") AndAlso sKey <> "TRACK" Then buf = Encoding.GetEncoding(932).GetString(Encoding.GetEncoding(28591).GetBytes(buf))
        Return True
    End Function

End Module
