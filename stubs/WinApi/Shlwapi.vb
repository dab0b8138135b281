' Stand-in for shlwapi.dll's StrFormatByteSize64A (Windows only): writes a byte count as short
' text the way Windows does, e.g. "532 bytes", "1.50 KB", "12.3 MB", "120 GB": three significant
' digits, cut rather than rounded, with the decimal separator of the user's locale ("バイト" for
' bytes when the user's language is Japanese).
Public Module modShlwapi

    ' Returns nonzero (Windows gives the buffer's address) and the text in pszBuf; 0 and the
    ' buffer untouched when the text does not fit in uiBufSize characters with its null.
    Public Function StrFormatByteSize64A(ByVal qdw As Long, ByRef pszBuf As String, ByVal uiBufSize As Integer) As Integer
        Dim s As String
        If qdw < 1024 Then
            s = qdw.ToString() & If(Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ja", " バイト", " bytes")
        Else
            Dim sUnits() As String = {"KB", "MB", "GB", "TB", "PB", "EB"}
            Dim d As Double = qdw / 1024.0
            Dim i As Integer = 0
            Do While d >= 1024.0 AndAlso i < sUnits.Length - 1
                d /= 1024.0
                i += 1
            Loop
            Dim iDec As Integer = If(d < 10, 2, If(d < 100, 1, 0))
            d = Math.Floor(d * 10 ^ iDec) / 10 ^ iDec
            s = d.ToString("F" & iDec.ToString()) & " " & sUnits(i)
        End If
        If s.Length > uiBufSize - 1 Then Return 0
        pszBuf = s
        Return s.Length
    End Function

End Module
