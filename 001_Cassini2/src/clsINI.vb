' Reads and writes typed values in a Windows INI file through the profile-string calls, one key
' per call, with no state held between calls. Booleans are stored as "1" or "0", which
' GetIniSettingB reads back. Each reader passes its default as text, so a missing key yields that
' default.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Public Class clsINI

#Region "Class Instantiation"
    Public Sub New()
    End Sub
#End Region

#Region "API Declarations"
    Private Declare Auto Function GetPrivateProfileInt Lib "KERNEL32.DLL" (ByVal lpAppName As String, ByVal lpKeyName As String, _
   ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
#End Region

#Region "Functions"
    Public Sub SaveIniSetting(ByVal sIniFile As String, ByVal sSection As String, ByVal sKey As String, ByVal Obj As Object)
        Dim iReturnCode As Integer

        If (Obj.GetType Is GetType(Boolean)) Then
            iReturnCode = WritePrivateProfileString _
            (sSection, sKey, CStr(IIf(CBool(Obj), "1", "0")), sIniFile)
        Else
            Dim s As String = Obj.ToString.Trim
            ' The profile-string read strips one pair of enclosing quotes, so a value that is
            ' already quoted is wrapped in a second pair to come back unchanged.
            If (System.Text.RegularExpressions.Regex.IsMatch(s, "^"".*""$")) Then
                s = """" & s & """"
            End If
            iReturnCode = WritePrivateProfileString(sSection, sKey, s, sIniFile)
        End If
    End Sub
    Public Function GetIniSettingB(ByVal sIniFile As String, ByVal sSection As String, ByVal sKey As String, ByVal bDeafault As Boolean) As Boolean
        Dim sDefault As String
        Dim sTemp As String
        Dim iReturnCode As Integer

        sDefault = CStr(IIf(bDeafault, "1", "0"))
        Dim sSTemp As New System.Text.StringBuilder
        ' Values longer than the 1024-character buffer come back truncated.
        sSTemp.Capacity = 1024

        iReturnCode = GetPrivateProfileString(sSection, sKey, sDefault, sSTemp, sSTemp.Capacity, sIniFile)
        sTemp = sSTemp.ToString

        ' A stored value counts as True only when it trims to "1" or, ignoring case, "true"; "yes"
        ' or "0" give False.
        If Trim(sTemp) = "1" Or LCase(Trim(sTemp)) = "true" Then
            GetIniSettingB = True
        Else
            GetIniSettingB = False
        End If
    End Function
    Public Function GetIniSettingS(ByVal sIniFile As String, ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
        Dim iReturnCode As Integer

        sDefault = Trim(sDefault)
        Dim sSTemp As New System.Text.StringBuilder
        sSTemp.Capacity = 1024

        iReturnCode = GetPrivateProfileString(sSection, sKey, sDefault, sSTemp, sSTemp.Capacity, sIniFile)
        GetIniSettingS = CStr(sSTemp.ToString)
    End Function
    Public Function GetIniSettingI(ByVal sIniFile As String, ByVal sSection As String, ByVal sKey As String, ByVal iDefault As Integer) As Integer
        Dim sDefault As String
        Dim sTemp As String
        Dim iReturnCode As Integer

        sDefault = iDefault.ToString()
        Dim sSTemp As New System.Text.StringBuilder
        sSTemp.Capacity = 1024

        iReturnCode = GetPrivateProfileString(sSection, sKey, sDefault, sSTemp, sSTemp.Capacity, sIniFile)
        sTemp = sSTemp.ToString
        ' A missing key returns the default text, so iDefault 5 gives "5" and then 5; a present
        ' but non-numeric value gives 0 rather than the default.
        If IsNumeric(sTemp) Then
            GetIniSettingI = CInt(sTemp)
        Else
            GetIniSettingI = 0
        End If
    End Function

#End Region

End Class
