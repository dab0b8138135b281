' Part of the main form that reads a song's tags, loads its lyrics and shows them either in an
' editable text box or as a scrolling stack of one label per line. GetInfo feeds the path through
' GetInfoTotal, which asks up to three tag readers in a configured order, then finds lyrics in the
' file itself or in a separate lyrics file and passes them to SetText. SetText normalizes line
' endings, picks the view, and rebuilds the labels through ClearLyricsView and ChangeLyricsView.
' The scroll routines then move pnlLyricsView inside pnlLyricsViewBase, either by playback
' fraction, by a steady step or by time tags. These steps share Lbls, sLyricsView,
' lLyricsStringHeight, sinpnlViewTop, iNowTagLine and dTagLines.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.IO

Imports NDde.Client
Imports Microsoft.Win32
Imports System.Text
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Parses MediaInfo's full text report into title, artist, album and track, then merges them
    ''' into C. With bOverWrite the new values replace C's. Otherwise a field is replaced only by a
    ''' longer string, and the track only fills an empty one. bOnlySubInfo leaves title and artist
    ''' untouched. Returns True after a complete pass and False if anything throws.
    ''' </summary>
    Private Function GetInfobyMediaInfo(ByVal sFilePath As String, ByRef C As clsInfo, ByVal bOverWrite As Boolean, Optional ByVal bOnlySubInfo As Boolean = False) As Boolean
        sFilePath = RemoveCueTrack(sFilePath)

        Dim sTitle As String = ""
        Dim sTitle_ As String = ""
        Dim sAlbum As String = ""
        Dim sArtist As String = ""
        Dim sArtist_ As String = ""
        Dim sTrack As String = ""
        Dim b As Boolean = False
        Try
            ' Each report line has the form "Name   : value". The Substring calls use the 1-based
            ' InStr position of the colon to skip the colon and the single space after it, then
            ' Trim the rest.
            Dim MI As New MediaInfo
            MI.Open(sFilePath)
            MI.Option_("Complete", "1")
            Dim sInfo As String = MI.Inform
            Dim sLine() As String = Split(sInfo, vbCrLf)
            For Each sLines As String In sLine
                ' The trailing space matters: "Track name/Position" has "/" after "name", so it
                ' falls through to its own branch further down.
                If sLines.StartsWith("Track name ") Then
                    sTitle = sLines.Substring(InStr(sLines, ":") + 1, sLines.Length - InStr(sLines, ":") - 1).Trim
                ElseIf sLines.StartsWith("Title ") Then
                    sTitle_ = sLines.Substring(InStr(sLines, ":") + 1, sLines.Length - InStr(sLines, ":") - 1).Trim
                ElseIf sLines.StartsWith("PERFORMER ") Then
                    sArtist = sLines.Substring(InStr(sLines, ":") + 1, sLines.Length - InStr(sLines, ":") - 1).Trim
                ElseIf sLines.StartsWith("Performer ") Then
                    sArtist_ = sLines.Substring(InStr(sLines, ":") + 1, sLines.Length - InStr(sLines, ":") - 1).Trim
                ElseIf sLines.StartsWith("Album ") Then
                    sAlbum = sLines.Substring(InStr(sLines, ":") + 1, sLines.Length - InStr(sLines, ":") - 1).Trim
                ElseIf sLines.StartsWith("Track name/Position ") Then
                    sTrack = sLines.Substring(InStr(sLines, ":") + 1, sLines.Length - InStr(sLines, ":") - 1).Trim
                    ' A value such as "3/12" is cut before the slash: InStr gives 2, so
                    ' Substring(0, 1) yields "3". Anything still not numeric is discarded.
                    If sTrack.Contains("/") Then
                        sTrack = sTrack.Substring(0, InStr(sTrack, "/") - 1)
                    End If
                    If Not IsNumeric(sTrack) Then sTrack = ""
                End If
            Next
            If sTitle = "" Then sTitle = sTitle_
            If sArtist = "" Then sArtist = sArtist_

            ' Reads the General stream's Cover field, which starts with "Yes" when embedded art is
            ' present. bCover is then set from this in both merge modes.
            Dim sImageExist As String = MI.Get_(StreamKind.General, 0, "Cover", InfoKind.Text, InfoKind.Name)
            If sImageExist.StartsWith("Yes") Then
                b = True
            End If
            MI.Close()

            If bOverWrite Then
                If Not bOnlySubInfo Then
                    C.sTitle = sTitle
                    C.sArtist = sArtist
                End If
                C.sAlbum = sAlbum
                C.sTrack = sTrack
            Else
                If Not bOnlySubInfo Then
                    ' In merge mode the longer string wins. For example, a stored title "Song" is
                    ' replaced by "Song (Live)" but not by "Sng".
                    If C.sTitle.Length < sTitle.Length Then
                        C.sTitle = sTitle
                    End If
                    If C.sArtist.Length < sArtist.Length Then
                        C.sArtist = sArtist
                    End If
                End If
                If C.sAlbum.Length < sAlbum.Length Then
                    C.sAlbum = sAlbum
                End If
                If C.sTrack = "" Then
                    C.sTrack = sTrack
                End If
            End If
            C.bCover = b
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Tries the readers named in Opt.dReadInfo items 1 to 3, in that order, each only if its own
    ''' enable flag is set. It stops as soon as title, artist, album and track are all non-empty.
    ''' Because each reader merges into the same C, a later reader still sees what an earlier one
    ''' filled. With bOverWrite it replaces those values outright.
    ''' </summary>
    Public Sub GetInfoTotal(ByVal sFilePath As String, ByRef C As clsInfo, Optional ByVal bOverWrite As Boolean = False, Optional ByVal bOnlySubInfo As Boolean = False)

        sFilePath = RemoveCueTrack(sFilePath)
        ' The string comparisons > "" below are true only for non-empty fields.
        For i As Integer = 1 To 3
            Dim sInfomation As String = Opt.dReadInfo.Item(i)

            If sInfomation = "MediaInfo" Then
                If Opt.bReadInfoMediaInfo Then
                    Dim br As Boolean = GetInfobyMediaInfo(sFilePath, C, bOverWrite, bOnlySubInfo)
                    If C.sTitle > "" And C.sArtist > "" And C.sAlbum > "" And C.sTrack > "" Then
                        Exit For
                    End If
                End If

            ElseIf sInfomation = "mp3infp" Then
                If Opt.bReadInfomp3infp Then
                    Dim br As Boolean = GetInfoBymp3infp(sFilePath, C, bOverWrite, bOnlySubInfo)
                    If C.sTitle > "" And C.sArtist > "" And C.sAlbum > "" And C.sTrack > "" Then
                        Exit For
                    End If
                End If

            ElseIf sInfomation = "Shell32" Then
                If Opt.bReadInfoShell32 Then
                    Dim br As Boolean = GetInfobyShell32(sFilePath, C, bOverWrite, bOnlySubInfo)
                    If C.sTitle > "" And C.sArtist > "" And C.sAlbum > "" And C.sTrack > "" Then
                        Exit For
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the title and artist boxes for C, then loads lyrics and marks the matching list item's
    ''' icon. "file16" means no lyrics were found, "uslt16" means they are embedded in the file, and
    ''' "text16" means they come from a lyrics file.
    ''' </summary>
    Private Sub GetInfo(ByVal C As clsInfo)
        txtTitle.Text = ""
        txtArtist.Text = ""
        Dim sLyrics As String = ""

        ' Mode 1 first shows an empty read-only view, so a song without lyrics never keeps the
        ' previous song's text.
        SetText("", 1)
        ' The unmodified path is kept because it is the ListView key and the source for embedded
        ' lyrics. C.sFilePath is replaced by its RemoveCueTrack form for the file checks.
        Dim sFilePath As String = C.sFilePath

        '曲の情報
        C.sFilePath = RemoveCueTrack(C.sFilePath)

        If Not File.Exists(C.sFilePath) Then
            Exit Sub
        End If

        ' Tags are read only when both title and artist are still empty, so values already in C
        ' are not re-read.
        If C.sTitle = "" And C.sArtist = "" Then
            GetInfoTotal(C.sFilePath, C, False, False)
        End If

        ' GetLyricsFileName returns the object used from here on, and its sLyricsFileName is the
        ' side file probed below.
        C = GetLyricsFileName(C)
        Dim sLyrFile As String = C.sLyricsFileName
        txtTitle.Text = HanZenKaku(C.sTitle, False)
        ' An artist keyword, when set, is shown in place of the tag artist.
        If C.sArtistKeyword = "" Then
            txtArtist.Text = HanZenKaku(C.sArtist, False)
        Else
            txtArtist.Text = HanZenKaku(C.sArtistKeyword, False)
        End If

        Dim It As ListViewItem = Nothing
        If LV.Items.ContainsKey(sFilePath) Then
            It = LV.Items.Item(sFilePath)
            It.ImageKey = "file16"
        End If

        Dim JC As clsJudge = New clsJudge

        ' With bGetUSLT off only the lyrics file is tried. With it on, bReadUSLTAtFirst decides
        ' whether embedded lyrics or the lyrics file is tried first, and the other source serves
        ' as fallback.
        If Opt.bGetUSLT = True Then
            If Opt.bReadUSLTAtFirst = True Then 'uslt入っていたら対応
                Dim sLyricsTmp As String = GetIncludedLyrics(sFilePath)
                If sLyricsTmp > "" Then
                    SetText(sLyricsTmp, 2)
                    If It IsNot Nothing Then It.ImageKey = "uslt16"
                Else
                    If File.Exists(sLyrFile) Then
                        ' The lyrics file's encoding is detected by clsJudge before reading, so
                        ' files in different encodings are decoded correctly.
                        Dim EncT As Encoding = Encoding.GetEncoding(JC.JudgeFileCode(sLyrFile))
                        sLyrics = File.ReadAllText(sLyrFile, EncT)
                        SetText(sLyrics, 2)
                        If It IsNot Nothing Then It.ImageKey = "text16"
                    End If
                End If
            Else
                If File.Exists(sLyrFile) Then
                    Dim EncT As Encoding = Encoding.GetEncoding(JC.JudgeFileCode(sLyrFile))
                    sLyrics = File.ReadAllText(sLyrFile, EncT)
                    SetText(sLyrics, 2)
                    If It IsNot Nothing Then It.ImageKey = "text16"
                Else
                    Dim sLyricsTmp As String = GetIncludedLyrics(sFilePath)
                    If sLyricsTmp > "" Then
                        SetText(sLyricsTmp, 2)
                        If It IsNot Nothing Then It.ImageKey = "uslt16"
                    End If
                End If
            End If
        Else
            If File.Exists(sLyrFile) Then
                Dim EncT As Encoding = Encoding.GetEncoding(JC.JudgeFileCode(sLyrFile))
                sLyrics = File.ReadAllText(sLyrFile, EncT)
                SetText(sLyrics, 2)
                If It IsNot Nothing Then It.ImageKey = "text16"
            End If
        End If

        ' The label shows the lyrics file name even if the file does not exist yet. Its Tag keeps
        ' the full path.
        lblTxtFileName.Text = IO.Path.GetFileName(sLyrFile)
        lblTxtFileName.Tag = sLyrFile
        lblPath.Text = IO.Path.GetDirectoryName(sLyrFile)
    End Sub

    ''' <summary>
    ''' Disposes every lyric label and resets the scroll offset. A rebuild adds keys from 0 again,
    ''' so Lbls is emptied here first.
    ''' </summary>
    Public Sub ClearLyricsView()
        pnlLyricsView.Top = 0
        sinpnlViewTop = 0

        If Lbls.Count > 0 Then
            pnlLyricsView.SuspendLayout()
            For Each lbl As Label In Lbls.Values
                lbl.Text = ""
                lbl.Dispose()
            Next
            pnlLyricsView.ResumeLayout(False)
        End If
        Lbls.Clear()
    End Sub

    ''' <summary>
    ''' Word-wrap layout: each source line becomes a label as wide as the view. Its height is the
    ''' wrapped text height, but never less than one line. Each label starts where the previous one
    ''' ends.
    ''' </summary>
    Public Sub ChangeLyricsView2()
        pnlLyricsView.Width = SC3.Width
        lLyricsViewWidth = SC3.Width
        lblLyricsTest.Font = New Font(lblLyricsTest.Font.FontFamily, Opt.lLyricsViewMaxSize, lblLyricsTest.Font.Style, GraphicsUnit.Point)

        Dim uSizeOriginal As Integer
        Dim speedMM As Integer

        ' uSizeOriginal equals SC3.Width here, so each alignment case below gives an offset of 0.
        uSizeOriginal = lLyricsViewWidth
        speedMM = 0     '//移動した[mm]

        Dim bm As New Bitmap(lLyricsViewWidth, 1000)
        Dim gr As Graphics = Graphics.FromImage(bm)

        Dim fnt As New Font(lblLyricsTest.Font.FontFamily, Opt.lLyricsViewMaxSize, lblLyricsTest.Font.Style, GraphicsUnit.Point)
        Select Case lblLyricsTest.TextAlign
            Case ContentAlignment.MiddleLeft
                speedMM = 0
            Case ContentAlignment.MiddleCenter
                speedMM = (0 - (uSizeOriginal - SC3.Width)) / 2
            Case ContentAlignment.MiddleRight
                speedMM = 0 - (uSizeOriginal - SC3.Width)
        End Select

        ' Measuring a single space in the current font gives the minimum row height.
        lblLyricsTest.Text = " "
        lLyricsStringHeight = lblLyricsTest.Height

        Dim sLines() As String = Split(sLyricsView, vbCrLf)
        Dim iLine As Integer
        pnlLyricsView.SuspendLayout()

        iLine = 0
        Dim iSum As Integer = 0
        For Each sLine As String In sLines
            Lbls.Add(iLine, New Label)
            With Lbls.Item(iLine)
                .UseCompatibleTextRendering = True
                .Font = lblLyricsTest.Font
                .ForeColor = lblLyricsTest.ForeColor
                .BackColor = Color.Transparent
                .TextAlign = lblLyricsTest.TextAlign
                .Left = speedMM
                .Width = uSizeOriginal
                .AutoSize = False
                .UseMnemonic = False
                .Text = sLine
                If iLine = 0 Then
                    .Top = 0
                Else
                    .Top = Lbls(iLine - 1).Top + Lbls(iLine - 1).Height
                End If

                ' Word wrap the line text to the view width
                Dim lines As SizeF = gr.MeasureString(sLine, fnt, lLyricsViewWidth - 2)
                .Height = IIf(lines.Height > lLyricsStringHeight, lines.Height, lLyricsStringHeight)
                iSum += .Height

                AddHandler .Click, AddressOf pnlLyricsView_Click
                AddHandler .DoubleClick, AddressOf lbl_DoubleClick

                AddHandler .DragEnter, AddressOf txtLyrics_DragEnter
                AddHandler .DragDrop, AddressOf txtLyrics_DragDrop

                AddHandler .MouseDown, AddressOf lblLyrics_MouseDown

                .AllowDrop = True

                Me.pnlLyricsView.Controls.Add(Lbls.Item(iLine))
            End With
            iLine += 1
        Next

        pnlLyricsView.Height = iSum
        pnlLyricsView.Top = 0
        sinpnlViewTop = 0
        pnlLyricsView.Left = 0
        ' After layout, lLyricsStringHeight becomes the average row height, which the scroll
        ' routines use. For example, rows of 20, 40 and 20 give 80 / 3, about 26.7. Split always
        ' returns at least one element, so iLine is never 0 here.
        lLyricsStringHeight = iSum / iLine
        iWheeledTop = 0
        iWheeledTime = 0
        iNowTagLine = -1
        pnlLyricsView.ResumeLayout(False)

        fnt.Dispose()
        gr.Dispose()
        bm.Dispose()
    End Sub
    ''' <summary>
    ''' Builds the lyrics view from sLyricsView. The text is normalized to CRLF: if any CR is
    ''' present, LFs are dropped and each CR becomes CRLF; otherwise each LF becomes CRLF. For
    ''' example, "a" vbLf "b" becomes "a" vbCrLf "b".
    ''' </summary>
    Public Sub ChangeLyricsView()
        If InStr(sLyricsView, vbCr) > 0 Then
            sLyricsView = Replace(sLyricsView, vbLf, "")
            sLyricsView = Replace(sLyricsView, vbCr, vbCrLf)
        Else
            sLyricsView = Replace(sLyricsView, vbLf, vbCrLf)
        End If
        ' A transparent color option is replaced by opaque white before use.
        If System.Drawing.Color.FromArgb(Opt.lLyricsViewBackColor) = System.Drawing.Color.Transparent Then
            Opt.lLyricsViewBackColor = System.Drawing.Color.White.ToArgb
        End If
        If System.Drawing.Color.FromArgb(Opt.lLyricsViewForeColor) = System.Drawing.Color.Transparent Then
            Opt.lLyricsViewForeColor = System.Drawing.Color.White.ToArgb
        End If

        pnlLyricsViewBase.BackColor = System.Drawing.Color.FromArgb(Opt.lLyricsViewBackColor)
        lblLyricsTest.ForeColor = System.Drawing.Color.FromArgb(Opt.lLyricsViewForeColor)
        ' Word-wrap mode has its own layout and skips the fixed-height layout below.
        If Opt.bLyricsViewWordWrap Then
            ChangeLyricsView2()
            Exit Sub
        End If

        pnlLyricsView.Width = SC3.Width
        lLyricsViewWidth = SC3.Width
        ' With AutoSize on and the whole text assigned, the test label's width becomes the widest
        ' line's width. Every row is given that width.
        lblLyricsTest.AutoSize = True
        lblLyricsTest.Text = sLyricsView
        lblLyricsTest.Font = New Font(lblLyricsTest.Font.FontFamily, Opt.lLyricsViewMaxSize, lblLyricsTest.Font.Style, GraphicsUnit.Point)

        Dim fontSize As Single

        fontSize = lblLyricsTest.Font.Size

        '//イメージサイズ取得
        Dim uSizeOriginal As Integer
        uSizeOriginal = lblLyricsTest.Width             '幅

        Dim speedMM As Integer  '//移動した[mm]

        '//まず移動量の初期値を設定
        speedMM = 0     '//移動した[mm]


        ' Auto-shrink lowers the font by 0.2 pt until the widest line fits SC3 or the size reaches
        ' 3 pt. The rows then start at 0. If the text already fits, it is centered instead. For
        ' example, with a view 500 wide and text 300 wide, the offset is 100.
        If Opt.bLyricsViewAutoShrink Then
            If uSizeOriginal > SC3.Width Then
                Do
                    fontSize = fontSize - 0.2
                    If fontSize <= 3 Then
                        Exit Do
                    End If
                    lblLyricsTest.Font = New Font(lblLyricsTest.Font.FontFamily, fontSize, lblLyricsTest.Font.Style, GraphicsUnit.Point)

                    If lblLyricsTest.Width <= SC3.Width Then Exit Do
                Loop

                '//イメージサイズ取得
                uSizeOriginal = lblLyricsTest.Width             '幅
            Else
                speedMM = (pnlLyricsView.Width - uSizeOriginal) / 2
            End If
        Else
            ' Without auto-shrink, overflowing text is shifted by alignment. For a 600-wide text
            ' in a 500-wide view, centered gives -50, so equal parts are cut on both sides, and
            ' right-aligned gives -100.
            Select Case lblLyricsTest.TextAlign
                Case ContentAlignment.MiddleLeft
                    speedMM = 0
                Case ContentAlignment.MiddleCenter
                    speedMM = (0 - (uSizeOriginal - SC3.Width)) / 2
                Case ContentAlignment.MiddleRight
                    speedMM = 0 - (uSizeOriginal - SC3.Width)
            End Select
        End If

        lblLyricsTest.Text = " "
        lLyricsStringHeight = lblLyricsTest.Height

        Dim sLines() As String = Split(sLyricsView, vbCrLf)
        Dim iLine As Integer

        pnlLyricsView.SuspendLayout()
        Dim iSum As Integer = 0
        iLine = 0
        For Each sLine As String In sLines
            Lbls.Add(iLine, New Label)
            With Lbls.Item(iLine)
                .UseCompatibleTextRendering = True
                .Font = lblLyricsTest.Font
                .ForeColor = lblLyricsTest.ForeColor
                .BackColor = Color.Transparent
                .TextAlign = lblLyricsTest.TextAlign
                .Left = speedMM
                .Width = uSizeOriginal
                .AutoSize = False
                .UseMnemonic = False
                .Text = sLine
                ' All rows share one height, so row n sits at n times the height, and the panel
                ' height is the row count times the row height.
                .Top = iLine * lLyricsStringHeight
                .Height = lLyricsStringHeight

                AddHandler .Click, AddressOf pnlLyricsView_Click
                AddHandler .DoubleClick, AddressOf lbl_DoubleClick

                AddHandler .MouseDown, AddressOf lblLyrics_MouseDown

                Me.pnlLyricsView.Controls.Add(Lbls.Item(iLine))
            End With
            iLine += 1
        Next
        pnlLyricsView.Height = (UBound(sLines) + 1) * lLyricsStringHeight
        pnlLyricsView.Top = 0
        sinpnlViewTop = 0
        pnlLyricsView.Left = 0
        ' Resets the wheel offset, timer and highlighted tag line, so scrolling and highlighting
        ' start fresh for the new text.
        iWheeledTop = 0
        iWheeledTime = 0
        iNowTagLine = -1
        pnlLyricsView.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' A right-click on any lyric label opens the save menu at the cursor.
    ''' </summary>
    Private Sub lblLyrics_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            conSave.Show(System.Windows.Forms.Cursor.Position)
        End If
    End Sub

    ''' <summary>
    ''' Steady scroll: each call moves the view up by one 480th of its height. For example, a
    ''' 960-high view moves 2 px per call. sinpnlViewTop accumulates the position, which is clamped
    ''' between 0 and the point where the bottom of the view meets the bottom of the base panel.
    ''' Editing mode, a view shorter than the base, or a scroll speed of 0 stop it.
    ''' </summary>
    Private Sub MoveLyricsTop1()
        If chkEditLyrics.Checked Then
            Exit Sub
        End If
        If pnlLyricsView.Height < pnlLyricsViewBase.Height Then
            pnlLyricsView.Top = 0
            sinpnlViewTop = 0
            Exit Sub
        End If
        If Opt.lSHOUTscrollspeed = 0 Then Exit Sub

        Dim ext As Integer = 0
        Dim exb As Integer = -(pnlLyricsView.Height - pnlLyricsViewBase.Height)
        Dim ext2 As Integer

        Dim fSpeed As Single = pnlLyricsView.Height / 480

        sinpnlViewTop -= fSpeed

        ext2 = sinpnlViewTop
        If ext2 <> pnlLyricsView.Top Then
            If ext2 < exb Then
                ext2 = exb
            ElseIf ext2 > ext Then
                ext2 = ext
            End If
            pnlLyricsView.Top = ext2
            sinpnlViewTop = ext2
        End If
    End Sub

    ''' <summary>
    ''' Scrolls by playback fraction sPos. The target is interpolated from exn, where the first row
    ''' is centered (or the wheel offset), to exe, where the last row is centered. It is then
    ''' snapped to multiples of lAutoScrollPitch and clamped between exb and iWheeledTop.
    ''' </summary>
    Private Sub MoveLyricsTop(ByVal sPos As Single)
        If chkEditLyrics.Checked Then
            Exit Sub
        End If
        If pnlLyricsView.Height < pnlLyricsViewBase.Height Then
            pnlLyricsView.Top = 0
            sinpnlViewTop = 0
            Exit Sub
        End If

        Dim exn As Single
        If iWheeledTop = 0 Then
            exn = pnlLyricsViewBase.Height / 2 - lLyricsStringHeight / 2
        Else
            exn = iWheeledTop
        End If

        Dim ext As Integer = iWheeledTop

        Dim exe As Single = pnlLyricsViewBase.Height / 2 + lLyricsStringHeight / 2 - pnlLyricsView.Height
        Dim exb As Integer = -(pnlLyricsView.Height - pnlLyricsViewBase.Height)

        ' Example: base 400, row 20 and view 1000 give exn 190 and exe -790. sPos 0.5 gives -300.
        ' A pitch of 7 turns that into -42 * 7 = -294. Values above iWheeledTop, such as 190 when
        ' it is 0, are clamped to it.
        Dim ext2 As Integer = sPos * (exe - exn) + exn
        ext2 = (ext2 \ Opt.lAutoScrollPitch) * Opt.lAutoScrollPitch

        If ext2 < exb Then
            ext2 = exb
        ElseIf ext2 > ext Then
            ext2 = ext
        End If
        pnlLyricsView.Top = ext2
        sinpnlViewTop = ext2

    End Sub

    ''' <summary>
    ''' Highlights and centers the lyric row for the playback time iNowmSec. dTagLines maps
    ''' milliseconds to label index, and keys of -1 are skipped.
    ''' </summary>
    Private Sub MoveLyricsTopTag(ByVal iNowmSec As Integer)
        If chkEditLyrics.Checked Then
            Exit Sub
        End If

        '時間から行を決める
        Dim i1 As Integer = -1
        If dTagLines.Count = 0 Then Exit Sub

        ' The loop takes the last row whose time is before now and stops at the first later time
        ' once a row is found. For example, with keys 1000, 5000 and 9000 and now at 6000, the
        ' second row wins.
        For i As Integer = 0 To dTagLines.Count - 1
            Dim lmSec As Integer = dTagLines.Keys(i)
            If lmSec <> -1 Then
                If lmSec < iNowmSec Then
                    i1 = dTagLines.Values(i)
                End If
                If lmSec >= iNowmSec And i1 > -1 Then
                    Exit For
                End If
            End If
        Next
        ' Before the first tag time, any previous highlight is restored to the normal colors. When
        ' the row changes, the new row gets the tag colors and the old one is reset.
        If iNowTagLine > -1 And i1 = -1 Then
            Me.Lbls.Item(iNowTagLine).ForeColor = System.Drawing.Color.FromArgb(Opt.lLyricsViewForeColor)
            Me.Lbls.Item(iNowTagLine).BackColor = System.Drawing.Color.FromArgb(Opt.lLyricsViewBackColor)

        ElseIf i1 <> iNowTagLine And i1 > -1 Then
            Me.Lbls.Item(i1).ForeColor = System.Drawing.Color.FromArgb(Opt.lLyricsTagForeColor)
            Me.Lbls.Item(i1).BackColor = System.Drawing.Color.FromArgb(Opt.lLyricsTagBackColor)
            If iNowTagLine <> -1 Then
                Me.Lbls.Item(iNowTagLine).ForeColor = System.Drawing.Color.FromArgb(Opt.lLyricsViewForeColor)
                Me.Lbls.Item(iNowTagLine).BackColor = System.Drawing.Color.FromArgb(Opt.lLyricsViewBackColor)
            End If
        End If

        iNowTagLine = i1
        If i1 = -1 Then
            Exit Sub
        End If

        Dim ext2 As Integer = 0
        Dim ext As Integer = 0
        Dim exb As Integer = -(pnlLyricsView.Height - pnlLyricsViewBase.Height)
        Dim exe As Integer = (pnlLyricsViewBase.Height - lLyricsStringHeight) / 2
        Dim exn As Integer = (pnlLyricsViewBase.Height + lLyricsStringHeight) / 2 - pnlLyricsView.Height

        ' Places the row's top at the vertical middle of the base panel. For example, base 400,
        ' row 20 and label Top 300 give 190 - 300 = -110. The result is then clamped between exb
        ' and 0.
        ext2 = exe - Me.Lbls.Item(iNowTagLine).Top

        If ext2 < exb Then
            ext2 = exb
        ElseIf ext2 > ext Then
            ext2 = ext
        End If
        pnlLyricsView.Top = ext2
        sinpnlViewTop = ext2

    End Sub

    ''' <summary>
    ''' Clicking the view or any lyric label, which share this handler, moves focus to the base
    ''' panel.
    ''' </summary>
    Private Sub pnlLyricsView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlLyricsView.Click
        pnlLyricsViewBase.Focus()
    End Sub

    ''' <summary>
    ''' sComLyr holds "composer&lt;Tab&gt;lyricist", the same form SetText stores in txtLyrics.Tag,
    ''' so the credits survive a reload. Only the first two parts are used.
    ''' </summary>
    Private Function SetText2(ByVal S As String, ByVal lMode As Integer, ByVal sComLyr As String) As String
        Dim sTmp As String = ""
        If sComLyr.Contains(vbTab) Then
            Dim sComp() As String = sComLyr.Split(vbTab)
            sTmp = SetText(S, lMode, sComp(0), sComp(1))
        Else
            sTmp = SetText(S, lMode)
        End If
        SetText2 = sTmp
    End Function

    ''' <summary>
    ''' Double-clicking the read-only placeholder switches to mode 2 with empty text, which makes
    ''' the box editable.
    ''' </summary>
    Private Sub txtLyrics_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLyrics.DoubleClick
        If txtLyrics.ReadOnly Then
            SetText("", 2)
        End If
    End Sub

    ''' <summary>
    ''' Shows S in mode 1 (read-only placeholder) or mode 2 (editable lyrics plus rebuilt view) and
    ''' returns S with CRLF line endings. Opt.lViewMode 0 shows the lyrics view when tbConnect is
    ''' checked or SetPicBit returns more than 1. Mode 1 never shows it, and any other value always
    ''' shows it.
    ''' </summary>
    Private Function SetText(ByVal S As String, ByVal lMode As Integer, Optional ByVal sComposer As String = "", Optional ByVal sLyricist As String = "") As String

        dTagLines.Clear()
        ' Here LF takes priority: if any LF exists, CRs are dropped first, so CRLF stays a single
        ' break; a lone CR becomes CRLF only when no LF is present.
        If InStr(S, vbLf) > 0 Then
            S = Replace(S, vbCr, "")
            S = Replace(S, vbLf, vbCrLf)
        Else
            S = Replace(S, vbCr, vbCrLf)
        End If

        Dim bTag As Integer = SetPicBit(S, lMode) 'SCT作成

        Dim bReqLyricsView As Boolean = False
        If Opt.lViewMode = 0 Then
            If tbConnect.Checked = True Or bTag > 1 Then
                bReqLyricsView = True
            End If
        ElseIf Opt.lViewMode = 1 Then
            bReqLyricsView = False
        Else
            bReqLyricsView = True
        End If

        txtLyrics.Text = S

        ' The composer and lyricist are stored tab-joined in the Tag, or the Tag is cleared, so
        ' SetText2 can split them back.
        If sComposer > "" Or sLyricist > "" Then
            txtLyrics.Tag = sComposer & vbTab & sLyricist
        Else
            txtLyrics.Tag = ""
        End If


        ' The old labels are disposed before any new view is built.
        ClearLyricsView()


        Select Case lMode
            Case 1
                txtLyrics.BackColor = SystemColors.Control
                txtLyrics.ForeColor = SystemColors.WindowText
                txtLyrics.ReadOnly = True
                bSetLyrics = False
                SC3.Panel1Collapsed = False
                SC3.Panel2Collapsed = True
                chkEditLyrics.Enabled = False
                ChangeLyricsMode(True, False)
            Case 2
                chkEditLyrics.Enabled = True

                If System.Drawing.Color.FromArgb(Opt.lLyricsBackColor) = System.Drawing.Color.Transparent Then
                    Opt.lLyricsBackColor = System.Drawing.Color.White.ToArgb
                End If
                If System.Drawing.Color.FromArgb(Opt.lLyricsForeColor) = System.Drawing.Color.Transparent Then
                    Opt.lLyricsForeColor = System.Drawing.Color.White.ToArgb
                End If

                txtLyrics.BackColor = System.Drawing.Color.FromArgb(Opt.lLyricsBackColor)
                txtLyrics.ForeColor = System.Drawing.Color.FromArgb(Opt.lLyricsForeColor)
                txtLyrics.ReadOnly = False
                bSetLyrics = True

                ' A SetPicBit result above 1 routes the text through SetTextTag. Otherwise
                ' SetTextNoTag prepares sLyricsView.
                If bTag > 1 Then
                    sLyricsView = SetTextTag(S)
                Else
                    sLyricsView = SetTextNoTag(S)
                End If
                ' bFirstViewMode forces the lyrics view once, on the first lyrics shown, and then
                ' clears itself.
                If bFirstViewMode Then
                    bReqLyricsView = True
                    bFirstViewMode = False
                End If

                pnlLyricsViewBase.Visible = True

                ChangeLyricsView()
                If bReqLyricsView Then
                    ChangeLyricsMode(False, True)
                Else
                    ChangeLyricsMode(True, False)
                End If
        End Select

        'ミニプレーヤの表示変更 
        ResizeRoutine()

        SetText = S
    End Function

    ''' <summary>
    ''' Drops each line that TimeTag.IsAtTagInLine reports as a tag line and clears dAtTag and
    ''' dTagLines. Trailing blank lines are removed and exactly one CRLF is appended. For example,
    ''' lines "A", "", "" become "A" followed by a single CRLF.
    ''' </summary>
    Private Function SetTextNoTag(sLyrics As String) As String
        Dim sNewLyrics() As String
        Dim sAtLine As String
        Dim at As clsAtTag
        Dim tag As TimeTag

        sNewLyrics = Split(sLyrics, vbCrLf)
        sAtLine = ""
        dAtTag.Clear()
        dTagLines.Clear()
        at = New clsAtTag

        tag = New TimeTag
        For Each sLine As String In sNewLyrics
            If tag.IsAtTagInLine(sLine, at) = False Then
                sAtLine &= sLine & vbCrLf
            End If
        Next
        While sAtLine.Length >= 2
            If Strings.Right(sAtLine, 2) = vbCrLf Then
                On Error Resume Next
                sAtLine = Strings.Left(sAtLine, sAtLine.Length - 2)
                On Error GoTo 0
            Else
                Exit While
            End If
        End While
        Return sAtLine & vbCrLf
    End Function
End Class
