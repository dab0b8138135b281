' Stand-in for the iTunes COM type library (iTunesLib), part 2: tracks, playlists, sources and
' artwork. A track is a song file: its tags, lyrics and artwork are read from the file and
' written to it through TagLibSharp at once, as iTunes writes them to the file's tag.
Namespace iTunesLib

    Public Interface IITTrack
        ReadOnly Property Kind As ITTrackKind
        ReadOnly Property Name As String
        ReadOnly Property Artist As String
        ReadOnly Property Album As String
        ReadOnly Property TrackNumber As Integer
        ReadOnly Property Duration As Integer
        Sub Delete()
    End Interface

    Public Interface IITFileOrCDTrack
        Inherits IITTrack
        ReadOnly Property Location As String
        Property Lyrics As String
        Property Composer As String
        ReadOnly Property Artwork As IITArtworkCollection
        Function AddArtworkFromFile(ByVal filePath As String) As IITArtwork
    End Interface

    Public Interface IITTrackCollection
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As IITTrack
    End Interface

    Public Interface IITPlaylist
        ReadOnly Property Name As String
        ReadOnly Property Tracks As IITTrackCollection
        Sub Delete()
    End Interface

    Public Interface IITPlaylistCollection
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As IITPlaylist
    End Interface

    Public Interface IITSource
        ReadOnly Property Kind As ITSourceKind
        ReadOnly Property Playlists As IITPlaylistCollection
    End Interface

    Public Interface IITSourceCollection
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As IITSource
    End Interface

    Public Interface IITArtwork
        ReadOnly Property Format As ITArtworkFormat
        ReadOnly Property IsDownloadedArtwork As Boolean
        Sub SaveArtworkToFile(ByVal filePath As String)
        Sub Delete()
    End Interface

    Public Interface IITArtworkCollection
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As IITArtwork
    End Interface

    Public Class iTunesTrack
        Implements IITFileOrCDTrack

        Private ReadOnly sPath As String
        Private ReadOnly oOwner As iTunesPlaylist

        Friend Sub New(ByVal sFile As String, ByVal owner As iTunesPlaylist)
            sPath = sFile
            oOwner = owner
        End Sub

        Public ReadOnly Property Kind As ITTrackKind Implements IITTrack.Kind
            Get
                ' Every track reports ITTrackKindFile in this stub, unlike iTunes, whose tracks
                ' can also be CD, URL, device or shared-library tracks.
                Return ITTrackKind.ITTrackKindFile
            End Get
        End Property

        Public ReadOnly Property Location As String Implements IITFileOrCDTrack.Location
            Get
                Return sPath
            End Get
        End Property

        ' the title, or the file name when the tag has none
        Public ReadOnly Property Name As String Implements IITTrack.Name
            Get
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    If f.Tag.Title > "" Then Return f.Tag.Title
                End Using
                Return Path.GetFileNameWithoutExtension(sPath)
            End Get
        End Property

        Public ReadOnly Property Artist As String Implements IITTrack.Artist
            Get
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    Return If(f.Tag.JoinedPerformers, "")
                End Using
            End Get
        End Property

        Public ReadOnly Property Album As String Implements IITTrack.Album
            Get
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    Return If(f.Tag.Album, "")
                End Using
            End Get
        End Property

        Public ReadOnly Property TrackNumber As Integer Implements IITTrack.TrackNumber
            Get
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    Return CInt(f.Tag.Track)
                End Using
            End Get
        End Property

        ' seconds
        Public ReadOnly Property Duration As Integer Implements IITTrack.Duration
            Get
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    Return CInt(Math.Floor(f.Properties.Duration.TotalSeconds))
                End Using
            End Get
        End Property

        Public Property Lyrics As String Implements IITFileOrCDTrack.Lyrics
            Get
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    Return If(f.Tag.Lyrics, "")
                End Using
            End Get
            Set(ByVal value As String)
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    f.Tag.Lyrics = value
                    f.Save()
                End Using
            End Set
        End Property

        Public Property Composer As String Implements IITFileOrCDTrack.Composer
            Get
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    Return If(f.Tag.JoinedComposers, "")
                End Using
            End Get
            Set(ByVal value As String)
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    f.Tag.Composers = New String() {value}
                    f.Save()
                End Using
            End Set
        End Property

        Public ReadOnly Property Artwork As IITArtworkCollection Implements IITFileOrCDTrack.Artwork
            Get
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    Return New iTunesArtworkCollection(sPath, f.Tag.Pictures.Length)
                End Using
            End Get
        End Property

        Public Function AddArtworkFromFile(ByVal filePath As String) As IITArtwork Implements IITFileOrCDTrack.AddArtworkFromFile
            Using f As TagLib.File = TagLib.File.Create(sPath)
                Dim pic As New TagLib.Picture(filePath)
                pic.Type = TagLib.PictureType.FrontCover
                Dim l As New List(Of TagLib.IPicture)(f.Tag.Pictures)
                l.Add(pic)
                f.Tag.Pictures = l.ToArray
                f.Save()
                Return New iTunesArtwork(sPath, l.Count - 1)
            End Using
        End Function

        ' removes the track from its playlist; the file stays
        Public Sub Delete() Implements IITTrack.Delete
            ' Only the path is dropped from the owning playlist's list, and a track with no owner
            ' is left as it is; in iTunes, deleting a track through the library playlist removes
            ' it from the library itself.
            If oOwner IsNot Nothing Then oOwner.Remove(sPath)
        End Sub

    End Class

    Public Class iTunesTrackCollection
        Implements IITTrackCollection

        Private ReadOnly lst As List(Of IITTrack)

        Friend Sub New(ByVal tracks As List(Of IITTrack))
            lst = tracks
        End Sub

        Public ReadOnly Property Count As Integer Implements IITTrackCollection.Count
            Get
                Return lst.Count
            End Get
        End Property

        ' 1-based
        Default Public ReadOnly Property Item(ByVal index As Integer) As IITTrack Implements IITTrackCollection.Item
            Get
                Return lst(index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return lst.GetEnumerator
        End Function

    End Class

    Public Class iTunesPlaylist
        Implements IITPlaylist

        Private ReadOnly sName As String
        Private ReadOnly lstFiles As List(Of String)
        Private ReadOnly bUser As Boolean

        Friend Sub New(ByVal name As String, ByVal files As List(Of String), ByVal user As Boolean)
            sName = name
            lstFiles = files
            bUser = user
        End Sub

        Public ReadOnly Property Name As String Implements IITPlaylist.Name
            Get
                Return sName
            End Get
        End Property

        Public ReadOnly Property Tracks As IITTrackCollection Implements IITPlaylist.Tracks
            Get
                Dim l As New List(Of IITTrack)
                SyncLock lstFiles
                    For Each s As String In lstFiles
                        l.Add(New iTunesTrack(s, Me))
                    Next
                End SyncLock
                Return New iTunesTrackCollection(l)
            End Get
        End Property

        ' Adds a song file to a user playlist; the returned status holds the added track.
        Public Function AddFile(ByVal filePath As String) As iTunesOperationStatus
            If Not File.Exists(filePath) Then Throw New FileNotFoundException(filePath)
            SyncLock lstFiles
                lstFiles.Add(filePath)
            End SyncLock
            Dim l As New List(Of IITTrack)
            l.Add(New iTunesTrack(filePath, Me))
            Return New iTunesOperationStatus(New iTunesTrackCollection(l))
        End Function

        Friend Sub Remove(ByVal sFile As String)
            SyncLock lstFiles
                lstFiles.Remove(sFile)
            End SyncLock
        End Sub

        ' Removes a user playlist; the library is not removed.
        Public Sub Delete() Implements IITPlaylist.Delete
            If Not bUser Then Throw New InvalidOperationException("the library playlist cannot be deleted")
            SyncLock iTunesApp.UserPlaylists
                iTunesApp.UserPlaylists.Remove(Me)
            End SyncLock
        End Sub

    End Class

    ' What AddFile returns: the adding is done when it returns.
    Public Class iTunesOperationStatus

        Private ReadOnly oTracks As IITTrackCollection

        Friend Sub New(ByVal tracks As IITTrackCollection)
            oTracks = tracks
        End Sub

        Public ReadOnly Property InProgress As Boolean
            Get
                ' Fixed at False, because AddFile has finished its work before it returns; in
                ' iTunes the adding can go on after AddFile returns, and InProgress stays True
                ' until it ends.
                Return False
            End Get
        End Property

        Public ReadOnly Property Tracks As IITTrackCollection
            Get
                Return oTracks
            End Get
        End Property

    End Class

    Public Class iTunesPlaylistCollection
        Implements IITPlaylistCollection

        Private ReadOnly lst As List(Of IITPlaylist)

        Friend Sub New(ByVal playlists As List(Of IITPlaylist))
            lst = playlists
        End Sub

        Public ReadOnly Property Count As Integer Implements IITPlaylistCollection.Count
            Get
                Return lst.Count
            End Get
        End Property

        ' 1-based
        Default Public ReadOnly Property Item(ByVal index As Integer) As IITPlaylist Implements IITPlaylistCollection.Item
            Get
                Return lst(index - 1)
            End Get
        End Property

    End Class

    ' the library: the player's list and the user playlists
    Public Class iTunesSource
        Implements IITSource

        Private ReadOnly lst As List(Of IITPlaylist)

        Friend Sub New(ByVal playlists As List(Of IITPlaylist))
            lst = playlists
        End Sub

        Public ReadOnly Property Kind As ITSourceKind Implements IITSource.Kind
            Get
                Return ITSourceKind.ITSourceKindLibrary
            End Get
        End Property

        Public ReadOnly Property Playlists As IITPlaylistCollection Implements IITSource.Playlists
            Get
                Return New iTunesPlaylistCollection(lst)
            End Get
        End Property

    End Class

    Public Class iTunesSourceCollection
        Implements IITSourceCollection

        Private ReadOnly oSource As IITSource

        Friend Sub New(ByVal source As IITSource)
            oSource = source
        End Sub

        Public ReadOnly Property Count As Integer Implements IITSourceCollection.Count
            Get
                ' Count is fixed at 1 (the library only), unlike iTunes, which also lists other
                ' sources such as audio CDs and connected devices.
                Return 1
            End Get
        End Property

        ' 1-based
        Default Public ReadOnly Property Item(ByVal index As Integer) As IITSource Implements IITSourceCollection.Item
            Get
                If index <> 1 Then Throw New ArgumentOutOfRangeException("index")
                Return oSource
            End Get
        End Property

    End Class

    ' one picture of the file's tag
    Public Class iTunesArtwork
        Implements IITArtwork

        Private ReadOnly sPath As String
        Private ReadOnly iIndex As Integer

        Friend Sub New(ByVal sFile As String, ByVal index As Integer)
            sPath = sFile
            iIndex = index
        End Sub

        Public ReadOnly Property Format As ITArtworkFormat Implements IITArtwork.Format
            Get
                Using f As TagLib.File = TagLib.File.Create(sPath)
                    Select Case f.Tag.Pictures(iIndex).MimeType
                        Case "image/jpeg", "image/jpg" : Return ITArtworkFormat.ITArtworkFormatJPEG
                        Case "image/png" : Return ITArtworkFormat.ITArtworkFormatPNG
                        Case "image/bmp" : Return ITArtworkFormat.ITArtworkFormatBMP
                    End Select
                End Using
                Return ITArtworkFormat.ITArtworkFormatUnknown
            End Get
        End Property

        ' pictures in the file's tag are the user's own
        Public ReadOnly Property IsDownloadedArtwork As Boolean Implements IITArtwork.IsDownloadedArtwork
            Get
                ' Fixed at False in this stub, whereas iTunes gives True for artwork that it
                ' downloaded itself.
                Return False
            End Get
        End Property

        Public Sub SaveArtworkToFile(ByVal filePath As String) Implements IITArtwork.SaveArtworkToFile
            Using f As TagLib.File = TagLib.File.Create(sPath)
                File.WriteAllBytes(filePath, f.Tag.Pictures(iIndex).Data.Data)
            End Using
        End Sub

        Public Sub Delete() Implements IITArtwork.Delete
            Using f As TagLib.File = TagLib.File.Create(sPath)
                Dim l As New List(Of TagLib.IPicture)(f.Tag.Pictures)
                l.RemoveAt(iIndex)
                f.Tag.Pictures = l.ToArray
                f.Save()
            End Using
        End Sub

    End Class

    Public Class iTunesArtworkCollection
        Implements IITArtworkCollection

        Private ReadOnly sPath As String
        Private ReadOnly iCount As Integer

        Friend Sub New(ByVal sFile As String, ByVal count As Integer)
            sPath = sFile
            iCount = count
        End Sub

        Public ReadOnly Property Count As Integer Implements IITArtworkCollection.Count
            Get
                Return iCount
            End Get
        End Property

        ' 1-based
        Default Public ReadOnly Property Item(ByVal index As Integer) As IITArtwork Implements IITArtworkCollection.Item
            Get
                If index < 1 OrElse index > iCount Then Throw New ArgumentOutOfRangeException("index")
                Return New iTunesArtwork(sPath, index - 1)
            End Get
        End Property

    End Class

End Namespace
