' JPEG and MJPEG frames are decoded for real with System.Drawing. No package served here
' decodes H.264, WMV, MPEG-4, JPEG 2000, MP3 or WMA: for those formats the decoders below are
' plain stand-ins that accept the data and report that no picture (or sound) came out.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Decodes one compressed video frame into a bottom-up RGB24 picture (rows padded to 4 bytes, as
''' in a DIB). The picture lives in a buffer the decoder owns until the next frame or Close.
''' </summary>
Public Class VI_Decoder

    Public Enum CodecsType
        Undefined = 0
        Native = 1
        FfmpegCodec = 2
        DirectShow = 3
        CV_DECODER_UNCOMPRESSED = 4
    End Enum

    Public CamID As Integer
    Public RefWidth As Integer
    Public RefHeight As Integer
    Public StreamingMode As VITypes.StreamingMode = CType(255, VITypes.StreamingMode)
    Public ScalableQuality As MediaShare.ScalableQuality = MediaShare.ScalableQuality.Full
    Public CodecType As CodecsType = CodecsType.Undefined

    Protected m_SrcFcc As MediaShare.FourCCValue
    Protected m_FrameWidth As Integer
    Protected m_FrameHeight As Integer
    Protected m_OutBuf As IntPtr = IntPtr.Zero
    Protected m_OutBufLen As Integer
    Protected m_OutLen As Integer
    Protected m_OutWidth As Integer
    Protected m_OutHeight As Integer

    Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal srcFcc As MediaShare.FourCCValue)
        m_FrameWidth = width
        m_FrameHeight = height
        m_SrcFcc = srcFcc
    End Sub

    Public ReadOnly Property SrcVideoFcc() As MediaShare.FourCCValue
        Get
            Return m_SrcFcc
        End Get
    End Property
    ''' <summary>The output is uncompressed RGB.</summary>
    Public ReadOnly Property RecVideoFcc() As MediaShare.FourCCValue
        Get
            Return MediaShare.FourCCValue.RGB
        End Get
    End Property
    Public ReadOnly Property RecBpp() As Short
        Get
            Return VI.BPP24
        End Get
    End Property
    ''' <summary>Size of the last decoded frame, or the size the decoder was made for.</summary>
    Public ReadOnly Property FrameWidth() As Integer
        Get
            Return m_FrameWidth
        End Get
    End Property
    Public ReadOnly Property FrameHeight() As Integer
        Get
            Return m_FrameHeight
        End Get
    End Property
    Public ReadOnly Property ScaleDecWidth() As Integer
        Get
            Return m_OutWidth
        End Get
    End Property
    Public ReadOnly Property ScaleDecHeight() As Integer
        Get
            Return m_OutHeight
        End Get
    End Property

    ''' <summary>
    ''' A decoder serves one streaming mode; a stream that changes mode needs a new one.
    ''' </summary>
    Public Function MatchStreamingMode(ByVal mode As VITypes.StreamingMode) As Boolean
        Return mode = StreamingMode
    End Function

    ''' <summary>
    ''' Decodes frame data (a Byte() or an IntPtr to dataLen bytes). On success pImage points to
    ''' the RGB24 picture of imgSize bytes, outWidth x outHeight.
    ''' </summary>
    Public Overridable Function DecodingOneFrm(ByVal data As Object, ByVal dataLen As Integer, ByRef pImage As IntPtr, ByRef isKey As Boolean,
                                               ByRef imgSize As Integer, ByRef outWidth As Integer, ByRef outHeight As Integer,
                                               ByVal bFlip As Boolean, ByVal quality As MediaShare.ScalableQuality) As Boolean
        Dim buf() As Byte = VI.ToByteArray(data, dataLen)
        If buf Is Nothing OrElse buf.Length = 0 Then Return False
        Dim ok As Boolean
        Select Case m_SrcFcc
            Case MediaShare.FourCCValue.MJPG, MediaShare.FourCCValue.FOURCC_JPG, MediaShare.FourCCValue.MXPG,
                 MediaShare.FourCCValue.MXPL, MediaShare.FourCCValue.MXPR
                ok = DecodeJpeg(buf, bFlip)
            Case MediaShare.FourCCValue.RGB
                ok = CopyRaw(buf)
            Case MediaShare.FourCCValue.YUY2
                ok = ConvertYUY2(buf)
            Case Else
                ok = False
        End Select
        If Not ok Then Return False
        ' A JPEG stream has no inter frames: every frame is a key frame.
        isKey = True
        pImage = m_OutBuf
        imgSize = m_OutLen
        outWidth = m_OutWidth
        outHeight = m_OutHeight
        Return True
    End Function

    ''' <summary>
    ''' The last decoded picture, to redraw it when a frame brings no new one.
    ''' </summary>
    Public Function GetPreviousDecodedImage(ByRef image As Object, ByRef imgSize As Integer, ByRef width As Integer, ByRef height As Integer) As Boolean
        If m_OutBuf = IntPtr.Zero OrElse m_OutLen <= 0 Then Return False
        image = m_OutBuf
        imgSize = m_OutLen
        width = m_OutWidth
        height = m_OutHeight
        Return True
    End Function

    Public Overridable Sub Close()
        If m_OutBuf <> IntPtr.Zero Then
            Marshal.FreeHGlobal(m_OutBuf)
            m_OutBuf = IntPtr.Zero
        End If
        m_OutBufLen = 0
        m_OutLen = 0
    End Sub

    Protected Function EnsureOutBuffer(ByVal w As Integer, ByVal h As Integer) As Integer
        Dim stride As Integer = VI.DibStride(w, VI.BPP24)
        Dim need As Integer = stride * h
        If need > m_OutBufLen Then
            If m_OutBuf <> IntPtr.Zero Then Marshal.FreeHGlobal(m_OutBuf)
            m_OutBuf = Marshal.AllocHGlobal(need)
            m_OutBufLen = need
        End If
        m_OutLen = need
        m_OutWidth = w
        m_OutHeight = h
        m_FrameWidth = w
        m_FrameHeight = h
        Return stride
    End Function

    ''' <summary>
    ''' Decodes a JPEG picture and stores it bottom-up (top-down when bFlip is set).
    ''' </summary>
    Protected Function DecodeJpeg(ByVal buf() As Byte, ByVal bFlip As Boolean) As Boolean
        Try
            Using ms As New MemoryStream(buf), img As Image = Image.FromStream(ms), bmp As New Bitmap(img)
                Dim w As Integer = bmp.Width, h As Integer = bmp.Height
                Dim stride As Integer = EnsureOutBuffer(w, h)
                VI.BitmapToDib(bmp, m_OutBuf, stride, bFlip)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function CopyRaw(ByVal buf() As Byte) As Boolean
        Dim stride As Integer = EnsureOutBuffer(m_FrameWidth, m_FrameHeight)
        If buf.Length < stride * m_FrameHeight Then Return False
        Marshal.Copy(buf, 0, m_OutBuf, stride * m_FrameHeight)
        Return True
    End Function

    ''' <summary>
    ''' Packed YUV 4:2:2 (Y0 U Y1 V, top-down) into bottom-up BGR.
    ''' </summary>
    Private Function ConvertYUY2(ByVal buf() As Byte) As Boolean
        Dim w As Integer = m_FrameWidth, h As Integer = m_FrameHeight
        If buf.Length < w * h * 2 Then Return False
        Dim stride As Integer = EnsureOutBuffer(w, h)
        Dim row(stride - 1) As Byte
        For y As Integer = 0 To h - 1
            Dim src As Integer = y * w * 2
            For x As Integer = 0 To w - 1
                Dim yy As Integer = buf(src + x * 2)
                Dim pair As Integer = src + (x \ 2) * 4
                Dim u As Integer = buf(pair + 1) - 128, v As Integer = buf(pair + 3) - 128
                row(x * 3) = VI.ClampByte(yy + 1.772 * u)
                row(x * 3 + 1) = VI.ClampByte(yy - 0.344 * u - 0.714 * v)
                row(x * 3 + 2) = VI.ClampByte(yy + 1.402 * v)
            Next
            Marshal.Copy(row, 0, m_OutBuf + (h - 1 - y) * stride, stride)
        Next
        Return True
    End Function

End Class

''' <summary>
''' JPEG 2000 decoder with region-of-interest decoding. Stand-in: no JPEG 2000 codec is served
''' here, so no frame decodes; the region the caller asked for is still reported in pixels.
''' </summary>
Public Class VI_JPEG2000Decoder
    Inherits VI_Decoder

    Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal srcFcc As MediaShare.FourCCValue)
        MyBase.New(width, height, srcFcc)
    End Sub

    Public Overrides Function DecodingOneFrm(ByVal data As Object, ByVal dataLen As Integer, ByRef pImage As IntPtr, ByRef isKey As Boolean,
                                             ByRef imgSize As Integer, ByRef outWidth As Integer, ByRef outHeight As Integer,
                                             ByVal bFlip As Boolean, ByVal quality As MediaShare.ScalableQuality) As Boolean
        Return False
    End Function

    Public Function DecodingOneFrm_ROI(ByVal data As Object, ByVal dataLen As Integer, ByVal nx As Double, ByVal ny As Double, ByVal nw As Double, ByVal nh As Double,
                                       ByRef pImage As IntPtr, ByRef isKey As Boolean, ByRef imgSize As Integer, ByRef outWidth As Integer, ByRef outHeight As Integer,
                                       ByRef roiX As Integer, ByRef roiY As Integer, ByRef roiW As Integer, ByRef roiH As Integer) As Boolean
        roiX = CInt(nx * m_FrameWidth)
        roiY = CInt(ny * m_FrameHeight)
        roiW = CInt(nw * m_FrameWidth)
        roiH = CInt(nh * m_FrameHeight)
        Return DecodingOneFrm(data, dataLen, pImage, isKey, imgSize, outWidth, outHeight, False, ScalableQuality)
    End Function
End Class

''' <summary>MP3 sound decoder. Stand-in: no MP3 codec is served here; nothing decodes.</summary>
Public Class VI_MP3Decoder
    Public Sub New(ByVal src As MediaShare.WAVEFORMATEX, ByVal dst As MediaShare.WAVEFORMATEX)
    End Sub
    Public Function DecodingSamples(ByVal data() As Byte, ByVal dataLen As Integer, ByRef pcm() As Byte, ByRef pcmLen As Integer, ByVal bFlush As Boolean) As Boolean
        pcm = Nothing
        pcmLen = 0
        Return False
    End Function
    Public Sub Close()
    End Sub
End Class

''' <summary>WMA sound decoder. Stand-in: no WMA codec is served here; nothing decodes.</summary>
Public Class VI_WMADecoder
    Public Function DecOneSample(ByVal sampleIndex As Integer, ByVal data() As Byte, ByVal dataLen As Integer, ByVal src As MediaShare.WAVEFORMATEX,
                                 ByRef pcm() As Byte, ByRef pcmLen As Integer, ByRef pcmFormat As MediaShare.WAVEFORMATEX) As Boolean
        pcm = Nothing
        pcmLen = 0
        Return False
    End Function
    Public Sub Close()
    End Sub
End Class
