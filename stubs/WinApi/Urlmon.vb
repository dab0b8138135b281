' Stand-in for urlmon.dll's UrlMkGetSessionOption (Windows only), for the one option the program
' asks: URLMON_OPTION_USERAGENT gives the user agent of this runtime (Mono and its CLR version in
' the ".NET CLR x.y.z" form Windows lists), copied as Windows copies it. Other options are
' rejected with E_INVALIDARG, a buffer too small with E_OUTOFMEMORY and the size it needs.
Public Module modUrlmon

    Private Const URLMON_OPTION_USERAGENT As Integer = &H10000001
    Private Const E_INVALIDARG As Integer = &H80070057
    Private Const E_OUTOFMEMORY As Integer = &H8007000E

    Private Function UserAgent() As String
        Dim sMono As String = ""
        Dim t As Type = Type.GetType("Mono.Runtime")
        If t IsNot Nothing Then
            Dim m As Reflection.MethodInfo = t.GetMethod("GetDisplayName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            If m IsNot Nothing Then sMono = "Mono " & CStr(m.Invoke(Nothing, Nothing)).Split(" "c)(0) & "; "
        End If
        Return "Mozilla/4.0 (compatible; " & sMono & ".NET CLR " & Environment.Version.ToString() & ")"
    End Function

    Public Function UrlMkGetSessionOption(ByVal dwOption As Integer, ByVal pBuffer As StringBuilder, _
            ByVal dwBufferLength As Integer, ByRef pdwBufferLength As Integer, ByVal dwReserved As Integer) As Integer
        If dwOption <> URLMON_OPTION_USERAGENT Then Return E_INVALIDARG
        Dim s As String = UserAgent()
        pdwBufferLength = s.Length + 1
        If pBuffer Is Nothing OrElse dwBufferLength < s.Length + 1 Then Return E_OUTOFMEMORY
        pBuffer.Length = 0
        pBuffer.Append(s)
        Return 0
    End Function

End Module
