' Wraps the iTunes COM library to read track information from the running player and to read or
' change the lyrics, composer and artwork of arbitrary files. The file-based methods share one
' sequence. They create a playlist named "cassinitemp", add the file with AddFile, and wait while
' the returned status object reports InProgress. They then work on the first track of that status,
' delete the track and the playlist, and call DeleteTempList to sweep up any leftover playlists of
' that name. The playlist readers first look for an iTunes window through IsiTunes. Most methods
' catch every exception and return their default result: False, an empty string or an empty
' dictionary.
Imports iTunesLib

Public Class GetiTunes

    ' return value = 0 : not found
    Public Function IsiTunes() As IntPtr
        Dim h As IntPtr

        Dim sClass As String = "iTunes"
        Dim sTitle As String = Nothing


        ' Searches by window class only; a Nothing title matches any title, so the result is the
        ' first top-level window of class "iTunes", or IntPtr.Zero when there is none.
        h = FindWindow(sClass, sTitle)

        IsiTunes = h
    End Function

    ''' <summary>
    ''' Collects the file-backed tracks of iTunes' current playlist in playlist order, keyed from 1;
    ''' only the file path is filled unless Opt.bNDCPLitunes is set.
    ''' </summary>
    Public Function GetPlayListFiles() As Dictionary(Of Integer, clsInfo)
        Dim h As IntPtr = IsiTunes()
        Dim d As New Dictionary(Of Integer, clsInfo)
        d.Clear()

        ' The iTunesApp object is only created when an iTunes window was found; otherwise the
        ' empty dictionary is returned.
        If Not IsNullPtr(h) Then
            Try

                Dim myiTunes As New iTunesApp
                Dim mypl As IITPlaylist = myiTunes.CurrentPlaylist

                For Each mytrack As IITTrack In mypl.Tracks

                    ' Tracks of any other kind are skipped without using up a key, so keys stay
                    ' contiguous.
                    If mytrack.Kind = ITTrackKind.ITTrackKindFile Then
                        Dim myfile As IITFileOrCDTrack = mytrack
                        Dim a As New clsInfo

                        a.sFilePath = myfile.Location
                        If Opt.bNDCPLitunes Then
                            a.sTitle = myfile.Name
                            a.sArtist = myfile.Artist
                            a.sAlbum = myfile.Album
                            ' TrackNumber is stored as text, so a track without a number gives
                            ' "0".
                            a.sTrack = myfile.TrackNumber.ToString
                            a.sLyrics = myfile.Lyrics
                        End If

                        ' Keys come from the current count: the first file gets 1, the second 2,
                        ' and so on.
                        d.Add(d.Count + 1, a)
                    End If
                Next
                myiTunes = Nothing
            Catch ex As System.Exception
                ' Unlike the other methods, errors here are shown to the user; tracks gathered
                ' before the error remain in the returned dictionary.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            End Try
        End If

        Return d
    End Function

    Public Function LoadiTunes() As Boolean
        ' True only when the iTunesApp object can be constructed; the object is released at once.
        Dim TF As Boolean = False
        Try
            Dim myiTunes As New iTunesApp
            myiTunes = Nothing
            TF = True
        Catch ex As System.Exception
            ' iTunes が無くても Exception にならないのはなぜ？
        End Try

        Return TF
    End Function

    ''' <summary>
    ''' Same as GetPlayListFiles but for the current track alone, so the result holds at most one
    ''' entry, with key 1; the tag fields depend on Opt.bNDCNTikara, and errors are swallowed
    ''' silently.
    ''' </summary>
    Public Function GetPlayListFile() As Dictionary(Of Integer, clsInfo)
        Dim h As IntPtr = IsiTunes()
        Dim d As New Dictionary(Of Integer, clsInfo)
        d.Clear()

        If Not IsNullPtr(h) Then
            Try

                Dim myiTunes As New iTunesApp
                Dim myTrack As IITTrack = myiTunes.CurrentTrack

                If myTrack.Kind = ITTrackKind.ITTrackKindFile Then
                    Dim myfile As IITFileOrCDTrack = myTrack
                    Dim a As New clsInfo

                    a.sFilePath = myfile.Location

                    If Opt.bNDCNTikara Then
                        a.sTitle = myfile.Name
                        a.sArtist = myfile.Artist
                        a.sAlbum = myfile.Album
                        a.sTrack = myfile.TrackNumber.ToString
                        a.sLyrics = myfile.Lyrics
                    End If

                    d.Add(d.Count + 1, a)
                End If

                myiTunes = Nothing
            Catch ex As System.Exception
            End Try
        End If

        Return d
    End Function

    Private Function IsNullPtr(ByVal ptr As IntPtr) As Boolean
        Return ptr.Equals(IntPtr.Zero)
    End Function

    Public Function SetLyrics2(ByVal sFileName As String, ByVal sLyrics As String, Optional ByVal sComposer As String = "", Optional ByVal sLyricist As String = "") As Boolean
        ' Writes sLyrics and, depending on the options, the composer field of the given file
        ' through a temporary playlist; returns True only if every step through the playlist
        ' deletion succeeds.
        Dim TF As Boolean = False

        Try
            Dim myiTunes As New iTunesApp
            ' Held as Object so AddFile and the status object's InProgress and Tracks are called
            ' late-bound.
            Dim mylist As Object = myiTunes.CreatePlaylist("cassinitemp")
            Dim tmp As Object = mylist.AddFile(sFileName)

            ' Polls the add operation every 100 ms; the track collection is read only after iTunes
            ' reports the add as finished.
            While tmp.InProgress

                System.Threading.Thread.Sleep(100)
            End While

            Dim trks As IITTrackCollection = tmp.Tracks
            ' Track collections are 1-based; index 1 is the file just added.
            Dim track As IITFileOrCDTrack = trks(1)

            track.Lyrics = sLyrics


            ' Example: composer "A" and lyricist "B" with both options on give "A / B"; with only
            ' the lyricist option on, "B". If nothing qualifies, Composer is left unchanged.
            If (sComposer > "" Or sLyricist > "") And (Opt.bIncludingComposer Or Opt.bIncludingLyricist) Then
                Dim sWork As String = ""

                If sComposer > "" And Opt.bIncludingComposer Then
                    sWork = sComposer
                End If

                If sLyricist > "" And Opt.bIncludingLyricist Then
                    If sWork > "" Then
                        sWork &= " / "
                    End If
                    sWork &= sLyricist
                End If

                If sWork > "" Then
                    track.Composer = sWork
                End If

            End If

            track.Delete()
            mylist.Delete()
            TF = True
            myiTunes = Nothing
        Catch ex As System.Exception
        End Try

        ' Runs even after an exception, since a failure after CreatePlaylist skips the Delete
        ' calls above and would leave a "cassinitemp" playlist behind.
        Call Me.DeleteTempList()

        Return TF
    End Function

    ' in-playing指定なしでlyricsがあるか否か
    Public Function CheckLyrics(ByVal sFileName As String) As Boolean
        ' True when the file's lyrics are non-empty; VB string comparison treats Nothing as "", so
        ' missing lyrics give False.
        Dim TF As Boolean = False

        Try
            Dim myiTunes As New iTunesApp
            Dim mylist As Object = myiTunes.CreatePlaylist("cassinitemp")
            Dim tmp As Object = mylist.AddFile(sFileName)

            While tmp.InProgress

                System.Threading.Thread.Sleep(100)
            End While

            Dim trks As IITTrackCollection = tmp.Tracks
            Dim track As IITFileOrCDTrack = trks(1)

            If track.Lyrics > "" Then
                TF = True
            End If

            track.Delete()
            mylist.Delete()
            myiTunes = Nothing
        Catch ex As System.Exception
        End Try

        Call Me.DeleteTempList()

        Return TF
    End Function

    Public Function GetLyrics(ByVal sFileName As String) As String
        ' Returns the file's lyrics, or "" when anything fails.
        Dim sLyrics As String = ""

        Try
            Dim myiTunes As New iTunesApp
            Dim mylist As IITPlaylist = myiTunes.CreatePlaylist("cassinitemp")
            ' The variable is typed as the base playlist interface, so AddFile is reached
            ' late-bound through CObj.
            Dim tmp As Object = CObj(mylist).AddFile(sFileName)

            While tmp.InProgress

                System.Threading.Thread.Sleep(100)
            End While

            Dim trks As IITTrackCollection = tmp.Tracks
            Dim track As IITFileOrCDTrack = trks(1)

            sLyrics = track.Lyrics

            track.Delete()
            mylist.Delete()
            myiTunes = Nothing
        Catch ex As System.Exception
        End Try

        Call Me.DeleteTempList()

        Return sLyrics
    End Function

    Public Function GetArtWork(ByVal sFileName As String, ByVal sPicPath As String) As String
        ' Saves the first artwork of the file not flagged as downloaded to sPicPath plus an
        ' extension matching its format, and returns that full path, or "" when none was saved.
        Dim sArtWork As String = ""

        Try
            Dim myiTunes As New iTunesApp
            Dim mylist As IITPlaylist = myiTunes.CreatePlaylist("cassinitemp")
            Dim tmp As Object = CObj(mylist).AddFile(sFileName)

            ' Polls InProgress continuously, without the pause used by the lyrics methods.
            Do While tmp.InProgress

            Loop

            Dim trks As IITTrackCollection = tmp.Tracks
            Dim track As IITFileOrCDTrack = trks(1)

            Dim aw As IITArtworkCollection = track.Artwork
            If aw.Count > 0 Then
                Dim cnt As Integer = aw.Count
                For i As Integer = 1 To cnt
                    Dim artwork As IITArtwork = aw(i)
                    If artwork.IsDownloadedArtwork = False Then
                        Dim sExt As String = ""
                        ' Example: sPicPath "cover" with JPEG artwork saves "cover.jpg"; an
                        ' unknown format adds no extension and saves to "cover" itself.
                        Select Case artwork.Format
                            Case (ITArtworkFormat.ITArtworkFormatUnknown)
                                sExt = ""
                            Case (ITArtworkFormat.ITArtworkFormatBMP)
                                sExt = ".bmp"
                            Case (ITArtworkFormat.ITArtworkFormatJPEG)
                                sExt = ".jpg"
                            Case (ITArtworkFormat.ITArtworkFormatPNG)
                                sExt = ".png"
                        End Select
                        artwork.SaveArtworkToFile(sPicPath & sExt)
                        sArtWork = sPicPath & sExt
                        ' Only one image is written even when several qualify.
                        Exit For

                    End If
                Next
            End If

            track.Delete()

            mylist.Delete()
            myiTunes = Nothing
        Catch ex As System.Exception
        End Try

        Call Me.DeleteTempList()

        Return sArtWork
    End Function

    Public Function SetArtWork(ByVal sFileName As String, ByVal sPicPath As String, Optional ByVal bConfirm As Boolean = False) As Boolean
        ' Replaces all artwork of the file with the image at sPicPath. With bConfirm set and
        ' artwork present, the user is asked first, with Cancel as the default button; choosing
        ' Cancel changes nothing and returns False.
        Dim cancel As Boolean = False
        Dim TF As Boolean = False

        Try
            Dim myiTunes As New iTunesApp
            Dim mylist As IITPlaylist = myiTunes.CreatePlaylist("cassinitemp")
            Dim tmp As Object = CObj(mylist).AddFile(sFileName)

            Do While tmp.InProgress

            Loop

            Dim trks As IITTrackCollection = tmp.Tracks
            Dim track As IITFileOrCDTrack = trks(1)

            Dim awold As IITArtworkCollection = track.Artwork
            If awold.Count > 0 Then
                If bConfirm Then
                    If MsgBox("現在のアートワークを上書きしますか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                        cancel = True
                    End If
                End If
                If cancel = False Then
                    ' Deletes from the last index down so removing an item never shifts the index
                    ' of one not yet visited: with 3 items the order is 3, 2, 1.
                    For i As Integer = awold.Count To 1 Step -1
                        Dim artwork As IITArtwork = awold(i)
                        artwork.Delete()
                    Next
                End If
            End If
            If cancel = False Then
                ' Also reached when the file had no artwork, in which case no confirmation is
                ' asked.
                track.AddArtworkFromFile(sPicPath)
                TF = True
            End If
            track.Delete()

            mylist.Delete()
            myiTunes = Nothing
        Catch ex As System.Exception
        End Try

        Call Me.DeleteTempList()

        Return TF
    End Function

    Public Function IsArtWork(ByVal sFileName As String) As Boolean
        ' True when the file has at least one artwork not flagged as downloaded.
        Dim TF As Boolean = False

        Try
            Dim myiTunes As New iTunesApp
            Dim mylist As IITPlaylist = myiTunes.CreatePlaylist("cassinitemp")
            Dim tmp As Object = CObj(mylist).AddFile(sFileName)

            Do While tmp.InProgress

            Loop

            Dim trks As IITTrackCollection = tmp.Tracks
            Dim track As IITFileOrCDTrack = trks(1)

            Dim aw As IITArtworkCollection = track.Artwork
            If aw.Count > 0 Then
                Dim cnt As Integer = aw.Count
                For i As Integer = 1 To cnt
                    Dim artwork As IITArtwork = aw(i)
                    If artwork.IsDownloadedArtwork = False Then
                        TF = True
                        Exit For
                    End If

                Next
            End If

            track.Delete()
            mylist.Delete()
            myiTunes = Nothing
        Catch ex As System.Exception
        End Try

        Call Me.DeleteTempList()

        Return TF
    End Function

    Public Function DeleteArtWork(ByVal sFileName As String) As Boolean
        ' Removes only the first artwork not flagged as downloaded. Example: item 1 downloaded and
        ' item 2 not gives fix = 2. If all are downloaded or there are none, fix stays -1 and
        ' False is returned.
        Dim TF As Boolean = False

        Try
            Dim myiTunes As New iTunesApp
            Dim mylist As IITPlaylist = myiTunes.CreatePlaylist("cassinitemp")
            Dim tmp As Object = CObj(mylist).AddFile(sFileName)

            Do While tmp.InProgress

            Loop

            Dim trks As IITTrackCollection = tmp.Tracks
            Dim track As IITFileOrCDTrack = trks(1)

            Dim aw As IITArtworkCollection = track.Artwork
            Dim fix As Integer = -1

            If aw.Count > 0 Then
                Dim cnt As Integer = aw.Count
                For i As Integer = 1 To cnt
                    Dim artwork As IITArtwork = aw(i)
                    If artwork.IsDownloadedArtwork = False Then
                        fix = i
                        Exit For
                    End If
                Next
            End If

            If fix > -1 Then
                Dim artwork As IITArtwork = aw(fix)
                artwork.Delete()
                TF = True
            End If

            track.Delete()
            mylist.Delete()
            myiTunes = Nothing
        Catch ex As System.Exception
        End Try

        Call Me.DeleteTempList()

        Return TF
    End Function

    Public Function CheckLyricsInPlayingFile() As Boolean
        ' Reads the currently playing track directly, with no temporary playlist and no IsiTunes
        ' window check.
        Dim TF As Boolean = False

        Try
            Dim myiTunes As New iTunesApp
            Dim myTrack As IITTrack = myiTunes.CurrentTrack

            If myTrack.Kind = ITTrackKind.ITTrackKindFile Then
                Dim myfile As IITFileOrCDTrack = myTrack
                If myfile.Lyrics > "" Then
                    TF = True
                End If
            End If

            myiTunes = Nothing
        Catch ex As System.Exception
        End Try

        Return TF
    End Function

    Public Function GetLyricsInPlayingFile() As String
        ' Returns the lyrics of the current file track, or "" for other track kinds and on any
        ' error.
        Dim sLyrics As String = ""

        Try
            Dim myiTunes As New iTunesApp
            Dim myTrack As IITTrack = myiTunes.CurrentTrack

            If myTrack.Kind = ITTrackKind.ITTrackKindFile Then
                Dim myfile As IITFileOrCDTrack = myTrack
                sLyrics = myfile.Lyrics
            End If

            myiTunes = Nothing
        Catch ex As System.Exception
        End Try

        Return sLyrics
    End Function


    ' ゴミ処理
    Public Sub DeleteTempList()
        ' Removes every playlist named "cassinitemp" from library-kind sources. Matches are
        ' gathered first and deleted only after the scan, so the collections being indexed do not
        ' shrink mid-loop.
        Try
            Dim myiTunes As New iTunesApp
            Dim mySrcs As IITSourceCollection

            mySrcs = myiTunes.Sources

            Dim d As New Dictionary(Of Integer, IITPlaylist)

            ' Source and playlist collections are 1-based, hence loops from 1 to Count.
            For i As Integer = 1 To mySrcs.Count
                Dim mySc As IITSource = mySrcs(i)

                If mySc.Kind = ITSourceKind.ITSourceKindLibrary Then
                    Dim myPlayLists As IITPlaylistCollection = mySc.Playlists

                    If myPlayLists.Count > 0 Then
                        For j As Integer = 1 To myPlayLists.Count
                            Dim mypl As IITPlaylist = myPlayLists(j)
                            If mypl.Name = "cassinitemp" Then
                                ' Keeps the same playlist object from being added twice.
                                If d.ContainsValue(mypl) = False Then
                                    d.Add(d.Count + 1, mypl)
                                End If
                            End If
                        Next
                    End If
                End If
            Next

            For Each mypl As IITPlaylist In d.Values
                mypl.Delete()
            Next

            d.Clear()
        Catch ex As System.Exception
        End Try
    End Sub
End Class
