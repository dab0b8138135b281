' Stand-in for NDde.dll's NDde.Client (DdeClient, DdeDisconnectedEventArgs): a DDE client
' conversation carried over loopback TCP to a stand-in DDE server on this machine (see DdeLink.vb).
' As with DDE, TryConnect fails when no program serves the service.
Imports System.ComponentModel

Namespace NDde.Client

    Public Class DdeDisconnectedEventArgs
        Inherits EventArgs
    End Class

    Public Class DdeClient
        Implements IDisposable

        Private ReadOnly sService As String
        Private ReadOnly sTopic As String
        Private ReadOnly oSync As ISynchronizeInvoke
        Private tcp As TcpClient
        Private rd As StreamReader
        Private wr As StreamWriter

        ' Raised when the server ends the conversation, on the synchronizing object's thread.
        Public Event Disconnected As EventHandler(Of DdeDisconnectedEventArgs)

        Public Sub New(ByVal service As String, ByVal topic As String)
            Me.New(service, topic, Nothing)
        End Sub

        Public Sub New(ByVal service As String, ByVal topic As String, ByVal synchronizingObject As ISynchronizeInvoke)
            sService = service
            sTopic = topic
            oSync = synchronizingObject
        End Sub

        Public ReadOnly Property IsConnected As Boolean
            Get
                If tcp Is Nothing Then Return False
                Try
                    ' A peer that closed reads as readable with nothing to read.
                    If tcp.Client.Poll(0, SelectMode.SelectRead) AndAlso tcp.Client.Available = 0 Then
                        Lost()
                    End If
                Catch ex As Exception
                    Lost()
                End Try
                Return tcp IsNot Nothing
            End Get
        End Property

        ' 0 when the conversation is open; nonzero when no server takes it.
        Public Function TryConnect() As Integer
            CloseLink()
            Dim iPort As Integer = FindService(sService)
            If iPort = 0 Then Return -1
            Dim c As New TcpClient
            Try
                c.Connect(IPAddress.Loopback, iPort)
                Dim s As NetworkStream = c.GetStream
                rd = New StreamReader(s, Utf8)
                wr = New StreamWriter(s, Utf8)
                wr.AutoFlush = True
                c.ReceiveTimeout = 5000
                wr.WriteLine("CONNECT " & sTopic)
                If rd.ReadLine() = "OK" Then
                    tcp = c
                    Return 0
                End If
            Catch ex As Exception
            End Try
            c.Close()
            rd = Nothing
            wr = Nothing
            Return -1
        End Function

        Public Sub Disconnect()
            CloseLink()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseLink()
        End Sub

        ' 0 with the server's data in data; nonzero when the item is not served or the link is lost.
        Public Function TryRequest(ByVal item As String, ByVal format As Integer, ByVal timeout As Integer, ByRef data As Byte()) As Integer
            Dim sReply As String = Talk("REQUEST " & format.ToString & " " & item, timeout)
            If sReply IsNot Nothing AndAlso sReply.StartsWith("OK ") Then
                data = Convert.FromBase64String(sReply.Substring(3))
                Return 0
            End If
            Return -1
        End Function

        Public Function TryExecute(ByVal command As String, ByVal timeout As Integer) As Integer
            If Talk("EXECUTE " & command, timeout) = "OK" Then Return 0
            Return -1
        End Function

        Private Function Talk(ByVal sLine As String, ByVal timeout As Integer) As String
            If tcp Is Nothing Then Return Nothing
            Try
                tcp.ReceiveTimeout = timeout
                wr.WriteLine(sLine)
                Dim s As String = rd.ReadLine()
                If s IsNot Nothing Then Return s
            Catch ex As Exception
            End Try
            Lost()
            Return Nothing
        End Function

        Private Sub CloseLink()
            If tcp IsNot Nothing Then tcp.Close()
            tcp = Nothing
            rd = Nothing
            wr = Nothing
        End Sub

        ' The server went away: the conversation ends and Disconnected is raised.
        Private Sub Lost()
            CloseLink()
            Dim e As New DdeDisconnectedEventArgs
            If oSync IsNot Nothing AndAlso oSync.InvokeRequired Then
                oSync.BeginInvoke(New Action(Sub() RaiseEvent Disconnected(Me, e)), Nothing)
            Else
                RaiseEvent Disconnected(Me, e)
            End If
        End Sub

    End Class

End Namespace
