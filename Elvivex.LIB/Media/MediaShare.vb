Imports System.Runtime.InteropServices

''' <summary>
''' Media formats, picture and sound headers and the shared media switches.
''' </summary>
Public Module MediaShare

    ''' <summary>
    ''' Video formats as the FOURCC codes of their AVI streams (four characters, first one in the
    ''' lowest byte). Uncompressed RGB is 0, like BI_RGB.
    ''' </summary>
    Public Enum FourCCValue As Integer
        UNKNOWN = 0
        None = 0
        FOURCC_NONE = 0
        FOURCC_NULL = 0
        RGB = 0
        RGB_ = &H20424752          ' "RGB "
        MJPG = &H47504A4D          ' "MJPG"
        FOURCC_JPG = &H2047504A    ' "JPG "
        JP2K = &H4B32504A          ' "JP2K"
        FOURCC_JP2K = &H4B32504A
        MJ2C = &H43324A4D          ' "MJ2C"
        YUY2 = &H32595559
        UYVY = &H59565955
        H263 = &H33363248
        H264 = &H34363248
        DIVX = &H58564944
        WMV1 = &H31564D57
        WMV2 = &H32564D57
        WMV3 = &H33564D57
        MXPG = &H4750584D
        MXPL = &H4C50584D
        MXPR = &H5250584D
        VI03 = &H33304956
        VIP4 = &H34504956
        XIAO = &H4F414958
        Scaleable = &H4C414353     ' "SCAL"
        max_ParallelGraph_PIX_FMT = &H7FFFFFFF
    End Enum

    ''' <summary>
    ''' Scale at which a scalable source is decoded: 0 full size, 1 half, 2 quarter, 3 eighth.
    ''' </summary>
    Public Enum ScalableQuality As Integer
        Full = 0
        FullQuality = 0
        High = 0
        Large = 1
        Medium = 1
        MQ1 = 1
        Quater = 2
        Low = 2
        SQ_Preview = 2
        Small = 3
    End Enum

    Public Enum SyncAVPlayerStatus As Integer
        SAVPS_NULL = 0
        NotStarted = 1
        Running = 2
        Play = 3
        SAVPS_Play = 3
        Playing = 4
        Pause = 5
        Paused = 6
        [Resume] = 7
        SingleStep = 8
        TrackSliderPlay = 9
        [Stop] = 10
        SAVPS_Stop = 10
        Eof = 11
        Closed = 12
        Failed = 13
    End Enum

    <StructLayout(LayoutKind.Sequential)>
    Public Structure BITMAPINFOHEADER
        Public biSize As Integer
        Public biWidth As Integer
        Public biHeight As Integer
        Public biPlanes As Short
        Public biBitCount As Short
        Public biCompression As Integer
        Public biSizeImage As Integer
        Public biXPelsPerMeter As Integer
        Public biYPelsPerMeter As Integer
        Public biClrUsed As Integer
        Public biClrImportant As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure BITMAPFILEHEADER
        Public bfType As Short
        Public bfSize As Integer
        Public bfReserved1 As Short
        Public bfReserved2 As Short
        Public bfOffBits As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=2)>
    Public Structure WAVEFORMATEX
        Public wFormatTag As Short
        Public nChannels As Short
        Public nSamplesPerSec As Integer
        Public nAvgBytesPerSec As Integer
        Public nBlockAlign As Short
        Public wBitsPerSample As Short
        Public cbSize As Short
    End Structure

    Public Const FOURCC_MJPG As FourCCValue = FourCCValue.MJPG
    Public Const WAVE_FORMAT_PCM As Short = 1
    Public Const WAVE_FORMAT_MP3 As Short = &H55
    Public Const WAVE_FORMAT_WMAUDIO1 As Short = &H160
    Public Const WAVE_FORMAT_WMAUDIO2 As Short = &H161
    Public Const WAVE_FORMAT_WMAUDIO3 As Short = &H162

    ''' <summary>Low-CPU live view: the setting has been read once, and its value.</summary>
    Public m_bCheckLiveViewLowCPUMode As Boolean = False
    Public m_bEnableLiveViewLowCPUMode As Boolean = False
    Public EnableHardwareDecoder As Boolean = True
    ''' <summary>Whether a sound output was found; bValidAudioDevice caches the answer.</summary>
    Public bValidAudioDevice As Boolean = False

    ''' <summary>
    ''' There is a sound output when the machine has a sound card the runtime can list.
    ''' </summary>
    Public Function bHasValidAudioDevice() As Boolean
        Try
            Return IO.Directory.Exists("/dev/snd") AndAlso IO.Directory.GetFiles("/dev/snd", "pcm*").Length > 0 _
                OrElse Environment.OSVersion.Platform = PlatformID.Win32NT
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' H.264 streams (live single, multiple, reverse, MP4 and the RTSP sub stream) carry H.264;
    ''' every other streaming mode carries JPEG frames.
    ''' </summary>
    Public Function StreamingMode2Fourcc(ByVal mode As VITypes.StreamingMode) As FourCCValue
        Select Case mode
            Case VITypes.StreamingMode.H264_Live_Multiple, VITypes.StreamingMode.H264_Live_Single,
                 VITypes.StreamingMode.H264_ReverseRecord, VITypes.StreamingMode.MP4, VITypes.StreamingMode.RTSPSUB
                Return FourCCValue.H264
            Case Else
                Return FourCCValue.MJPG
        End Select
    End Function

    ''' <summary>
    ''' The video format that a recorded file format holds.
    ''' </summary>
    Public Function FileFormat2Fourcc(ByVal fmt As VITypes.FileFormat) As FourCCValue
        Select Case fmt
            Case VITypes.FileFormat.Wmv, VITypes.FileFormat.AsfFF
                Return FourCCValue.WMV3
            Case VITypes.FileFormat.HIDEF_FILE_FORMAT
                Return FourCCValue.JP2K
            Case VITypes.FileFormat.IP
                Return FourCCValue.H264
            Case Else
                Return FourCCValue.MJPG
        End Select
    End Function

    ''' <summary>
    ''' The file format a clip of this video format is written in: WMV goes into ASF, JPEG 2000
    ''' into the high-definition file, everything else into AVI. A known file format wins.
    ''' </summary>
    Public Function GetVideoFormat(ByVal fcc As FourCCValue, ByVal fileFormat As Integer) As VITypes.FileFormat
        If fileFormat > 0 Then Return CType(fileFormat, VITypes.FileFormat)
        Select Case fcc
            Case FourCCValue.WMV1, FourCCValue.WMV2, FourCCValue.WMV3
                Return VITypes.FileFormat.AsfFF
            Case FourCCValue.JP2K, FourCCValue.MJ2C
                Return VITypes.FileFormat.HIDEF_FILE_FORMAT
            Case Else
                Return VITypes.FileFormat.AVIFORMAT
        End Select
    End Function

    ''' <summary>
    ''' Makes the decoder for a source format. JPEG and MJPEG decode into RGB24; JPEG 2000 gets the
    ''' scalable decoder; every other format gets a decoder that has no codec here. dstFcc and
    ''' dstBpp receive the output format.
    ''' </summary>
    Public Function GetDecoder(ByVal width As Integer, ByVal height As Integer, ByVal srcBpp As Short, ByRef dstBpp As Short,
                               ByVal srcFcc As FourCCValue, ByRef dstFcc As FourCCValue, ByVal dwRate As Integer, ByVal dwScale As Integer,
                               ByVal codecType As VI_Decoder.CodecsType, ByVal bFlip As Boolean, ByVal useFFmpeg As Boolean) As VI_Decoder
        If width <= 0 OrElse height <= 0 Then Return Nothing
        Dim dec As VI_Decoder
        If srcFcc = FourCCValue.JP2K OrElse srcFcc = FourCCValue.MJ2C Then
            dec = New VI_JPEG2000Decoder(width, height, srcFcc)
        Else
            dec = New VI_Decoder(width, height, srcFcc)
        End If
        dec.CodecType = codecType
        dstFcc = dec.RecVideoFcc
        dstBpp = dec.RecBpp
        Return dec
    End Function

End Module
