' The recording server stand-in's video: there are no cameras, so each picture is generated (the
' camera's name, the time and a mark that moves across) and compressed to JPEG. Live video goes out
' in the stream format that the client's DataStreamingUnit reads: "VA", a DataFrameHeader
' (Elvivex.LIB), the JPEG and two closing bytes, TotalLength counting all of them. A recorded file
' is a span of time of one camera; its frames are the pictures of those times, read in the blocks
' that the client's SyncPlayerClipCameraControl parses, sent whole as an MJPEG AVI, or played from
' a time on the synchronized player's stream. The mark crosses the picture and then rests, so a
' camera is in motion while it travels. A facility map without a picture gets a plain generated
' floor.
Imports System.Globalization
Imports System.Drawing.Imaging
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Elvivex.LIB

Public Module VideoPicture

    Public Const FramesPerSecond As Integer = 5
    Public Const PictureWidth As Integer = 320
    Public Const PictureHeight As Integer = 240
    Private ReadOnly Marker As Byte() = {86, 65}
    ' Frames sent in one block of a recorded file.
    Private Const BlockFrames As Integer = 25
    ' A key frame's index carries this flag; every JPEG frame is one.
    Private Const KeyFrameFlag As Integer = &H1000000
    ' The moving mark: its size, the time it takes to cross (a pixel each 25 ms) and the cycle of
    ' crossing and resting, counted from midnight.
    Private Const MarkSize As Integer = 24
    Private Const MarkTravelMs As Integer = (PictureWidth - MarkSize) * 25
    Private Const MotionCycleMs As Integer = 12000
    Private ReadOnly DrawLock As New Object

    Public Class RecordedFile
        Public ReadOnly CameraID As Integer
        Public ReadOnly Start As DateTime
        Public ReadOnly Seconds As Integer
        ' CameraID\yyyy-MM-dd\HHmmss.avi until the file is renamed.
        Public Name As String

        Public Sub New(ByVal iCameraID As Integer, ByVal dtStart As DateTime, ByVal iSeconds As Integer)
            CameraID = iCameraID
            Start = dtStart
            Seconds = iSeconds
            Name = CameraID & "\" & Start.ToString("yyyy-MM-dd\\HHmmss", CultureInfo.InvariantCulture) & ".avi"
        End Sub

        Public ReadOnly Property Frames() As Integer
            Get
                Return Seconds * FramesPerSecond
            End Get
        End Property

        Public ReadOnly Property EndTime() As DateTime
            Get
                Return Start.AddSeconds(Seconds)
            End Get
        End Property

        Public Function FrameTime(ByVal iFrame As Integer) As DateTime
            Return Start.AddMilliseconds(1000.0 * iFrame / FramesPerSecond)
        End Function

        ''' <summary>The frame that shows the time (the first or the last outside the file).</summary>
        Public Function FrameAt(ByVal dtAt As DateTime) As Integer
            Return Math.Max(0, Math.Min(Frames - 1, CInt(Math.Floor((dtAt - Start).TotalMilliseconds * FramesPerSecond / 1000))))
        End Function
    End Class

    ''' <summary>The name that the camera's pictures show: its name, else its ID.</summary>
    Private Function CameraLabel(ByVal data As ServerData, ByVal iCameraID As Integer) As String
        Dim cam As Camera = data.Cameras.GetCameraID(iCameraID)
        Return If(cam Is Nothing, CStr(iCameraID), cam.CameraName)
    End Function

    ''' <summary>
    ''' The picture of the camera at the time, as JPEG. The stream threads draw one picture at a
    ''' time: GDI+ drawing at once on several threads breaks libgdiplus.
    ''' </summary>
    Public Function Jpeg(ByVal strCamera As String, ByVal time As DateTime) As Byte()
        SyncLock DrawLock
            Using bmp As New Bitmap(PictureWidth, PictureHeight), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream
                g.Clear(Color.DarkSlateGray)
                g.FillEllipse(Brushes.Orange, MarkX(time), (PictureHeight - MarkSize) \ 2, MarkSize, MarkSize)
                Using f As New Font(FontFamily.GenericSansSerif, 12)
                    g.DrawString(strCamera, f, Brushes.White, 8, 8)
                    g.DrawString(time.ToString("yyyy-MM-dd HH:mm:ss"), f, Brushes.White, 8, PictureHeight - 28)
                End Using
                bmp.Save(ms, ImageFormat.Jpeg)
                Return ms.ToArray()
            End Using
        End SyncLock
    End Function

    ''' <summary>Where the mark is at the time: it crosses, then rests at the right.</summary>
    Private Function MarkX(ByVal time As DateTime) As Integer
        Dim ms As Long = CLng(Math.Floor(time.TimeOfDay.TotalMilliseconds)) Mod MotionCycleMs
        Return CInt(Math.Min(ms, MarkTravelMs) \ 25)
    End Function

    ''' <summary>True when the picture at the time differs from the frame before it.</summary>
    Public Function InMotion(ByVal time As DateTime) As Boolean
        Return MarkX(time) <> MarkX(time.AddMilliseconds(-1000 / FramesPerSecond))
    End Function

    ''' <summary>The share of the picture (percent) that changes from one frame to the next while the mark travels.</summary>
    Public Function MotionPercent() As Double
        Dim iStep As Integer = Math.Min(MarkSize, 1000 \ FramesPerSecond \ 25)
        Return Math.Round(100.0 * 2 * MarkSize * iStep / (PictureWidth * PictureHeight), 1)
    End Function

    ''' <summary>The spans of the file in which the mark travels: start and end of each.</summary>
    Public Function MotionSpans(ByVal f As RecordedFile) As List(Of DateTime())
        Dim spans As New List(Of DateTime())
        Dim dtEnd As DateTime = f.EndTime
        Dim dtCycle As DateTime = f.Start.Date.AddMilliseconds(Math.Floor(f.Start.TimeOfDay.TotalMilliseconds / MotionCycleMs) * MotionCycleMs)
        While dtCycle < dtEnd
            Dim dtFrom As DateTime = If(dtCycle < f.Start, f.Start, dtCycle)
            Dim dtTo As DateTime = dtCycle.AddMilliseconds(MarkTravelMs)
            If dtTo > dtEnd Then dtTo = dtEnd
            If dtTo > dtFrom Then spans.Add(New DateTime() {dtFrom, dtTo})
            dtCycle = dtCycle.AddMilliseconds(MotionCycleMs)
        End While
        Return spans
    End Function

    ''' <summary>
    ''' A facility map's picture: the map's name on a plain floor with a grid of rooms.
    ''' </summary>
    Public Function MapPicture(ByVal strName As String) As Image
        Dim bmp As New Bitmap(640, 480)
        Using g As Graphics = Graphics.FromImage(bmp), f As New Font(FontFamily.GenericSansSerif, 14)
            g.Clear(Color.Beige)
            For x As Integer = 0 To bmp.Width Step 160
                g.DrawLine(Pens.Gray, x, 0, x, bmp.Height)
            Next
            For y As Integer = 0 To bmp.Height Step 160
                g.DrawLine(Pens.Gray, 0, y, bmp.Width, y)
            Next
            g.DrawString(strName, f, Brushes.Black, 8, 8)
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Sends a frame of every requested camera the server has, FramesPerSecond times a second,
    ''' until the client closes the connection (Send then throws).
    ''' </summary>
    Public Sub Stream(ByVal sock As Socket, ByVal data As ServerData, ByVal request As Object)
        Dim drh As DataRequestHeader = TryCast(request, DataRequestHeader)
        If drh Is Nothing OrElse drh.CameraList Is Nothing Then Exit Sub
        Dim names As New Dictionary(Of Integer, String)
        For Each cam As Camera In data.Cameras
            If Array.IndexOf(drh.CameraList, cam.CameraID) >= 0 Then names(cam.CameraID) = cam.CameraName
        Next
        If names.Count = 0 Then Exit Sub
        While True
            For Each kv As KeyValuePair(Of Integer, String) In names
                sock.Send(Frame(kv.Key, Jpeg(kv.Value, DateTime.Now)))
            Next
            Thread.Sleep(1000 \ FramesPerSecond)
        End While
    End Sub

    Private Function Frame(ByVal iCameraID As Integer, ByVal jpegData As Byte()) As Byte()
        Dim iHeader As Integer = Marshal.SizeOf(GetType(DataFrameHeader))
        Dim buf(Marker.Length + iHeader + jpegData.Length + 1) As Byte
        Dim hdr As New DataFrameHeader With {.TotalLength = buf.Length, .CameraID = iCameraID, .StreamingMode = VITypes.StreamingMode.Normal,
                                             .FrameWidth = PictureWidth, .FrameHeight = PictureHeight, .IsKey = True}
        Marker.CopyTo(buf, 0)
        Dim p As IntPtr = Marshal.AllocHGlobal(iHeader)
        Try
            Marshal.StructureToPtr(hdr, p, False)
            Marshal.Copy(p, buf, Marker.Length, iHeader)
        Finally
            Marshal.FreeHGlobal(p)
        End Try
        jpegData.CopyTo(buf, Marker.Length + iHeader)
        Return buf
    End Function

#Region "Recorded files"

    ''' <summary>
    ''' The camera's files of dtFrom's day (bDayOnly) or those that end after dtFrom.
    ''' </summary>
    Public Function FileList(ByVal data As ServerData, ByVal iCameraID As Integer, ByVal dtFrom As DateTime, ByVal bDayOnly As Boolean) As List(Of VISPlayer.SP_VideoFile)
        Dim lst As New List(Of VISPlayer.SP_VideoFile)
        For Each f As RecordedFile In data.RecordedFiles
            Dim dtEnd As DateTime = f.EndTime
            If f.CameraID = iCameraID AndAlso If(bDayOnly, f.Start.Date = dtFrom.Date, dtEnd > dtFrom) Then
                lst.Add(New VISPlayer.SP_VideoFile With {.FileName = f.Name, .StartTime = f.Start, .EndTime = dtEnd})
            End If
        Next
        Return lst
    End Function

    ''' <summary>The bytes that the file's frames take: its first picture's JPEG for each.</summary>
    Public Function FileBytes(ByVal data As ServerData, ByVal f As RecordedFile) As Long
        Return CLng(f.Frames) * Jpeg(CameraLabel(data, f.CameraID), f.Start).Length
    End Function

    Public Function FindFile(ByVal data As ServerData, ByVal strName As String) As RecordedFile
        Return data.RecordedFiles.Find(Function(f) String.Equals(f.Name, strName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>
    ''' For each named file that exists: its place in the list (Int16), then frame rate in
    ''' thousandths, width, height and codec (Int32 each).
    ''' </summary>
    Public Function FrameRates(ByVal data As ServerData, ByVal names As String()) As ServerData.RawReply
        Using ms As New MemoryStream, w As New BinaryWriter(ms)
            For i As Integer = 0 To names.Length - 1
                If FindFile(data, names(i)) Is Nothing Then Continue For
                w.Write(CShort(i))
                w.Write(FramesPerSecond * 1000)
                w.Write(PictureWidth)
                w.Write(PictureHeight)
                w.Write(CInt(MediaShare.FourCCValue.MJPG))
            Next
            Return New ServerData.RawReply(ms.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Width, height, frame rate in thousandths, frame count, file format, GOP size, no audio,
    ''' then the index: the start's ticks and each later frame's offset in milliseconds.
    ''' </summary>
    Public Function FileInfo(ByVal data As ServerData, ByVal strName As String) As ServerData.RawReply
        Dim f As RecordedFile = FindFile(data, strName)
        If f Is Nothing Then Return Nothing
        Using ms As New MemoryStream, w As New BinaryWriter(ms)
            For Each v As Integer In {PictureWidth, PictureHeight, FramesPerSecond * 1000, f.Frames, CInt(VITypes.FileFormat.JPEG), 1}
                w.Write(v)
            Next
            w.Write(CShort(0))
            w.Write(f.Start.Ticks)
            For i As Integer = 1 To f.Frames - 1
                w.Write(CInt((f.FrameTime(i) - f.Start).TotalMilliseconds))
            Next
            Return New ServerData.RawReply(ms.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Up to BlockFrames frames from iFirst towards iLast: the block's length (Int32) and frame count
    ''' (Int16), then per frame its record length (8 + JPEG), its index with the key flag and the
    ''' JPEG.
    ''' </summary>
    Public Function FileBlock(ByVal data As ServerData, ByVal strName As String, ByVal iFirst As Integer, ByVal iLast As Integer) As ServerData.RawReply
        Dim f As RecordedFile = FindFile(data, strName)
        If f Is Nothing OrElse iFirst < 0 OrElse iFirst >= f.Frames Then Return Nothing
        Dim strCamera As String = CameraLabel(data, f.CameraID)
        ' A request backwards (iLast below iFirst) gets the frames before iFirst.
        Dim iFrom As Integer = If(iLast < iFirst, Math.Max(Math.Max(0, iLast), iFirst - BlockFrames + 1), iFirst)
        Dim iTo As Integer = If(iLast < iFirst, iFirst, Math.Min(Math.Min(iLast, f.Frames - 1), iFirst + BlockFrames - 1))
        Using ms As New MemoryStream, w As New BinaryWriter(ms)
            w.Write(0)
            w.Write(CShort(iTo - iFrom + 1))
            For i As Integer = iFrom To iTo
                Dim jpegData As Byte() = Jpeg(strCamera, f.FrameTime(i))
                w.Write(8 + jpegData.Length)
                w.Write(i Or KeyFrameFlag)
                w.Write(jpegData)
            Next
            w.Flush()
            Dim reply As Byte() = ms.ToArray()
            BitConverter.GetBytes(reply.Length).CopyTo(reply, 0)
            Return New ServerData.RawReply(reply)
        End Using
    End Function

    ''' <summary>
    ''' The whole recorded file as the MJPEG AVI the client plays, with each frame's time.
    ''' Nothing when the server has no such file.
    ''' </summary>
    Public Function AviFile(ByVal data As ServerData, ByVal strName As String) As ServerData.RawReply
        Dim f As RecordedFile = FindFile(data, strName)
        If f Is Nothing Then Return Nothing
        Dim strCamera As String = CameraLabel(data, f.CameraID)
        Dim strTemp As String = Path.GetTempFileName()
        Try
            Dim w As New GenWriter(strTemp, PictureWidth, PictureHeight, FramesPerSecond * 1000, 1000, MediaShare.FourCCValue.MJPG, VI.BPP24,
                                   VITypes.FileFormat.AVIFORMAT, 0, 0)
            w.EnableTimeIndex = True
            For i As Integer = 0 To f.Frames - 1
                Dim jpegData As Byte() = Jpeg(strCamera, f.FrameTime(i))
                w.WriteOneFrameToAviFile(jpegData, jpegData.Length, f.FrameTime(i), True, 1000, FramesPerSecond * 1000, PictureWidth, PictureHeight, 0)
            Next
            w.Close()
            Return New ServerData.RawReply(File.ReadAllBytes(strTemp))
        Finally
            File.Delete(strTemp)
        End Try
    End Function

#End Region

#Region "Synchronized playback"

    ' How far (ms of recorded time) a synchronized playback's frames run ahead of the play clock.
    Private Const SyncLeadMs As Integer = 2000

    ' One camera of a synchronized playback: the time of its next frame (none while it waits for a
    ' request), where to stop, and the play clock: the recorded time at which it (re)started and
    ' when.
    Private Class SyncCamera
        Public Position As DateTime
        Public EndTime As DateTime
        Public KeyFrameOnly As Boolean
        Public OriginPosition As DateTime
        Public Origin As DateTime = DateTime.Now
    End Class

    Private Class SyncState
        Public ReadOnly Cameras As New Dictionary(Of Integer, SyncCamera)
        Public Speed As Single = 1
        Public Paused As Boolean
        Public Stopped As Boolean
    End Class

    ''' <summary>
    ''' The synchronized player's stream: the request's commands (SPCommandRequest, the first with
    ''' the stream request and the rest on the same connection) set each camera's time, the speed
    ''' and pause; each camera's recorded frames go out from its time as packets of Int32
    ''' PacketInfoType, the SPHeader_Video frame and the JPEG, each with its length first.
    ''' </summary>
    Public Sub SyncStream(ByVal sock As Socket, ByVal data As ServerData, ByVal first As VISPlayer.SPCommandRequest)
        Dim st As New SyncState
        ApplyCommand(st, first)
        Dim reader As New Thread(Sub()
                                     Try
                                         Dim o As Object = Program.ReadRequest(sock, 0)
                                         While o IsNot Nothing
                                             SyncLock st
                                                 If TypeOf o Is VISPlayer.SPCommandRequest Then ApplyCommand(st, CType(o, VISPlayer.SPCommandRequest))
                                             End SyncLock
                                             o = Program.ReadRequest(sock, 0)
                                         End While
                                     Catch ex As Exception
                                     End Try
                                     SyncLock st
                                         st.Stopped = True
                                     End SyncLock
                                 End Sub)
        reader.IsBackground = True
        reader.Start()
        While True
            Dim packets As New List(Of Byte())
            SyncLock st
                If st.Stopped Then Exit While
                For Each kv As KeyValuePair(Of Integer, SyncCamera) In st.Cameras
                    Dim sc As SyncCamera = kv.Value
                    If sc.Position.Ticks = 0 OrElse ((st.Paused OrElse st.Speed = 0) AndAlso Not sc.KeyFrameOnly) Then Continue For
                    ' The frames up to the play clock and the lead go out, five seconds' worth at most.
                    Dim dAllowed As Double = (DateTime.Now - sc.Origin).TotalMilliseconds * Math.Abs(st.Speed) + SyncLeadMs
                    For i As Integer = 1 To If(sc.KeyFrameOnly, 1, 5 * FramesPerSecond)
                        If Not sc.KeyFrameOnly AndAlso Math.Abs((sc.Position - sc.OriginPosition).TotalMilliseconds) > dAllowed Then Exit For
                        Dim p As Byte() = NextPacket(data, kv.Key, sc, st.Speed >= 0)
                        If p Is Nothing Then Exit For
                        packets.Add(p)
                    Next
                Next
            End SyncLock
            For Each p As Byte() In packets
                sock.Send(p)
            Next
            Thread.Sleep(1000 \ FramesPerSecond)
        End While
    End Sub

    Private Sub ApplyCommand(ByVal st As SyncState, ByVal r As VISPlayer.SPCommandRequest)
        Select Case r.CommandRequestCode
            Case VISPlayer.SPCommandRequestCode.Pause
                st.Paused = True
            Case VISPlayer.SPCommandRequestCode.Continue
                st.Paused = False
                RestartClock(st)
            Case VISPlayer.SPCommandRequestCode.Stop
                st.Stopped = True
            Case VISPlayer.SPCommandRequestCode.ChangeSpeed
                st.Speed = r.PlaySpeed
                RestartClock(st)
            Case VISPlayer.SPCommandRequestCode.SetCameraLayout, VISPlayer.SPCommandRequestCode.Play, VISPlayer.SPCommandRequestCode.GetKeyFrame
                Dim bKey As Boolean = r.CommandRequestCode = VISPlayer.SPCommandRequestCode.GetKeyFrame
                Dim bPlay As Boolean = r.CommandRequestCode = VISPlayer.SPCommandRequestCode.Play
                ' Play at speed 0 pauses; Single.MaxValue goes on at the speed there was.
                If Not bKey AndAlso r.PlaySpeed <> Single.MaxValue AndAlso (r.PlaySpeed <> 0 OrElse bPlay) Then st.Speed = r.PlaySpeed
                If bPlay Then
                    st.Paused = False
                    RestartClock(st)
                End If
                Dim cams As List(Of VISPlayer.SPCommandRequest_Camera) = If(TryCast(r.RequestObject, List(Of VISPlayer.SPCommandRequest_Camera)), r.CameraRequest)
                If cams Is Nothing Then Exit Sub
                Dim dtAt As DateTime = If(TypeOf r.RequestObject Is DateTime, CDate(r.RequestObject), Nothing)
                ' A layout without times names every camera the player shows: the others go.
                If r.RequestObject Is Nothing AndAlso cams.TrueForAll(Function(c) c.StartTime.Ticks = 0) Then
                    For Each id As Integer In st.Cameras.Keys.ToList()
                        If Not cams.Exists(Function(c) c.CameraID = id) Then st.Cameras.Remove(id)
                    Next
                End If
                For Each c As VISPlayer.SPCommandRequest_Camera In cams
                    Dim dtStart As DateTime = If(c.StartTime.Ticks > 0, c.StartTime, dtAt)
                    If dtStart.Ticks > 0 Then
                        st.Cameras(c.CameraID) = New SyncCamera With {.Position = dtStart, .OriginPosition = dtStart, .EndTime = c.EndTime, .KeyFrameOnly = bKey}
                    ElseIf Not st.Cameras.ContainsKey(c.CameraID) Then
                        st.Cameras(c.CameraID) = New SyncCamera
                    End If
                Next
        End Select
    End Sub

    ''' <summary>The play clock of every camera starts again from its next frame.</summary>
    Private Sub RestartClock(ByVal st As SyncState)
        For Each sc As SyncCamera In st.Cameras.Values
            sc.OriginPosition = sc.Position
            sc.Origin = DateTime.Now
        Next
    End Sub

    ''' <summary>
    ''' The packet of the camera's recorded frame at its time (the next recorded one when none
    ''' holds the time), moving the time on to the frame after it; Nothing when the camera has no
    ''' more frames that way or has reached its end time.
    ''' </summary>
    Private Function NextPacket(ByVal data As ServerData, ByVal iCameraID As Integer, ByVal sc As SyncCamera, ByVal bForward As Boolean) As Byte()
        Dim dtAt As DateTime = sc.Position
        Dim f As RecordedFile = data.FileAt(iCameraID, dtAt)
        If f Is Nothing Then
            For Each x As RecordedFile In data.RecordedFiles
                If x.CameraID <> iCameraID Then Continue For
                If bForward AndAlso x.Start > dtAt AndAlso (f Is Nothing OrElse x.Start < f.Start) Then f = x
                If Not bForward AndAlso x.EndTime <= dtAt AndAlso (f Is Nothing OrElse x.Start > f.Start) Then f = x
            Next
            If f Is Nothing Then
                sc.Position = Nothing
                Return Nothing
            End If
            dtAt = If(bForward, f.Start, f.FrameTime(f.Frames - 1))
            ' The gap is passed over: the play clock goes on from the file's first frame.
            sc.OriginPosition = dtAt
            sc.Origin = DateTime.Now
        End If
        Dim iFrame As Integer = f.FrameAt(dtAt)
        Dim dtFrame As DateTime = f.FrameTime(iFrame)
        If sc.EndTime.Ticks > 0 AndAlso If(bForward, dtFrame > sc.EndTime, dtFrame < sc.EndTime) Then
            sc.Position = Nothing
            Return Nothing
        End If
        sc.Position = If(sc.KeyFrameOnly, Nothing, If(bForward, f.FrameTime(iFrame + 1), dtFrame.AddTicks(-1)))
        Dim jpegData As Byte() = Jpeg(CameraLabel(data, iCameraID), dtFrame)
        Dim header As Byte() = VISerialization.SerializeToArray(New VISPlayer.SPHeader_Video With {.CameraID = iCameraID, .FrameIndex = iFrame, .FrameTime = dtFrame,
                                                                                                   .FrameWidth = PictureWidth, .FrameHeight = PictureHeight, .IsKey = True})
        Using ms As New MemoryStream, w As New BinaryWriter(ms)
            w.Write(CInt(PacketInfoType.SP_Video))
            w.Write(header.Length)
            w.Write(header)
            w.Write(jpegData.Length)
            w.Write(jpegData)
            w.Flush()
            Return ms.ToArray()
        End Using
    End Function

#End Region

End Module

