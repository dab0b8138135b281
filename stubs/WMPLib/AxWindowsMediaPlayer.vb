' Stand-in for the Windows Media Player ActiveX control's Windows Forms wrapper
' (AxWMPLib.AxWindowsMediaPlayer; Windows only), which Cassini2 places on its forms as a built-in
' player and as a hidden tag writer. It plays no sound: it holds the song given by URL, a play
' state and a position that advances with the clock while playing (stopping at the song's end),
' and takes seeks; its media reads and writes the song's tags as WMPLib.vb tells. Its face shows
' the state, the position and the song; a click plays or pauses. OcxState is kept as given.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports WMPLib

Namespace AxWMPLib

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly core As New PlayerCore
        Private ReadOnly oSettings As New WMPSettings
        Private ReadOnly tmFace As New Timer
        Private sURL As String = ""
        Private oState As AxHost.State

        Public Sub New()
            tmFace.Interval = 500
            AddHandler tmFace.Tick, Sub(o, e) Invalidate()
            tmFace.Start()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property OcxState As AxHost.State
            Get
                Return oState
            End Get
            Set(ByVal value As AxHost.State)
                oState = value
            End Set
        End Property

        ' Setting it loads the song, and starts it when settings.autoStart is on; "" unloads.
        Public Property URL As String
            Get
                Return sURL
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                sURL = value
                core.Load(value, oSettings.autoStart)
                Invalidate()
            End Set
        End Property

        Public ReadOnly Property Ctlcontrols As IWMPControls
            Get
                Return core
            End Get
        End Property

        ' Nothing while no song is loaded.
        Public ReadOnly Property currentMedia As IWMPMedia
            Get
                Return core.Media
            End Get
        End Property

        Public ReadOnly Property playState As WMPPlayState
            Get
                Return core.State
            End Get
        End Property

        Public ReadOnly Property settings As IWMPSettings
            Get
                Return oSettings
            End Get
        End Property

        ' The version of this stand-in.
        Public ReadOnly Property versionInfo As String
            Get
                Return GetType(AxWindowsMediaPlayer).Assembly.GetName().Version.ToString
            End Get
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            If core.State = WMPPlayState.wmppsPlaying Then core.pause() Else core.play()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim sState As String = "-"
            Select Case core.State
                Case WMPPlayState.wmppsPlaying : sState = ">"
                Case WMPPlayState.wmppsPaused : sState = "||"
                Case WMPPlayState.wmppsStopped : sState = "[]"
            End Select
            Dim sText As String = sState
            If sURL > "" Then sText &= "  " & core.currentPositionString & "  " & IO.Path.GetFileName(sURL)
            TextRenderer.DrawText(e.Graphics, sText, Font, ClientRectangle, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then tmFace.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
