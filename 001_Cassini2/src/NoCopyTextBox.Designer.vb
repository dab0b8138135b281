Partial Public Class NoCopyTextBox
	Inherits TextBox

	Private components As System.ComponentModel.IContainer

	Protected Overloads Overrides Sub Dispose(ByVal bDisposing As Boolean)
		If bDisposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(bDisposing)
	End Sub
End Class
