' Declares part of the main Windows Forms window class. The controls it holds are Friend
' WithEvents fields: buttons, menus and context menus, image lists, timers, a notification-area
' icon and an embedded Windows Media Player control. Private fields follow and hold shared state.
' No methods appear here, so every field keeps its type's default value (False, 0 or Nothing)
' until other members of the partial class assign it. All of those members share this state, and
' any of them may read or replace these fields.
Imports System.IO
Imports System.ComponentModel
Imports System.Threading
Imports System.Text
Imports System.Text.RegularExpressions 'v1.87追加
Imports NDde
Imports NDde.Client
Imports NDde.Server
Imports System.Runtime.InteropServices
Imports iTunesLib
Imports iTunesLib.EITrackKind
Imports System.Net           '2009.11.19
Imports System.Net.Sockets   '
Imports Cassini2.Const 'v1.99追加
Imports Cassini2.ComboBoxEx 'v2.01
Imports System.Web 'v2.27 forHtmlDecode and HtmlEncode
Imports System.Management  'v2.55 Add for VBScript but Removed on v2.8
Imports System.Text.Encoding

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets any code in the same assembly reach these controls, not only this form.
    ''' WithEvents lets Handles clauses bind to each field's events, and assigning a new instance to
    ''' the field moves those handlers onto the new object.
    ''' </summary>
    Friend WithEvents cmdSkipThisSong As System.Windows.Forms.Button
    Friend WithEvents cmdSpecialSearch As System.Windows.Forms.Button
    Friend WithEvents mnExtract As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ILFavicon As System.Windows.Forms.ImageList
    Friend WithEvents conFavorite As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnExtractNoLyricsOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnExtractAllLyricsOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents conOpen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tbFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbPlaylist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbWMP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbWinamp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tbCheckClearList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbiTunes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbClearList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ilBitIcon As System.Windows.Forms.ImageList
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents chkEditLyrics As System.Windows.Forms.CheckBox
    Friend WithEvents lblTxtFileName As System.Windows.Forms.Label
    Friend WithEvents PicBitIcon As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread. Its handlers may therefore touch
    ''' controls directly, but a slow handler freezes the window until it returns.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' A NotifyIcon shows in the notification area only while its Visible property is True. It
    ''' stays there until it is hidden or disposed, even after the form itself is hidden.
    ''' </summary>
    Friend WithEvents NI As System.Windows.Forms.NotifyIcon
    Friend WithEvents conNI As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsNIOpenWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsNIStopConnectMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsNIStopSearching As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the hosted ActiveX wrapper for Windows Media Player. Like other ActiveX hosts, it
    ''' has to be created and used on the form's single-threaded apartment UI thread.
    ''' </summary>
    Friend WithEvents WMP2 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents mnSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnDirectLink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents conFavorite2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnSelectMySelectSites1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSelectMySelectSites2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSelectMySelectSites3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnSelectAllJapaneseSites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSelectAllAbroadSites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSelectAllSites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnRemoveFileFromLV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents clmLVTitle As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLVArtist As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmLVLyricsFilePath As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnExtractTextLyricsOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnExtractUSLTLyricsOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnMultiSelectMode As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents mnMenu2_All As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnMenu2_Sep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnMenu2_TagEditorPath As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnOutputPlayList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnLVLyricsSaveAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnLVLyricsMultiSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnLVLyricsSelectRank As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents conMenu2_3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnSelectRankS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSelectRankA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSelectRankB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnSelectRankC As System.Windows.Forms.ToolStripMenuItem

#Region "変数宣言"
    '
    Private bComplianceMessage As Boolean
    ''' <summary>
    ''' The fields from here on start with their type defaults: Booleans are False, Integers are 0,
    ''' and Strings and object references are Nothing. Code that reads a field before anything
    ''' assigns it sees those values.
    ''' </summary>
    Private bBoot As Boolean 'v1.71 変更可能設定が更新されたかのフラグ
    Private sVer As String
    Private mp3infpver As Integer 'for mp3 mousepad-sample
    Private bmp3infp As Boolean
    Private NowFol As String
    Private sNowFil As String
    '
    '
    Private cSearchLyrics As clsSearchLyrics
    ''' <summary>
    ''' Both search fields have the clsSearchLyrics type but are independent references. Each is
    ''' Nothing until assigned, so an instance must be stored before any member is called through
    ''' either field.
    ''' </summary>
    Private cSearchLyrics2 As clsSearchLyrics
    Private bEnd As Boolean
    Private bEnd2 As Boolean
    Private bCancel As Boolean
    Private bHitStop As Boolean
    ''' <summary>
    ''' Calling Dictionary.Add with a key that is already present throws ArgumentException, while
    ''' assigning through the indexer overwrites the value. Reading a missing key through the
    ''' indexer throws KeyNotFoundException, so TryGetValue or ContainsKey is needed when a key may
    ''' be absent.
    ''' </summary>
    Private dWorkSites As Dictionary(Of Integer, String)
    Private NowSiteNo As Integer
    Private bAccessed As Boolean
    Private listViewItemSorter As ListViewItemComparer 'v1.83add
    Private listViewItemSorter2 As ListViewItemComparer 'v1.83add
    '
    Private bAutoSave As Boolean
    Private bAllSearchMode As Boolean 'v1.81
    Private bAutoSaveStock As Boolean 'v1.60
    Private bAutoStopStock As Boolean
    Private bAutoCut As Boolean
    Private bCutSecond As Boolean
    Private bSkipThisSong As Boolean    'v1.49
    Private bSkipThisSearch As Boolean  'v1.58
    Private bEditLyrics As Boolean
    Private bAutoStart As Boolean
    Private bSetLyrics As Boolean
    Private biKara As Boolean
    Private biTunes As Boolean 'v1.84
    Private bEditLV As Boolean
    '
    Private dDup As Dictionary(Of String, clsDup) 'v2.63
    '
    Private lStockPanelSize1 As Integer 'v1.249 To stock panel1 size temporary
    Private lStockPanelSize2 As Integer 'v1.249 To stock panel2 size temporary
    'v2.97
    Private lWidth As Integer
    Private lSC1 As Integer
    Private lstSC1 As Integer
    Private lstSC2 As Integer
    Private lstSC4 As Integer
    Private lstSC1M As Integer
    Private lstSC2M As Integer
    Private lstSC4M As Integer
    '
    Private Lbls As Dictionary(Of Integer, Label)
    Private lLyricsStringHeight As Integer
    Private sLyricsView As String
    Private lLyricsViewWidth As Integer
    ''' <summary>
    ''' SortedList keeps its keys in ascending order, so enumeration runs from the lowest key upward
    ''' and IndexOfKey finds a key by binary search. For example, after adding keys 30, 10 and 20,
    ''' enumeration yields 10, 20 and 30. Inserting a key below existing ones shifts the later
    ''' entries.
    ''' </summary>
    Private dTagLines As SortedList(Of Integer, Integer)
    Private dAtTag As Dictionary(Of String, clsAtTag)
    Private iNowTagLine As Integer
    ''' <summary>
    ''' A Single holds about seven significant digits, so a value such as 1234.5678 is stored
    ''' slightly rounded. Comparing it for exact equality with a Double computation can fail.
    ''' </summary>
    Private sinpnlViewTop As Single 'v1.99add
    Private sConnectPlayer As String 'v2.05add
    '
    Private dTimeRatio As Double
    '
    Private sStockSites As String
    '
    Private cRomaji As clsRomaji
    Private bOverWriteAnnounce As Boolean
    Private sNowLyrics As String
    Private bUtaSuki As Boolean 'v2.05
    Private cUtasuki As clsLyricsInfo 'v2.55
    Private bPauseConnect As Boolean
    Private bExitConnect As Boolean
    Private lTotalmSec As Integer
    Private cgKBM As clsGetKBM
    Private cgLlt As clsGetLilith 'v1.97
    Private sSavedPath As String
    Private cPM As clsProcessMonitor
    ''' <summary>
    ''' WB is the only Public field declared here, so any code holding a FormMain reference can read
    ''' or replace it. It is not declared WithEvents, so Handles clauses cannot bind to its events;
    ''' handlers must be attached with AddHandler.
    ''' </summary>
    Public WB As System.Windows.Forms.WebBrowser 'for Auto GetLyrics from IE

#End Region

    Private PicPreviewPath As String
    Private bPicSync As Boolean 'Image mode - Sync mode
    Private bPicHideNow As Boolean 'Image mode - Is Image hide now / Flag
    Private PicTmpPath As String 'Image mode - Temporary file path
    Private sUnFormattedLyrics As String
    Private bInitMax As Boolean
    Private sNowSelectPlayer As String

    Private bMaximizing As Boolean

    Private sNowConnectFile As String
    '
    'v2.70
    Private bMultiSave As Boolean
    Private iMultiNum As Integer
    Private sMultiSaveFileName As String

    ''' <summary>
    ''' Point is a structure, so assigning a location to MeLoc stores a copy, and later moves of the
    ''' form leave the stored value unchanged. Its default value is (0, 0).
    ''' </summary>
    Private MeLoc As System.Drawing.Point
End Class
