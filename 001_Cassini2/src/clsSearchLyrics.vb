Imports System.Web
Partial Public Class clsSearchLyrics
    ''' <summary>
    ''' Dictionary.Add throws on a duplicate key, while assigning through the indexer replaces the
    ''' earlier result.
    ''' </summary>
    Public Results As New Dictionary(Of String, clsResult)

    Private sNowSite As String = "map"
    Private sTitle As String = ""
    Private sArtist As String = ""
    Private bHitStop As Boolean = False
    ''' <summary>
    ''' Encoding.Unicode is UTF-16 little-endian, not UTF-8.
    ''' </summary>
    Private unicode As System.Text.Encoding = System.Text.Encoding.Unicode
    ''' <summary>
    ''' This runs each time the object is created, so if the shift-jis code page cannot be loaded,
    ''' GetEncoding throws and construction fails.
    ''' </summary>
    Private sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift-jis")
    Private cs As New clsStringTreat
    ''' <summary>
    ''' Paging starts at 1. The Page setter stores any Integer as given, including zero or negative
    ''' values.
    ''' </summary>
    Private lPage As Integer = 1
    Private bNextPage As Boolean = False
    Private bHit As Boolean = False
    Private lKeyword As Integer = 1
    Private lSpecialMode As Integer = 0
    Private sSpecialWord As String = ""
    Private bSpecialEx As Boolean = False
    Private iTimeOut As Integer = 100000
    Private stCnt As String = ""

    Public Property tCnt As String
        Get
            Return stCnt
        End Get
        Set(ByVal value As String)
            stCnt = value
        End Set
    End Property

    Public Property TimeOut As Integer
        Get
            Return iTimeOut
        End Get
        Set(ByVal value As Integer)
            ' The timeout is also stored unchecked.
            iTimeOut = value
        End Set
    End Property

    Public Property SpecialEx As Boolean
        Get
            Return bSpecialEx
        End Get
        Set(ByVal value As Boolean)
            bSpecialEx = value
        End Set
    End Property

    Public Property SpecialWord As String
        Get
            Return sSpecialWord
        End Get
        Set(ByVal value As String)
            sSpecialWord = value
        End Set
    End Property

    Public Property SpecialMode As Integer
        Get
            Return lSpecialMode
        End Get
        Set(ByVal value As Integer)
            lSpecialMode = value
        End Set
    End Property

    Public Property Keyword As Integer
        Get
            Return lKeyword
        End Get
        Set(ByVal value As Integer)
            lKeyword = value
        End Set
    End Property

    Public Property SearchSite As String
        Get
            Return sNowSite
        End Get
        Set(ByVal value As String)
            sNowSite = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return sTitle
        End Get
        Set(ByVal value As String)
            sTitle = value
        End Set
    End Property

    Public Property Artist As String
        Get
            Return sArtist
        End Get
        Set(ByVal value As String)
            sArtist = value
        End Set
    End Property

    Public Property HitStop As Boolean
        Get
            Return bHitStop
        End Get
        Set(ByVal value As Boolean)
            bHitStop = value
        End Set
    End Property

    Public Property Page As Integer
        Get
            Return lPage
        End Get
        Set(ByVal value As Integer)
            lPage = value

        End Set
    End Property

    ''' <summary>
    ''' NextPage and Hit have no setters, so only code inside this class, in any of its partial
    ''' files, can change them.
    ''' </summary>
    Public ReadOnly Property NextPage As Boolean
        Get
            Return bNextPage
        End Get
    End Property

    Public ReadOnly Property Hit As Boolean
        Get
            Return bHit
        End Get
    End Property

    Private sReferer As String = ""
    Public Property Referer As String
        Get
            Return sReferer
        End Get
        Set(ByVal value As String)
            sReferer = value
        End Set
    End Property

    Private cWA As New clsWebAccess
End Class
