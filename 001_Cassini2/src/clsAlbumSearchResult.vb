' One album search result: page and image URLs with their sizes, release details, a found-image
' flag, a score and a thumbnail image.
Option Strict On
Option Explicit On

Public Class clsAlbumSearchResult
    Implements ICloneable

    Friend ASIN As String
    Friend DetailPageURL As String

    Friend SwatchImageUrl As String
    Friend SwatchImageSize As System.Drawing.Size

    Friend SmallImageUrl As String
    Friend SmallImageSize As System.Drawing.Size

    Friend MediumImageUrl As String
    Friend MediumImageSize As System.Drawing.Size

    Friend LargeImageUrl As String
    Friend LargeImageSize As System.Drawing.Size

    Friend Artist As String
    Friend EAN As String
    Friend Binding As String
    Friend Label As String
    Friend FormattedPrice As String
    Friend NumberOfDiscs As String
    Friend ReleaseDate As String
    Friend RunningTime As String
    Friend Title As String
    Friend Format As String
    Friend Site As String  'サイト番号
    Friend bImageFound As Boolean 'イメージが見つかった場合True

    Friend MinImageUrl As String
    Friend MinImageSize As System.Drawing.Size
    Friend MaxImageUrl As String
    Friend MaxImageSize As System.Drawing.Size

    Friend iPoint As Integer

    Friend thumbImage As System.Drawing.Image

    'Implemetns iCloneable
    Private Function Clone() As Object Implements System.ICloneable.Clone
        Return MemberwiseClone()
    End Function

    'Returns a shallow copy of the current object.
    Public Function ShallowCopy() As clsAlbumSearchResult
        ' The copy refers to the same thumbImage object, so disposing it through one instance
        ' affects the other.
        ShallowCopy = CType(Clone(), clsAlbumSearchResult)
    End Function

End Class
