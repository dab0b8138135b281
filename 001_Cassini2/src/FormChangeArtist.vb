''' <summary>
''' Dialog that rewrites column 8 of FormMain's list view with one typed value. The text box starts
''' from the first selected row, and bMultiSelectMode decides whether the label says "selected" or
''' "all". That flag also sets the dialog height and decides whether the change touches only
''' selected rows or every row.
''' </summary>
Public Class FormChangeArtist

    Private Sub FormChangeArtist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SelectedItems(0) throws if nothing is selected, so callers must open this with at least
        ' one row selected.
        With FormMain.LV.SelectedItems(0)
            Dim strDefl As String = .SubItems(8).Text
            ' When column 8 is still empty, column 4 of that row is offered as the default.
            If strDefl = "" Then
                strDefl = .SubItems(4).Text
            End If
            Me.txtChangeArtist.Text = strDefl
        End With
        If bMultiSelectMode Then
            Me.Label1.Text = "選択された" & Me.Label1.Text
            Me.Height = 180
        Else
            Me.Label1.Text = "すべての" & Me.Label1.Text
            Me.Height = 228
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        ' Outside multi-select mode, every row is overwritten, not just the selected ones.
        If Not bMultiSelectMode Then
            For Each l As ListViewItem In FormMain.LV.Items
                l.SubItems(8).Text = Me.txtChangeArtist.Text
            Next

            '複数モードの場合
        Else
            For Each velma As ListViewItem In FormMain.LV.SelectedItems
                velma.SubItems(8).Text = Me.txtChangeArtist.Text
            Next
        End If
        Me.Close()
        Me.Dispose()
    End Sub

End Class
