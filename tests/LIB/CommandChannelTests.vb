Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes
Imports Elvivex.UI

Public Class CommandChannelTests

    Private Shared Function LoopbackServer(ByVal iPort As Integer) As LocalServerItem
        Dim lsi As New LocalServerItem
        lsi.IPAddress = "127.0.0.1"
        lsi.Port = iPort
        lsi.UserName = "admin"
        lsi.Password = "pw"
        Return lsi
    End Function

    <Fact>
    Public Sub QuickConnectionTestFailsWhereNobodyListens()
        Dim lsi As LocalServerItem = LoopbackServer(StandInServer.FreePort())
        Assert.False(CommandChannelCommands.QuickConnectionTest(lsi))
        Assert.False(VI.SendRemoteRequest(lsi.IPAddress, VI.SetRequestHeaderObj(ClientType.ClientType_WindowsClient, CommandCodes.Lock_SetDoorState, "a", "b", 1, ""), lsi.Port))
    End Sub

    <Fact>
    Public Sub QuickConnectionTestPassesWhenTheServerAnswersOK()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim received As ClientRequestHeader = Nothing
        Dim server As New Thread(Sub()
                                     Using client As TcpClient = listener.AcceptTcpClient(), s As NetworkStream = client.GetStream()
                                         Dim buf As New List(Of Byte)
                                         Dim chunk(1023) As Byte
                                         Dim n As Integer = s.Read(chunk, 0, chunk.Length)
                                         While n > 0
                                             buf.AddRange(chunk.Take(n))
                                             n = s.Read(chunk, 0, chunk.Length)
                                         End While
                                         received = CType(VISerialization.DeserializeObject(buf.ToArray, 0, buf.Count), ClientRequestHeader)
                                         Dim answer As Byte() = VISerialization.SerializeToArray("OK")
                                         s.Write(answer, 0, answer.Length)
                                     End Using
                                 End Sub)
        server.Start()
        Dim lsi As LocalServerItem = LoopbackServer(CType(listener.LocalEndpoint, IPEndPoint).Port)
        Dim bOK As Boolean = CommandChannelCommands.QuickConnectionTest(lsi)
        server.Join(5000)
        listener.Stop()

        Assert.True(bOK)
        Assert.Equal(CommandCodes.Server_GetQuickConnectionTest, received.CommandCode)
        Assert.Equal(ClientType.ClientType_WindowsClient, received.ClientType)
        Assert.Equal("admin", received.UserName)
        Assert.Equal(lsi.UID, received.UID)
        Assert.Equal("Test", received.Payload)
    End Sub

    ''' <summary>
    ''' Settings saved one after the other are handled in that order by a server that serves each
    ''' connection on its own thread, though the first takes it longer.
    ''' </summary>
    <Fact>
    Public Sub SettingsSavedOneAfterTheOtherAreHandledInThatOrder()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim handled As New List(Of String)
        Dim server As New Thread(Sub()
                                     For i As Integer = 0 To 1
                                         Dim client As TcpClient = listener.AcceptTcpClient()
                                         Dim iDelay As Integer = If(i = 0, 500, 0)
                                         Dim worker As New Thread(Sub()
                                                                      Using c As TcpClient = client, ms As New IO.MemoryStream
                                                                          c.GetStream.CopyTo(ms)
                                                                          Thread.Sleep(iDelay)
                                                                          Dim req As ClientRequestHeader = CType(VISerialization.DeserializeObject(ms.ToArray, 0, CInt(ms.Length)), ClientRequestHeader)
                                                                          SyncLock handled
                                                                              handled.Add(CType(req.Payload, Server).ServerName)
                                                                          End SyncLock
                                                                      End Using
                                                                  End Sub)
                                         worker.Start()
                                     Next
                                 End Sub)
        server.Start()
        Dim lsi As LocalServerItem = LoopbackServer(CType(listener.LocalEndpoint, IPEndPoint).Port)
        CommandChannelCommands.SaveServerToSystem(New Server With {.ServerName = "first"}, lsi)
        CommandChannelCommands.SaveServerToSystem(New Server With {.ServerName = "second"}, lsi)
        StandInServer.WaitFor(Function() handled.Count = 2, 5)
        listener.Stop()
        Assert.Equal({"first", "second"}, handled)
    End Sub

    <Fact>
    Public Sub AnEventIsReadOnlyOnceItsFrameIsWhole()
        ' EventChannel appends chunks and retries until the event deserializes.
        Dim sei As New ServerEventItem With {.GetEvent = ServerEventItem.EventType.DoorOpen, .iData2 = 5, .strData1 = "Front"}
        Dim frame As Byte() = VISerialization.SerializeToArray(sei)
        Assert.Null(VISerialization.DeserializeObject(frame, 0, 3))
        Assert.Null(VISerialization.DeserializeObject(frame, 0, frame.Length - 1))
        Dim two As Byte() = frame.Concat(VISerialization.SerializeToArray("next")).ToArray
        Dim back As ServerEventItem = CType(VISerialization.DeserializeObject(two, 0, two.Length), ServerEventItem)
        Assert.Equal(ServerEventItem.EventType.DoorOpen, back.GetEvent)
        Assert.Equal("Front", back.strData1)
    End Sub

    <Fact>
    Public Sub ACameraTravelsWithItsSettings()
        Dim c As New Camera With {.CameraID = 9, .CameraName = "Lobby", .RecordingType = RecordingType.MotionAndContinuous}
        c.MotionZones.Add(New MotionZone(9) With {.X1 = 100, .ZoneType = MotionZoneType.Privacy})
        c.VideoSettings.Brightness = 70
        Dim buf As Byte() = VISerialization.SerializeToArray(c)
        Dim back As Camera = CType(VISerialization.DeserializeObject(buf, 0, buf.Length), Camera)
        Assert.Equal("Lobby", back.CameraName)
        Assert.Equal(RecordingType.MotionAndContinuous, back.RecordingType)
        Assert.Equal(MotionZoneType.Privacy, CType(back.MotionZones(0), MotionZone).ZoneType)
        Assert.Equal(70, back.VideoSettings.Brightness)
    End Sub

    <Fact>
    Public Sub VersionChecksCompareEachPartInTurn()
        Assert.True(VI.CheckMinVersion("5.5.20.0", 5, 5, 20, 0))
        Assert.True(VI.CheckMinVersion("5.6", 5, 5, 20, 0))
        Assert.False(VI.CheckMinVersion("5.5.3.99", 5, 5, 20, 0))
        Assert.False(VI.CheckMinVersion("", 4, 3, 0, 34))
    End Sub

End Class
