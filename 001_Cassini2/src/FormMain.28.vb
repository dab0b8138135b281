' Runs a lyrics search once for each site that is enabled, with only that site turned on. For each
' run it records whether the search and the lyrics fetch succeeded. Afterwards it restores the
' site and auto-option settings and copies a tab-separated report to the clipboard.
Option Strict Off
Option Explicit On
Option Infer Off

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Threading

Imports Cassini2.clsMusic
Imports Cassini2.Utility
Imports Cassini2.clsKasiPage
Imports Cassini2.Encrypt
Imports SongsDB
Imports ScrapeIt

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "LVLyricsを表示する"
    ''' <summary>
    ''' Column numbers for LVLyrics, starting at 1.
    ''' </summary>
    Enum clmLV
        Size = 1
        DateTime = 2
        Title = 3
        Artist = 4
        Album = 5
        Track = 6
        LyricsPath = 7
        ArtistKeyword = 8
    End Enum
#End Region
    Private Sub DebugSearch()

        If txtTitle.Text.Trim = "" And txtArtist.Text.Trim = "" Then Exit Sub
        If MsgBox("Start DEBUG_MODE?", vbOKCancel + vbQuestion + vbDefaultButton2) = MsgBoxResult.Cancel Then Exit Sub

        ' Snapshot of each site's bUse flag, so the loop below can switch sites one at a time and
        ' restore them afterwards.
        Dim bOld As New Dictionary(Of String, Boolean)
        For Each s As String In Opt.dSite.Keys
            bOld.Add(s, Opt.dSite(s).bUse)
        Next
        Dim bAutoStopOrg As Boolean = Opt.bAutoStop
        Dim bAutoSaveOrg As Boolean = Opt.bAutoSave

        Dim s_f As String = "Site" & vbTab & "Search" & vbTab & "Lyrics" & vbCrLf
        For Each s As String In bOld.Keys
            If bOld(s) = True Then
                For Each k As String In Opt.dSite.Keys
                    Opt.dSite(k).bUse = (s = k)
                Next

                bDEBUGMODE = True
                bDEBUGRESULT = False
                bDEBUGRESULTLyrics = False

                bAutoCut = False
                SearchLyrics()
                ' Polls every 100 ms with DoEvents until bSearching drops, so the report reads the
                ' finished results.
                Do
                    If bSearching = False Then Exit Do
                    Application.DoEvents()
                    Thread.Sleep(100)
                Loop

                s_f &= Opt.dSite(s).sName & vbTab
                ' A row reads, for example, "SiteName", tab, "○", tab, "－": ERROR flags win,
                ' otherwise list items or editable lyrics text give ○.
                s_f += IIf(bDEBUGRESULT, "ERROR", IIf(LVLyrics.Items.Count > 0, "○", "－")) + vbTab
                s_f += IIf(bDEBUGRESULTLyrics, "ERROR", IIf((txtLyrics.ReadOnly = False) And txtLyrics.Text > "", "○", "－")) + vbCrLf
            End If
        Next

        bDEBUGMODE = False
        For Each s As String In bOld.Keys
            Opt.dSite(s).bUse = bOld(s)
        Next
        Opt.bAutoStop = bAutoStopOrg
        Opt.bAutoSave = bAutoSaveOrg

        ' Clipboard failures are swallowed so the end message still shows.
        Try
            Clipboard.SetText(s_f)
        Catch ex As Exception

        End Try

        MsgBox("DEBUGMODE_END")
    End Sub


End Class
