Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Elvivex.LIB

Namespace UI

''' <summary>
''' Stands in for the recording server in the tests: listens on 127.0.0.1, takes the requests of
''' the client's command channel one connection at a time, answers each with the reply the test
''' gives for its command, and keeps every request it got.
''' </summary>
Public Class FakeRecordingServer
    Implements IDisposable

    Private ReadOnly m_Listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly m_Thread As Thread
    Private ReadOnly m_Replies As New Dictionary(Of VITypes.CommandCodes, Object)
    Public ReadOnly Requests As New List(Of ClientRequestHeader)

    Public Sub New()
        m_Listener.Start()
        m_Thread = New Thread(AddressOf Serve) With {.IsBackground = True}
        m_Thread.Start()
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(m_Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Reply(ByVal cmd As VITypes.CommandCodes, ByVal obj As Object)
        SyncLock m_Replies
            m_Replies(cmd) = obj
        End SyncLock
    End Sub

    ''' <summary>A local server entry that reaches this server.</summary>
    Public Function NewLsi() As Elvivex.UI.LocalServerItem
        Dim lsi As New Elvivex.UI.LocalServerItem
        lsi.IPAddress = "127.0.0.1"
        lsi.Port = Port
        lsi.UserName = "admin"
        lsi.Password = "pw"
        Return lsi
    End Function

    ''' <summary>The requests with this command received so far (waits up to 2 s for one).</summary>
    Public Function Received(ByVal cmd As VITypes.CommandCodes) As List(Of ClientRequestHeader)
        Dim until As Date = Date.Now.AddSeconds(2)
        Do
            SyncLock Requests
                Dim found = Requests.Where(Function(r) r.CommandCode = cmd).ToList()
                If found.Count > 0 OrElse Date.Now > until Then Return found
            End SyncLock
            Thread.Sleep(20)
        Loop
    End Function

    Private Sub Serve()
        Try
            While True
                Using client As TcpClient = m_Listener.AcceptTcpClient()
                    Dim ns As NetworkStream = client.GetStream()
                    Dim ms As New IO.MemoryStream
                    ns.CopyTo(ms)
                    Dim buf() As Byte = ms.ToArray()
                    Dim req As ClientRequestHeader = CType(VISerialization.DeserializeObject(buf, 0, buf.Length), ClientRequestHeader)
                    SyncLock Requests
                        Requests.Add(req)
                    End SyncLock
                    Dim answer As Object = Nothing
                    SyncLock m_Replies
                        m_Replies.TryGetValue(req.CommandCode, answer)
                    End SyncLock
                    If answer IsNot Nothing Then
                        Dim bytes() As Byte = VISerialization.SerializeToArray(answer)
                        ns.Write(bytes, 0, bytes.Length)
                    End If
                End Using
            End While
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        Catch ex As InvalidOperationException
            ' Dispose stopped the listener.
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Listener.Stop()
    End Sub
End Class

End Namespace
