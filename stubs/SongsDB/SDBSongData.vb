' Stand-in for MediaMonkey's COM automation library (SongsDB), part 2: a song (SDBSongData) and
' its album art. ReadTags reads the song file's tag through TagLibSharp; WriteTags writes the
' title, lyrics, composer (Author), lyricist and the embedded album art back to it.
Namespace SongsDB

    ''' <summary>
    ''' ReadTags opens the song file at Path through TagLib and fills the other properties from its
    ''' tag. It takes the lyricist from the ID3v2 TEXT frame, else the Xiph LYRICIST field, and
    ''' rebuilds AlbumArt with one tag-stored item per embedded picture, keeping its MIME type and
    ''' bytes. WriteTags leaves artist, album and track as they are and writes the lyricist to the
    ''' same place. It replaces the file's pictures with the storage-0 items, each from PicturePath
    ''' when set, else from its image, and then saves.
    ''' </summary>
    Public Class SDBArtist
        Public Property Name As String = ""
    End Class

    Public Class SDBAlbum
        Public Property Name As String = ""
    End Class

    Public Class SDBSongData

        Public Property Path As String = ""
        Public Property Title As String = ""
        Public Property Artist As New SDBArtist
        Public Property Album As New SDBAlbum
        Public Property TrackOrder As Integer
        Public Property Lyrics As String = ""
        Public Property Author As String = ""
        Public Property Lyricist As String = ""
        Public Property AlbumArt As New SDBAlbumArtList

        Public Sub ReadTags()
            Using f As TagLib.File = TagLib.File.Create(Path)
                Title = If(f.Tag.Title, "")
                Artist.Name = If(f.Tag.JoinedPerformers, "")
                Album.Name = If(f.Tag.Album, "")
                TrackOrder = CInt(f.Tag.Track)
                Lyrics = If(f.Tag.Lyrics, "")
                Author = If(f.Tag.JoinedComposers, "")
                Lyricist = ""
                Dim id3 As TagLib.Id3v2.Tag = TryCast(f.GetTag(TagLib.TagTypes.Id3v2), TagLib.Id3v2.Tag)
                Dim xiph As TagLib.Ogg.XiphComment = TryCast(f.GetTag(TagLib.TagTypes.Xiph), TagLib.Ogg.XiphComment)
                If id3 IsNot Nothing Then
                    Dim fr As TagLib.Id3v2.TextInformationFrame = TagLib.Id3v2.TextInformationFrame.Get(id3, "TEXT", False)
                    If fr IsNot Nothing Then Lyricist = fr.ToString
                ElseIf xiph IsNot Nothing Then
                    Lyricist = If(xiph.GetFirstField("LYRICIST"), "")
                End If
                AlbumArt = New SDBAlbumArtList
                For Each p As TagLib.IPicture In f.Tag.Pictures
                    Dim a As New SDBAlbumArtItem
                    a.ItemStorage = 0
                    a.ItemType = CInt(p.Type)
                    a.Image = New SDBImage(p.MimeType, p.Data.Data)
                    AlbumArt.Items.Add(a)
                Next
            End Using
        End Sub

        Public Sub WriteTags()
            Using f As TagLib.File = TagLib.File.Create(Path)
                f.Tag.Title = Title
                f.Tag.Lyrics = Lyrics
                f.Tag.Composers = If(Author > "", New String() {Author}, New String() {})
                Dim id3 As TagLib.Id3v2.Tag = TryCast(f.GetTag(TagLib.TagTypes.Id3v2), TagLib.Id3v2.Tag)
                Dim xiph As TagLib.Ogg.XiphComment = TryCast(f.GetTag(TagLib.TagTypes.Xiph), TagLib.Ogg.XiphComment)
                If id3 IsNot Nothing Then
                    id3.SetTextFrame("TEXT", Lyricist)
                ElseIf xiph IsNot Nothing Then
                    xiph.SetField("LYRICIST", Lyricist)
                End If
                ' the items stored in the tag (ItemStorage 0) become its pictures
                Dim l As New List(Of TagLib.IPicture)
                For Each a As SDBAlbumArtItem In AlbumArt.Items
                    If a.ItemStorage = 0 Then
                        Dim p As TagLib.Picture
                        If a.PicturePath > "" Then
                            p = New TagLib.Picture(a.PicturePath)
                        Else
                            p = New TagLib.Picture(New TagLib.ByteVector(a.Image.ImageData))
                            p.MimeType = a.Image.ImageFormat
                        End If
                        p.Type = CType(a.ItemType, TagLib.PictureType)
                        l.Add(p)
                    End If
                Next
                f.Tag.Pictures = l.ToArray
                f.Save()
            End Using
        End Sub

    End Class

    ' 0-based list of a song's album art
    Public Class SDBAlbumArtList

        Friend ReadOnly Items As New List(Of SDBAlbumArtItem)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As SDBAlbumArtItem
            Get
                Return Items(Index)
            End Get
        End Property

        Public Function AddNew() As SDBAlbumArtItem
            Dim a As New SDBAlbumArtItem
            Items.Add(a)
            Return a
        End Function

        Public Sub Delete(ByVal Index As Integer)
            Items.RemoveAt(Index)
        End Sub

    End Class

    Public Class SDBAlbumArtItem

        ' 0: stored in the song's tag
        Public Property ItemStorage As Integer
        ' picture type (3: front cover)
        Public Property ItemType As Integer = 3
        ' a picture file to store on WriteTags
        Public Property PicturePath As String = ""
        Public Property Image As SDBImage

    End Class

    Public Class SDBImage

        Private ReadOnly sFormat As String
        Private ReadOnly bData() As Byte

        Friend Sub New(ByVal format As String, ByVal data() As Byte)
            sFormat = If(format, "")
            bData = data
        End Sub

        ' the picture's MIME type, e.g. image/jpeg
        Public ReadOnly Property ImageFormat As String
            Get
                Return sFormat
            End Get
        End Property

        Public ReadOnly Property ImageData As Byte()
            Get
                Return bData
            End Get
        End Property

        Public ReadOnly Property ImageDataLen As Integer
            Get
                Return bData.Length
            End Get
        End Property

    End Class

End Namespace
