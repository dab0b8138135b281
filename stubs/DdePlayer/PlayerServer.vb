' Part of the stand-in player program (stubs/DdePlayer): the DDE service of each player, over the
' NDde stand-in. KbMedia Player ("KbMedia Player": Status, FileName, Length, Position; command
' /seek:<n>ms) and Lilith/uLilith ("LILITH_EXT_CONTROL"/"uLilithDdeControl": /status, /fileinfo
' FileName|FilePath|PlayTime|Title|Artist|Album|Track, /seek, /program; command /seek <n>) answer
' the items that clsGetKBM and clsGetLilith ask for, in the text form each player gives (Shift-JIS
' or, for uLilith, UTF-16, ending in a null). The iTunes and MediaMonkey stand-ins (stubs/iTunesLib,
' stubs/SongsDB) reach their player through the services "iTunes" and "MediaMonkey": status,
' file, position, length (ms), playlist (one path a line), all in UTF-8; command seek <ms>.
Imports NDde.Server

Public Class PlayerServer
    Inherits DdeServer

    Private ReadOnly sKind As String
    Private ReadOnly st As PlayerState

    Public Sub New(ByVal service As String, ByVal kind As String, ByVal state As PlayerState)
        MyBase.New(service)
        sKind = kind
        st = state
    End Sub

    Protected Overrides Function OnBeforeConnect(ByVal topic As String) As Boolean
        Return topic = Service
    End Function

    Protected Overrides Function OnRequest(ByVal topic As String, ByVal item As String, ByVal format As Integer) As Byte()
        Dim s As String = Nothing
        Select Case sKind
            Case "kbm"
                Select Case item
                    Case "Status" : s = st.Status
                    Case "FileName" : s = st.FileName
                    Case "Length" : s = st.Length.ToString
                    Case "Position" : s = st.Position.ToString
                End Select
                If s IsNot Nothing Then Return Encoding.GetEncoding(932).GetBytes(s & vbNullChar)
            Case "lilith", "ulilith"
                Select Case item
                    Case "/status" : s = st.Status
                    Case "/fileinfo FileName" : s = Path.GetFileName(st.FileName)
                    Case "/fileinfo FilePath" : s = If(st.FileName > "", Path.GetDirectoryName(st.FileName), "")
                    Case "/fileinfo PlayTime" : s = st.Length.ToString & " msec"
                    Case "/seek" : s = st.Position.ToString
                    Case "/program" : s = Reflection.Assembly.GetExecutingAssembly.Location
                    Case Else
                        If item.StartsWith("/fileinfo ") Then s = st.Tag(item.Substring(10))
                End Select
                If s IsNot Nothing Then
                    If sKind = "ulilith" Then Return Encoding.Unicode.GetBytes(s & vbNullChar)
                    Return Encoding.GetEncoding(932).GetBytes(s & vbNullChar)
                End If
            Case Else
                Select Case item
                    Case "status" : s = st.Status
                    Case "file" : s = st.FileName
                    Case "position" : s = st.Position.ToString
                    Case "length" : s = st.Length.ToString
                    Case "playlist" : s = String.Join(vbLf, st.Songs)
                End Select
                If s IsNot Nothing Then Return Encoding.UTF8.GetBytes(s)
        End Select
        Return Nothing
    End Function

    Protected Overrides Function OnExecute(ByVal topic As String, ByVal command As String) As Boolean
        Dim m As Text.RegularExpressions.Match
        Select Case sKind
            Case "kbm"
                m = Text.RegularExpressions.Regex.Match(command, "^/seek:(\d+)ms$")
            Case "lilith", "ulilith"
                m = Text.RegularExpressions.Regex.Match(command, "^/seek (\d+)$")
            Case Else
                m = Text.RegularExpressions.Regex.Match(command, "^seek (\d+)$")
        End Select
        If Not m.Success Then Return False
        st.Seek(CLng(m.Groups(1).Value))
        Return True
    End Function

End Class
