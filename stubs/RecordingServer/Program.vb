' Stands in for the recording server that the client connects to. A recording server commands
' cameras and records them, so it is not rebuilt: this console program lets the client's code run.
' It listens on 127.0.0.1 only, reads requests in the command channel's wire format (Elvivex.LIB's
' VI.SetRequestHeaderObj / VISerialization) and answers them from RecordingServer.xml beside it;
' what Set, Update and Delete commands change is kept while it runs (see ServerData). It keeps the
' event channel open and sends every event typed on its console or sent by a client (a camera or
' layout sent to users or groups goes only to their channels); it streams generated JPEG
' pictures as the cameras' live video and their recorded frames to the synchronized player. A
' console line that is no event is reported and skipped. Its registration record is that of an
' unregistered server; registration changes, activation and licence requests are refused.
'
'   RecordingServer.exe [port] [data file]        the port is 4011 unless given
'
' An event typed on the console: EventType [iData1 [iData2 [iData3 [strData1|strData2|strData3]]]]
' for example "AlarmChange 1 1 0 Front door|Alarm|Motion".
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Elvivex.LIB

Public Module Program

    Public Const DefaultPort As Integer = 4011

    Private m_Data As ServerData
    ' The open event channels and the user each logged in as.
    Private ReadOnly m_EventSockets As New Dictionary(Of Socket, String)

    Public Sub Main(ByVal args As String())
        Dim iPort As Integer = DefaultPort
        If args.Length > 0 Then iPort = CInt(args(0))
        Start(iPort, If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RecordingServer.xml")))
        Console.WriteLine("Recording server stand-in listening on 127.0.0.1:" & iPort)

        Dim strLine As String = Console.ReadLine()
        While strLine IsNot Nothing
            If strLine.Trim().Length > 0 Then
                Try
                    Dim sei As ServerEventItem = m_Data.EventFromLine(strLine)
                    If sei Is Nothing Then
                        Console.WriteLine("Unknown event type: " & strLine)
                    Else
                        Console.WriteLine("Sent to " & SendEvent(sei) & " event channel(s).")
                    End If
                Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                    Console.WriteLine("Bad line, a number field is no number (" & ex.Message & "): " & strLine)
                End Try
            End If
            strLine = Console.ReadLine()
        End While
        ' Without a console the server runs until it is stopped.
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Loads the data file and serves on 127.0.0.1:iPort from background threads.
    ''' </summary>
    Public Sub Start(ByVal iPort As Integer, ByVal strFile As String)
        m_Data = ServerData.Load(strFile)
        m_Data.SetPort(iPort)
        Dim listener As New TcpListener(IPAddress.Loopback, iPort)
        listener.Start()
        Dim acceptor As New Thread(Sub() AcceptLoop(listener))
        acceptor.IsBackground = True
        acceptor.Start()
    End Sub

    Private Sub AcceptLoop(ByVal listener As TcpListener)
        While True
            Dim sock As Socket = listener.AcceptSocket()
            Dim worker As New Thread(Sub() Serve(sock))
            worker.IsBackground = True
            worker.Start()
        End While
    End Sub

    ''' <summary>
    ''' One connection carries one request. The event channel keeps its socket; a stream sends until
    ''' the client goes; every other request gets its reply and the connection closes.
    ''' </summary>
    Private Sub Serve(ByVal sock As Socket)
        Dim bKeep As Boolean = False
        Try
            Dim req As ClientRequestHeader = TryCast(ReadRequest(sock), ClientRequestHeader)
            If req Is Nothing Then Exit Sub
            Dim bLogin As Boolean = m_Data.CheckLogin(req.UserName, req.Password)
            Select Case req.CommandCode
                Case VITypes.CommandCodes.RealTimeEventsGet
                    If Not bLogin Then Exit Sub
                    SyncLock m_EventSockets
                        m_EventSockets(sock) = req.UserName
                    End SyncLock
                    bKeep = True
                Case VITypes.CommandCodes.RequestStream
                    If bLogin AndAlso TypeOf req.Payload Is VISPlayer.SPCommandRequest Then
                        VideoPicture.SyncStream(sock, m_Data, CType(req.Payload, VISPlayer.SPCommandRequest))
                    ElseIf bLogin Then
                        VideoPicture.Stream(sock, m_Data, req.Payload)
                    End If
                Case Else
                    Dim reply As Object = If(bLogin, m_Data.Answer(req), ServerData.LoginError)
                    If req.CommandCode = VITypes.CommandCodes.SystemEvents_SendEvent AndAlso bLogin Then SendEvent(req.Payload)
                    If TypeOf reply Is ServerData.RawReply Then
                        sock.Send(CType(reply, ServerData.RawReply).Bytes)
                    ElseIf reply IsNot Nothing Then
                        sock.Send(VISerialization.SerializeToArray(reply))
                    End If
            End Select
        Catch ex As SocketException
        Catch ex As IOException
        Finally
            If Not bKeep Then VI.CloseSocket(sock)
        End Try
    End Sub

    ''' <summary>
    ''' Reads one frame (a 4-byte length and the serialized request) and returns its object,
    ''' waiting iTimeout ms at most for each part (0: as long as it takes).
    ''' </summary>
    Friend Function ReadRequest(ByVal sock As Socket, Optional ByVal iTimeout As Integer = 30000) As Object
        sock.ReceiveTimeout = iTimeout
        Dim lenBytes As Byte() = ReadBytes(sock, 4)
        If lenBytes Is Nothing Then Return Nothing
        Dim iLen As Integer = BitConverter.ToInt32(lenBytes, 0)
        If iLen <= 0 OrElse iLen > 64 * 1024 * 1024 Then Return Nothing
        Dim body As Byte() = ReadBytes(sock, iLen)
        If body Is Nothing Then Return Nothing
        Dim frame(iLen + 3) As Byte
        Array.Copy(lenBytes, frame, 4)
        Array.Copy(body, 0, frame, 4, iLen)
        Return VISerialization.DeserializeObject(frame, 0, frame.Length)
    End Function

    Private Function ReadBytes(ByVal sock As Socket, ByVal iCount As Integer) As Byte()
        Dim buf(iCount - 1) As Byte
        Dim iRead As Integer = 0
        While iRead < iCount
            Dim n As Integer = sock.Receive(buf, iRead, iCount - iRead, SocketFlags.None)
            If n <= 0 Then Return Nothing
            iRead += n
        End While
        Return buf
    End Function

    ''' <summary>
    ''' Numbers the event and writes it to every open event channel whose user it is for (see
    ''' ServerData.Reaches), and drops those that are gone. Returns how many took it.
    ''' </summary>
    Public Function SendEvent(ByVal sei As Object) As Integer
        m_Data.NumberEvent(sei)
        Dim frame As Byte() = VISerialization.SerializeToArray(sei)
        Dim iSent As Integer = 0
        SyncLock m_EventSockets
            For Each kv As KeyValuePair(Of Socket, String) In m_EventSockets.ToArray()
                Dim sock As Socket = kv.Key
                If Not m_Data.Reaches(sei, kv.Value) Then Continue For
                Try
                    sock.Send(frame)
                    iSent += 1
                Catch ex As SocketException
                    m_EventSockets.Remove(sock)
                    VI.CloseSocket(sock)
                Catch ex As ObjectDisposedException
                    m_EventSockets.Remove(sock)
                End Try
            Next
        End SyncLock
        Return iSent
    End Function

End Module
