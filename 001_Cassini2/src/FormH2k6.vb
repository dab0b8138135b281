''' <summary>
''' Shows FormWizard.sH2k6 fully preselected in a text box for copying, and the button only closes
''' and disposes.
''' </summary>
Public Class FormH2k6

    Private Sub FormH2k6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TextBox1.Text = FormWizard.sH2k6
        Me.TextBox1.SelectionStart = 0
        Me.TextBox1.SelectionLength = FormWizard.sH2k6.Length

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
        Me.Dispose()
    End Sub
End Class
