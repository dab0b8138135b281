' Fills the options dialog's site list from Opt and handles its closing buttons. OK closes the
' form only when SaveToOpt succeeds, Cancel closes without saving, and closing disposes the form.
' LoadLV rebuilds LVSite and then calls CalcTotalLunk.
Partial Public Class FormOpt
    Inherits System.Windows.Forms.Form

#Region "初期化"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If SaveToOpt() Then Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub FormOpt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub
#End Region

#Region "部品処理"
    Private Sub LoadLV()
        LVSite.Items.Clear()

        Dim oSite As clsSite, LVI As ListViewItem

        ' Sites are listed in dSiteOrder key order, and each value is the key into dSite.
        For Each i As Integer In Opt.dSiteOrder.Keys
            oSite = Opt.dSite(Opt.dSiteOrder(i))

            ' Skips sites marked bNoUse, and skips secret sites unless secret mode is on.
            If oSite.bNoUse = False AndAlso (oSite.bSecret = False Or Opt.bSecretMode) Then

                LVI = LVSite.Items.Add(oSite.sName)
                ' The Tag keeps the dSite key rather than the display name.
                LVI.Tag = Opt.dSiteOrder(i)

                ' bBothOnly is tested first, so a site with both flags shows "□".
                If oSite.bBothOnly Then
                    LVI.SubItems.Add("□")

                ElseIf oSite.bBoth Then
                    LVI.SubItems.Add("◎")

                ElseIf oSite.bArtist Then
                    LVI.SubItems.Add("○")

                Else
                    LVI.SubItems.Add("△")
                End If

                LVI.SubItems.Add(oSite.lScore.ToString)
                ' Pads the time with six spaces and keeps the last six characters, so "3:25"
                ' becomes "  3:25".
                LVI.SubItems.Add(Strings.Right("      " & oSite.sTime, 6))
                LVI.SubItems.Add("")
                LVI.Checked = oSite.bUse

                If oSite.bNoUse Then
                    LVI.ForeColor = Color.Gray
                End If

                If oSite.sName = "歌詞ナビ" AndAlso Opt.bUseNaviNow = False Then
                    LVI.ForeColor = Color.Gray
                End If

                If oSite.sName = "lyricz" AndAlso Opt.bUseLyriczNow = False Then
                    LVI.ForeColor = Color.Gray
                End If
            End If
        Next

        CalcTotalLunk()
    End Sub

#End Region

End Class
