Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Elvivex.LIB

Public Class MediaTests

    ''' <summary>A w x h JPEG whose top half is red and bottom half blue.</summary>
    Friend Shared Function TwoColourJpeg(ByVal w As Integer, ByVal h As Integer, ByVal top As Color, ByVal bottom As Color) As Byte()
        Using bmp As New Bitmap(w, h), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream
            g.FillRectangle(New SolidBrush(top), 0, 0, w, h \ 2)
            g.FillRectangle(New SolidBrush(bottom), 0, h \ 2, w, h - h \ 2)
            bmp.Save(ms, ImageFormat.Jpeg)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>A 32 x 24 MJPEG recording of one frame a second, a frame of each colour.</summary>
    Friend Shared Sub WriteRecording(ByVal strFile As String, ByVal colours As IEnumerable(Of Color))
        Dim wr As New GenWriter(strFile, 32, 24, 1000, 1000, MediaShare.FourCCValue.MJPG, 24, VITypes.FileFormat.AVIFORMAT, VITypes.FileTypeFormat.AVIFILE_NORMAL, 0)
        For Each c As Color In colours
            Dim jpg() As Byte = TwoColourJpeg(32, 24, c, c)
            wr.WriteOneFrameToAviFile(jpg, jpg.Length, Date.Now, True, 1000, 1000, 32, 24, 0)
        Next
        wr.Close()
    End Sub

    Private Shared Function TempFile(ByVal ext As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
    End Function

    Private Shared Sub AssertNear(ByVal expected As Color, ByVal b As Byte, ByVal g As Byte, ByVal r As Byte)
        Assert.InRange(CInt(b), expected.B - 40, expected.B + 40)
        Assert.InRange(CInt(g), expected.G - 40, expected.G + 40)
        Assert.InRange(CInt(r), expected.R - 40, expected.R + 40)
    End Sub

    <Fact>
    Public Sub AJpegFrameDecodesIntoTheBottomUpPictureTheDisplayDraws()
        Dim jpg() As Byte = TwoColourJpeg(64, 48, Color.Red, Color.Blue)
        Dim fcc As MediaShare.FourCCValue, bpp As Short
        Dim dec As VI_Decoder = MediaShare.GetDecoder(64, 48, 24, bpp, MediaShare.StreamingMode2Fourcc(VITypes.StreamingMode.LiveView), fcc, 25, 1, VI_Decoder.CodecsType.Undefined, True, False)
        Dim p As IntPtr, size, w, h As Integer, key As Boolean
        Assert.True(dec.DecodingOneFrm(jpg, jpg.Length, p, key, size, w, h, False, MediaShare.ScalableQuality.SQ_Preview))
        Assert.Equal(64, w)
        Assert.Equal(48, h)
        Assert.Equal(64 * 3 * 48, size)
        Dim pic(size - 1) As Byte
        Marshal.Copy(p, pic, 0, size)
        ' Rows are stored bottom-up: the first row is the blue bottom, the last the red top.
        AssertNear(Color.Blue, pic(30), pic(31), pic(32))
        AssertNear(Color.Red, pic(size - 30), pic(size - 29), pic(size - 28))
        Using bmp As Bitmap = VI.RGB24ToBitmap(p, size, w, h)
            AssertNear(Color.Red, bmp.GetPixel(10, 2).B, bmp.GetPixel(10, 2).G, bmp.GetPixel(10, 2).R)
        End Using
        Assert.False(dec.DecodingOneFrm(New Byte() {1, 2, 3}, 3, p, key, size, w, h, False, MediaShare.ScalableQuality.Full))
        dec.Close()
    End Sub

    <Fact>
    Public Sub TheClipWriterAndReaderAgreeFrameForFrame()
        Dim f As String = TempFile(".avi")
        Dim frames As Byte()() = {TwoColourJpeg(32, 24, Color.Red, Color.Red), TwoColourJpeg(32, 24, Color.Lime, Color.Lime), TwoColourJpeg(32, 24, Color.Blue, Color.Blue)}
        Dim t0 As New DateTime(2024, 5, 1, 10, 0, 0)
        Dim wr As New GenWriter(f, 32, 24, 5000, 1000, MediaShare.FourCCValue.MJPG, 24, VITypes.FileFormat.AVIFORMAT, VITypes.FileTypeFormat.AVIFILE_NORMAL, 0)
        wr.EnableTimeIndex = True
        For i As Integer = 0 To 2
            Assert.True(wr.WriteOneFrameToAviFile(frames(i), frames(i).Length, t0.AddMilliseconds(200 * i), i = 0, 1000, 5000, 32, 24, 0))
        Next
        wr.InsertNullVideoSample(t0.AddMilliseconds(600))
        wr.Close()

        Dim core As New AviCore(f)
        Try
            Assert.False(core.HaveError)
            Assert.Equal(4, core.SrcTotalFrames)
            Assert.Equal(32, core.Width)
            Assert.Equal(MediaShare.FourCCValue.MJPG, core.SrcVideoCodecFourcc)
            Assert.Equal(400L, core.CurTimeOffsetMs(2))
            Dim p As IntPtr, n As Integer, key As Boolean
            Assert.True(core.GetOneFrame(1, VideoCoreBase.ReturnImageFormat.RAW_JPEG, p, n, key))
            Dim back(n - 1) As Byte
            Marshal.Copy(p, back, 0, n)
            Assert.Equal(frames(1), back)
            Assert.False(key)
            ' The empty slot of frame 3 is passed over backwards, to frame 2's blue picture.
            Assert.True(core.GetOneFrame(3, VideoCoreBase.ReturnImageFormat.RGB24, p, n, key))
            Dim pic(n - 1) As Byte
            Marshal.Copy(p, pic, 0, n)
            AssertNear(Color.Blue, pic(0), pic(1), pic(2))
            Assert.True(core.GetOneFrame(0, VideoCoreBase.ReturnImageFormat.BMP, p, n, key))
            Dim bmpBytes(n - 1) As Byte
            Marshal.Copy(p, bmpBytes, 0, n)
            Using bmp As New Bitmap(New MemoryStream(bmpBytes))
                AssertNear(Color.Red, bmp.GetPixel(5, 5).B, bmp.GetPixel(5, 5).G, bmp.GetPixel(5, 5).R)
            End Using
        Finally
            core.Close()
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub AnExportedCutHoldsTheChosenFramesAndItsCheckSumShowsChanges()
        Dim src As String = TempFile(".avi"), dst As String = TempFile(".avi")
        Dim wr As New GenWriter(src, 32, 24, 25000, 1000, MediaShare.FourCCValue.MJPG, 24, VITypes.FileFormat.AVIFORMAT, 0, 0)
        Dim frames As New List(Of Byte())
        For i As Integer = 0 To 4
            frames.Add(TwoColourJpeg(32, 24, Color.FromArgb(i * 50, 0, 0), Color.White))
            wr.WriteOneFrameToAviFile(frames(i), frames(i).Length, Date.Now, True, 1000, 25000, 32, 24, 0)
        Next
        wr.Close()
        Try
            Dim gen As New AviClipGenerator(False, False)
            Assert.True(gen.GenerateClip(src, dst, VideoClipFormatType.AVIFILE_NORMAL, 1, 3, Nothing, True, True))
            Assert.Equal(3, gen.NumFrmsWritten)
            Assert.True(VI.BurnAVICheckSum(dst))
            Assert.True(VI.VerifyAVICheckSum(dst))
            Dim cut As New AviCore(dst)
            Assert.Equal(3, cut.SrcTotalFrames)
            Dim p As IntPtr, n As Integer, key As Boolean
            Assert.True(cut.GetOneFrame(0, VideoCoreBase.ReturnImageFormat.RAW_JPEG, p, n, key))
            Dim back(n - 1) As Byte
            Marshal.Copy(p, back, 0, n)
            Assert.Equal(frames(1), back)
            cut.Close()
            Dim bytes() As Byte = File.ReadAllBytes(dst)
            bytes(bytes.Length \ 2) = CByte(bytes(bytes.Length \ 2) Xor &HFF)
            File.WriteAllBytes(dst, bytes)
            Assert.False(VI.VerifyAVICheckSum(dst))
            Assert.False(VI.VerifyAVICheckSum(src))
        Finally
            File.Delete(src)
            File.Delete(dst)
        End Try
    End Sub

    <Fact>
    Public Sub TheStreamingBufferAsksForTheFirstMissingFrameAndHandsOutWholeGops()
        Dim m As New MediaFileStreamingBufferManager
        m.UpdateMediaFileParams(7, 0)
        For Each i As Integer In New Integer() {0, 1, 2, 3, 4, 6}
            m.AddOneFrame(New Byte() {CByte(i)}, i, 1, i = 0 OrElse i = 3)
        Next
        Assert.Equal(5, m.GetRequestFrameNumber(0, False))
        Assert.Equal(4, m.GetRequestFrameNumber(1, True))
        Dim gop As VideoGOP = Nothing
        Assert.Equal(MediaFileStreamingBufferManager.StreamBufferControlMsg.Succeed, m.GetOneGop(2, gop))
        Assert.Equal(0, gop.StartFrameIndex)
        Assert.Equal(2, gop.EndFrameIndex)
        Assert.Equal(MediaFileStreamingBufferManager.StreamBufferControlMsg.Succeed, m.GetOneGop(4, gop))
        Assert.Equal(3, gop.StartFrameIndex)
        Dim k As Integer = 2
        Assert.True(m.SearchKeyFrame(True, k, True))
        Assert.Equal(3, k)
        m.AddOneFrame(New Byte() {5}, 5, 1, False)
        Assert.Equal(-2, m.GetRequestFrameNumber(0, False))
        Assert.True(m.IsFileDownloaded)
    End Sub

    <Fact>
    Public Sub ACellOfAHotSpotLayoutGetsItsPlaceLessTheBorders()
        Dim w As New DispWindow(20, 1, 1, 1)
        ' One plus five on a 3x3 grid: the first cell takes two thirds each way, the second sits
        ' to its right in the top row.
        w.DrawNew(VITypes.LAYOUT_GRID.GRID_FIVEPLUSONE, 1, 300, 300, False, 0)
        Assert.Equal(New Integer() {1, 20, 198, 179}, New Integer() {w.DisplayLeft, w.DisplayTop, w.DisplayWidth, w.DisplayHeight})
        w.DrawNew(VITypes.LAYOUT_GRID.GRID_FIVEPLUSONE, 2, 300, 300, False, 0)
        Assert.Equal(New Integer() {201, 20, 98, 79}, New Integer() {w.DisplayLeft, w.DisplayTop, w.DisplayWidth, w.DisplayHeight})
        ' Keeping 4:3 inside a 98 x 79 cell centres a 98 x 74 picture.
        w.DrawNew(VITypes.LAYOUT_GRID.GRID_FIVEPLUSONE, 2, 300, 300, True, 4 / 3)
        Assert.Equal(New Integer() {201, 22, 98, 74}, New Integer() {w.DisplayLeft, w.DisplayTop, w.DisplayWidth, w.DisplayHeight})
        Assert.Equal(VITypes.LAYOUT_GRID.GRID_16, DispWindow.DefaultLayout(10))
    End Sub

    Public Class Zone
        Public Property X1 As Integer
        Public Property Y1 As Integer
        Public Property Width As Integer
        Public Property Height As Integer
        Public Property PercentValue As Integer
    End Class

    <Fact>
    Public Sub MotionIsFoundOnlyInTheZoneWhosePictureChanged()
        Dim left As New Zone With {.X1 = 0, .Y1 = 0, .Width = 50000, .Height = 100000}
        Dim right As New Zone With {.X1 = 50000, .Y1 = 0, .Width = 50000, .Height = 100000}
        Dim md As New MotionDetectorBase(New Object() {left, right}, MediaShare.FourCCValue.UNKNOWN, 24, True)
        Dim pic(64 * 3 * 64 - 1) As Byte
        Dim value, labeled As Integer, flags() As Boolean = Nothing
        Assert.False(md.DetectMotion(pic.Clone(), pic.Length, Nothing, 64, 64, value, labeled, True, flags))
        Assert.False(md.DetectMotion(pic.Clone(), pic.Length, Nothing, 64, 64, value, labeled, True, flags))
        ' Brighten the right half of every row.
        For y As Integer = 0 To 63
            For x As Integer = 32 * 3 To 64 * 3 - 1
                pic(y * 64 * 3 + x) = 200
            Next
        Next
        Assert.True(md.DetectMotion(pic, pic.Length, Nothing, 64, 64, value, labeled, False, flags))
        Assert.Equal(New Boolean() {False, True}, flags)
        Assert.Equal(0, left.PercentValue)
        Assert.Equal(100, right.PercentValue)
        Assert.Equal(1, labeled)
    End Sub

    <Fact>
    Public Sub TheResolutionIsReadFromTheJpegHeader()
        Dim w, h As Integer
        Assert.True(VI.ReadJPEGResolution(TwoColourJpeg(123, 45, Color.Red, Color.Red), 0, w, h))
        Assert.Equal(123, w)
        Assert.Equal(45, h)
        Assert.False(VI.ReadJPEGResolution(New Byte() {&H89, &H50, &H4E, &H47, 0, 0}, 0, w, h))
    End Sub

    <Fact>
    Public Sub TheCacherHandsOutFramesInTimeOrderAcrossCamerasAndAsksForEmptyOnes()
        Dim c As New ServerCacher(Nothing, False)
        Dim t0 As New DateTime(2024, 5, 1, 10, 0, 0)
        For Each cam As Integer In New Integer() {1, 2, 3}
            c.AddOneCamCacher(cam, Nothing)
        Next
        Dim jpg() As Byte = TwoColourJpeg(16, 8, Color.Red, Color.Red)
        c.CachOneFrame(1, jpg, jpg.Length, 0, True, t0)
        c.CachOneFrame(2, jpg, jpg.Length, 0, True, t0.AddMilliseconds(40))
        c.CachOneFrame(1, jpg, jpg.Length, 1, False, t0.AddMilliseconds(80))
        Dim req As List(Of VISPlayer.SPCommandRequest_Camera) = Nothing
        Dim order As New List(Of String)
        While c.LoadOneFrameFromActiveCameras(t0, 1, False, False, req)
            order.Add(c.SelectedLF.CameraID & "@" & c.SelectedLF.CaptureTime.Subtract(t0).TotalMilliseconds)
            Assert.Equal(16, c.SelectedLF.FrameWidth)
            ' Camera 3 has nothing cached, so every pass asks for it.
            Assert.Contains(req, Function(r) r.CameraID = 3)
            c.ResetSelectedLF()
        End While
        Assert.Equal(New String() {"1@0", "2@40", "1@80"}, order.ToArray())
        Dim t As DateTime = t0
        c.CachOneFrame(2, jpg, jpg.Length, 1, True, t0.AddMilliseconds(200))
        Assert.True(c.DetermineNextAvailableFrameTime(t, 1))
        Assert.Equal(t0.AddMilliseconds(200), t)
    End Sub

    <Fact>
    Public Sub ThePlaybackClientAsksForItsCamerasAndPassesOnTheServersPackets()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        Dim request As ClientRequestHeader = Nothing
        Dim server As New Threading.Thread(
            Sub()
                Using c As Net.Sockets.TcpClient = listener.AcceptTcpClient(), s As Net.Sockets.NetworkStream = c.GetStream()
                    Dim br As New BinaryReader(s)
                    Dim len As Integer = br.ReadInt32()
                    Dim frame() As Byte = BitConverter.GetBytes(len).Concat(br.ReadBytes(len)).ToArray()
                    request = CType(VISerialization.DeserializeObject(frame, 0, frame.Length), ClientRequestHeader)
                    Dim header() As Byte = VISerialization.SerializeToArray(New VISPlayer.SPHeader_Video With {.CameraID = 4, .FrameIndex = 9})
                    Dim bw As New BinaryWriter(s)
                    bw.Write(CInt(PacketInfoType.SP_Video)) : bw.Write(header.Length) : bw.Write(header)
                    bw.Write(3) : bw.Write(New Byte() {7, 8, 9})
                    bw.Flush()
                    Threading.Thread.Sleep(300)
                End Using
            End Sub)
        server.Start()
        Dim got As New List(Of Object())
        Dim cc As New VISPlayer.SPClientController(1, "127.0.0.1", port, 0, 12, "u", "p")
        AddHandler cc.OnNewData, Sub(k, h, d, sid)
                                     SyncLock got
                                         got.Add(New Object() {k, h, d, sid})
                                     End SyncLock
                                 End Sub
        cc.AddCameraListNew(New Integer() {4})
        cc.Play_Nocaching(New DateTime(2024, 5, 1), 2, False)
        server.Join(5000)
        Threading.Thread.Sleep(300)
        cc.Close()
        listener.Stop()

        Assert.Equal(VITypes.CommandCodes.RequestStream, request.CommandCode)
        Dim layout As VISPlayer.SPCommandRequest = CType(request.Payload, VISPlayer.SPCommandRequest)
        Assert.Equal(4, layout.CameraRequest.Single().CameraID)
        SyncLock got
            Assert.Equal(PacketInfoType.SP_Video, CType(got(0)(0), PacketInfoType))
            Dim hdr = CType(New VISerializer().DeSerialize(CType(got(0)(1), Byte()), 0, CType(got(0)(1), Byte()).Length, GetType(VISPlayer.SPHeader_Video)), VISPlayer.SPHeader_Video)
            Assert.Equal(9, hdr.FrameIndex)
            Assert.Equal(New Byte() {7, 8, 9}, CType(got(0)(2), Byte()))
            Assert.Equal(12, CInt(got(0)(3)))
            ' The server closing the connection is reported once.
            Assert.Equal(PacketInfoType.SP_DataConnectionError, CType(got(1)(0), PacketInfoType))
        End SyncLock
    End Sub

    <Fact>
    Public Sub TheFisheyeCircleIsFoundWhereTheBrightDiscIs()
        Dim pic() As Byte
        Using bmp As New Bitmap(200, 100), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream
            g.Clear(Color.Black)
            g.FillEllipse(Brushes.White, 120 - 30, 40 - 30, 60, 60)
            bmp.Save(ms, ImageFormat.Jpeg)
            ' The decoders' layout: bottom-up RGB24 rows.
            Dim d As VI_Decoder = MediaShare.GetDecoder(200, 100, 24, 24, MediaShare.FourCCValue.MJPG, 0, 1, 1, VI_Decoder.CodecsType.Native, True, False)
            Dim p As IntPtr, n, w, h As Integer, key As Boolean
            Assert.True(d.DecodingOneFrm(ms.ToArray(), CInt(ms.Length), p, key, n, w, h, False, MediaShare.ScalableQuality.Full))
            pic = New Byte(n - 1) {}
            Marshal.Copy(p, pic, 0, n)
            d.Close()
        End Using
        Dim cx, cy, r As Integer
        Assert.True(New VIDeWarp().GetSphereParams(pic, pic.Length, 200, 100, cx, cy, r))
        Assert.InRange(cx, 118, 122)
        Assert.InRange(cy, 38, 42)
        Assert.InRange(r, 28, 31)
        Assert.False(New VIDeWarp().GetSphereParams(New Byte(200 * 3 * 100 - 1) {}, 200 * 3 * 100, 200, 100, cx, cy, r))
    End Sub

End Class
