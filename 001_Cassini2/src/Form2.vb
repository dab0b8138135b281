''' <summary>
''' Opens modsPetitURL in the WB browser when the form is shown, then waits for the lyrics page to
''' settle. Once a page under the lyrics path finishes loading, its body HTML is copied into
''' modsPetitHTML and Timer1 starts polling it. modbPetitGet is raised after ten ticks with no
''' change, or after fifty ticks in total.
''' </summary>
Public Class Form2
    Dim iCount As Integer = 0
    Dim iSubCount As Integer = 0

    Private Sub Form2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub Form2_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Cleared before navigating, so a true value can only come from this form's timer.
        modbPetitGet = False

        WB.ScriptErrorsSuppressed = True
        Application.DoEvents()

        WB.Navigate(modsPetitURL)

    End Sub

    Private Sub WB_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WB.DocumentCompleted
        If WB.Document.Url.ToString.StartsWith("http://petitlyrics.com/lyrics/") Then
            modsPetitHTML = WB.Document.Body.InnerHtml
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        iCount += 200
        iSubCount += 200
        If modsPetitHTML <> WB.Document.Body.InnerHtml Then
            modsPetitHTML = WB.Document.Body.InnerHtml
            iCount = 0
        End If

        ' Both counters step by 200, so the equality tests hit exactly: only iCount restarts when
        ' the HTML changes, while iSubCount keeps running as a cap.
        If iCount = 2000 Then
            modbPetitGet = True
        ElseIf iSubCount = 10000 Then
            modbPetitGet = True
        End If

    End Sub

End Class
