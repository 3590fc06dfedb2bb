Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Elvivex.LIB
Imports Elvivex.UI

Public Class LiveTileTests

    ''' <summary>One frame as the server sends it: "VA", the header, the JPEG and two closing bytes.</summary>
    Private Shared Function StreamFrame(ByVal camID As Integer, ByVal jpg() As Byte) As Byte()
        Dim ms As New MemoryStream, bw As New BinaryWriter(ms)
        bw.Write(New Byte() {86, 65})
        bw.Write(2 + 29 + jpg.Length + 2) : bw.Write(camID) : bw.Write(CInt(VITypes.StreamingMode.LiveView))
        bw.Write(320) : bw.Write(240) : bw.Write(CByte(1)) : bw.Write(0L)
        bw.Write(jpg)
        bw.Write(New Byte() {13, 10})
        Return ms.ToArray()
    End Function

    Private Shared Function ScreenPixel(ByVal ctl As Control) As Color
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
            g.CopyFromScreen(ctl.PointToScreen(New Point(ctl.Width \ 2, 5)), Point.Empty, New Size(1, 1))
            Return bmp.GetPixel(0, 0)
        End Using
    End Function

    <Fact>
    Public Sub ALayoutCellShowsTheJpegFramesOfTheStreamAndGoesBlackWhenTheyStop()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim sending As Boolean = True
        Dim server As New Threading.Thread(
            Sub()
                Using c As TcpClient = listener.AcceptTcpClient(), s As NetworkStream = c.GetStream()
                    Dim f() As Byte = StreamFrame(5, MediaTests.TwoColourJpeg(320, 240, Color.Red, Color.Red))
                    While sending
                        s.Write(f, 0, f.Length)
                        Threading.Thread.Sleep(100)
                    End While
                End Using
            End Sub)
        server.IsBackground = True
        server.Start()

        Dim form As New Form With {.ClientSize = New Size(340, 280)}
        Dim host As New Panel With {.Dock = DockStyle.Fill}
        form.Controls.Add(host)
        form.Show()
        Dim lsi As New LocalServerItem With {.IPAddress = "127.0.0.1", .DataPort = port, .UserName = "u", .Password = "p"}
        lsi.Server = New Server()
        Dim tile As New CameraLayoutItem(5, 1, False, False, False, False)
        Dim sli As New ServerLayoutItem(lsi)
        sli.AddCameraLayout(tile)
        Dim layout As New VIUniversalLayout(VITypes.LAYOUT_GRID.GRID_1X1, False)
        layout.AddServerLayout(sli)
        layout.AddContainerControl(host, "", Color.Gray, Nothing)
        layout.SetWindowSize()
        Dim manager As New DataStreamingManager
        manager.AddRemoveUniveralLayout(Nothing, layout)
        Try
            Jobs.Station.Pump(3000)
            Dim shown As Color = ScreenPixel(tile.Window.Control)
            Assert.InRange(CInt(shown.R), 200, 255)
            Assert.InRange(CInt(shown.G) + shown.B, 0, 80)
            sending = False
            Jobs.Station.Pump(500)
            ' The last frame came more than the ten seconds ago that a one-cell layout waits.
            tile.LastSampleGetTime = DateTime.Now.AddSeconds(-11)
            manager.Blackout()
            Jobs.Station.Pump(300)
            Dim blank As Color = ScreenPixel(tile.Window.Control)
            Assert.Equal(0, CInt(blank.R) + blank.G + blank.B)
        Finally
            manager.Close()
            listener.Stop()
            form.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Three stream threads go on drawing into a window while the window's own thread closes it:
    ''' their picture reaches the window, and the program goes on after each close.
    ''' </summary>
    <Fact>
    Public Sub AWindowClosedWhileItsStreamDrawsLeavesTheProgramRunning()
        Dim jpg() As Byte = MediaTests.TwoColourJpeg(64, 48, Color.Red, Color.Red)
        For i As Integer = 1 To 50
            Dim form As New Form With {.StartPosition = FormStartPosition.Manual, .Location = Point.Empty, .Size = New Size(200, 150)}
            Dim pnl As New Panel With {.Dock = DockStyle.Fill}
            form.Controls.Add(pnl)
            form.Show()
            Dim h As IntPtr = pnl.Handle, bStop As Boolean = False
            Dim stream As Threading.ThreadStart = Sub()
                                                      Dim disp As New VIDisplayDrawDib
                                                      While Not bStop
                                                          disp.Draw(jpg, jpg.Length, h, 0, 0, 200, 150, 0, 0, 0, 0, 64, 48, MediaShare.FourCCValue.MJPG, 24, False)
                                                      End While
                                                  End Sub
            Dim ts As New List(Of Threading.Thread) From {New Threading.Thread(stream), New Threading.Thread(stream), New Threading.Thread(stream)}
            ts.ForEach(Sub(t) t.Start())
            Assert.True(StandInServer.WaitFor(Function() ScreenPixel(pnl).R > 200, 5))
            form.Close()
            Dim tEnd As DateTime = DateTime.Now.AddMilliseconds(100)
            StandInServer.WaitFor(Function() DateTime.Now > tEnd, 1)
            bStop = True
            ts.ForEach(Sub(t) t.Join())
        Next
    End Sub

End Class
