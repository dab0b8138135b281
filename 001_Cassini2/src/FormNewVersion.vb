' Shows the new-version dialog: on load it fills the version labels and loads a Shift-JIS change
' log into a text box through GetHTML, which gives an empty string on any failure. The OK handler
' either passes the updater, a page or a download address to ShellX and ends the process, or may
' save a postponed next-check date before closing.
Imports System.Net
Imports System.IO
Imports System.Text
Public Class FormNewVersion
    Private Sub FormNewVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Index 0 is the shortest postponement, so leaving the combo untouched postpones by one
        ' day.
        cmbCancelVersionCheckPeriod.SelectedIndex = 0

        lblNewVersion.Text = sCheckedCasVer & "号機"
        lblNowVersion.Text = sNewCasVer & "号機"

        '最新バージョンのサーバ上のCassiniの変更履歴を入手する
        Dim sR As String
        sR = GetHTML("http://updates.example/cassini/rireki.txt", "shift-jis")
        ' GetHTML returns an empty string on any error, so an empty result gets exactly one retry;
        ' a second failure leaves the box empty.
        If sR = "" Then
            sR = GetHTML("http://updates.example/cassini/rireki.txt", "shift-jis")
        End If

        ' Turns bare LF breaks into CRLF so the multi-line text box shows them as separate lines.
        sR = Replace(sR, vbLf, vbCrLf)
        txtRireki.Text = sR
        txtRireki.SelectionLength = 0
        txtRireki.SelectionStart = 0
    End Sub

    Private Sub rdoNowVersion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoNowVersion.CheckedChanged
        ' The period combo needs both this option and the postpone box checked, so it is
        ' recomputed here as well.
        chkCancelVersionCheck.Enabled = rdoNowVersion.Checked
        cmbCancelVersionCheckPeriod.Enabled = rdoNowVersion.Checked And chkCancelVersionCheck.Checked
    End Sub

    Private Function GetHTML( _
                               ByVal sURL As String, _
                               ByVal sEnc As String) As String
        'WebRequest のインスタンスを作る
        Dim objWebReq As HttpWebRequest = _
            CType(Net.WebRequest.Create(sURL), HttpWebRequest)
        'WebRequest に対して設定をする
        objWebReq.Timeout = 10 * 1000
        objWebReq.UserAgent = _
            "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)"
        Dim strHTML As String

        ' Any exception from the request, the response or the encoding lookup lands in the Catch.
        Try

        'レスポンスを得る
        Using objRes As HttpWebResponse = _
            CType(objWebReq.GetResponse(), HttpWebResponse)
        'レスポンス用ストリームを得る
        Dim stEncoding As Encoding = Encoding.GetEncoding(sEnc)
        Dim objResStm As Stream = objRes.GetResponseStream()
        Dim objSR As New StreamReader(objResStm, stEncoding)
        strHTML = objSR.ReadToEnd()
        objSR.Close()
        End Using

        Catch

        strHTML = ""

        End Try

        Return strHTML

    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If rdoAutoUpdate.Checked = True Then
            ' A failed launch is ignored and the exit still happens; End then stops the process
            ' outright.
            On Error Resume Next
            ShellX(Me.Handle, System.IO.Path.Combine(Application.StartupPath, "CassiniUpdater.exe"), "", 1)
            Application.Exit()
            End
        End If

        If rdoOpenURL.Checked = True Then
            On Error Resume Next
            ShellX(Me.Handle, "http://updates.example/cassini/cassini.html", "", 1)
            Application.Exit()
            End
        End If

        If rdoDownload.Checked = True Then
            On Error Resume Next
            Dim sURL As String
            sURL = "http://download.example/dl/downc.cgi?"
            ' Dots are dropped from the version, so "2.5.1" becomes "251" in the query.
            sURL = sURL & Replace(sCheckedCasVer, ".", "")
            ShellX(Me.Handle, sURL, "", 1)
            Application.Exit()
            End
        End If

        ' Reached only when none of the three launch options is chosen, because each of them ends
        ' the process.
        If Me.chkCancelVersionCheck.Checked Then
            '次回バージョンチェック日を設定する
            Dim adt As Date = Today
            ' Index 0 gives tomorrow, index 1 today plus 8 days, index 2 the same day next month.
            Select Case Me.cmbCancelVersionCheckPeriod.SelectedIndex
                Case 0 '今日
                    adt = adt.AddDays(1)
                Case 1 '７日間
                    adt = adt.AddDays(8)
                Case 2 '１ヶ月間
                    adt = adt.AddMonths(1)
            End Select
            FormMain.SaveBasicSetting("NextNewVerCheckDate", adt.ToShortDateString)
        End If

        'フォームを閉じる
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub chkCancelVersionCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCancelVersionCheck.CheckedChanged
        ' Uses the same combined rule as the keep-current option's handler.
        cmbCancelVersionCheckPeriod.Enabled = rdoNowVersion.Checked And chkCancelVersionCheck.Checked
    End Sub

    Private Sub rdoDownload_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoDownload.CheckedChanged

    End Sub
End Class
