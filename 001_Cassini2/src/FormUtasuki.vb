''' <summary>
''' A form for entering an ID and password held in the module-level fields modsUtasukiID and
''' modsUtasukiPass: Load fills the text boxes from them and closing writes the trimmed text back.
''' The confirm button tries a login on the shared cSesUS object with the typed values, then
''' restores its earlier credentials. Another button opens a registration web page.
''' </summary>
Public Class FormUtasuki

    Private Sub btnConfirmLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfirmLogin.Click
        ' The form is disabled and DoEvents runs so the disabled state is drawn before the
        ' blocking login call.
        Me.Enabled = False
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        Dim StoredID As String
        Dim StoredPass As String
        Dim AccountOK As Boolean

        ' The current credentials are saved here so the trial login does not leave the typed
        ' values in cSesUS; they are put back after the test.
        StoredID = cSesUS.id
        StoredPass = cSesUS.password
        cSesUS.Logout()

        'IDにテキストボックスの内容を設定してログインチェック.
        cSesUS.id = txtID.Text.Trim
        cSesUS.password = txtPass.Text.Trim
        AccountOK = cSesUS.Login()
        ' The session is logged out at once, so only the Boolean result of Login outlives the
        ' test.
        cSesUS.Logout()

        '元に戻す.
        cSesUS.id = StoredID
        cSesUS.password = StoredPass

        Me.Enabled = True
        Application.DoEvents()
        Me.Cursor = Cursors.Default

        ' The message appears only after the form is enabled again.
        If AccountOK Then
            MsgBox("ログインに成功しました", vbInformation)
        Else
            MsgBox("ログインに失敗しました", vbExclamation)
        End If
    End Sub

    Private Sub FormUtasuki_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub FormUtasuki_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing by any route, not just OK, saves the trimmed text, and Load reads it back the
        ' next time the form opens.
        modsUtasukiID = txtID.Text.Trim
        modsUtasukiPass = txtPass.Text.Trim
    End Sub

    Private Sub FormUtasuki_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtID.Text = modsUtasukiID
        txtPass.Text = modsUtasukiPass
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnGetID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetID.Click
        Try
            ' Any exception from starting the browser is caught and ignored, so a failed launch
            ' shows no message.
            Call System.Diagnostics.Process.Start("http://joysound.com/ex/utasuki/reg/pre_input.htm")
        Catch ex As Exception
        End Try
    End Sub
End Class
