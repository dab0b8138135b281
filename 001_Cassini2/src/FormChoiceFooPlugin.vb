''' <summary>
''' OK sets connection flags on Opt from the chosen radio button. rdo1 enables "fhy", and any other
''' choice enables "amp" and fb2k, clears the amp flag and sets bm3uArtistTitle.
''' </summary>
Public Class FormChoiceFooPlugin

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rdo1.Checked Then
            Opt.dbConnect("fhy") = True
            Opt.bNDCNTfhy = True
        ElseIf rdo2.Checked Then
            Opt.dbConnect("amp") = True
            Opt.bNDCNTfb2k = True
            '入れておく
            Opt.bNDCNTamp = False
            Opt.bm3uArtistTitle = True
        Else
            Opt.dbConnect("amp") = True
            Opt.bNDCNTfb2k = True
            '入れておく
            Opt.bNDCNTamp = False
            Opt.bm3uArtistTitle = True
        End If
        Me.Close()
        Me.Dispose()
    End Sub
End Class
