' WmvCore below stands in for the Windows Media reader and clip writer: no WMV codec is served
' here, so WMV files don't open.
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' Reads the frames of a recorded clip. Frames come back as the format asked for: the stored
''' data (RAW_JPEG, or JPG/JPEG when it is JPEG already), RGB24 rows (also for DIB) or a whole .bmp.
''' Returned memory belongs to the core until the next call or Close.
''' </summary>
Public MustInherit Class VideoCoreBase

    Public Enum ReturnImageFormat
        RGB = 0
        RGB24 = 0
        DIB = 1
        BMP = 2
        JPEG = 3
        JPG = 3
        RAW_JPEG = 4
    End Enum

    Public Enum SearchDirection
        Backward = 0
        Forward = 1
        NEAREST_FRAME = 2
        NextKeyFrame = 3
    End Enum

    Public HaveError As Boolean
    Public Width As Integer
    Public Height As Integer
    Public SrcTotalFrames As Integer
    Public SrcVideoCodecFourcc As MediaShare.FourCCValue
    Public SrcVideoFileFormat As VITypes.FileFormat = VITypes.FileFormat.AVIFORMAT
    Public NumDelayedFrames As Integer
    Public PanoramaCameraType As Integer
    Public CameraOrientation As Integer
    Public CameraRPLIndex As Integer
    Public CenterX As Integer
    Public CenterY As Integer
    Public Radius As Integer
    Protected m_Rate As Double = 25

    Private m_Decoder As VI_Decoder
    Private m_Out As IntPtr = IntPtr.Zero
    Private m_OutLen As Integer

    ''' <summary>The stored data of frame i, whether it is a key frame, and its time offset.</summary>
    Protected MustOverride Function ReadFrame(ByVal index As Integer, ByRef data() As Byte, ByRef isKey As Boolean) As Boolean
    Protected MustOverride Function FrameTimeMs(ByVal index As Integer) As Long

    ''' <summary>Frames per second of the clip.</summary>
    Public ReadOnly Property FrameRate() As Double
        Get
            Return m_Rate
        End Get
    End Property

    Public ReadOnly Property ScaleDecWidth() As Integer
        Get
            Return If(m_Decoder IsNot Nothing AndAlso m_Decoder.ScaleDecWidth > 0, m_Decoder.ScaleDecWidth, Width)
        End Get
    End Property
    Public ReadOnly Property ScaleDecHeight() As Integer
        Get
            Return If(m_Decoder IsNot Nothing AndAlso m_Decoder.ScaleDecHeight > 0, m_Decoder.ScaleDecHeight, Height)
        End Get
    End Property

    ''' <summary>Milliseconds from the first frame to frame index.</summary>
    Public Function CurTimeOffsetMs(ByVal index As Integer) As Long
        Return FrameTimeMs(index)
    End Function

    ''' <summary>
    ''' Frame index in the asked format. An empty frame (a gap in the recording) is passed over in
    ''' the search direction; NextKeyFrame looks forward for a key frame.
    ''' </summary>
    Public Function GetOneFrame(ByVal index As Integer, ByVal fmt As ReturnImageFormat, ByRef data As IntPtr, ByRef dataLen As Integer, ByRef isKey As Boolean,
                                Optional ByVal bForceUpdate As Boolean = False, Optional ByVal dir As SearchDirection = SearchDirection.Backward,
                                Optional ByVal b1 As Boolean = False, Optional ByVal b2 As Boolean = False, Optional ByVal b3 As Boolean = False,
                                Optional ByVal quality As MediaShare.ScalableQuality = MediaShare.ScalableQuality.Full, Optional ByVal b4 As Boolean = False) As Boolean
        If HaveError OrElse SrcTotalFrames <= 0 Then Return False
        Dim i As Integer = Math.Max(0, Math.Min(SrcTotalFrames - 1, index))
        Dim raw() As Byte = Nothing
        Dim step1 As Integer = If(dir = SearchDirection.Backward, -1, 1)
        While i >= 0 AndAlso i < SrcTotalFrames
            If ReadFrame(i, raw, isKey) AndAlso raw IsNot Nothing AndAlso raw.Length > 0 AndAlso (dir <> SearchDirection.NextKeyFrame OrElse isKey) Then Exit While
            raw = Nothing
            i += step1
        End While
        If raw Is Nothing Then Return False
        Dim isJpeg As Boolean = SrcVideoCodecFourcc = MediaShare.FourCCValue.MJPG
        Dim result() As Byte
        If fmt = ReturnImageFormat.RAW_JPEG OrElse (fmt = ReturnImageFormat.JPEG AndAlso isJpeg) Then
            result = raw
        Else
            If m_Decoder Is Nothing Then m_Decoder = MediaShare.GetDecoder(Width, Height, VI.BPP24, VI.BPP24, SrcVideoCodecFourcc, 0, 1, 1, VI_Decoder.CodecsType.Native, True, False)
            Dim p As IntPtr, n, w, h As Integer
            If m_Decoder Is Nothing OrElse Not m_Decoder.DecodingOneFrm(raw, raw.Length, p, isKey, n, w, h, False, quality) Then Return False
            Select Case fmt
                Case ReturnImageFormat.JPEG
                    result = CompressorMJPEG.EncodeJpeg(p, w, h, 90)
                Case ReturnImageFormat.BMP
                    result = MakeBmp(p, n, w, h)
                Case Else
                    result = New Byte(n - 1) {}
                    Marshal.Copy(p, result, 0, n)
            End Select
        End If
        If result Is Nothing Then Return False
        If result.Length > m_OutLen Then
            If m_Out <> IntPtr.Zero Then Marshal.FreeHGlobal(m_Out)
            m_OutLen = result.Length
            m_Out = Marshal.AllocHGlobal(m_OutLen)
        End If
        Marshal.Copy(result, 0, m_Out, result.Length)
        data = m_Out
        dataLen = result.Length
        Return True
    End Function

    ''' <summary>A whole .bmp: a BITMAPFILEHEADER, a BITMAPINFOHEADER and the RGB24 rows.</summary>
    Private Shared Function MakeBmp(ByVal p As IntPtr, ByVal n As Integer, ByVal w As Integer, ByVal h As Integer) As Byte()
        Dim ms As New MemoryStream
        Dim bw As New BinaryWriter(ms)
        bw.Write(CShort(&H4D42))
        bw.Write(14 + 40 + n)
        bw.Write(0)
        bw.Write(14 + 40)
        bw.Write(40) : bw.Write(w) : bw.Write(h) : bw.Write(CShort(1)) : bw.Write(VI.BPP24)
        bw.Write(0) : bw.Write(n) : bw.Write(0) : bw.Write(0) : bw.Write(0) : bw.Write(0)
        Dim rows(n - 1) As Byte
        Marshal.Copy(p, rows, 0, n)
        bw.Write(rows)
        Return ms.ToArray()
    End Function

    Public Overridable Sub Close()
        If m_Decoder IsNot Nothing Then m_Decoder.Close()
        m_Decoder = Nothing
        If m_Out <> IntPtr.Zero Then Marshal.FreeHGlobal(m_Out)
        m_Out = IntPtr.Zero
        m_OutLen = 0
    End Sub
End Class

''' <summary>
''' Reads clips in the RIFF AVI layout that GenWriter writes: the stream headers, the '00dc'
''' video and '01wb' sound chunks of the movi list, the idx1 index, and the 'vitx' time index and
''' 'vipn' lens information when the clip has them.
''' </summary>
Public Class AviCore
    Inherits VideoCoreBase

    Private m_File As FileStream
    Private m_Index As New List(Of Long())   ' offset of data, length, key flag
    Private m_Times As New List(Of Long)

    Public Sub New(ByVal fileName As String)
        Try
            m_File = New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim br As New BinaryReader(m_File)
            If Tag(br) <> "RIFF" Then Throw New InvalidDataException()
            Dim riffEnd As Long = br.ReadInt32() + 8L
            br.ReadInt32()
            Dim moviStart As Long = 0
            ParseList(br, 12, Math.Min(riffEnd, m_File.Length), moviStart)
            SrcTotalFrames = m_Index.Count
            CenterX = Width \ 2
            CenterY = Height \ 2
            Radius = Math.Min(Width, Height) \ 2
            HaveError = Width <= 0 OrElse Height <= 0
        Catch ex As Exception
            HaveError = True
        End Try
    End Sub

    Public Sub New(ByVal fileName As String, ByVal owner As Object)
        Me.New(fileName)
    End Sub

    Private Shared Function Tag(ByVal br As BinaryReader) As String
        Return Text.Encoding.ASCII.GetString(br.ReadBytes(4))
    End Function

    Private Sub ParseList(ByVal br As BinaryReader, ByVal pos As Long, ByVal endPos As Long, ByRef moviStart As Long)
        While pos + 8 <= endPos
            m_File.Position = pos
            Dim id As String = Tag(br)
            Dim size As Integer = br.ReadInt32()
            Dim body As Long = pos + 8
            Select Case id
                Case "LIST"
                    Dim kind As String = Tag(br)
                    If kind = "movi" Then moviStart = body
                    ParseList(br, body + 4, body + size, moviStart)
                Case "strh"
                    Dim fccType As String = Tag(br)
                    If fccType = "vids" Then
                        SrcVideoCodecFourcc = CType(br.ReadInt32(), MediaShare.FourCCValue)
                        m_File.Position = body + 20
                        Dim scale As Integer = br.ReadInt32(), rate As Integer = br.ReadInt32()
                        If scale > 0 AndAlso rate > 0 Then m_Rate = rate / scale
                    End If
                Case "strf"
                    If Width = 0 AndAlso size >= 40 Then
                        br.ReadInt32()
                        Width = br.ReadInt32()
                        Height = Math.Abs(br.ReadInt32())
                    End If
                Case "idx1"
                    For k As Integer = 0 To size \ 16 - 1
                        Dim cid As String = Tag(br)
                        Dim flags As Integer = br.ReadInt32(), off As Integer = br.ReadInt32(), len As Integer = br.ReadInt32()
                        If cid = "00dc" Then m_Index.Add(New Long() {moviStart + off + 8, len, If((flags And &H10) <> 0, 1, 0)})
                    Next
                Case "vitx"
                    For k As Integer = 0 To size \ 8 - 1
                        m_Times.Add(br.ReadInt64())
                    Next
                Case "vipn"
                    PanoramaCameraType = br.ReadInt32()
                    CameraOrientation = br.ReadInt32()
            End Select
            pos = body + size + (size And 1)
        End While
    End Sub

    Protected Overrides Function ReadFrame(ByVal index As Integer, ByRef data() As Byte, ByRef isKey As Boolean) As Boolean
        If index < 0 OrElse index >= m_Index.Count OrElse m_File Is Nothing Then Return False
        Dim e() As Long = m_Index(index)
        m_File.Position = e(0)
        data = New Byte(CInt(e(1)) - 1) {}
        If m_File.Read(data, 0, data.Length) <> data.Length Then Return False
        isKey = e(2) = 1
        Return True
    End Function

    ''' <summary>From the time index when the clip has one, else from the frame rate.</summary>
    Protected Overrides Function FrameTimeMs(ByVal index As Integer) As Long
        If index >= 0 AndAlso index < m_Times.Count AndAlso m_Times.Count > 0 Then
            Return (m_Times(index) - m_Times(0)) \ TimeSpan.TicksPerMillisecond
        End If
        Return CLng(index * 1000 / m_Rate)
    End Function

    ''' <summary>Capture time of frame index from the time index, or Nothing without one.</summary>
    Public Function FrameCaptureTime(ByVal index As Integer) As DateTime
        If index >= 0 AndAlso index < m_Times.Count Then Return New DateTime(m_Times(index))
        Return Nothing
    End Function

    Public ReadOnly Property HasTimeIndex() As Boolean
        Get
            Return m_Times.Count > 0
        End Get
    End Property

    Public Overrides Sub Close()
        MyBase.Close()
        If m_File IsNot Nothing Then m_File.Dispose()
        m_File = Nothing
    End Sub
End Class

''' <summary>Clips of the binary recording in AVI form; read as AVI.</summary>
Public Class VIBinaryAviCore
    Inherits AviCore
    Public Sub New(ByVal fileName As String, ByVal owner As Object)
        MyBase.New(fileName)
    End Sub
End Class

''' <summary>Binary recording files (.vida); they hold the same RIFF layout.</summary>
Public Class VIBinaryMediaCore
    Inherits AviCore
    Public Sub New(ByVal fileName As String, ByVal owner As Object)
        MyBase.New(fileName)
        SrcVideoFileFormat = VITypes.FileFormat.ElvivexAVI
    End Sub
End Class

''' <summary>
''' Stand-in for the Windows Media reader and clip writer: no WMV codec is served here, so a WMV
''' file can't be opened (HaveError) and no clip is made from it.
''' </summary>
Public Class WmvCore
    Inherits VideoCoreBase

    Public SrcTotalDurationMs As Long
    Public ClipDurationInMs As Long
    Public ClipProgress As Integer

    Public Sub New(ByVal fileName As String)
        HaveError = True
        SrcVideoFileFormat = VITypes.FileFormat.Wmv
        SrcVideoCodecFourcc = MediaShare.FourCCValue.WMV3
    End Sub

    ''' <summary>The frame shown at ms milliseconds into the file.</summary>
    Public Function CurFrameIndex(ByVal ms As Long) As Integer
        Return CInt(Math.Max(0, ms) * m_Rate / 1000)
    End Function

    Public Function GenerateClip(ByVal src As String, ByVal dst As String, ByVal startMs As Long, ByVal stopMs As Long, ByVal bVideoOnly As Boolean) As Boolean
        Return False
    End Function

    Protected Overrides Function ReadFrame(ByVal index As Integer, ByRef data() As Byte, ByRef isKey As Boolean) As Boolean
        Return False
    End Function
    Protected Overrides Function FrameTimeMs(ByVal index As Integer) As Long
        Return CLng(index * 1000 / m_Rate)
    End Function
End Class

''' <summary>The video cores a clip dialog works with; it keeps no state of its own.</summary>
Public Class VideoCoreManager
End Class
