''' <summary>
''' Holds one set of album-art settings as public fields with defaults: search-source switches, the
''' save path and extension list, confirmation and auto-run flags, save-format resize values, and
''' timestamp options. Nothing here reads or enforces the values; other code sets and consumes the
''' fields. ShallowCopy gives a separate instance through the private ICloneable.Clone, so a
''' settings dialog can edit a copy and keep or drop it.
''' </summary>
Public Class clsAlbumArtOption
    Implements ICloneable

    Public sName As String = ""
    ''' <summary>
    ''' "%songfolder%" is a placeholder token kept as text here; it is not expanded in this class.
    ''' </summary>
    Public sImagePath As String = "%songfolder%folder"
    Public biTunes As Boolean = False
    Public bMediaMonkey As Boolean = False

    Public bAmazonCoJp As Boolean = False
    Public bAmazonCom As Boolean = False
    Public bAutoStart As Boolean = True
    Public bResearchSimpleCut As Boolean = True
    Public bAutoSave As Boolean = False
    Public bOnlyCD As Boolean = True
    ''' <summary>
    ''' Four extensions in one string, separated by "/"; any splitting happens in the code that
    ''' reads this field.
    ''' </summary>
    Public sExt As String = "jpg/png/gif/bmp"
    Public bSkipAtExistImageOnAllAutoSearch As Boolean = True

    Public bNoConfirmAtAutoSave As Boolean = False
    Public bNoConfirmOverWrite As Boolean = False
    Public lMaxHit As Integer = 10
    Public bDoubleClickExpand As Boolean = False

    ''' <summary>
    ''' No initializer, so this starts as False, the default for Boolean.
    ''' </summary>
    Public bSameTimeStamp As Boolean
    Public bGoogle As Boolean = False

    Public bSaveFormatChange As Boolean = True
    Public iSaveFormatQuality As Integer = 80
    Public iSaveFormatSize As Integer = 200
    Public bSaveFormatExpand As Boolean = False
    Public bSaveFormatShrink As Boolean = True

    Public bTimeStampToReleaseDate As Boolean = False

    Public bTSTRDAlbumArt As Boolean = False
    Public bTSTRDSong As Boolean = False
    Public bTSTRDLyrics As Boolean = False
    Public bTSTRDFolder As Boolean = False

    Public bTower As Boolean = False
    Public bHMV As Boolean = False
    Public bAAOrg As Boolean = True

    Public iNextMode As Integer = 0

    Private Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function
    ''' <summary>
    ''' MemberwiseClone copies every field value, and all fields are value types or immutable
    ''' strings. Assigning to a field of the copy therefore never changes the original.
    ''' </summary>
    Public Function ShallowCopy() As clsAlbumArtOption
        Return CType(Clone(), clsAlbumArtOption)
    End Function

End Class
