' Sets up parts of the main form. It switches the toolbar between icon-and-text and icon-only
' buttons at 24 or 32 pixel sizes, attaches column sorters to the two list views, fills the lyrics
' pane with a default terms-of-use notice and appends helper library versions to the status bar
' text. It also deletes files matching a fixed name pattern under the user's temp folder, asks
' cLyricz to set its URL when the option is on, and polls process information on each Timer3 tick.
' TBText reads tbConnect.Checked and Opt.bSaveA, so it must be called again after either changes
' for the matching icons to appear.
Option Strict Off
Option Explicit On


Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.SHA256
Imports System.Runtime.InteropServices
Imports WMPLib
Imports NDde
Imports NDde.Client
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "

#End Region


    Public Sub TBText(ByVal B As Boolean, ByVal bMini As Boolean)

        ' Layout is suspended so the many DisplayStyle, Image and Height changes below cause one
        ' relayout instead of one per property.
        TB1.SuspendLayout()

        ' B picks icon-and-text versus icon-only for the listed buttons; tbConnectPlayer and the
        ' separators keep their current style.
        If B Then
            tbFavorite.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            tbSettings.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            tbConnect.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            tbOpen.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            tbTimeTag.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            tbSave.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            tbAllAutoMode.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            tbHelp.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            tbAlbumArt.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        Else
            tbFavorite.DisplayStyle = ToolStripItemDisplayStyle.Image
            tbSettings.DisplayStyle = ToolStripItemDisplayStyle.Image
            tbConnect.DisplayStyle = ToolStripItemDisplayStyle.Image
            tbOpen.DisplayStyle = ToolStripItemDisplayStyle.Image
            tbTimeTag.DisplayStyle = ToolStripItemDisplayStyle.Image
            tbSave.DisplayStyle = ToolStripItemDisplayStyle.Image
            tbAllAutoMode.DisplayStyle = ToolStripItemDisplayStyle.Image
            tbHelp.DisplayStyle = ToolStripItemDisplayStyle.Image
            tbAlbumArt.DisplayStyle = ToolStripItemDisplayStyle.Image
        End If

        ' bMini picks the 24 pixel image set and 28 pixel separators; otherwise the 32 pixel set
        ' and 36 pixel separators are used.
        If bMini Then
            tbFavorite.Image = My.Resources.tb_Favourite24
            tbSettings.Image = My.Resources.tb_Setting24
            ' The plug colour reflects the current Checked state, so toggling tbConnect alone does
            ' not resize its icon.
            If tbConnect.Checked Then
                tbConnect.Image = My.Resources.tb_plugyellow24
            Else
                tbConnect.Image = My.Resources.tb_plugblue24
            End If
            tbOpen.Image = My.Resources.tb_Open24
            tbTimeTag.Image = My.Resources.tb_TimeTag24

            ' Opt.bSaveA selects the alternate save icon in both size branches.
            If Opt.bSaveA Then
                tbSave.Image = My.Resources.tb_SaveA24
            Else
                tbSave.Image = My.Resources.tb_Save24
            End If

            tbAllAutoMode.Image = My.Resources.tb_AllAuto24
            tbHelp.Image = My.Resources.tb_Help24
            tbSep1.Height = 28
            tbSep2.Height = 28

            tbConnectPlayer.Image = My.Resources.tb_space24

            tbAlbumArt.Image = My.Resources.tb_AlbumArt24

        Else
            tbFavorite.Image = My.Resources.tb_Favourite32
            tbSettings.Image = My.Resources.tb_Setting32
            If tbConnect.Checked Then
                tbConnect.Image = My.Resources.tb_plugyellow32
            Else
                tbConnect.Image = My.Resources.tb_plugblue32
            End If
            tbOpen.Image = My.Resources.tb_Open32
            tbTimeTag.Image = My.Resources.tb_TimeTag32

            If Opt.bSaveA Then
                tbSave.Image = My.Resources.tb_SaveA32
            Else
                tbSave.Image = My.Resources.tb_Save32
            End If

            tbAllAutoMode.Image = My.Resources.tb_AllAuto32
            tbHelp.Image = My.Resources.tb_Help32
            tbSep1.Height = 36
            tbSep2.Height = 36

            tbConnectPlayer.Image = My.Resources.tb_space32

            tbAlbumArt.Image = My.Resources.tb_AlbumArt32

        End If

        ' ResumeLayout(False) skips an immediate layout because ResizeRoutine runs right after to
        ' refit the form to the new toolbar height.
        TB1.ResumeLayout(False)
        ResizeRoutine()

    End Sub

    ''' <summary>
    ''' Only the handler and sorter are wired here; LV_ColumnClick relies on listViewItemSorter
    ''' being created by this call first.
    ''' </summary>
    Private Sub SetLVSort()
        AddHandler LV.ColumnClick, AddressOf LV_ColumnClick
        ' Create an instance of a ListView column sorter and assign 
        ' it to the ListView control.
        listViewItemSorter = New ListViewItemComparer
        ' One mode per column, eight in all: column index 6 compares as integers and the rest as
        ' strings. A column beyond this array is not covered by these modes.
        listViewItemSorter.ColumnModes = {ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.String, _
                                          ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.String, _
                                          ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.String, _
                                          ListViewItemComparer.ComparerMode.Integer, ListViewItemComparer.ComparerMode.String}
        LV.ListViewItemSorter = listViewItemSorter

    End Sub


    Private Sub LV_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        ' Sort by the clicked column.
        listViewItemSorter.Column = e.Column

        ' If no sort order is set yet, use Ascending.
        If listViewItemSorter.Order = SortOrder.None Then
            ' Ascending is set only when no order exists yet; an existing order is left as it is
            ' here.
            listViewItemSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LV.Sort()
    End Sub
    Private Sub SetLVLyricsSort()

        ' Same wiring as SetLVSort but with a separate comparer, so the two lists keep independent
        ' sort state.
        AddHandler LVLyrics.ColumnClick, AddressOf LVLyrics_ColumnClick
        ' Create an instance of a ListView column sorter and assign 
        ' it to the ListView control.
        listViewItemSorter2 = New ListViewItemComparer
        ' Seven columns: the first compares as integers, so numeric values in it sort 2 before 10
        ' rather than as text.
        listViewItemSorter2.ColumnModes = {ListViewItemComparer.ComparerMode.Integer, ListViewItemComparer.ComparerMode.String, _
                                           ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.String, _
                                           ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.String, _
                                           ListViewItemComparer.ComparerMode.String}
        LVLyrics.ListViewItemSorter = listViewItemSorter2
    End Sub
    ''' <summary>
    ''' Unlike LV_ColumnClick, no order is set here, so sorting uses whatever Order
    ''' listViewItemSorter2 already holds.
    ''' </summary>
    Private Sub LVLyrics_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        ' Sort by the clicked column.
        listViewItemSorter2.Column = e.Column
        ' Perform the sort with these new sort options.
        LVLyrics.Sort()
    End Sub
    Private Sub SettxtLyricsDefault()
        Dim LyricsDefault As String
        LyricsDefault = "■ Cassini 利用規約" & vbCrLf

        LyricsDefault = LyricsDefault & vbCrLf

        LyricsDefault = LyricsDefault & "・本ソフトウェアによって検索取得される情報の一部は" & vbCrLf
        LyricsDefault = LyricsDefault & "　著作権法により保護されております。" & vbCrLf

        LyricsDefault = LyricsDefault & vbCrLf
        LyricsDefault = LyricsDefault & "・本ソフトウェアはユーザが自身の個人的利用の便宜を" & vbCrLf
        LyricsDefault = LyricsDefault & "　図るために、既に取得している楽曲ファイルに対応す" & vbCrLf
        LyricsDefault = LyricsDefault & "　る歌詞情報を一般公開されているホームページより取" & vbCrLf
        LyricsDefault = LyricsDefault & "　得することを目的として開発されています。" & vbCrLf

        LyricsDefault = LyricsDefault & vbCrLf

        LyricsDefault = LyricsDefault & "・本ソフトウェアにより取得した情報を、個人的利用以" & vbCrLf
        LyricsDefault = LyricsDefault & "　外の用途に用いると、著作権法に反する可能性があり" & vbCrLf
        LyricsDefault = LyricsDefault & "　ますので、以下のような用途には利用しないでくださ" & vbCrLf
        LyricsDefault = LyricsDefault & "　い。" & vbCrLf

        LyricsDefault = LyricsDefault & vbCrLf

        LyricsDefault = LyricsDefault & "　　・歌詞の全部または一部を含む情報を印刷し第三者" & vbCrLf
        LyricsDefault = LyricsDefault & "　　　へ配布する。" & vbCrLf
        LyricsDefault = LyricsDefault & "　　・歌詞の全部または一部を含む情報をホームページ" & vbCrLf
        LyricsDefault = LyricsDefault & "　　　やブログなどに転載し公開する。" & vbCrLf
        LyricsDefault = LyricsDefault & "　　・歌詞の全部または一部を含む情報をメールやリム" & vbCrLf
        LyricsDefault = LyricsDefault & "　　　ーバブルメディアなどを通じて第三者へ譲渡する。" & vbCrLf
        LyricsDefault = LyricsDefault & vbCrLf

        LyricsDefault = LyricsDefault & "・本ソフトウェア開発者は本ソフトウェアを使用したこ" & vbCrLf
        LyricsDefault = LyricsDefault & "　とに起因する直接的、間接的、偶発的、懲罰的なもの" & vbCrLf
        LyricsDefault = LyricsDefault & "　を含む全ての損害に対して一切責任を負いません。" & vbCrLf

        LyricsDefault = LyricsDefault & vbCrLf
        LyricsDefault = LyricsDefault & vbCrLf

        ' The finished notice goes through SetText, with 1 and two empty strings as the other
        ' arguments.
        SetText(LyricsDefault, 1, "", "")
    End Sub
    Private Function Checkmp3infp2() As Boolean
        mp3infpver = mp3p_GetVer()
        ' The version number is shown in hex with a dot after the first digit; for example 599 is
        ' &H257, "257", which becomes "2.57". A single-digit hex value gives that digit followed
        ' by a bare dot.
        mod_Cassini2.smp3infpVer = Strings.Left(Hex(mp3infpver), 1) & "." & Strings.Right(Hex(mp3infpver), Len(Hex(mp3infpver)) - 1)
        ' Appends to the existing status text rather than replacing it, so the order of these
        ' version checks decides the order shown.
        sbLabelMain.Text = sbLabelMain.Text & " / mp3infp ver. " & smp3infpVer
        bmp3infp = True
    End Function

    Private Sub CheckWMPVer()
        ' Same appending pattern as the mp3infp check; the version is also kept in sWMPVer as a
        ' string.
        sbLabelMain.Text = sbLabelMain.Text & " / " & "WindowsMediaPlayer ver. " & ctlWMP.versionInfo
        sWMPVer = ctlWMP.versionInfo.ToString
    End Sub
    Private Sub DeleteUpdateFiles()

        Dim AppTempPath As String = ""

        Try
            ' TMP is tried only if reading TEMP throws; an unset TEMP returns Nothing without an
            ' exception.
            AppTempPath = System.Environment.GetEnvironmentVariable("TEMP", EnvironmentVariableTarget.User)
        Catch ex As Exception

            Try
                AppTempPath = System.Environment.GetEnvironmentVariable("TMP", EnvironmentVariableTarget.User)
            Catch ex2 As Exception

            End Try

        End Try

        ' In VB a Nothing string equals "", so an unset variable also falls back to the
        ' application's startup folder.
        If AppTempPath = "" Then
            AppTempPath = Application.StartupPath
        ElseIf Not Directory.Exists(AppTempPath) Then
            AppTempPath = Application.StartupPath
        End If


        Dim Ary As String()
        Dim f As String
        Try
            ' The search includes all subdirectories, so matching files in nested folders are
            ' deleted as well.
            Ary = Directory.GetFiles(AppTempPath, "cassini*a.*", SearchOption.AllDirectories)

            For Each f In Ary

                ' An exception from any delete ends the loop through the outer Catch, leaving the
                ' remaining matches in place without notice.
                File.Delete(f)

            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CheckLyricz()
        ' Skipped entirely unless Opt.bUseLyriczNow is set.
        If Not Opt.bUseLyriczNow Then Exit Sub
        cLyricz.SetLyriczURL()
    End Sub
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' Each tick only refreshes process information through cPM; the interval comes from
        ' Timer3's settings.
        cPM.GetProcessInformation()
    End Sub

End Class
