' Stand-in for NDde.dll's NDde.Server.DdeServer: serves one DDE service name on a loopback TCP
' port that it names in <TEMP>/stub-dde/<service name> (see DdeLink.vb). A subclass answers
' requests and commands; the stand-in players in stubs/DdePlayer use it.
Namespace NDde.Server

    ''' <summary>
    ''' Register binds a loopback port that the system picks, records it in the service file and
    ''' starts a background accept thread. Each connection gets its own background thread that reads
    ''' one command per line and keeps the topic of the last accepted CONNECT, so REQUEST and
    ''' EXECUTE get NO until a CONNECT is taken. Unregister stops the listener, which ends the
    ''' accept loop; conversations already open keep running.
    ''' </summary>
    Public MustInherit Class DdeServer

        Private ReadOnly sService As String
        Private listener As TcpListener
        Private iPort As Integer

        Public Sub New(ByVal service As String)
            sService = service
        End Sub

        Public ReadOnly Property Service As String
            Get
                Return sService
            End Get
        End Property

        Public Sub Register()
            listener = New TcpListener(IPAddress.Loopback, 0)
            listener.Start()
            iPort = CType(listener.LocalEndpoint, IPEndPoint).Port
            Dim sFile As String = ServiceFile(sService)
            Directory.CreateDirectory(Path.GetDirectoryName(sFile))
            File.WriteAllText(sFile, iPort.ToString)
            Dim t As New Thread(AddressOf AcceptLoop)
            t.IsBackground = True
            t.Start(listener)
        End Sub

        Public Sub Unregister()
            If listener Is Nothing Then Return
            ' The file is removed only while it still names this server.
            If FindService(sService) = iPort Then File.Delete(ServiceFile(sService))
            listener.Stop()
            listener = Nothing
        End Sub

        ' Whether a conversation on this topic is taken.
        Protected Overridable Function OnBeforeConnect(ByVal topic As String) As Boolean
            Return True
        End Function

        ' The item's data, or Nothing when the item is not served.
        Protected Overridable Function OnRequest(ByVal topic As String, ByVal item As String, ByVal format As Integer) As Byte()
            Return Nothing
        End Function

        ' Whether the command was carried out.
        Protected Overridable Function OnExecute(ByVal topic As String, ByVal command As String) As Boolean
            Return False
        End Function

        Private Sub AcceptLoop(ByVal o As Object)
            Dim l As TcpListener = CType(o, TcpListener)
            Try
                Do
                    Dim c As TcpClient = l.AcceptTcpClient()
                    Dim t As New Thread(AddressOf Converse)
                    t.IsBackground = True
                    t.Start(c)
                Loop
            Catch ex As SocketException
                ' the listener was stopped
            Catch ex As ObjectDisposedException
            End Try
        End Sub

        Private Sub Converse(ByVal o As Object)
            Dim c As TcpClient = CType(o, TcpClient)
            Try
                Dim s As NetworkStream = c.GetStream
                Dim rd As New StreamReader(s, Utf8)
                Dim wr As New StreamWriter(s, Utf8)
                wr.AutoFlush = True
                Dim sTopic As String = Nothing
                Do
                    Dim sLine As String = rd.ReadLine()
                    If sLine Is Nothing Then Exit Do
                    Dim a() As String = sLine.Split(New Char() {" "c}, 2)
                    Dim sArg As String = If(a.Length > 1, a(1), "")
                    Select Case a(0)
                        Case "CONNECT"
                            If OnBeforeConnect(sArg) Then
                                sTopic = sArg
                                wr.WriteLine("OK")
                            Else
                                wr.WriteLine("NO")
                            End If
                        Case "REQUEST"
                            Dim b() As String = sArg.Split(New Char() {" "c}, 2)
                            Dim data() As Byte = Nothing
                            If sTopic IsNot Nothing AndAlso b.Length = 2 Then data = OnRequest(sTopic, b(1), CInt(b(0)))
                            If data Is Nothing Then
                                wr.WriteLine("NO")
                            Else
                                wr.WriteLine("OK " & Convert.ToBase64String(data))
                            End If
                        Case "EXECUTE"
                            If sTopic IsNot Nothing AndAlso OnExecute(sTopic, sArg) Then
                                wr.WriteLine("OK")
                            Else
                                wr.WriteLine("NO")
                            End If
                        Case Else
                            wr.WriteLine("NO")
                    End Select
                Loop
            Catch ex As IOException
            Finally
                c.Close()
            End Try
        End Sub

    End Class

End Namespace
