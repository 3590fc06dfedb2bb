' The recording server stand-in's video: there are no cameras, so each picture is generated (the
' camera's name, the time and a mark that moves across) and compressed to JPEG. Live video goes out
' in the stream format that the client's DataStreamingUnit reads: "VA", a DataFrameHeader
' (Elvivex.LIB), the JPEG and two closing bytes, TotalLength counting all of them. A recorded file
' is a span of time of one camera; its frames are the pictures of those times, read in the blocks
' that the client's SyncPlayerClipCameraControl parses. A facility map without a picture gets a
' plain generated floor.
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

    Public Class RecordedFile
        Public ReadOnly CameraID As Integer
        Public ReadOnly Start As DateTime
        Public ReadOnly Seconds As Integer

        Public Sub New(ByVal iCameraID As Integer, ByVal dtStart As DateTime, ByVal iSeconds As Integer)
            CameraID = iCameraID
            Start = dtStart
            Seconds = iSeconds
        End Sub

        Public ReadOnly Property Frames() As Integer
            Get
                Return Seconds * FramesPerSecond
            End Get
        End Property

        Public ReadOnly Property Name() As String
            Get
                Return CameraID & "\" & Start.ToString("yyyy-MM-dd\\HHmmss", CultureInfo.InvariantCulture) & ".avi"
            End Get
        End Property

        Public Function FrameTime(ByVal iFrame As Integer) As DateTime
            Return Start.AddMilliseconds(1000.0 * iFrame / FramesPerSecond)
        End Function
    End Class

    Public Function Jpeg(ByVal strCamera As String, ByVal time As DateTime) As Byte()
        Using bmp As New Bitmap(PictureWidth, PictureHeight), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream
            g.Clear(Color.DarkSlateGray)
            Dim x As Integer = CInt(time.TimeOfDay.TotalMilliseconds / 25) Mod (PictureWidth - 24)
            g.FillEllipse(Brushes.Orange, x, PictureHeight \ 2 - 12, 24, 24)
            Using f As New Font(FontFamily.GenericSansSerif, 12)
                g.DrawString(strCamera, f, Brushes.White, 8, 8)
                g.DrawString(time.ToString("yyyy-MM-dd HH:mm:ss"), f, Brushes.White, 8, PictureHeight - 28)
            End Using
            bmp.Save(ms, ImageFormat.Jpeg)
            Return ms.ToArray()
        End Using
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
            Dim dtEnd As DateTime = f.Start.AddSeconds(f.Seconds)
            If f.CameraID = iCameraID AndAlso If(bDayOnly, f.Start.Date = dtFrom.Date, dtEnd > dtFrom) Then
                lst.Add(New VISPlayer.SP_VideoFile With {.FileName = f.Name, .StartTime = f.Start, .EndTime = dtEnd})
            End If
        Next
        Return lst
    End Function

    Private Function FindFile(ByVal data As ServerData, ByVal strName As String) As RecordedFile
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
        Dim cam As Camera = data.Cameras.GetCameraID(f.CameraID)
        Dim strCamera As String = If(cam Is Nothing, CStr(f.CameraID), cam.CameraName)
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

#End Region

End Module
