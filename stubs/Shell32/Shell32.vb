' Stand-in for the Windows shell's automation library (Shell32: Shell.Application, Folder,
' FolderItem), which Cassini2 uses to read song details the way Explorer's columns show them.
' Windows only, so here the details are read from the song file with TagLibSharp. The columns
' are numbered as in Windows XP's Explorer and named as in its Japanese edition, so that the
' program finds them by header name (GetDetailsOf with no item):
'   9 作成者 (album artist), 10 タイトル, 16 アーティスト, 17 アルバムのタイトル, 19 トラック番号
Imports System.Runtime.InteropServices

Namespace Shell32

    Public Interface Shell
        Function [NameSpace](ByVal vDir As Object) As Folder
    End Interface

    <ProgId("Shell.Application")>
    Public Class ShellClass
        Implements Shell

        ' Nothing for a folder that does not exist, as the shell answers. A drive root such as
        ' C:\ stands for this machine's root folder.
        Public Function [NameSpace](ByVal vDir As Object) As Folder Implements Shell.NameSpace
            Dim sDir As String = CStr(vDir)
            If sDir Like "[A-Za-z]:" OrElse sDir Like "[A-Za-z]:\" Then sDir = Path.GetPathRoot(Environment.CurrentDirectory)
            If Not Directory.Exists(sDir) Then Return Nothing
            Return New Folder(sDir)
        End Function
    End Class

    Public Class Folder

        Private ReadOnly sDir As String

        Friend Sub New(ByVal sDir As String)
            Me.sDir = sDir
        End Sub

        ' Nothing when the folder holds no such file.
        Public Function ParseName(ByVal bName As String) As FolderItem
            Dim sPath As String = Path.Combine(sDir, bName)
            If Not File.Exists(sPath) AndAlso Not Directory.Exists(sPath) Then Return Nothing
            Return New FolderItem(sPath)
        End Function

        ' With no item: the column's header name. With an item: the column's value for it, ""
        ' when the file has none or is not a song TagLib reads.
        Public Function GetDetailsOf(ByVal vItem As Object, ByVal iColumn As Integer) As String
            If vItem Is Nothing Then
                Select Case iColumn
                    Case 9 : Return "作成者"
                    Case 10 : Return "タイトル"
                    Case 16 : Return "アーティスト"
                    Case 17 : Return "アルバムのタイトル"
                    Case 19 : Return "トラック番号"
                End Select
                Return ""
            End If
            Select Case iColumn
                Case 9, 10, 16, 17, 19
                Case Else
                    Return ""
            End Select
            Dim t As TagLib.Tag, v1 As TagLib.Tag
            Try
                Using f As TagLib.File = TagLib.File.Create(CType(vItem, FolderItem).Path)
                    t = f.Tag
                    ' TagLib keeps an ID3v1 tag for every MPEG file; only one on disk counts.
                    If (f.TagTypesOnDisk And TagLib.TagTypes.Id3v1) <> 0 Then v1 = f.GetTag(TagLib.TagTypes.Id3v1)
                End Using
            Catch ex As Exception
                Return ""
            End Try
            Dim s As String = Column(t, iColumn)
            ' A value from the ID3v1 tag is read in the system code page, Shift-JIS on Japanese
            ' Windows (TagLib reads it as Latin-1).
            If v1 IsNot Nothing AndAlso iColumn <> 19 AndAlso s <> "" AndAlso s = Column(v1, iColumn) Then
                s = Text.Encoding.GetEncoding(932).GetString(Text.Encoding.GetEncoding(28591).GetBytes(s))
            End If
            Return s
        End Function

        Private Shared Function Column(ByVal t As TagLib.Tag, ByVal iColumn As Integer) As String
            Select Case iColumn
                Case 9 : Return If(t.JoinedAlbumArtists, "")
                Case 10 : Return If(t.Title, "")
                ' TagLib splits an ID3v2 artist on "/"; the shell shows it as the tag holds it.
                Case 16 : Return String.Join("/", t.Performers)
                Case 17 : Return If(t.Album, "")
                Case 19 : Return If(t.Track > 0, t.Track.ToString, "")
            End Select
            Return ""
        End Function
    End Class

    Public Class FolderItem

        Private ReadOnly sPath As String

        Friend Sub New(ByVal sPath As String)
            Me.sPath = sPath
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return sPath
            End Get
        End Property
    End Class

End Namespace
