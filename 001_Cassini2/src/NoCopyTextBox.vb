Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Public Class NoCopyTextBox
	Public Sub New()
		MyBase.New()
	End Sub

    ' constants for message numbers.
    Const WM_CONTEXTMENU = &H7B
    Const WM_COPY As Integer = &H301
    Const WM_CUT As Integer = &H300
    Const WM_PASTE As Integer = &H302
    Const WM_RBUTTONUP As Integer = &H205

    ' WndProc: stops messages to the text box. Options compliance uses this as a flag.
    Protected Overrides Sub WndProc(ByRef m As Message)

        If Opt.bCompliance Then
            ' Right button release is swallowed too, so no menu opens from it; cut and paste fall
            ' to Case Else and still reach the base control.
            Select Case m.Msg
                Case WM_CONTEXTMENU, WM_COPY   ' Ignore copy & contextmenu
                Case WM_RBUTTONUP
                Case Else
                    MyBase.WndProc(m)
                    Exit Sub
            End Select
            m.Result = System.IntPtr.Zero
            Exit Sub
        End If
        MyBase.WndProc(m)

    End Sub
End Class
