' Stand-in for NDde.dll (the .NET DDE library): DDE is Windows-only, so a conversation here is
' one loopback TCP connection. A server (NDde.Server.DdeServer) names its port in a file
' <TEMP>/stub-dde/<service name>; a client (NDde.Client.DdeClient) finds it there. Lines go one
' way and answers come back as lines: "CONNECT topic" -> "OK"/"NO",
' "REQUEST format item" -> "OK base64-data"/"NO", "EXECUTE command" -> "OK"/"NO".
Namespace NDde

    Friend Module DdeLink

        Friend ReadOnly Utf8 As New UTF8Encoding(False)

        Friend Function ServiceFile(ByVal sService As String) As String
            Return Path.Combine(Path.GetTempPath(), "stub-dde", sService)
        End Function

        ' 0 when no server of this name has registered
        Friend Function FindService(ByVal sService As String) As Integer
            Dim sFile As String = ServiceFile(sService)
            If Not File.Exists(sFile) Then Return 0
            Dim iPort As Integer
            Try
                Integer.TryParse(File.ReadAllText(sFile).Trim, iPort)
            Catch ex As IOException
            End Try
            Return iPort
        End Function

    End Module

End Namespace
