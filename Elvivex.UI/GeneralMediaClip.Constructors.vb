Imports Elvivex.LIB

Partial Public Class GeneralMediaClip
    ''' <summary>
    ''' A clip of strSrcFile from lStartPos to lStopPos (frames when bIsFrameBased, else
    ''' milliseconds). A streaming clip is cut from the recording being streamed, described by
    ''' trace and buffered by msbManager.
    ''' </summary>
    Public Sub New(ByVal strSrcFile As String, ByVal lStartPos As Long, ByVal lStopPos As Long, ByVal bIsFrameBased As Boolean, ByVal bIsStreamingClip As Boolean,
                   ByVal lsi As LocalServerItem, ByVal trace As MediaStreamingTrace, ByVal msbManager As MediaFileStreamingBufferManager, ByVal InxSeq() As Byte,
                   ByVal panoramaType As IPCType.PanoramaCameraType, ByVal cam As Camera, ByVal camWaterMark As CameraTitleWatermark)
        InitializeComponent()
        m_SrcFileName = strSrcFile
        m_isWmvFile = strSrcFile IsNot Nothing AndAlso strSrcFile.EndsWith(".wmv", StringComparison.OrdinalIgnoreCase)
        m_isFrameBased = bIsFrameBased
        m_StartPos = lStartPos
        m_CurPos = lStartPos
        m_StopPos = lStopPos
        m_bIsStreamingClip = bIsStreamingClip
        m_LSI = lsi
        m_StreamingTrace = trace
        m_rMSBManager = msbManager
        m_InxSeq = InxSeq
        ' The time index begins with the recording's start time (its ticks), which the player read
        ' from it; frame k's offset from that time lies at byte (k + 1) * 4.
        If InxSeq IsNot Nothing AndAlso InxSeq.Length >= 8 Then m_FileStartTime = New DateTime(BitConverter.ToInt64(InxSeq, 0))
        m_bGenerateTimestamp = InxSeq IsNot Nothing
        m_PanoramaType = panoramaType
        m_Camera = cam
        m_CamWaterMark = camWaterMark
        If trace IsNot Nothing Then
            m_StreamingWidth = trace.StreamingWidth
            m_StreamingHeight = trace.StreamingHeight
            m_StreamingTotalNumFrames = trace.StreamingTotalFrameNumber
            m_StreamingFrameRate = trace.StreamingFrameRate
            m_StreamingVideoFcc = trace.VideoFourCC
            m_bHasAudio = trace.HasAudio
            m_WaveFormat = trace.SrcAudioWF
            m_TotalAudioSamples = trace.TotalAudioSamples
        End If
    End Sub
End Class

''' <summary>The clip dialog of the local player: a clip of a recorded file, without a camera.</summary>
Public Class GeneralVideoClip
    Inherits GeneralMediaClip

    Public Sub New(ByVal strSrcFile As String, ByVal lStartPos As Long, ByVal lStopPos As Long, ByVal bIsFrameBased As Boolean, ByVal bIsStreamingClip As Boolean,
                   ByVal lsi As LocalServerItem, ByVal trace As MediaStreamingTrace, ByVal msbManager As MediaFileStreamingBufferManager, ByVal InxSeq() As Byte)
        MyBase.New(strSrcFile, lStartPos, lStopPos, bIsFrameBased, bIsStreamingClip, lsi, trace, msbManager, InxSeq, IPCType.PanoramaCameraType.None, Nothing, Nothing)
    End Sub
End Class
