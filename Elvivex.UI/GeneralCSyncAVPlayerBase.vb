' Base for a synchronized audio/video player that buffers decoded media from a streaming source
' and draws it to a window. InitAll takes the stream description, decoder, display and download
' manager, and derives sizes, rates and scaling factors from them. InitBufferPool then builds two
' fixed-size ring buffers, one of video slots and one of audio slots. StartPlay runs the
' overridable reset and parameter hooks, starts LoadMediaDataProc on a background thread, waits
' 100 ms, calls ResetRefTime and starts the overridable PlayMediaControlProc on a second thread.
' The loader decodes frames and audio into the rings under ReaderWriterLocks, while consumers
' drain them through RetrieveVideoSample and RetrieveAudioSegment and draw through DisplayVideo
' under m_DisplayLock.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Elvivex.LIB
Imports Elvivex.UI.VIComponent

Partial Public Class GeneralCSyncAVPlayerBase
    ''' <summary>
    ''' Declared Shared, so one counter is held by every player instance in the process rather than
    ''' one per object.
    ''' </summary>
    Protected Shared nInstance As Integer = 0

#Region "Parent Control for Sync"
    ''' <summary>
    ''' InitAll assigns this only when a non-null control is passed, so a later InitAll with Nothing
    ''' keeps the earlier control.
    ''' </summary>
    Protected m_ParentControl As System.Windows.Forms.Control

#End Region

    ''' <summary>
    ''' DisplayVideo raises this instead of drawing when m_DoUnWarp is set. ImageData carries the
    ''' destination image IntPtr boxed as Object. The size passed is the frame size, not the display
    ''' size, with 24 bpp and VI.FOURCC_N_A as the format.
    ''' </summary>
    Public Event EventRefreshUnWarpImage(ByVal ImageData As Object, ByVal ImageDataLen As Integer, _
            ByVal ImageWidth As Integer, ByVal ImageHeight As Integer, ByVal ImageBpp As Short, ByVal ImageFourcc As [LIB].MediaShare.FourCCValue)

    ''' <summary>
    ''' Starts at SAVPS_Stop. InitAll moves it to SAVPS_NULL, and StartPlay sets SAVPS_Play only
    ''' when it creates the play thread. The loader thread does work only while this reads
    ''' SAVPS_Play.
    ''' </summary>
    Protected m_PlayerStatus As MediaShare.SyncAVPlayerStatus = MediaShare.SyncAVPlayerStatus.SAVPS_Stop
    ''' <summary>
    ''' The setter writes the field directly, with no lock or check, and the loader thread picks up
    ''' the new value on its next pass.
    ''' </summary>
    Public Property Status() As MediaShare.SyncAVPlayerStatus
        Set(ByVal value As MediaShare.SyncAVPlayerStatus)
            m_PlayerStatus = value
        End Set
        Get
            Return m_PlayerStatus
        End Get
    End Property

    ''' <summary>
    ''' InitAll seeds this from m_st.NumDelayedFrames. The loader overwrites it with the frame it
    ''' failed to fetch five times in a row. After a successful key-frame search, its value becomes
    ''' the new loading index.
    ''' </summary>
    Protected m_SyncAVStartFrameIndex As Integer
    Public Property PlayStartFrameIndex() As Integer
        Get
            Return m_SyncAVStartFrameIndex
        End Get
        Set(ByVal value As Integer)
            m_SyncAVStartFrameIndex = value
        End Set
    End Property

    'Wait Streaming Data Support
    Protected m_bWaitStreamingData As Boolean
    ''' <summary>
    ''' The loader sets this when a frame fetch or a key-frame search fails, and clears it once the
    ''' video buffer reaches its ready condition.
    ''' </summary>
    Public Property bWaitStreamingData() As Boolean
        Get
            Return m_bWaitStreamingData
        End Get
        Set(ByVal value As Boolean)
            m_bWaitStreamingData = value
        End Set
    End Property

#Region "New Sync AV Start Frame Index"
    ''' <summary>
    ''' Reads the same field as PlayStartFrameIndex, so it reflects any restart point the loader
    ''' recorded after failed fetches.
    ''' </summary>
    Public ReadOnly Property NewSyncAVStartFrameIndex() As Integer
        Get
            Return m_SyncAVStartFrameIndex
        End Get
    End Property
    Protected m_CurSrcRect As Drawing.Rectangle
    ''' <summary>
    ''' Write-only counterpart of SetCurSrcRect. The rectangle is the source region handed to
    ''' VIDisplay.Draw. InitAll sets it to the full frame, and DisplayVideo replaces it with the
    ''' decoded ROI for MJPG frames.
    ''' </summary>
    Public WriteOnly Property CurSrcRect() As Drawing.Rectangle
        Set(ByVal value As Drawing.Rectangle)
            m_CurSrcRect = value
        End Set
    End Property


#End Region

#Region "Protected Params"
    ''' <summary>
    ''' Normalized region of interest: origin, then width and height. All zero means the whole
    ''' frame. The loader takes the ROI decode path only for MJPG streams, and only when both
    ''' m_ROIfw and m_ROIfh are above zero.
    ''' </summary>
    Protected m_ROIfsx As Double
    Protected m_ROIfsy As Double
    Protected m_ROIfw As Double
    Protected m_ROIfh As Double
    ''' <summary>
    ''' Only MJPG streams are decoded with the ROI, so only they drop frames already buffered under
    ''' the previous region; other formats keep their buffered samples.
    ''' </summary>
    Public Sub SetNormalizedROI(ByVal fsx As Double, ByVal fsy As Double, ByVal fw As Double, ByVal fh As Double)
        m_ROIfsx = fsx
        m_ROIfsy = fsy
        m_ROIfw = fw
        m_ROIfh = fh
        'reset VideoSampleList
        If (Not m_st Is Nothing AndAlso m_st.VideoFourCC = MediaShare.FOURCC_MJPG) Then
            DiscardBufferedVideoSamples()
        End If
    End Sub
    ''' <summary>
    ''' The constructor calls this while m_st is still Nothing, so at construction it only zeroes
    ''' the fields and discards nothing.
    ''' </summary>
    Public Sub ResetNormalizedROI()
        m_ROIfsx = 0
        m_ROIfsy = 0
        m_ROIfw = 0
        m_ROIfh = 0
        'reset VIdeoSampleList
        If (Not m_st Is Nothing AndAlso m_st.VideoFourCC = MediaShare.FOURCC_MJPG) Then
            DiscardBufferedVideoSamples()
        End If
    End Sub

    ''' <summary>
    ''' Empties the video ring logically by moving the read index onto the write index and zeroing
    ''' the count; slot memory stays allocated for reuse. It waits without timeout for the writer
    ''' lock. The loading index is not rewound, so loading resumes from the next frame.
    ''' </summary>
    Private Sub DiscardBufferedVideoSamples()
        m_VideoRWLock.AcquireWriterLock(Timeout.Infinite)
        Try
            m_VideoSampleListReadIndex = m_VideoSampleListWriteIndex
            Me.m_numActiveVideoSamples = 0
        Finally
            m_VideoRWLock.ReleaseWriterLock()
        End Try
    End Sub

    ''' <summary>
    ''' Ignores a zero handle or a null display. ForceDrawdib and RecoverDirectShow have the same
    ''' body: each only retargets later draws to the given display and window handle.
    ''' </summary>
    Public Sub ForceDrawdib(ByVal DispHandle As IntPtr, ByVal Disp As VIDisplay)
        If IntPtr.Zero = DispHandle OrElse Disp Is Nothing Then
            Return
        End If
        ' The display and its handle are swapped together under the display lock.
        SyncLock m_DisplayLock
            m_CurDisplay = Disp
            m_CurDispHandle = DispHandle
        End SyncLock
    End Sub

    Public Sub RecoverDirectShow(ByVal DispHandle As IntPtr, ByVal Disp As VIDisplay)
        If IntPtr.Zero = DispHandle OrElse Disp Is Nothing Then
            Return
        End If
        ' DisplayVideo draws while holding this same lock, so a draw never sees the new display
        ' paired with the old handle.
        SyncLock m_DisplayLock
            m_CurDisplay = Disp
            m_CurDispHandle = DispHandle
        End SyncLock
    End Sub

    ''' <summary>
    ''' Both branches yield the current m_DstImageDataAddr, which is zero when no destination image
    ''' is set. The read does not take m_DisplayLock.
    ''' </summary>
    Public Sub GetCurDispImage(ByRef CurDispImageAddr As IntPtr)
        If m_DstImageDataAddr <> IntPtr.Zero Then
            CurDispImageAddr = m_DstImageDataAddr
        Else
            CurDispImageAddr = IntPtr.Zero
        End If
    End Sub

    ''' <summary>
    ''' Returns False until the first frame is shown, then True once m_AudioDelay ms have passed
    ''' since m_StartDispTime. With a 200 ms delay and 150 ms elapsed it returns False. InitAll sets
    ''' the delay to 0, so with that value audio may start as soon as the first frame is displayed.
    ''' </summary>
    Protected Function IsOKToStartAudioPlaying() As Boolean
        If Not m_bIsFirstFrameDisplayed Then
            Return False
        End If
        If DateTime.Now.Subtract(m_StartDispTime).TotalMilliseconds >= m_AudioDelay Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Draws the destination image, sized m_DisplayWidth by m_DisplayHeight, into a cw by ch target
    ''' on the current window. It returns early when the display, handle or target size is missing,
    ''' and skips drawing while m_DstImageDataLen is zero. Any exception is swallowed, and the Draw
    ''' result is not acted on.
    ''' </summary>
    Protected Sub DisplayVideo(ByVal cw As Integer, ByVal ch As Integer, ByVal cROI As Drawing.Rectangle, ByVal cTime As DateTime)
        If m_CurDisplay Is Nothing OrElse m_CurDispHandle = IntPtr.Zero OrElse cw <= 0 OrElse ch <= 0 Then
            Return
        End If
        Dim bRet As Boolean
        Try
            If m_DstImageDataLen > 0 Then
                ' Held across the whole draw so ForceDrawdib or RecoverDirectShow cannot swap the
                ' display or handle mid-draw.
                SyncLock m_DisplayLock
                    If m_DstImageDataAddr <> IntPtr.Zero Then
                        If m_DoUnWarp Then
                            ' In unwarp mode nothing is drawn here; event handlers receive the raw
                            ' buffer and must render it themselves.
                            RaiseEvent EventRefreshUnWarpImage(m_DstImageDataAddr, m_DstImageDataLen, m_FrameWidth, m_FrameHeight, 24, VI.FOURCC_N_A)
                        Else
                            ' An MJPG frame decoded with a ROI carries its own source rectangle;
                            ' an empty rectangle keeps the previous one.
                            If m_SrcVideoFcc = MediaShare.FOURCC_MJPG AndAlso cROI.Width > 0 AndAlso cROI.Height > 0 Then
                                m_CurSrcRect = cROI
                            End If
                            If VI.gDoCameraTitleWaterMark Then
                                ' The title is burned into the destination buffer in place, so the
                                ' pixels at m_DstImageDataAddr stay changed after the draw.
                                CameraTitleWatermark(m_DstImageDataAddr, m_DstImageDataLen, m_DisplayWidth, m_DisplayHeight, cTime)
                            End If
                            bRet = m_CurDisplay.Draw(m_DstImageDataAddr, m_DstImageDataLen, m_CurDispHandle, 0, 0, m_DisplayWidth, m_DisplayHeight, m_CurSrcRect.X, m_CurSrcRect.Y, m_CurSrcRect.Width, m_CurSrcRect.Height, cw, ch, 0, 24, False)
                        End If
                    End If
                End SyncLock
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The base always answers False; derived players supply the real test.
    ''' </summary>
    Protected Overridable Function IsOKToDisplay() As Boolean
        Return False
    End Function

    Protected m_SrcTotalNumFrames As Integer

    Protected m_SrcTotalDurationMs As Integer
    Protected m_FrameWidth As Integer
    Protected m_FrameHeight As Integer
    ''' <summary>
    ''' Bytes in one decoded frame at m_bppRec bits per pixel, set by InitAll. A 640 by 480 frame at
    ''' 24 bpp gives 640 * 480 * 24 / 8 = 921600. GetSnapShot copies at most this many bytes.
    ''' </summary>
    Protected m_FrameSize As Integer
    Protected m_SrcFrameRate As Double
    Protected m_SrcVideoFcc As Elvivex.LIB.MediaShare.FourCCValue

    ''' <summary>
    ''' Bit depth of decoded frames. The value 24 is also the depth DisplayVideo passes to Draw and
    ''' to the unwarp event.
    ''' </summary>
    Protected m_bppRec As Short = 24
    ' Current Display Frame Index
    Protected m_CurFrameIndex As Integer
    Protected m_CurAudioSampleIndex As Integer
    ' Display Window Handle Info
    Protected m_DisplayWidth As Integer
    Protected m_DisplayHeight As Integer

    ' Decoder Related
    Protected m_VDec As VI_Decoder
    ''' <summary>
    ''' The loader sets this from m_VDec for MJPG streams; it is the same object, viewed as a
    ''' VI_JPEG2000Decoder.
    ''' </summary>
    Protected m_JP2kDec As VI_JPEG2000Decoder
    Protected m_bIsAudioDecoderInit As Boolean = False
    Protected m_ADecWma As VI_WMADecoder
    Protected m_ADecMp3 As VI_MP3Decoder

    ' indicator of showing the video
    Protected m_bIsVDecInit As Boolean
    Protected m_bIsADecInit As Boolean
    Protected m_bClosed As Boolean

    ' Display Related
    Protected m_bDisplay As Boolean = False
    Protected m_CurDisplay As VIDisplay
    ''' <summary>
    ''' Private and read-only, so every display swap made through the public methods and every draw
    ''' in DisplayVideo lock the same object.
    ''' </summary>
    Private ReadOnly m_DisplayLock As New Object
    Protected m_CurDispHandle As IntPtr
    Protected m_DisplayDrawdib As VIDisplayDrawDib
    Protected m_DstImageDataAddr As IntPtr = IntPtr.Zero
    Protected m_DstImageDataCapacity As Integer
    ''' <summary>
    ''' m_DstImageDataCapacity is the allocated size and this is only the valid part; DisplayVideo
    ''' draws nothing while this is zero.
    ''' </summary>
    Protected m_DstImageDataLen As Integer ' Valid Image Data Length in m_DstImageDataAddr
    Protected m_DstGop As VideoGOP

    ' Audio Related
    Protected m_SrcAudioWaveFormat As MediaShare.WAVEFORMATEX
    Protected m_DstAudioWaveFormat As MediaShare.WAVEFORMATEX
    Protected m_DstAudioBuf() As Byte
    Protected m_DstAudioBufLen As Integer
    Protected m_NumDstAudioSamples As Integer

    ' Thread Related
    Protected m_bTerminate As Boolean

    Protected m_ThreadPlay As Threading.Thread
    ''' <summary>
    ''' StartPlay creates each thread only while its field is Nothing. Once a thread is assigned,
    ''' StartPlay never replaces it, even after its procedure has returned.
    ''' </summary>
    Protected m_ThreadLoadMedia As Threading.Thread

    ' Release
    Protected m_bTrackBarMove As Boolean = False

    ' CurLoading
    Protected m_CurVideoLoadingSampleIndex As Integer
    Protected m_CurAudioLoadingSampleIndex As Integer
    Protected m_CurNumPcmDataSize As Integer

    Protected m_bIsFirstFrameDisplayed As Boolean = False
    ''' <summary>
    ''' Reference point for the audio start delay in IsOKToStartAudioPlaying, counted from the first
    ''' displayed frame.
    ''' </summary>
    Protected m_StartDispTime As DateTime
    Protected m_PrevDispTime As DateTime
    ''' <summary>
    ''' Whole milliseconds per frame, from CInt(1000 / m_SrcFrameRate): 25 fps gives 40 and 30 fps
    ''' gives 33. GetTimeStamp uses it when no index table is present.
    ''' </summary>
    Protected m_DispInterval As Integer

    ' Audio Dispatching Related
    Protected m_CurAudioDataBuffer() As Byte = Nothing
    Protected m_AudioDataToInput As Integer
    Protected m_CurAudioDataBufferSize As Integer
    Protected m_CurAudioDataBufferPos As Integer

    Protected m_MinAudioDataLen As Integer
    Protected m_AudioPosition As Long
    Protected m_AudioNextWritePos As Long
    Protected m_AudioDelay As Integer
    Protected m_bStartAudioPlaying As Boolean

    ''' <summary>
    ''' Rate of 16-bit PCM: samples per second times channels times 2. For example, 44100 Hz stereo
    ''' gives 176400 bytes per second.
    ''' </summary>
    Protected m_numAvePcmBytesPerSec As Integer
    ''' <summary>
    ''' Bytes in one fifth of a second of PCM source audio. It is computed only for PCM sources.
    ''' </summary>
    Protected m_RelativeAudioSampleUnitSize As Integer

    Protected m_SrcTotalNumAudioSamples As Integer
    ''' <summary>
    ''' For PCM sources, the source length in fifths of a second: total samples * 5 / samples per
    ''' second, so 80000 samples at 8000 Hz give 50. The PCM audio index and the clip mapping are
    ''' scaled against this count.
    ''' </summary>
    Protected m_SrcTotalNumRelativeNumAudioSamples As Integer
    ' Reset Buffer Telltales
    Protected m_CurDispFrameIndex As Integer

    Protected m_CurDispImageBufCapa As Integer
    ''' <summary>
    ''' Private copy of the frame last handed out by RetrieveVideoSample, held in COM task memory.
    ''' AdjustCurDispBuf only grows it, and InitBufferPool and ReleaseBufferPool free it.
    ''' </summary>
    Protected m_CurDispImageBufPtr As IntPtr = IntPtr.Zero
    Private m_CurDispImageDataLen As Integer

    ' ~ Streaming
    Protected m_SBM As MediaFileStreamingDownLoadManager
    ''' <summary>
    ''' Readiness of the buffered video. The loader sets it once the threshold is met and clears it
    ''' whenever the stream's own ready flag is false.
    ''' </summary>
    Protected m_bIsBufferReady As Boolean = False

    ' Track Bar
    Protected m_vBufThreshold As Integer
    ''' <summary>
    ''' InitAll computes this as 1000 / (PCM bytes per second * duration in ms). With 176400 B/s and
    ''' 60000 ms it is about 9.45e-8.
    ''' </summary>
    Protected m_scale As Double

    'clip start and end
    Protected m_ClipStartFrameIndex As Integer
    ''' <summary>
    ''' InitAll sets this to the last frame, and SetClipEnd and SetClipRange clamp any new value to
    ''' that last frame.
    ''' </summary>
    Protected m_ClipEndFrameIndex As Integer

    'LockSlim Write for Audio
    Protected m_AudioRWLock As New ReaderWriterLock
    'LockSlim Write for Video
    Protected m_VideoRWLock As New ReaderWriterLock

    'player track bar
    Protected m_TrackBar As VITrackBar

#Region "Audio & Video Buffer Pool"
    ''' <summary>
    ''' Fixed rings of slots, each with a read index, a write index and an active count.
    ''' InitBufferPool builds them from the capacity fields, which must be set beforehand. Writes
    ''' land at the write index and reads come from the read index; both wrap modulo the capacity.
    ''' </summary>
    Protected m_VideoSampleList As System.Collections.ArrayList
    Protected m_AudioSampleList As System.Collections.ArrayList
    Protected m_VideoSampleListCapa As Integer
    Protected m_AudioSampleListCapa As Integer

    Protected m_VideoSampleListReadIndex As Integer
    Protected m_AudioSampleListReadIndex As Integer
    Protected m_VideoSampleListWriteIndex As Integer
    Protected m_AudioSampleListWriteIndex As Integer

    Protected m_numActiveVideoSamples As Integer
    Protected m_numActiveAudioSamples As Integer

    Protected m_RecImageSize As Integer

#End Region

    'Protected Segment
    Protected m_PausedPlayPosition As Long
    Protected m_PreTrackBarValue As Long
    Protected m_st As MediaStreamingTrace
    Protected m_FileStartTime As Date
    ''' <summary>
    ''' GetTimeStamp reads this table as 32-bit millisecond offsets, with entry n at byte offset n *
    ''' 4; frame f uses entry f + 1.
    ''' </summary>
    Protected m_Inx() As Byte
    Protected m_TimeStampLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' Starts as Nothing. DisplayTimeStamp replaces it only when it already holds a string and no
    ''' label is set.
    ''' </summary>
    Protected m_CurTimeStamp As String = Nothing


    Protected m_AudioStartPos As Long
    ''' <summary>
    ''' The clip setters derive this from the clip end frame. It counts fifth-second units for PCM
    ''' sources and source samples otherwise.
    ''' </summary>
    Protected m_AudioEndPos As Long

    ''' <summary>
    ''' Number of compressed samples fetched per pass for non-PCM audio; the audio loading index
    ''' advances by this much after each successful fetch.
    ''' </summary>
    Protected m_numAudioSamplesToLoad As Integer

    Protected m_bIsDirectSoundInit As Boolean = False

    Protected m_bAudioFinished As Boolean = False


    Protected m_bDispStatSet As Boolean = False
    Protected m_PrevStatTime As Date
    Protected m_bSpeedDisplay As Boolean = False
    Protected m_HalfDispInterval As Integer
    Protected m_QuadDispInterval As Integer

    Protected m_bContinuousPlay As Boolean = False
    Protected m_bEventRaised As Boolean = False
    Protected m_bIs64bitOS As Boolean = False
#End Region

#Region "Protected/Private Methods"
    Private m_bIsInitialAudioLoading As Boolean = True 'audio does not need to catch up
    'scalable quality control
    Protected m_ScalableQuality As [LIB].MediaShare.ScalableQuality = MediaShare.ScalableQuality.MQ1
    ''' <summary>
    ''' Decoding lock. InitAll uses the caller's object when one is given, so several decoding users
    ''' can serialize on one lock; otherwise the player gets a private object.
    ''' </summary>
    Protected m_dLock As Object
    Protected m_Camera As [LIB].Camera = Nothing
    Protected m_RefCalibrateTime As DateTime
    Protected m_PlayRefCalibrateTime As DateTime
    Protected m_RefFrameInterval As Double
    Protected m_RefHalfFrameInterval As Double

    Protected m_b1fpsNoMotionMode As Boolean = False
    Protected m_PlaySpeedAdjustParameter As Double = 1
    Protected m_AdjustedRefFrameInterval As Double
    Protected m_AdjustedRefHalfFrameInterval As Double
    Protected m_CatchUpGapThreshold As Double
    Protected m_FramePickUpRange As Double

    ''' <summary>
    ''' When set, DisplayVideo raises EventRefreshUnWarpImage instead of drawing.
    ''' </summary>
    Protected m_DoUnWarp As Boolean = False

    'camera watermark
    Private m_CamWaterMark As [LIB].CameraTitleWatermark = Nothing
    Private m_CamWaterMarkPosition As [LIB].CameraTitleWatermark.WatermarkPosition = [LIB].CameraTitleWatermark.WatermarkPosition.Bottom_Right
    Private m_CamWaterMarkColor As Drawing.Color = Drawing.Color.White

    ''' <summary>
    ''' Calls ResetNormalizedROI while m_st is Nothing, so the ROI starts empty and nothing is
    ''' discarded.
    ''' </summary>
    Public Sub New()
        m_bIs64bitOS = VI.Is64BitOS
        m_JP2kDec = Nothing

        ResetNormalizedROI()
    End Sub

    ''' <summary>
    ''' Must run before buffering or playback, because it sets m_st and every derived size and rate
    ''' the loader and the clip methods read. st must not be Nothing, since NumDelayedFrames is read
    ''' from it unconditionally.
    ''' </summary>
    Protected Sub InitAll(ByVal st As MediaStreamingTrace, ByVal display As VIDisplay, ByVal ParentControl As System.Windows.Forms.Control, ByVal sbm As MediaFileStreamingDownLoadManager, ByVal DispHandle As IntPtr, _
            ByVal DispWidth As Integer, ByVal DispHeight As Integer, ByVal TrackBar As VITrackBar, ByVal StartTime As Date, ByVal InxSeq() As Byte, ByVal vdec As VI_Decoder, _
            ByVal bContinuousPlay As Boolean, ByVal lSQ As [LIB].MediaShare.ScalableQuality, ByVal dLock As Object, ByVal cam As [LIB].Camera, ByVal DoUnWarp As Boolean)
        m_Camera = cam
        m_DoUnWarp = DoUnWarp
        ' SAVPS_NULL keeps the loader idle until StartPlay sets Play.
        m_PlayerStatus = MediaShare.SyncAVPlayerStatus.SAVPS_NULL
        m_bClosed = False
        m_bContinuousPlay = bContinuousPlay
        m_ScalableQuality = lSQ
        If dLock Is Nothing Then
            m_dLock = New Object
        Else
            m_dLock = dLock
        End If
        m_VDec = Nothing
        ' A supplied decoder is marked initialized; when Nothing is passed, the loader tries to
        ' create a decoder when it starts.
        If Not vdec Is Nothing Then
            m_VDec = vdec
            m_bIsVDecInit = True
        End If

        ' The display, download manager, track bar and parent control are replaced only by
        ' non-null arguments. The handle, display size, start time and index table are always
        ' overwritten.
        If Not display Is Nothing Then
            m_bDisplay = True
            m_CurDisplay = display
        End If

        If Not sbm Is Nothing Then
            m_SBM = sbm
        End If

        If TrackBar IsNot Nothing Then
            m_TrackBar = TrackBar
        End If
        ' Written without m_DisplayLock, unlike the swaps in ForceDrawdib and RecoverDirectShow.
        m_CurDispHandle = DispHandle
        m_DisplayWidth = DispWidth
        m_DisplayHeight = DispHeight
        m_CurFrameIndex = 0
        m_FileStartTime = StartTime
        m_Inx = InxSeq

        If ParentControl IsNot Nothing Then
            m_ParentControl = ParentControl
        End If

        If Not st Is Nothing Then
            m_FrameWidth = st.StreamingWidth ' least file width, real use for DirectSoundCaputre buffer 
            m_FrameHeight = st.StreamingHeight
            m_SrcTotalNumFrames = st.StreamingTotalFrameNumber
            m_SrcTotalNumAudioSamples = st.TotalAudioSamples

            m_SrcTotalDurationMs = st.TotalDurationInMs
            m_SrcFrameRate = st.StreamingFrameRate
            m_SrcVideoFcc = st.VideoFourCC

            m_SrcAudioWaveFormat = st.SrcAudioWF
            ' The source rectangle starts as the full streaming frame, so the first draws use the
            ' whole image.
            m_CurSrcRect.X = 0
            m_CurSrcRect.Y = 0
            m_CurSrcRect.Width = m_FrameWidth
            m_CurSrcRect.Height = m_FrameHeight
            ' Only PCM sources get the relative-sample total and the unit size; for other formats
            ' these fields keep their prior values.
            If m_SrcAudioWaveFormat.wFormatTag = MediaShare.WAVE_FORMAT_PCM Then
                ' The Double result is converted to Integer on assignment: 44100 samples at 8000
                ' Hz give 27.5625, which is stored as 28.
                m_SrcTotalNumRelativeNumAudioSamples = m_SrcTotalNumAudioSamples * 5.0 / m_SrcAudioWaveFormat.nSamplesPerSec
                ' Byte size of one relative unit as computed here. Example: 8000 Hz and
                ' nBlockAlign 2 give 8000 * 2 / 5 = 3200 bytes.
                m_RelativeAudioSampleUnitSize = CInt(m_SrcAudioWaveFormat.nSamplesPerSec * m_SrcAudioWaveFormat.nBlockAlign / 5)
            End If
        End If

        m_st = st
        m_SyncAVStartFrameIndex = m_st.NumDelayedFrames
        ' While no clip range is set, the clip runs to the last frame.
        m_ClipEndFrameIndex = m_SrcTotalNumFrames - 1

        m_FrameSize = CInt(m_FrameWidth * m_FrameHeight * m_bppRec / 8)

        'calculate the total number of bytes per second in PCM format
        m_numAvePcmBytesPerSec = m_SrcAudioWaveFormat.nSamplesPerSec * m_SrcAudioWaveFormat.nChannels * 2 'PCM 16

        m_AudioDelay = 0


        m_scale = 1000 / (CDbl(m_numAvePcmBytesPerSec) * m_SrcTotalDurationMs) 'value of trackbar to position of code point
        ' A frame rate of 0 makes 1000 / 0 infinite, and CInt then throws OverflowException.
        m_DispInterval = CInt(1000 / m_SrcFrameRate)

    End Sub

    ''' <summary>
    ''' Same effect as the CurSrcRect setter. DisplayVideo overwrites the rectangle for MJPG frames
    ''' that carry a non-empty ROI.
    ''' </summary>
    Public Sub SetCurSrcRect(ByVal cSrcRect As Drawing.Rectangle)
        Me.m_CurSrcRect = cSrcRect
    End Sub

    ''' <summary>
    ''' Body of the loader thread. After setting up the decoders it loops until m_bTerminate is set.
    ''' On each pass where playback is on, the track bar is not being dragged and the stream buffer
    ''' is ready, it fetches and decodes at most one video frame and one audio unit into the rings.
    ''' It sleeps briefly when a ring is full or playback is idle, and swallows exceptions from a
    ''' pass.
    ''' </summary>
    Protected Sub LoadMediaDataProc()
        Dim AudioSegLen As Integer
        Dim AudioSeg() As Byte = Nothing
        Dim DecodedSamples() As Byte = Nothing
        Dim DecodedSamplesLen As Integer
        Dim bRet As Boolean
        Dim bRes, bIsKey As Boolean
        Dim FrmIdx As Integer
        Dim Dst As IntPtr = IntPtr.Zero
        Dim dstLen As Integer
        Dim Vff As VideoFrame = Nothing
        Dim nRetry As Integer = 0
        Dim nBadFrames As Integer = 0
        Dim bHasCorrectFrame As Boolean = False
        Dim dw, dh As Integer
        Dim dROI As Drawing.Rectangle

        ' If no decoder exists and none can be created, the thread returns here and video is never
        ' loaded. StartPlay does not start a new loader afterwards, because m_ThreadLoadMedia is
        ' already set.
        If m_VDec Is Nothing Then  'Try to re-initialize the decoder in case for the delayed decoder initialization
            m_VDec = MediaShare.GetDecoder(m_FrameWidth, m_FrameHeight, VI.BPP24, m_bppRec, m_SrcVideoFcc, VI.FOURCC_N_A, 1, 1, VI_Decoder.CodecsType.Native, True, False)

        End If
        If m_VDec Is Nothing Then

            Exit Sub
        End If
        If Not m_st Is Nothing Then
            ' For MJPG streams, the general decoder object is also held as a JPEG2000 decoder,
            ' assigned once per player.
            If m_st.VideoFourCC = MediaShare.FOURCC_MJPG Then
                If Me.m_JP2kDec Is Nothing Then
                    m_JP2kDec = CType(m_VDec, VI_JPEG2000Decoder)
                End If
            End If
        End If


        ' Runs once per player. PCM needs no decoder, the WMA formats get m_ADecWma and MP3 gets
        ' m_ADecMp3. Any other format gets neither decoder, so its fetched audio is never decoded
        ' or inserted.
        If (m_bIsAudioDecoderInit OrElse Me.m_SrcAudioWaveFormat.wFormatTag = MediaShare.WAVE_FORMAT_PCM) = False Then

            Select Case Me.m_SrcAudioWaveFormat.wFormatTag
                Case MediaShare.WAVE_FORMAT_WMAUDIO1, MediaShare.WAVE_FORMAT_WMAUDIO2, MediaShare.WAVE_FORMAT_WMAUDIO3
                    m_ADecWma = New VI_WMADecoder()
                Case MediaShare.WAVE_FORMAT_MP3
                    m_ADecMp3 = New VI_MP3Decoder(Me.m_SrcAudioWaveFormat, Me.m_DstAudioWaveFormat)
            End Select
            m_bIsAudioDecoderInit = True

        End If

        Do Until m_bTerminate
            If m_bTerminate Then
                Exit Do
            End If
            Try
                ' All three conditions must hold; otherwise the pass sleeps 100 ms. This loop
                ' clears the stream's bIsBufferReady flag on fetch failure, so loading stalls
                ' until that flag is set True again.
                If Not m_bTrackBarMove AndAlso m_PlayerStatus = MediaShare.SyncAVPlayerStatus.SAVPS_Play AndAlso m_st.bIsBufferReady Then
                    'Load Video
                    If Me.m_numActiveVideoSamples < Me.m_VideoSampleListCapa Then
                        ' Indexes at or before the delayed frames snap to the first real frame:
                        ' with NumDelayedFrames 3, index 0 becomes 3.
                        If Me.m_CurVideoLoadingSampleIndex <= m_st.NumDelayedFrames Then
                            ' Initialize Starting Frame Video Sample Loading Process
                            Me.m_CurVideoLoadingSampleIndex = m_st.NumDelayedFrames
                        ElseIf m_st.StreamingNeedSearchKeyFrame AndAlso (Me.m_CurVideoLoadingSampleIndex > m_st.NumDelayedFrames) Then
                            'rewind to the key frame 
                            m_st.StreamingNeedSearchKeyFrame = False
                            bRes = m_SBM.SearchValidKeyFrame(Me.m_SyncAVStartFrameIndex, bIsKey, True)
                            If bRes Then
                                m_CurVideoLoadingSampleIndex = Me.m_SyncAVStartFrameIndex

                                'Update Audio Buffer Sample to the same level with Video if there's a missing data
                                m_AudioPosition = ((CDbl(m_numAvePcmBytesPerSec) * Me.m_SrcTotalDurationMs) * Me.m_CurVideoLoadingSampleIndex) / 1000 / Me.m_SrcTotalNumFrames
                                If Me.m_SrcAudioWaveFormat.wFormatTag = MediaShare.WAVE_FORMAT_PCM Then
                                    ' The audio index is scaled proportionally: 300 fifth-second
                                    ' units and frame 300 of 1800 give unit 50.
                                    m_CurAudioLoadingSampleIndex = (CDbl(Me.m_SrcTotalNumRelativeNumAudioSamples) * Me.m_CurVideoLoadingSampleIndex) / Me.m_SrcTotalNumFrames
                                Else
                                    m_CurAudioLoadingSampleIndex = (CDbl(Me.m_SrcTotalNumAudioSamples) * Me.m_CurVideoLoadingSampleIndex) / Me.m_SrcTotalNumFrames
                                End If
                            Else
                                ' On a failed search the loader marks itself waiting, clears
                                ' readiness on both sides and re-arms the search. It then jumps
                                ' past the rest of this pass.
                                m_bWaitStreamingData = True
                                m_st.bIsBufferReady = False
                                If Not m_st.bIsBufferReady Then
                                    m_bIsBufferReady = False
                                End If
                                m_st.StreamingNeedSearchKeyFrame = True
                                GoTo l_bottom
                            End If
                        End If
                        If m_CurVideoLoadingSampleIndex < m_st.StreamingTotalFrameNumber Then
                            FrmIdx = m_CurVideoLoadingSampleIndex
                            ' A successful fetch resets the retry counter.
                            If Me.m_SBM.GetOneFrame(FrmIdx, Vff) AndAlso Vff IsNot Nothing Then
                                nRetry = 0
                                If Vff IsNot Nothing Then

                                    If Vff.MyDataLen > 0 AndAlso Vff.MyDataObject IsNot Nothing Then
                                        Try
                                            Dim bIsValidFrame As Boolean = True
                                            ' After more than five consecutive bad decodes,
                                            ' non-key frames are skipped without decoding.
                                            ' nBadFrames stays above five, so each skip still
                                            ' advances the index until a key frame decodes and
                                            ' resets the count.
                                            If nBadFrames > 5 Then
                                                If Not Vff.IsKey Then
                                                    bIsValidFrame = False
                                                End If
                                            End If
                                            If bIsValidFrame Then
                                                bIsKey = Vff.IsKey
                                                SyncLock (m_dLock) 'Warning! Decoder in WinApp crashes when using with VIEncoder Concurrently!
                                                    If m_st.VideoFourCC = MediaShare.FOURCC_MJPG Then
                                                        ' The ROI decode returns the decoded size and the
                                                        ' region it covers, and that region becomes the
                                                        ' slot's ActROI.
                                                        If m_ROIfw > 0 AndAlso m_ROIfh > 0 Then
                                                            bHasCorrectFrame = m_JP2kDec.DecodingOneFrm_ROI(Vff.MyDataObject, Vff.MyDataLen, m_ROIfsx, m_ROIfsy, m_ROIfw, m_ROIfh, Dst, bIsKey, dstLen, dw, dh, dROI.X, dROI.Y, dROI.Width, dROI.Height)
                                                        Else
                                                            bHasCorrectFrame = m_JP2kDec.DecodingOneFrm(Vff.MyDataObject, Vff.MyDataLen, Dst, bIsKey, dstLen, dw, dh, False, m_ScalableQuality)
                                                            ' When the decoder reports no size, its scaled
                                                            ' dimensions are used instead, and the ROI covers
                                                            ' the whole decoded image from 0, 0.
                                                            If 0 = dw OrElse 0 = dh Then
                                                                dw = m_VDec.ScaleDecWidth
                                                                dh = m_VDec.ScaleDecHeight
                                                            End If
                                                            dROI = New Drawing.Rectangle(0, 0, dw, dh)
                                                        End If
                                                    Else
                                                        ' Non-MJPG frames always decode at MQ1, whatever
                                                        ' m_ScalableQuality holds. Only the ROI width and
                                                        ' height are set here, so X and Y keep their earlier
                                                        ' values.
                                                        bHasCorrectFrame = m_VDec.DecodingOneFrm(Vff.MyDataObject, Vff.MyDataLen, Dst, bIsKey, dstLen, dw, dh, False, [LIB].MediaShare.ScalableQuality.MQ1) 'for decoder smooth playback control
                                                        If 0 = dw OrElse 0 = dh Then
                                                            dw = m_VDec.FrameWidth
                                                            dh = m_VDec.FrameHeight
                                                        End If
                                                        dROI.Width = m_VDec.FrameWidth
                                                        dROI.Height = m_VDec.FrameHeight
                                                    End If
                                                End SyncLock

                                                ' A good decode resets the bad-frame count.
                                                ' Insertion waits at most 30 ms for the writer lock.
                                                ' If that wait times out, the frame is not buffered,
                                                ' but the loading index still moves past it.
                                                If bHasCorrectFrame Then
                                                    nBadFrames = 0
                                                    If Dst <> IntPtr.Zero AndAlso dstLen > 0 Then
                                                        Try
                                                            m_VideoRWLock.AcquireWriterLock(30)
                                                            Try
                                                                bRet = InsertVideoSample(Dst, dstLen, bIsKey, FrmIdx, dw, dh, dROI)
                                                            Catch exInsert As Exception
                                                            Finally
                                                                m_VideoRWLock.ReleaseWriterLock()
                                                            End Try
                                                        Catch ex As Exception

                                                        End Try
                                                    End If
                                                Else
                                                    ' A failed decode leaves the index unchanged, so the
                                                    ' same frame is fetched again. Counts 1 to 5 retry
                                                    ' that frame, and the sixth failure (count 6) lets
                                                    ' loading move on.
                                                    nBadFrames += 1

                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                                ' The index advances after a good frame, or once more than five
                                ' bad decodes have occurred; counts 1 to 5 hold it for a retry.
                                If nBadFrames = 0 Or nBadFrames > 5 Then
                                    m_CurVideoLoadingSampleIndex = FrmIdx + 1
                                End If
                            Else
                                ' Five fetch failures in a row put the loader into waiting mode
                                ' and record FrmIdx as the restart point for the next key-frame
                                ' search. The counter is not reset there, so later failures
                                ' re-trigger the same state until a fetch succeeds.
                                nRetry += 1
                                If nRetry >= 5 Then
                                    ' Reset Streaming Buffer PTs (when it is in Playback Mode)
                                    m_bWaitStreamingData = True
                                    m_st.bIsBufferReady = False
                                    If Not m_st.bIsBufferReady Then
                                        m_bIsBufferReady = False
                                    End If
                                    m_st.StreamingNeedSearchKeyFrame = True
                                    m_SyncAVStartFrameIndex = FrmIdx
                                End If
                            End If
                        End If
                        ' Ready once m_vBufThreshold frames are buffered or loading is within that
                        ' many frames of the end. With a threshold of 10 and 1000 frames, that is
                        ' 10 buffered frames or index 990.
                        If Me.m_numActiveVideoSamples >= m_vBufThreshold OrElse m_CurVideoLoadingSampleIndex >= (m_SrcTotalNumFrames - m_vBufThreshold) Then
                            m_bIsBufferReady = True
                            m_bWaitStreamingData = False
                        Else
                            ' Below the threshold, readiness is cleared only when the stream
                            ' itself reports not ready; a True value set earlier is kept.
                            If m_st.bIsBufferReady = False Then
                                m_bIsBufferReady = False
                            End If
                        End If
                    Else
                        'Wait until the buffer is emptied by its dedicated thead
                        Thread.Sleep(50)
                    End If
                    'Load Audio
                    If Me.m_numActiveAudioSamples < m_AudioSampleListCapa Then
                        bRes = False
                        ' PCM fetches one unit per pass at the audio index; other formats fetch
                        ' m_numAudioSamplesToLoad compressed samples starting there.
                        If m_SrcAudioWaveFormat.wFormatTag = MediaShare.WAVE_FORMAT_PCM Then
                            bRes = m_SBM.GetOneAudioSample(m_CurAudioLoadingSampleIndex, AudioSeg, AudioSegLen)
                        Else
                            bRes = m_SBM.GetOneAudioSamples(Me.m_CurAudioLoadingSampleIndex, Me.m_numAudioSamplesToLoad, AudioSeg, AudioSegLen)
                        End If
                        If bRes Then
                            If m_SrcAudioWaveFormat.wFormatTag = MediaShare.WAVE_FORMAT_PCM Then
                                Try
                                    m_AudioRWLock.AcquireWriterLock(30)
                                    Try


                                        ' The ring slot keeps the array reference it receives,
                                        ' with no copy made. The byte total grows whether or not
                                        ' the insert succeeded.
                                        bRet = InsertAudioSegment(AudioSeg, AudioSegLen, m_CurAudioLoadingSampleIndex)
                                        m_CurNumPcmDataSize = m_CurNumPcmDataSize + AudioSegLen

                                    Catch exInsert As Exception
                                    Finally
                                        m_AudioRWLock.ReleaseWriterLock()
                                    End Try
                                Catch ex As Exception
                                End Try
                            Else
                                bRes = False
                                If Me.m_SrcAudioWaveFormat.wFormatTag = MediaShare.WAVE_FORMAT_MP3 Then
                                    bRes = m_ADecMp3.DecodingSamples(AudioSeg, AudioSegLen, DecodedSamples, DecodedSamplesLen, False)
                                ElseIf m_ADecWma IsNot Nothing Then
                                    ' The output format reported by the WMA decoder is held only
                                    ' in this local and is not used after the call.
                                    Dim pcmWF As MediaShare.WAVEFORMATEX
                                    bRes = m_ADecWma.DecOneSample(m_CurAudioLoadingSampleIndex, AudioSeg, AudioSegLen, m_SrcAudioWaveFormat, DecodedSamples, DecodedSamplesLen, pcmWF)
                                End If

                                If bRes Then
                                    If Not DecodedSamples Is Nothing AndAlso DecodedSamplesLen > 0 Then
                                        Try 'Critical Risky Area
                                            m_AudioRWLock.AcquireWriterLock(30)
                                            Try
                                                bRet = InsertAudioSegment(DecodedSamples, DecodedSamplesLen, m_CurAudioLoadingSampleIndex)
                                                m_CurNumPcmDataSize = m_CurNumPcmDataSize + DecodedSamplesLen

                                            Catch exInsert As Exception
                                            Finally
                                                m_AudioRWLock.ReleaseWriterLock()
                                            End Try
                                        Catch ex As Exception

                                        End Try
                                    End If
                                End If
                            End If
                            ' The index advances whenever the fetch succeeded, even if decoding or
                            ' insertion failed, so a bad segment is skipped rather than retried.
                            If m_SrcAudioWaveFormat.wFormatTag <> MediaShare.WAVE_FORMAT_PCM Then
                                m_CurAudioLoadingSampleIndex = m_CurAudioLoadingSampleIndex + m_numAudioSamplesToLoad
                            Else
                                m_CurAudioLoadingSampleIndex = m_CurAudioLoadingSampleIndex + 1
                            End If
                        End If
                    Else
                        'Wait until the buffer is emptied by its dedicated thead
                        Thread.Sleep(10)
                    End If
                Else
                    Thread.Sleep(100)
                End If
' Target of the failed key-frame search; jumping here skips the rest of the pass, including audio
' loading.
l_bottom:
            Catch ex As Exception
                ' After an exception reaching this handler, the loader waits and tries again.
                Thread.Sleep(100)
            End Try
        Loop

    End Sub

    Protected Overridable Sub SetParams()
        Return
    End Sub
    Protected Overridable Sub ResetPlayResources()
        Return
    End Sub

    Protected Overridable Sub PlayMediaControlProc()
        Return
    End Sub

    ''' <summary>
    ''' Order matters here. The hooks reset and configure first, and m_bTerminate is cleared before
    ''' any thread reads it. The loader then gets 100 ms before ResetRefTime runs and the play
    ''' thread starts. Status becomes Play only when the play thread is created here, so a repeat
    ''' call leaves the status unchanged.
    ''' </summary>
    Protected Sub StartPlay()
        ResetPlayResources() ' Reset peripheral player resources
        SetParams()
        m_bTerminate = False 'Reset the Terminate flag to make sure the threads can proceed
        If m_ThreadLoadMedia Is Nothing Then
            m_ThreadLoadMedia = New Thread(AddressOf LoadMediaDataProc)
            m_ThreadLoadMedia.IsBackground = True
            m_ThreadLoadMedia.Start()
        End If
        Thread.Sleep(100)

        ResetRefTime()

        ' cache optimization - start thread only if its not running
        If m_ThreadPlay Is Nothing Then
            m_ThreadPlay = New Thread(AddressOf PlayMediaControlProc)
            m_ThreadPlay.IsBackground = True
            m_ThreadPlay.Start()

            ' The loader works only in SAVPS_Play, which this sets right after the play thread
            ' starts.
            m_PlayerStatus = MediaShare.SyncAVPlayerStatus.SAVPS_Play
        End If
    End Sub

    ' the following functions will be overrided
    Public Overridable Sub Play()
        Return
    End Sub
    Public Overridable Sub StopPlay()
        Return
    End Sub
    Public Overridable Sub PausePlay()
        Return
    End Sub
    Public Overridable Sub TrackBarMove()
        Return
    End Sub
    Public Overridable Sub TrackBarMouseDown()
        Return
    End Sub
    Public Overridable Sub SingleStepHandling()
        Return
    End Sub
    Public Overridable Sub TrackBarMouseUp()
        Return
    End Sub

    Public Overridable Sub UpdateDisplayParam(ByVal newDispWidth As Integer, ByVal newDispHeight As Integer)
        Return
    End Sub
    Public Overridable Sub CloseAll()
        Return
    End Sub

    ''' <summary>
    ''' Raises the start to the first non-delayed frame, so start 1 with 3 delayed frames becomes 3.
    ''' It sets no audio start position and accepts the value even before the threads exist.
    ''' </summary>
    Public Sub SetClipStart(ByVal StartFrameIndex As Long)
        m_ClipStartFrameIndex = Math.Max(m_st.NumDelayedFrames, StartFrameIndex)

    End Sub

    ''' <summary>
    ''' Ignored until both threads exist and the end lies after the clip start. The end is clamped
    ''' to the last frame and mapped to audio: with 300 PCM units over 1800 frames, end 899 gives
    ''' 300 * 899 / 1800 = 149.83, stored as 150.
    ''' </summary>
    Public Sub SetClipEnd(ByVal EndFrameIndex As Long)
        If m_ThreadLoadMedia Is Nothing OrElse m_ThreadPlay Is Nothing OrElse m_ClipStartFrameIndex >= EndFrameIndex Then
            Return
        End If
        EndFrameIndex = Math.Min(Me.m_SrcTotalNumFrames - 1, EndFrameIndex)


        m_ClipEndFrameIndex = EndFrameIndex
        If m_SrcAudioWaveFormat.wFormatTag = MediaShare.WAVE_FORMAT_PCM Then
            m_AudioEndPos = CInt((CDbl(m_SrcTotalNumRelativeNumAudioSamples) * m_ClipEndFrameIndex) / m_SrcTotalNumFrames)
        Else
            m_AudioEndPos = CInt((CDbl(m_SrcTotalNumAudioSamples) * m_ClipEndFrameIndex) / m_SrcTotalNumFrames)
        End If
    End Sub

    ''' <summary>
    ''' The arguments are checked as given, then the start is raised to the first non-delayed frame
    ''' and the end lowered to the last frame. The audio end is then mapped as in SetClipEnd.
    ''' </summary>
    Public Sub SetClipRange(ByVal StartFrameIndex As Long, ByVal EndFrameIndex As Long)
        'clips the playing
        If m_ThreadLoadMedia Is Nothing OrElse m_ThreadPlay Is Nothing OrElse StartFrameIndex >= EndFrameIndex Then
            Return
        End If
        StartFrameIndex = Math.Max(m_st.NumDelayedFrames, StartFrameIndex)
        EndFrameIndex = Math.Min(Me.m_SrcTotalNumFrames - 1, EndFrameIndex)

        m_ClipStartFrameIndex = StartFrameIndex
        m_ClipEndFrameIndex = EndFrameIndex
        If m_SrcAudioWaveFormat.wFormatTag = MediaShare.WAVE_FORMAT_PCM Then
            m_AudioEndPos = CInt((CDbl(m_SrcTotalNumRelativeNumAudioSamples) * m_ClipEndFrameIndex) / m_SrcTotalNumFrames)
        Else
            m_AudioEndPos = CInt((CDbl(m_SrcTotalNumAudioSamples) * m_ClipEndFrameIndex) / m_SrcTotalNumFrames)
        End If
    End Sub
    Public Overridable Sub ForceMute()
        Return
    End Sub

    ''' <summary>
    ''' SnapShotBuf must hold at least m_FrameSize bytes, since up to that many are copied from
    ''' the current display buffer. A 30 ms lock timeout returns False. CurDispFrameIndex is set
    ''' either way.
    ''' </summary>
    Public Overridable Function GetSnapShot(ByVal SnapShotBuf As IntPtr, ByRef ImageSize As Integer, ByRef CurDispFrameIndex As Integer) As Boolean
        ' Takes the video writer lock rather than a reader lock, so it excludes the loader's
        ' inserts while copying. ImageSize is left untouched when no copy happens.
        Dim bRes As Boolean = False
        If SnapShotBuf = IntPtr.Zero Then
            Return bRes
        End If
        If m_CurDispImageBufPtr <> IntPtr.Zero Then
            Try
                m_VideoRWLock.AcquireWriterLock(30)
                Try
                    ' Copies no more than the length of the frame last retrieved, so a frame
                    ' smaller than m_FrameSize is not read past its end.
                    Dim copyLen As Integer = Math.Min(m_FrameSize, m_CurDispImageDataLen)
                    VI.CopyMemory(SnapShotBuf, m_CurDispImageBufPtr, copyLen)
                    ImageSize = copyLen
                    bRes = True
                Catch ex As Exception

                Finally
                    m_VideoRWLock.ReleaseWriterLock()
                End Try
            Catch ex As Exception

            End Try
        End If
        CurDispFrameIndex = m_CurDispFrameIndex
        Return bRes
    End Function

    ''' <summary>
    ''' Returns the default Date, whose Ticks are 0, for frames before the delayed ones or past the
    ''' last frame. DisplayTimeStamp treats that value as no time stamp.
    ''' </summary>
    Protected Function GetTimeStamp(ByVal FrmIdx As Integer) As Date
        Dim ts As Date
        If FrmIdx < m_st.NumDelayedFrames OrElse FrmIdx >= m_SrcTotalNumFrames Then
            Return ts
        End If
        Dim iInx As Integer = 0
        Try
            ' Frame 0 reaches this check only when there are no delayed frames. It uses the file
            ' start time without reading the table.
            If 0 = FrmIdx Then 'load from File
                ts = m_FileStartTime
                Exit Try
            End If

            If m_Inx IsNot Nothing Then

                ' Entry FrmIdx + 1 holds milliseconds from the file start. If adding it lands on
                ' another calendar day, the next entry minus one frame interval is used instead:
                ' at 25 fps, entry FrmIdx + 2 minus 40 ms.
                iInx = BitConverter.ToInt32(m_Inx, (FrmIdx + 1) * 4)
                ts = m_FileStartTime.AddMilliseconds(iInx)
                If ts.Day <> m_FileStartTime.Day Then
                    ts = m_FileStartTime.AddMilliseconds(-1000 / m_SrcFrameRate + BitConverter.ToInt32(m_Inx, (FrmIdx + 2) * 4))
                End If

            Else

                Dim iTick As Long
                ' Without a table, the stamps are evenly spaced: a 40 ms interval, frame 103 and 3
                ' delayed frames give 4000 ms after the start.
                iTick = m_DispInterval * (FrmIdx - m_st.NumDelayedFrames)
                ts = m_FileStartTime.AddMilliseconds(iTick)
            End If
        Catch ex As Exception
        End Try
        ' When a table read throws, for example past the end of m_Inx, the exception is swallowed
        ' and ts holds whatever was set before it.
        Return ts
    End Function

    ''' <summary>
    ''' Skips frames for which GetTimeStamp returns the default Date, and formats the rest with
    ''' millisecond precision.
    ''' </summary>
    Protected Sub DisplayTimeStamp(ByVal FrmIdx As Integer)
        Try

            Dim ts As Date = GetTimeStamp(FrmIdx)
            If ts.Ticks > 0 Then 'exists
                Dim sTS As String

                sTS = ts.ToString("MM/dd/yyyy HH:mm:ss:fff")
                If m_TimeStampLabel IsNot Nothing Then
                    m_TimeStampLabel.Text = sTS
                ElseIf Not m_CurTimeStamp Is Nothing Then
                    m_CurTimeStamp = sTS
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Burns the camera title and cTime into an RGB24 buffer in place. The watermark object is
    ''' built once, with the size of the first call; later calls pass their own width and height to
    ''' BurnTitleRGB24.
    ''' </summary>
    Private Sub CameraTitleWatermark(ByVal lImgData As Object, ByVal lImgSize As Integer, ByVal width As Integer, ByVal height As Integer, ByVal cTime As DateTime)

        If lImgData Is Nothing OrElse lImgSize <= 0 OrElse width <= 0 OrElse height <= 0 Then
            Return
        End If
        If Me.m_CamWaterMark Is Nothing Then
            Dim sCamName As String = ""
            If Not m_Camera Is Nothing Then
                sCamName = m_Camera.CameraName
            End If
            m_CamWaterMark = New [LIB].CameraTitleWatermark(width, height, CShort([LIB].VI.BPP24), sCamName, Me.m_CamWaterMarkPosition, m_CamWaterMarkColor, True)
        End If
        Dim bRet As Boolean
        bRet = Me.m_CamWaterMark.BurnTitleRGB24(lImgData, cTime, width, height, False)
    End Sub
#End Region

#Region "Video Buffer Pool"
    ''' <summary>
    ''' One video ring slot. BufCapa is the allocated size of FramePtr and ActCurFrameSize is the
    ''' number of valid bytes. FrameIndex stays -1 until the slot is first filled.
    ''' </summary>
    Protected Class VideoSample
        Public bIsKey As Boolean = False
        Public FrameIndex As Integer = -1
        Public FramePtr As IntPtr
        Public CurFrameSize As Integer
        Public BufCapa As Integer
        Public ActWidth As Integer
        Public ActHeight As Integer
        Public ActCurFrameSize As Integer
        Public ActROI As Drawing.Rectangle
        ''' <summary>
        ''' A capacity of 0, as InitBufferPool uses, defers allocation to the first
        ''' InsertVideoSample into this slot.
        ''' </summary>
        Public Sub New(Optional ByVal InitBufCapa As Integer = 0)
            BufCapa = InitBufCapa
            FramePtr = IntPtr.Zero
            If InitBufCapa > 0 Then
                FramePtr = Runtime.InteropServices.Marshal.AllocCoTaskMem(InitBufCapa)
            End If
            ActWidth = 0
            ActHeight = 0
            ActCurFrameSize = 0
        End Sub
    End Class

    ''' <summary>
    ''' One audio ring slot: a reference to a byte array, its valid length and the sample index it
    ''' was loaded at.
    ''' </summary>
    Protected Class SimpleAudioSegment
        Public SegmentData() As Byte = Nothing
        Public CurSegmentLen As Integer = 0
        Public CurSampleIndex As Integer = 0
    End Class

    ''' <summary>
    ''' Resets both rings and frees the display copy buffer. It builds the slot lists only when they
    ''' are Nothing, so the capacities are read only on the first build or after ReleaseBufferPool.
    ''' </summary>
    Protected Sub InitBufferPool(ByVal w As Integer, ByVal h As Integer, ByVal bpp As Short, ByVal numAveBytesPerSec As Integer)
        ResetBufferPoolStatus()
        If m_CurDispImageBufPtr <> IntPtr.Zero Then
            Runtime.InteropServices.Marshal.FreeCoTaskMem(m_CurDispImageBufPtr)
        End If
        m_CurDispImageBufCapa = 0
        m_CurDispImageBufPtr = IntPtr.Zero

        Dim i As Integer
        If m_VideoSampleList Is Nothing Then

            m_VideoSampleList = New System.Collections.ArrayList
            For i = 0 To m_VideoSampleListCapa - 1
                Dim VideoSample As New VideoSample(0)
                m_VideoSampleList.Add(VideoSample)
            Next
        End If

        If m_AudioSampleList Is Nothing Then
            m_AudioSampleList = New System.Collections.ArrayList
            For i = 0 To m_AudioSampleListCapa - 1

                Dim SimpleAudioSegment As New SimpleAudioSegment
                m_AudioSampleList.Add(SimpleAudioSegment)

            Next
        End If
    End Sub

    ''' <summary>
    ''' Marks both rings empty without touching slot memory; later inserts overwrite the stale slot
    ''' contents.
    ''' </summary>
    Protected Sub ResetBufferPoolStatus()
        m_VideoSampleListReadIndex = 0
        m_VideoSampleListWriteIndex = 0
        m_AudioSampleListReadIndex = 0
        m_AudioSampleListWriteIndex = 0

        m_numActiveVideoSamples = 0
        m_numActiveAudioSamples = 0

    End Sub

    ''' <summary>
    ''' Frees the display copy and the unmanaged memory of every video slot, then drops both lists.
    ''' The Finally block sets both lists to Nothing, so the next InitBufferPool rebuilds them.
    ''' </summary>
    Protected Sub ReleaseBufferPool()
        Dim i As Integer
        Dim Vsp As VideoSample
        Try

            If m_CurDispImageBufPtr <> IntPtr.Zero Then
                Runtime.InteropServices.Marshal.FreeCoTaskMem(m_CurDispImageBufPtr)
            End If
        Catch ex As Exception
        Finally
            m_CurDispImageBufPtr = IntPtr.Zero
        End Try
        Try
            If Not m_VideoSampleList Is Nothing Then
                For i = 0 To m_VideoSampleList.Count - 1
                    Vsp = CType(m_VideoSampleList.Item(i), VideoSample)
                    If Vsp.FramePtr <> IntPtr.Zero Then
                        Runtime.InteropServices.Marshal.FreeCoTaskMem(Vsp.FramePtr)
                        Vsp.FramePtr = IntPtr.Zero
                    End If
                Next
                m_VideoSampleList.Clear()
            End If

            If Not m_AudioSampleList Is Nothing Then

                'Adjust for audioaccess violation

                m_AudioSampleList.Clear()
            End If

        Catch ex As Exception
        Finally

            m_VideoSampleList = Nothing
            m_AudioSampleList = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Copies one decoded frame into the slot at the write index and advances that index. The
    ''' loader calls it under the video writer lock after checking for room; no fullness check is
    ''' made here.
    ''' </summary>
    Protected Function InsertVideoSample(ByVal VideoData As Object, ByVal VideoDataLen As Integer, ByVal bIsKey As Boolean, ByVal FrmIdx As Integer, ByVal cWidth As Integer, ByVal cHeight As Integer, ByVal ROIRect As Drawing.Rectangle) As Boolean
        Dim bRes As Boolean = False
        Try
            If Not VideoData Is Nothing AndAlso VideoDataLen > 0 Then
                ' Frame indexes outside 0 to total - 1 are rejected.
                If FrmIdx >= 0 AndAlso FrmIdx <= Me.m_SrcTotalNumFrames - 1 Then
                    If Not Me.m_VideoSampleList Is Nothing Then
                        Dim Vsp As VideoSample
                        Vsp = CType(m_VideoSampleList.Item(m_VideoSampleListWriteIndex), VideoSample)
                        If IntPtr.Zero <> Vsp.FramePtr Then
                            ' A slot that is too small is freed and reallocated at exactly the new
                            ' length; a larger slot is reused as is.
                            If Vsp.BufCapa < VideoDataLen Then
                                Runtime.InteropServices.Marshal.FreeCoTaskMem(Vsp.FramePtr)
                                Vsp.FramePtr = IntPtr.Zero
                                Vsp.BufCapa = 0
                            End If
                        End If
                        If IntPtr.Zero = Vsp.FramePtr Then
                            'it could be  at the startup stage
                            Vsp.BufCapa = VideoDataLen
                            Vsp.FramePtr = Runtime.InteropServices.Marshal.AllocCoTaskMem(Vsp.BufCapa)
                        End If
                        If IntPtr.Zero = Vsp.FramePtr Then
                            Return bRes
                        End If
                        Vsp.bIsKey = bIsKey
                        Vsp.FrameIndex = FrmIdx
                        Vsp.ActCurFrameSize = VideoDataLen
                        Vsp.ActWidth = cWidth
                        Vsp.ActHeight = cHeight
                        Vsp.ActROI = ROIRect
                        'Fill in the memory
                        If TypeOf VideoData Is Byte() Then
                            Runtime.InteropServices.Marshal.Copy(CType(VideoData, Byte()), 0, Vsp.FramePtr, VideoDataLen)
                        ElseIf TypeOf VideoData Is IntPtr Then
                            VI.CopyMemory(Vsp.FramePtr, CType(VideoData, IntPtr), VideoDataLen)
                        End If

                        ' Wraps modulo the capacity: with capacity 4, write index 3 goes to 0.
                        m_VideoSampleListWriteIndex = (m_VideoSampleListWriteIndex + 1) Mod Me.m_VideoSampleListCapa
                        Me.m_numActiveVideoSamples = Me.m_numActiveVideoSamples + 1
                        bRes = True
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return bRes
    End Function

    ''' <summary>
    ''' Frame index of the oldest buffered sample, or -1 when the ring is empty or missing.
    ''' </summary>
    Protected Function GetVideoBufferStartFrameIndex() As Integer
        Dim cFRI As Integer = -1
        Dim Vsp As VideoSample = Nothing
        If Not m_VideoSampleList Is Nothing AndAlso Me.m_numActiveVideoSamples > 0 Then
            Try
                Vsp = CType(m_VideoSampleList.Item(m_VideoSampleListReadIndex), VideoSample)
                If Not Vsp Is Nothing Then
                    cFRI = Vsp.FrameIndex
                End If
            Catch ex As Exception
            End Try
        End If

        Return cFRI
    End Function
    ''' <summary>
    ''' Grows the display copy buffer only when it is too small, adding one eighth extra: a
    ''' 921600-byte frame gets 921600 + 115200 = 1036800 bytes. It never shrinks.
    ''' </summary>
    Private Sub AdjustCurDispBuf(ByVal curRecImgSize As Integer)
        If IntPtr.Zero <> Me.m_CurDispImageBufPtr AndAlso Me.m_CurDispImageBufCapa < curRecImgSize Then
            Try
                Runtime.InteropServices.Marshal.FreeCoTaskMem(m_CurDispImageBufPtr)
            Catch ex As Exception
            Finally
                m_CurDispImageBufCapa = 0
                m_CurDispImageBufPtr = IntPtr.Zero
            End Try
        End If
        If IntPtr.Zero = Me.m_CurDispImageBufPtr Then
            m_CurDispImageBufCapa = curRecImgSize + (curRecImgSize >> 3)
            m_CurDispImageBufPtr = Runtime.InteropServices.Marshal.AllocCoTaskMem(m_CurDispImageBufCapa)
        End If

    End Sub
    ''' <summary>
    ''' Copies the oldest frame into the player's display buffer and returns that buffer's address,
    ''' so the ring slot is free for the loader at once. The contents behind the returned address
    ''' are replaced by the next call, and a growth can move the buffer. If the buffer cannot be
    ''' obtained, nothing is consumed.
    ''' </summary>
    Protected Function RetrieveVideoSample(ByRef VideoDataAddr As IntPtr, ByRef VideoDataLen As Integer, ByRef bIsKey As Boolean, ByRef FrmIdx As Integer, ByRef cWidth As Integer, ByRef cHeight As Integer, ByRef cROI As Drawing.Rectangle) As Boolean
        Dim bRes As Boolean = False
        Dim Vsp As VideoSample = Nothing
        Try
            If Not m_VideoSampleList Is Nothing AndAlso Me.m_numActiveVideoSamples > 0 Then
                Vsp = CType(m_VideoSampleList.Item(m_VideoSampleListReadIndex), VideoSample)
                If Not Vsp Is Nothing Then
                    AdjustCurDispBuf(Vsp.ActCurFrameSize)
                    If IntPtr.Zero = Me.m_CurDispImageBufPtr Then
                        Return False
                    End If
                    ' m_CurDispImageDataLen records this length so GetSnapShot copies no more than
                    ' the frame held.
                    VI.CopyMemory(m_CurDispImageBufPtr, Vsp.FramePtr, Vsp.ActCurFrameSize)
                    m_CurDispImageDataLen = Vsp.ActCurFrameSize

                    VideoDataAddr = m_CurDispImageBufPtr
                    bIsKey = Vsp.bIsKey
                    FrmIdx = Vsp.FrameIndex
                    VideoDataLen = Vsp.ActCurFrameSize
                    cWidth = Vsp.ActWidth
                    cHeight = Vsp.ActHeight
                    cROI = Vsp.ActROI
                    m_VideoSampleListReadIndex = (m_VideoSampleListReadIndex + 1) Mod Me.m_VideoSampleListCapa
                    Me.m_numActiveVideoSamples = Me.m_numActiveVideoSamples - 1
                    bRes = True

                End If
            End If
        Catch ex As Exception
        End Try
        Return bRes
    End Function

    ''' <summary>
    ''' Reads the next frame index without consuming the sample or copying its data.
    ''' </summary>
    Protected Function PeekNextVideoSampleFrameIndex(ByRef FrmIdx As Integer) As Boolean
        Dim bRes As Boolean = False
        Dim Vsp As VideoSample = Nothing
        Try
            If Not m_VideoSampleList Is Nothing AndAlso Me.m_numActiveVideoSamples > 0 Then
                Vsp = CType(m_VideoSampleList.Item(m_VideoSampleListReadIndex), VideoSample)
                If Not Vsp Is Nothing Then
                    FrmIdx = Vsp.FrameIndex
                    bRes = True
                End If
            End If
        Catch ex As Exception
        End Try
        Return bRes
    End Function

    ''' <summary>
    ''' Stores the caller's array reference in the slot at the write index, with no copy and no
    ''' fullness check. A missing list raises inside the Try, and the method returns False.
    ''' </summary>
    Protected Function InsertAudioSegment(ByVal AudioSeg() As Byte, ByVal AudioSegLen As Integer, ByVal SampleIndex As Integer) As Boolean
        Dim bRes As Boolean = False
        Try
            If Not AudioSeg Is Nothing AndAlso AudioSegLen > 0 Then
                Dim SegmentData As SimpleAudioSegment = CType(Me.m_AudioSampleList.Item(Me.m_AudioSampleListWriteIndex), SimpleAudioSegment)
                If Not SegmentData Is Nothing Then

                    SegmentData.SegmentData = AudioSeg
                    SegmentData.CurSegmentLen = AudioSegLen
                    SegmentData.CurSampleIndex = SampleIndex
                    Me.m_AudioSampleListWriteIndex = (Me.m_AudioSampleListWriteIndex + 1) Mod Me.m_AudioSampleListCapa
                    Me.m_numActiveAudioSamples = Me.m_numActiveAudioSamples + 1
                    bRes = True
                End If
            End If
        Catch ex As Exception
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Returns the stored array reference itself; the slot keeps the same reference until it is
    ''' overwritten.
    ''' </summary>
    Protected Function RetrieveAudioSegment(ByRef AudioSeg() As Byte, ByRef AudioSegLen As Integer, ByRef CurAudioSampleIndex As Integer) As Boolean
        Dim bRes As Boolean = False
        Try
            If Not m_AudioSampleList Is Nothing AndAlso Me.m_numActiveAudioSamples > 0 Then
                Dim SimpleSeg As SimpleAudioSegment

                SimpleSeg = CType(Me.m_AudioSampleList.Item(Me.m_AudioSampleListReadIndex), SimpleAudioSegment)
                If Not SimpleSeg Is Nothing Then
                    AudioSegLen = SimpleSeg.CurSegmentLen
                    AudioSeg = SimpleSeg.SegmentData
                    CurAudioSampleIndex = SimpleSeg.CurSampleIndex
                    Me.m_AudioSampleListReadIndex = (Me.m_AudioSampleListReadIndex + 1) Mod Me.m_AudioSampleListCapa
                    Me.m_numActiveAudioSamples = Me.m_numActiveAudioSamples - 1
                    bRes = True
                End If
            End If
        Catch ex As Exception

        End Try
        Return bRes
    End Function
#End Region

End Class
