' Sets up and tears down the album art window, keeping its layout and chosen setting in Opt
' between sessions. On load it clears leftover temp pictures, restores the setting list and window
' bounds, prepares the sortable web-results list, fills the track list and can start a timed
' search. On close it writes the setting index and window bounds back to Opt and deletes the temp
' pictures again. SetWindowSize and StockWindowSize are a pair that share the Opt fields, where -1
' means no value has been saved yet.
Imports System.Threading
Imports System.Web.HttpUtility
Imports System.IO

Partial Public Class FormAlbumArt
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnExtractFoundAlbum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnExtractNotFoundAlbum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbSearch As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tbSearchAlbum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbSearchArtist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents conLVWebRight As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnWebCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnWebSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnWebSaveA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents conInfoCopy As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnInfoCopyChecked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnInfoCopySelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnInfoCopyIncludeName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnInfoCopyIncludeNoInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnInfoSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnInfoSaveA As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsPicPreview As System.Windows.Forms.ToolStrip
    Friend WithEvents tbPicPreviewDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbPicPreviewSize As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tbPicPreviewFileName As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PicPreview As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbPicPreviewFormat As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbPicPreviewReload As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnWebBrowser As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' The combo index starts at 0 but Opt.lAlbumArtIndex starts at 1, so the first item is stored
    ''' as 1, which SetcmbSetting undoes by subtracting 1.
    ''' </summary>
    Private Sub FormAlbumArt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Hold which setting was selected
        Opt.lAlbumArtIndex = tbcmbSetting.SelectedIndex + 1
        ' Save the Form's state before closing and restore if necessary
        StockWindowSize()
        ' Delete all _iTunesPic
        DeleteAllTmpFile()
        ' Needed dispose otherwise fires a garbage exception at closing
        Me.Dispose()
    End Sub


    Private Sub FormAlbumArt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set help file path
        sHelp = Path.Combine(Application.StartupPath, "Cassini2Help.chm")
        ' Initialize temp files
        DeleteAllTmpFile()
        ' The temp files were just deleted, so any old path to one of them is cleared.
        siTunesPicPath = ""
        ' Only the first panel of SC4 is shown at start.
        SC4.Panel1Collapsed = False
        SC4.Panel2Collapsed = True
        ' With WaitOnLoad False, the PictureBox loads images without blocking the UI thread.
        PicPreview.WaitOnLoad = False
        tbSave.DropDown = conSave
        ' Set context menus for right clicking and drop down menu
        LV.SmallImageList = ImageList16
        LV.ContextMenuStrip = conLVRight
        LVWeb.ContextMenuStrip = conLVWebRight
        LVInfo.ContextMenuStrip = conInfoCopy


        ' Initialize the setting items then restore the last setting selected
        SetcmbSetting()
        ' Stock the Form sizes and locations then set it to the Form
        SetWindowSize()
        ' Initialize LVInfo shows information
        InitLVInfo()
        ' Initialize LVWeb sort
        SetLVWebSort()
        ' This is read after SetcmbSetting, because setting the combo's SelectedIndex runs
        ' ChangeSetting, which can update Opt.lAlbumArtIndex.
        Dim o As clsAlbumArtOption = Opt.AlbumArt(Opt.lAlbumArtIndex)
        ' If the Outer application is deleted or not 
        Try
            ' If the check itself throws, the Catch leaves the button disabled.
            tbOuterExe.Enabled = File.Exists(Opt.sAlbumArtOuterExePath)
        Catch ex As Exception
            tbOuterExe.Enabled = False
        End Try

        ' Erase the preview
        ClearPicPreview()
        ' Fill the tracks on the List with the iTunes Selected
        LoadLV()
        ' Start Search Timer if necessary. Search the web  to show the results on the WebBrowser
        Timer1.Interval = 500
        ' With auto start, input to the form is blocked while Timer1 waits 500 ms before the
        ' search begins.
        If o.bAutoStart Then
            Me.Enabled = False
            Timer1.Enabled = True
        End If
        ' Watching the image size changing even it's on stop
        TimerPicRefresh.Enabled = True
        PicPreview.AllowDrop = True
    End Sub

    ''' <summary>
    ''' Builds a unique-looking name from the first 7 hex characters of a new GUID with its hyphens
    ''' removed, such as "_iTunesPic3f2a9c1" in the startup folder, so DeleteAllTmpFile can find it
    ''' by its prefix.
    ''' </summary>
    Private Function GetTmpFilePath() As String
        Dim tmpFile As String
        Dim sGuid As String = System.Guid.NewGuid.ToString
        sGuid = sGuid.Replace("-", String.Empty)
        sGuid = sGuid.Substring(0, 7)

        tmpFile = Path.Combine(Application.StartupPath, "_iTunesPic" + sGuid)
        Return tmpFile
    End Function

    ''' <summary>
    ''' Each delete has its own Try, so a locked or vanished file does not stop the others from
    ''' being removed.
    ''' </summary>
    Private Sub DeleteAllTmpFile()
        ' Erase _iTunesPic*.* temp files
        Dim sTmpFiles As String() = Directory.GetFiles(Application.StartupPath, "_iTunesPic*.*", SearchOption.TopDirectoryOnly)

        For Each sTmpFile As String In sTmpFiles
            Try
                File.Delete(sTmpFile)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Columns 3 and 5 compare as integers and the rest as strings. A saved column below 4 sorts
    ''' ascending and one of 4 or above sorts descending, so a saved column of 5 sorts descending.
    ''' </summary>
    Private Sub SetLVWebSort()
        imgList.ImageSize = New Size(thumbWidth, thumbHeight)
        LVWeb.LargeImageList = imgList

        listViewItemSorter = New ListViewItemComparer()
        listViewItemSorter.ColumnModes = New ListViewItemComparer.ComparerMode() {ListViewItemComparer.ComparerMode.String, _
         ListViewItemComparer.ComparerMode.String, ListViewItemComparer.ComparerMode.String, _
         ListViewItemComparer.ComparerMode.Integer, ListViewItemComparer.ComparerMode.String, _
         ListViewItemComparer.ComparerMode.Integer}

        ' The handler is attached here in code rather than with Handles, so the event works only
        ' after this method has run.
        AddHandler LVWeb.ColumnClick, New System.Windows.Forms.ColumnClickEventHandler(AddressOf ListView1_ColumnClick)
        LVWeb.ListViewItemSorter = listViewItemSorter
        listViewItemSorter.Column = Opt.lAlbumArtSortColumn
        If Opt.lAlbumArtSortColumn < 4 Then
            listViewItemSorter.Order = SortOrder.Ascending
        Else
            listViewItemSorter.Order = SortOrder.Descending
        End If
    End Sub

    ''' <summary>
    ''' Only the sort column changes here; the Order set in SetLVWebSort is left as it is.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        listViewItemSorter.Column = e.Column
        LVWeb.Sort()
    End Sub

    ' Initialize Setting
    Private Sub SetcmbSetting()
        Dim i As Integer
        Dim o As clsAlbumArtOption
        ' bBoot stays True while the items are cleared and re-added, and is reset before
        ' SelectedIndex is set, so the last step runs with it False and raises
        ' SelectedIndexChanged.
        bBoot = True
        tbcmbSetting.Items.Clear()

        ' Items are added in the order the keys are enumerated, so a combo position matches a key
        ' only when the keys run 1, 2, 3 and so on in that order.
        For Each i In Opt.AlbumArt.Keys
            o = Opt.AlbumArt.Item(i)
            tbcmbSetting.Items.Add(o.sName)
        Next i
        bBoot = False
        ' An Opt.lAlbumArtIndex outside 1 to the item count makes this assignment throw.
        tbcmbSetting.SelectedIndex = Opt.lAlbumArtIndex - 1
    End Sub

    Private Sub tbcmbSetting_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbcmbSetting.SelectedIndexChanged
        ChangeSetting()
    End Sub

    ''' <summary>
    ''' Maps the combo text back to a key by comparing names. If two settings share a name the first
    ''' key wins, and if none matches the index stays unchanged. The first selected track is then
    ''' redrawn with the new setting.
    ''' </summary>
    Private Sub ChangeSetting()
        Dim i As Integer

        For Each i In Opt.AlbumArt.Keys
            If Opt.AlbumArt.Item(i).sName = tbcmbSetting.Text Then
                Opt.lAlbumArtIndex = i
                Exit For
            End If
        Next i
        If LV.SelectedItems.Count > 0 Then
            SelectView(LV.SelectedItems(0))
        End If
    End Sub

    Private Sub SetWindowSize()
        ' A value of -1 means nothing was saved, so the current designer value is kept, except
        ' SC2, which falls back to 500.
        If Opt.lAlbumArtLeft = -1 Then Opt.lAlbumArtLeft = Me.Left
        If Opt.lAlbumArtTop = -1 Then Opt.lAlbumArtTop = Me.Top
        If Opt.lAlbumArtWidth = -1 Then Opt.lAlbumArtWidth = Me.Width
        If Opt.lAlbumArtHeight = -1 Then Opt.lAlbumArtHeight = Me.Height
        If Opt.lAlbumArtSC1 = -1 Then Opt.lAlbumArtSC1 = SC1.SplitterDistance
        If Opt.lAlbumArtSC2 = -1 Then Opt.lAlbumArtSC2 = 500
        If Opt.lAlbumArtSC3 = -1 Then Opt.lAlbumArtSC3 = SC3.SplitterDistance

        Me.Location = New Point(Opt.lAlbumArtLeft, Opt.lAlbumArtTop)
        Me.Size = New Size(Opt.lAlbumArtWidth, Opt.lAlbumArtHeight)
        ' Splitter distances are applied after the size, so they are measured against the restored
        ' bounds.
        SC1.SplitterDistance = Opt.lAlbumArtSC1
        SC2.SplitterDistance = Opt.lAlbumArtSC2
        SC3.SplitterDistance = Opt.lAlbumArtSC3
        ' Maximizing comes last, so the bounds set above become the normal bounds to restore to.
        If Opt.lAlbumArtWindowState = 2 Then
            WindowState = FormWindowState.Maximized
        End If
    End Sub

    Private Sub StockWindowSize()
        ' Record the state before restoring to Normal. Otherwise the saved bounds would be the
        ' maximized or minimized bounds. Maximized is 2, which SetWindowSize checks for.
        Opt.lAlbumArtWindowState = WindowState
        If WindowState <> FormWindowState.Normal Then
            WindowState = FormWindowState.Normal
        End If
        Opt.lAlbumArtLeft = Me.Left
        Opt.lAlbumArtTop = Me.Top
        Opt.lAlbumArtWidth = Me.Width
        Opt.lAlbumArtHeight = Me.Height
        ' These are read after the switch to Normal, so they match the normal bounds that
        ' SetWindowSize applies before it maximizes.
        Opt.lAlbumArtSC1 = SC1.SplitterDistance
        Opt.lAlbumArtSC2 = SC2.SplitterDistance
        Opt.lAlbumArtSC3 = SC3.SplitterDistance
    End Sub


End Class
