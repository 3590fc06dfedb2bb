' Plays a media stream with audio and video kept in step. Audio goes out through a native
' DirectSound wrapper DLL, and the 32-bit or 64-bit DLL is picked at run time. SetParams computes
' start positions, sizes the sample buffers and creates the sound handle. The background loop in
' PlayMediaControlProc then takes video samples and shows each one only when IsOKToDisplay finds
' that the audio play cursor has reached that frame's time. The same loop refills the looping
' sound buffer through PlayAudio and WriteDataArray. Play, PausePlay, StopPlay and the track bar
' handlers change m_PlayerStatus and the flags the loop reads on each pass, and they stop, mute or
' rewind the sound buffer. ResetPlayResources and CloseAll end the threads and release the native
' handle.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Elvivex

''' <summary>
''' Overrides the base player's hooks (SetParams, PlayMediaControlProc, IsOKToDisplay and the
''' transport commands) and works on state fields that the base class declares.
''' </summary>
Public Class GeneralCSyncAVPlayer
    Inherits GeneralCSyncAVPlayerBase

    ''' <summary>
    ''' The 32-bit and 64-bit libraries export the same entry points, so every Gen* wrapper below
    ''' only has to pick which declaration to call.
    ''' </summary>
    Private Const VIDSDLLNAME32 As String = "VI32\VIDirectSound.dll"
    Private Const VIDSDLLNAME64 As String = "VI64\VIDirectSound64.dll"

    ''' <summary>
    ''' Volume is set as attenuation: VolumeMax (0) plays at full level and VolumeMin (-10000) is
    ''' DirectSound's silence level. Many paths mute with VolumeMin instead of stopping the buffer.
    ''' </summary>
    Const VolumeMax As Integer = 0 'attenuation
    ' 0 is max
    Const VolumeMin As Integer = -10000

#Region "DirectSound API"
    ''' <summary>
    ''' These match DirectSound's buffer status bits. Of them, only the playing bit is tested, in
    ''' Play, to decide whether playback has to be restarted.
    ''' </summary>
    Const DSBSTATUS_PLAYING As Integer = 1
    Const DSBSTATUS_BUFFERLOST As Integer = 2
    Const DSBSTATUS_LOOPING As Integer = 4
    Const DSBSTATUS_LOCHARDWARE As Integer = 8
    Const DSBSTATUS_LOCSOFTWARE As Integer = 16
    Const DSBSTATUS_TERMINATED As Integer = 32

    ''' <summary>
    ''' Every call to GenPlay in this class passes this flag, so the sound buffer is played as a
    ''' ring that keeps wrapping while new data is written into it.
    ''' </summary>
    Const DSBPLAY_LOOPING As Integer = 1

    ''' <summary>
    ''' Native sound handle returned by Init. IntPtr.Zero means no sound buffer exists, and every
    ''' call site checks for it together with m_bIsDirectSoundInit before it uses the handle.
    ''' </summary>
    Private m_hDSound As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Init returns a handle, or zero on failure. The other entry points return an Integer status
    ''' that callers treat as success only when it is 0.
    ''' </summary>
    <DllImport(VIDSDLLNAME32, EntryPoint:="Init")> Public Shared Function Init32(ByVal hWnd As IntPtr, ByVal Channels As Int16, ByVal SamplesPerSecond As Integer) As IntPtr
    End Function
    <DllImport(VIDSDLLNAME32, EntryPoint:="Play")> Public Shared Function Play32(ByVal hds As IntPtr, ByVal dwPriority As Integer, _
    ByVal dwFlags As Integer) As Integer
    End Function
    <DllImport(VIDSDLLNAME32, EntryPoint:="Write")> Public Shared Function Write32(ByVal hds As IntPtr, ByVal SrcData As IntPtr, ByVal SrcDataLen As Integer) As Integer
    End Function
    ''' <summary>
    ''' This byte-array overload is the one WriteDataArray reaches through GenWrite. The array is
    ''' passed with an explicit length, so only the first SrcDataLen bytes count.
    ''' </summary>
    <DllImport(VIDSDLLNAME32, EntryPoint:="Write")> Public Shared Function Write32(ByVal hds As IntPtr, ByVal SrcData As Byte(), ByVal SrcDataLen As Integer) As Integer
    End Function

    <DllImport(VIDSDLLNAME32, EntryPoint:="Stop")> Public Shared Function Stop32(ByVal hds As IntPtr) As Integer
    End Function
    <DllImport(VIDSDLLNAME32, EntryPoint:="SetCurrentPosition")> Public Shared Function SetCurrentPosition32(ByVal hds As IntPtr, ByVal CurrentPosition As Integer) As Integer
    End Function
    ''' <summary>
    ''' Reports the play cursor and the next write position, both as byte offsets inside the native
    ''' ring buffer. IsOKToDisplay turns them into a position in the whole stream.
    ''' </summary>
    <DllImport(VIDSDLLNAME32, EntryPoint:="GetCurrentPosition")> Public Shared Function GetCurrentPosition32(ByVal hds As IntPtr, ByRef CurrentPosition As Integer, ByRef AudioNextWritePos As Integer) As Integer
    End Function
    <DllImport(VIDSDLLNAME32, EntryPoint:="GetStatus")> Public Shared Function GetStatus32(ByVal hds As IntPtr, ByRef status As Integer) As Integer
    End Function
    <DllImport(VIDSDLLNAME32, EntryPoint:="SetVolume")> Public Shared Function SetVolume32(ByVal hds As IntPtr, ByVal Volume As Integer) As Integer
    End Function
    <DllImport(VIDSDLLNAME32, EntryPoint:="Dispose")> Public Shared Function Dispose32(ByVal hds As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' Asks whether the ring needs more data. bNeed comes back as 1 when it does, and
    ''' AvailableSpaceSize is the number of bytes that may be written now. bFirst is passed from
    ''' m_iFirstAudioSample.
    ''' </summary>
    <DllImport(VIDSDLLNAME32, EntryPoint:="NeedFillInData")> Public Shared Function NeedFillInData32(ByVal hds As IntPtr, ByVal bFirst As Integer, _
    ByRef bNeed As Integer, ByRef AvailableSpaceSize As Integer) As Integer
    End Function

    <DllImport(VIDSDLLNAME64, EntryPoint:="Init")> Public Shared Function Init64(ByVal hWnd As IntPtr, ByVal Channels As Int16, ByVal SamplesPerSecond As Integer) As IntPtr
    End Function
    <DllImport(VIDSDLLNAME64, EntryPoint:="Play")> Public Shared Function Play64(ByVal hds As IntPtr, ByVal dwPriority As Integer, _
    ByVal dwFlags As Integer) As Integer
    End Function
    <DllImport(VIDSDLLNAME64, EntryPoint:="Write")> Public Shared Function Write64(ByVal hds As IntPtr, ByVal SrcData As IntPtr, ByVal SrcDataLen As Integer) As Integer
    End Function
    <DllImport(VIDSDLLNAME64, EntryPoint:="Write")> Public Shared Function Write64(ByVal hds As IntPtr, ByVal SrcData As Byte(), ByVal SrcDataLen As Integer) As Integer
    End Function

    <DllImport(VIDSDLLNAME64, EntryPoint:="Stop")> Public Shared Function Stop64(ByVal hds As IntPtr) As Integer
    End Function
    <DllImport(VIDSDLLNAME64, EntryPoint:="SetCurrentPosition")> Public Shared Function SetCurrentPosition64(ByVal hds As IntPtr, ByVal CurrentPosition As Integer) As Integer
    End Function
    <DllImport(VIDSDLLNAME64, EntryPoint:="GetCurrentPosition")> Public Shared Function GetCurrentPosition64(ByVal hds As IntPtr, ByRef CurrentPosition As Integer, ByRef AudioNextWritePos As Integer) As Integer
    End Function
    <DllImport(VIDSDLLNAME64, EntryPoint:="GetStatus")> Public Shared Function GetStatus64(ByVal hds As IntPtr, ByRef status As Integer) As Integer
    End Function
    <DllImport(VIDSDLLNAME64, EntryPoint:="SetVolume")> Public Shared Function SetVolume64(ByVal hds As IntPtr, ByVal Volume As Integer) As Integer
    End Function
    <DllImport(VIDSDLLNAME64, EntryPoint:="Dispose")> Public Shared Function Dispose64(ByVal hds As IntPtr) As Integer
    End Function
    <DllImport(VIDSDLLNAME64, EntryPoint:="NeedFillInData")> Public Shared Function NeedFillInData64(ByVal hds As IntPtr, ByVal bFirst As Integer, _
    ByRef bNeed As Integer, ByRef AvailableSpaceSize As Integer) As Integer
    End Function

#End Region
    ''' <summary>
    ''' Each Gen* wrapper forwards its arguments unchanged to the 64-bit or 32-bit import, chosen by
    ''' the base class flag m_bIs64bitOS. Calling the wrong one would fail to load its DLL.
    ''' </summary>
    Private Function GenInit(ByVal hWnd As IntPtr, ByVal Channels As Int16, _
                             ByVal SamplesPerSecond As Integer) As IntPtr
        If (m_bIs64bitOS) Then
            Return Init64(hWnd, Channels, SamplesPerSecond)
        Else
            Return Init32(hWnd, Channels, SamplesPerSecond)
        End If
    End Function

    Private Function GenPlay(ByVal hds As IntPtr, ByVal dwPriority As Integer, _
                             ByVal dwFlags As Integer) As Integer
        If (m_bIs64bitOS) Then
            Return Play64(hds, dwPriority, dwFlags)
        Else
            Return Play32(hds, dwPriority, dwFlags)
        End If
    End Function

    Private Function GenWrite(ByVal hds As IntPtr, ByVal SrcData As Byte(), _
     ByVal SrcDataLen As Integer) As Integer
        If (m_bIs64bitOS) Then
            Return Write64(hds, SrcData, SrcDataLen)
        Else
            Return Write32(hds, SrcData, SrcDataLen)
        End If
    End Function
    Private Function GenWrite(ByVal hds As IntPtr, ByVal SrcData As IntPtr, _
    ByVal SrcDataLen As Integer) As Integer
        If (m_bIs64bitOS) Then
            Return Write64(hds, SrcData, SrcDataLen)
        Else
            Return Write32(hds, SrcData, SrcDataLen)
        End If
    End Function
    Private Function GenStop(ByVal hds As IntPtr) As Integer
        If (m_bIs64bitOS) Then
            Return Stop64(hds)
        Else
            Return Stop32(hds)
        End If
    End Function
    Private Function GenSetCurrentPosition(ByVal hds As IntPtr, _
    ByVal CurrentPosition As Integer) As Integer
        If (m_bIs64bitOS) Then
            Return SetCurrentPosition64(hds, CurrentPosition)
        Else
            Return SetCurrentPosition32(hds, CurrentPosition)
        End If
    End Function
    Private Function GenGetCurrentPosition(ByVal hds As IntPtr, _
    ByRef CurrentPosition As Integer, ByRef AudioNextWritePos As Integer) As Integer
        If (m_bIs64bitOS) Then
            Return GetCurrentPosition64(hds, CurrentPosition, AudioNextWritePos)
        Else
            Return GetCurrentPosition32(hds, CurrentPosition, AudioNextWritePos)
        End If
    End Function
    Private Function GenGetStatus(ByVal hds As IntPtr, ByRef status As Integer) As Integer
        If (m_bIs64bitOS) Then
            Return GetStatus64(hds, status)
        Else
            Return GetStatus32(hds, status)
        End If
    End Function

    Private Function GenSetVolume(ByVal hds As IntPtr, _
    ByVal Volume As Integer) As Integer
        If (m_bIs64bitOS) Then
            Return SetVolume64(hds, Volume)
        Else
            Return SetVolume32(hds, Volume)
        End If
    End Function
    Private Function GenDispose(ByVal hds As IntPtr) As Integer
        If (m_bIs64bitOS) Then
            Return Dispose64(hds)
        Else
            Return Dispose32(hds)
        End If
    End Function
    Private Function GenNeedFillInData(ByVal hds As IntPtr, ByVal bFirst As Integer, _
    ByRef bNeed As Integer, ByRef AvailableSpaceSize As Integer) As Integer
        If (m_bIs64bitOS) Then
            Return NeedFillInData64(hds, bFirst, bNeed, AvailableSpaceSize)
        Else
            Return NeedFillInData32(hds, bFirst, bNeed, AvailableSpaceSize)
        End If
    End Function

    ''' <summary>
    ''' Passed to NeedFillInData as bFirst. It is set to 1 when the play loop starts and after each
    ''' seek, and cleared to 0 the first time the native side reports that it needs data.
    ''' </summary>
    Private m_iFirstAudioSample As Integer = 1

    Public Event ReachEndOfFile()

    Private m_bFlag1 As Boolean = True
    Private m_bFlag2 As Boolean = True

    ''' <summary>
    ''' This constructor sends the time stamp to a Label. The other one takes a string instead. When
    ''' the label is Nothing, neither time stamp field is set here. Both constructors finish in the
    ''' same InitAll call.
    ''' </summary>
    Public Sub New(ByVal st As [LIB].MediaStreamingTrace, ByVal display As [LIB].VIDisplay, ByVal ParentControl As Control, ByVal sbm As [LIB].MediaFileStreamingDownLoadManager, ByVal DispHandle As IntPtr, _
                   ByVal DispWidth As Integer, ByVal DispHeight As Integer, _
                   ByRef TrackBar As VIComponent.VITrackBar, ByVal StartTime As Date, ByVal TimeStampLabel As Windows.Forms.Label, Optional ByVal InxSeq() As Byte = Nothing _
                    , Optional ByVal vdec As [LIB].VI_Decoder = Nothing, Optional ByVal bContinuousPlay As Boolean = True, Optional ByVal lSQ As [LIB].MediaShare.ScalableQuality = [LIB].MediaShare.ScalableQuality.High, Optional ByVal dLock As Object = Nothing, Optional ByVal cam As [LIB].Camera = Nothing, Optional ByVal DoUnWarp As Boolean = False)

        If TimeStampLabel IsNot Nothing Then
            m_TimeStampLabel = TimeStampLabel
            m_CurTimeStamp = Nothing
        End If

        InitAll(st, display, ParentControl, sbm, DispHandle, DispWidth, DispHeight, TrackBar, StartTime, InxSeq, vdec, bContinuousPlay, lSQ, dLock, cam, DoUnWarp)
    End Sub
    Public Sub New(ByVal st As [LIB].MediaStreamingTrace, ByVal display As [LIB].VIDisplay, ByVal ParentControl As Control, ByVal sbm As [LIB].MediaFileStreamingDownLoadManager, ByVal DispHandle As IntPtr, _
                   ByVal DispWidth As Integer, ByVal DispHeight As Integer, _
                   ByRef TrackBar As VIComponent.VITrackBar, ByVal StartTime As Date, ByRef TimeStamp As String, Optional ByVal InxSeq() As Byte = Nothing _
                    , Optional ByVal vdec As [LIB].VI_Decoder = Nothing, Optional ByVal bContinuousPlay As Boolean = True, Optional ByVal lSQ As [LIB].MediaShare.ScalableQuality = [LIB].MediaShare.ScalableQuality.High, Optional ByVal dLock As Object = Nothing, Optional ByVal cam As [LIB].Camera = Nothing, Optional ByVal DoUnWarp As Boolean = False)

        ' Here the time stamp goes to a string and the label field is cleared. A Nothing string
        ' leaves both fields untouched.
        If TimeStamp IsNot Nothing Then
            m_TimeStampLabel = Nothing
            m_CurTimeStamp = TimeStamp
        End If

        InitAll(st, display, ParentControl, sbm, DispHandle, DispWidth, DispHeight, TrackBar, StartTime, InxSeq, vdec, bContinuousPlay, lSQ, dLock, cam, DoUnWarp)
    End Sub

    Protected Overrides Sub SetParams()
        Dim AttachedEvent As Boolean
        Dim ret As Integer = 0
        ' A negative m_SyncAVStartFrameIndex skips the seek math, so the audio start and loading
        ' indexes keep their earlier values.
        If m_SyncAVStartFrameIndex >= 0 Then

            ' A key frame search happens only for a start after frame 0, and only when the trace
            ' asks for one. The request flag is then cleared so the search runs once per seek.
            If 0 < m_SyncAVStartFrameIndex AndAlso m_st.StreamingNeedSearchKeyFrame Then
                Dim bKeyChanged As Boolean = m_SBM.SearchKeyFrame(True, m_SyncAVStartFrameIndex, AttachedEvent, False)
                m_st.StreamingNeedSearchKeyFrame = False
            End If
            ' Turns the start frame into a byte offset in the PCM stream. With 16000 bytes/s, a
            ' 60000 ms clip of 1500 frames and start frame 750: 16000*60000*750/1000/1500 = 480000
            ' bytes, which is 30 seconds in.
            m_AudioStartPos = (m_numAvePcmBytesPerSec * m_SrcTotalDurationMs _
                                   * m_SyncAVStartFrameIndex / 1000.0 / m_SrcTotalNumFrames)
            ' The audio loading index is scaled by the same frame fraction. PCM sources use the
            ' relative sample count and other formats use the total count. For example, 2000
            ' samples at frame 750 of 1500 gives index 1000.
            If (m_SrcAudioWaveFormat.wFormatTag = [LIB].MediaShare.WAVE_FORMAT_PCM) Then
                m_CurAudioLoadingSampleIndex = m_SrcTotalNumRelativeNumAudioSamples * m_SyncAVStartFrameIndex / m_SrcTotalNumFrames
            Else
                m_CurAudioLoadingSampleIndex = m_SrcTotalNumAudioSamples * m_SyncAVStartFrameIndex / m_SrcTotalNumFrames
            End If

        End If
        m_ClipStartFrameIndex = m_st.NumDelayedFrames
        m_ClipEndFrameIndex = m_SrcTotalNumFrames - 1
        m_AudioEndPos = m_SrcTotalNumAudioSamples - 1
        m_numAudioSamplesToLoad = 5
        m_bIsBufferReady = False
        m_CurVideoLoadingSampleIndex = m_SyncAVStartFrameIndex
        m_CurNumPcmDataSize = 0
        ResetAudioBuffer()
        ' The video list holds at least 30 samples, or one second of frames at higher rates. The
        ' threshold is a quarter of that: a capacity of 30 gives CInt(7.5) = 8, and 60 fps gives
        ' 15.
        m_VideoSampleListCapa = Math.Max(30, m_SrcFrameRate)
        m_AudioSampleListCapa = 100
        m_vBufThreshold = CInt(Math.Max(1, m_VideoSampleListCapa / 4))
        InitBufferPool(m_FrameWidth, m_FrameHeight, m_bppRec, m_numAvePcmBytesPerSec)

        ' The output format copies the source format but is forced to PCM. Block align is bytes
        ' per sample times channels, so 16-bit stereo gives 4 and 4 * 44100 gives 176400 bytes per
        ' second.
        m_DstAudioWaveFormat = m_SrcAudioWaveFormat
        m_DstAudioWaveFormat.cbSize = 20
        m_DstAudioWaveFormat.nBlockAlign = CShort(m_DstAudioWaveFormat.wBitsPerSample / 8 * m_DstAudioWaveFormat.nChannels)
        m_DstAudioWaveFormat.wFormatTag = [LIB].MediaShare.WAVE_FORMAT_PCM
        'setup audio average bytes per second
        m_DstAudioWaveFormat.nAvgBytesPerSec = CShort(m_DstAudioWaveFormat.nBlockAlign) * m_DstAudioWaveFormat.nSamplesPerSec
        m_AudioPosition = m_AudioStartPos
        m_CurAudioSampleIndex = 0
        m_bStartAudioPlaying = False
        m_bIsFirstFrameDisplayed = False

        ' The sound handle is created only once. After ResetPlayResources clears the flag, the
        ' next SetParams creates a new one.
        If Not m_bIsDirectSoundInit Then
            Init(m_ParentControl.Handle, m_DstAudioWaveFormat.nChannels, m_DstAudioWaveFormat.nSamplesPerSec)
        End If

        ' Stopping and rewinding to 0 makes a reused buffer start from a clean cursor, which the
        ' cursor-to-stream math in IsOKToDisplay relies on. Native errors here are ignored.
        If (m_bIsDirectSoundInit) Then
            Try
                ret = GenStop(m_hDSound)
                ret = GenSetCurrentPosition(m_hDSound, 0)
            Catch ex As Exception

            End Try
        End If
        ' -10 marks that nothing has been shown yet. It is below 0, so the track bar update and
        ' the end-of-clip test both stay off. In IsOKToDisplay it makes Key negative or 0, so the
        ' first frame is always allowed.
        m_CurDispFrameIndex = -10

    End Sub

    Protected Overrides Sub PlayMediaControlProc()
        Dim lRTime As IntPtr = IntPtr.Zero
        Dim lTime As Integer
        Dim bKeyFrame As Boolean
        Dim lQual As Integer
        Dim lEncT As Integer
        Dim FrmMs As Integer
        Dim Rct As Rectangle
        Dim AudioBufferStatus As Integer = 0
        Dim ImageDataRetrieved As Boolean
        Dim CurFrmTimeStamp As DateTime
        Dim ret As Integer = 0

        ' Each new run of the loop starts by telling the native side that the next data request is
        ' the first one.
        m_iFirstAudioSample = 1

        While (Not m_bTerminate)

            If (m_bTerminate) Then
                Exit While
            End If

            Try
                ' Work is done only while the user is not dragging, the status is Playing and the
                ' buffers are filled. Otherwise the else branch mutes the sound and sleeps.
                If (Not m_bTrackBarMove) AndAlso (m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.Playing) AndAlso m_bIsBufferReady Then
                    If IsOKToDisplay() AndAlso (m_VideoSampleList IsNot Nothing) AndAlso m_numActiveVideoSamples > 0 Then
                        Try
                            ImageDataRetrieved = False
                            ' The writer lock uses a 10 ms timeout. On timeout ReaderWriterLock
                            ' throws, the outer Catch swallows it, and this pass shows no frame.
                            ' Because the exception is thrown before the inner Try,
                            ' ReleaseWriterLock is not called for a lock that was never taken.
                            m_VideoRWLock.AcquireWriterLock(10)
                            Try
                                ImageDataRetrieved = RetrieveVideoSample( _
                                    lRTime, lTime, bKeyFrame, lEncT, FrmMs, lQual, Rct)
                            Catch ex_1 As Exception
                            Finally
                                m_VideoRWLock.ReleaseWriterLock()
                            End Try
                        Catch ex_2 As Exception
                        End Try
                        ' A frame is shown only if the retrieval gave a non-zero data address and
                        ' a positive length. lEncT becomes the displayed frame index, and that
                        ' index drives the time stamp, the end test and the track bar.
                        If ImageDataRetrieved AndAlso lRTime <> IntPtr.Zero AndAlso lTime > 0 Then
                            m_DstImageDataAddr = lRTime
                            m_DstImageDataLen = lTime
                            m_CurDispFrameIndex = lEncT
                            m_st.CurrentDisplayIndex = m_CurDispFrameIndex
                            CurFrmTimeStamp = GetTimeStamp(m_CurDispFrameIndex)
                            DisplayVideo(FrmMs, lQual, Rct, CurFrmTimeStamp)
                            DisplayTimeStamp(m_CurDispFrameIndex)
                        End If
                    Else
                        If m_bTerminate Then
                            Exit While
                        Else
                            Thread.Sleep(10)
                        End If

                    End If
                    If m_bIsDirectSoundInit Then
                        ' Audio playback waits for IsOKToStartAudioPlaying. Once it returns True,
                        ' the check stays latched until a seek clears m_bStartAudioPlaying.
                        If Not m_bStartAudioPlaying Then
                            m_bStartAudioPlaying = IsOKToStartAudioPlaying()
                        End If
                        If m_bStartAudioPlaying Then
                            ' Free space in the ring is written into m_AudioDataToInput, which
                            ' WriteDataArray later uses as its size limit.
                            ret = GenNeedFillInData(m_hDSound, m_iFirstAudioSample, AudioBufferStatus, m_AudioDataToInput)

                            If (AudioBufferStatus = 1) Then
                                If (1 = m_iFirstAudioSample) Then
                                    m_iFirstAudioSample = 0
                                End If
                                If m_AudioDataToInput > 0 Then
                                    If (m_AudioSampleList IsNot Nothing) AndAlso (m_numActiveAudioSamples > 0) Then
                                        'load audio data into direct sound----------
                                        If m_CurAudioDataBuffer Is Nothing AndAlso m_CurAudioDataBufferSize = 0 Then
                                            Try
                                                m_AudioRWLock.AcquireWriterLock(10)
                                                Try
                                                    ImageDataRetrieved = RetrieveAudioSegment( _
                                                        m_CurAudioDataBuffer, m_CurAudioDataBufferSize, m_CurAudioSampleIndex)
                                                    m_CurAudioDataBufferPos = 0
                                                    m_CurNumPcmDataSize -= m_CurAudioDataBufferSize
                                                Catch ex_3 As Exception
                                                Finally
                                                    m_AudioRWLock.ReleaseWriterLock()
                                                End Try
                                            Catch ex_4 As Exception
                                            End Try

                                        End If

                                        ' Writing starts only when at least two unwritten bytes
                                        ' are left in the segment, the same limit that
                                        ' WriteDataArray uses.
                                        If m_CurAudioDataBuffer IsNot Nothing AndAlso m_CurAudioDataBufferSize > m_CurAudioDataBufferPos + 1 Then
                                            PlayAudio()
                                        End If
                                    ElseIf m_numActiveAudioSamples <= 0 AndAlso IntPtr.Zero <> m_hDSound Then
                                        GenSetVolume(m_hDSound, VolumeMin)
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' The clip end and the last source frame can differ, so whichever comes first
                    ' marks end of file.
                    If (m_CurDispFrameIndex >= Math.Min(m_ClipEndFrameIndex, m_SrcTotalNumFrames - 1)) Then
                        m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.Eof
                    End If

                    ' The track bar is moved only when m_st.OKtoIndicator(500) allows it, and only
                    ' for an index inside the valid frame range, which keeps out the -10 marker.
                    If m_st.OKtoIndicator(500) Then
                        If (m_CurDispFrameIndex >= 0) AndAlso (m_CurDispFrameIndex < m_SrcTotalNumFrames) Then
                            m_TrackBar.Value = m_CurDispFrameIndex
                        End If
                    End If
                Else
                    ' Muting while paused, dragging or buffering keeps the looping ring from
                    ' replaying old data audibly.
                    If m_bIsBufferReady AndAlso m_bIsDirectSoundInit AndAlso IntPtr.Zero <> m_hDSound Then
                        GenSetVolume(m_hDSound, VolumeMin)
                    End If
                    If (m_bTerminate) Then
                        Exit While
                    Else
                        Thread.Sleep(10)
                    End If
                End If
                ' In continuous play, reaching the last frame ends the loop once. m_bEventRaised
                ' keeps the event from firing twice.
                If m_bContinuousPlay AndAlso m_CurDispFrameIndex >= m_SrcTotalNumFrames - 1 AndAlso Not m_bEventRaised Then
                    m_bEventRaised = True
                    Exit While
                End If

            Catch ex As Exception

                ' Any unexpected exception ends the play loop, and the thread then finishes
                ' through the code below.
                Exit While
            End Try


        End While

        ' Clearing the reference lets TrackBarMouseUp start a new play thread after this one has
        ' ended.
        m_ThreadPlay = Nothing

        If (m_bEventRaised) Then
            ' The event is raised on the play thread after the loop has ended, so handlers run off
            ' the UI thread.
            RaiseEvent ReachEndOfFile()
        End If
    End Sub


    ''' <summary>
    ''' The init flag is set only when the native call returns a non-zero handle. A failure,
    ''' including a DLL that will not load, is swallowed and leaves the player without sound, so
    ''' every audio path skips its work.
    ''' </summary>
    Private Sub Init(ByVal hWnd As IntPtr, ByVal nChannel As Int16, ByVal SamplePerSecond As Integer)
        If m_bIsDirectSoundInit Then
            Exit Sub
        End If

        Try
            m_hDSound = GenInit(hWnd, nChannel, SamplePerSecond)
            If (IntPtr.Zero <> m_hDSound) Then
                m_bIsDirectSoundInit = True
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Converts milliseconds into PCM bytes and rounds down to an even count. At 11025 bytes/s, 30
    ''' ms gives 330.75, which is stored as 331, and subtracting 331 Mod 2 leaves 330.
    ''' </summary>
    Public Function TimeToDataSize(ByVal Latency As Integer) As Integer
        TimeToDataSize = Latency * m_numAvePcmBytesPerSec / 1000
        TimeToDataSize = TimeToDataSize - (TimeToDataSize Mod 2)
    End Function

    ''' <summary>
    ''' A null buffer with size 0 is the state the play loop checks before it fetches the next audio
    ''' segment.
    ''' </summary>
    Private Sub ResetAudioBuffer()
        m_CurAudioDataBufferSize = 0
        m_CurAudioDataBufferPos = 0
        m_CurAudioDataBuffer = Nothing
    End Sub

    ''' <summary>
    ''' Copies as much of the current segment as the ring can take, starting at
    ''' m_CurAudioDataBufferPos. For example, with a segment of 8000 bytes and 3000 free, 3000 are
    ''' written and the position moves to 3000. If 6000 are free next time, the remaining 5000 are
    ''' written and the segment is cleared.
    ''' </summary>
    Private Sub WriteDataArray()
        If (m_AudioDataToInput <= 0) Then
            Return
        End If

        Dim DataToWrite As Integer
        Dim Data2() As Byte = Nothing

        Dim bFirst As Integer = 0

        If (m_bIsDirectSoundInit) Then
            If IntPtr.Zero = m_hDSound Then
                Exit Sub
            End If
            Try
                If 0 <> bFirst Then
                    Exit Sub
                End If
                ' When fewer than two bytes are left, the segment is dropped instead of written.
                If m_CurAudioDataBufferPos < (m_CurAudioDataBufferSize - 1) Then
                    If (m_AudioDataToInput >= (m_CurAudioDataBufferSize - m_CurAudioDataBufferPos)) Then
                        DataToWrite = m_CurAudioDataBufferSize - m_CurAudioDataBufferPos
                        If DataToWrite > 0 Then
                            ReDim Data2(DataToWrite - 1)
                            Array.Copy(m_CurAudioDataBuffer, m_CurAudioDataBufferPos, Data2, 0, DataToWrite)
                            GenWrite(m_hDSound, Data2, DataToWrite)
                            ' m_AudioPosition counts the bytes pushed into the ring, starting from
                            ' the seek or start offset. IsOKToDisplay uses it to place the play
                            ' cursor in the whole stream.
                            m_AudioPosition += DataToWrite
                            ResetAudioBuffer()
                        End If
                    Else
                        DataToWrite = m_AudioDataToInput
                        If DataToWrite > 0 Then
                            ReDim Data2(DataToWrite - 1)
                            Array.Copy(m_CurAudioDataBuffer, m_CurAudioDataBufferPos, Data2, 0, DataToWrite)
                            GenWrite(m_hDSound, Data2, DataToWrite)
                            m_CurAudioDataBufferPos += DataToWrite
                            m_AudioPosition += DataToWrite
                        End If
                    End If
                Else
                    ResetAudioBuffer()
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Unmutes the buffer, makes sure it plays as a loop, writes the next chunk, then sleeps 10 ms
    ''' to pace the loop unless termination was requested.
    ''' </summary>
    Private Sub PlayAudio()
        If m_bIsDirectSoundInit Then
            If IntPtr.Zero = m_hDSound Then
                Exit Sub
            End If
            Dim ret As Integer = 0
            Dim CurNumPcmDataSize As Integer = 0

            Try
                ret = GenSetVolume(m_hDSound, 0)

                ret = GenPlay(m_hDSound, 0, DSBPLAY_LOOPING)

                WriteDataArray()
                If m_bTerminate Then
                    Exit Sub
                Else
                    Thread.Sleep(10)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns -1 for an index outside the source frames, and 0 for frame 0. Any other frame is
    ''' read as an Int32 at byte (FrmIdx + 1) * 4 of m_Inx, which is the same 4 + 4 * index layout
    ''' that IsOKToDisplay reads as milliseconds. A read error leaves -1.
    ''' </summary>
    Private Function GetTimeOffset(ByVal FrmIdx As Integer) As Integer
        If FrmIdx < 0 OrElse FrmIdx >= m_SrcTotalNumFrames Then
            Return -1
        End If

        Dim lTime As Integer = -1
        Try
            If 0 = FrmIdx Then
                lTime = 0
            Else
                If m_Inx IsNot Nothing OrElse m_Inx.Length > 8 Then
                    lTime = BitConverter.ToInt32(m_Inx, (FrmIdx + 1) * 4)
                End If
            End If
        Catch ex As Exception
        End Try

        Return lTime
    End Function

    Protected Overrides Function IsOKToDisplay() As Boolean
        Dim CurPlayPos As Integer, CurNumPcmDataSize As Integer, CurPlayPosInDA As Long, CurPosInMs As Double
        Dim ret As Integer = 0
        Dim bIsOK As Boolean = False
        Dim CurTime As Date = Date.Now
        ' The display index is clamped to the streamed frame range, so the -10 marker reads as
        ' frame 0.
        Dim tmpDisplayIndex As Integer = Math.Max(0, Math.Min(m_st.StreamingTotalFrameNumber - 1, m_CurDispFrameIndex))
        Dim CurPlayPosInVideo As Date

        Dim CurPushPosInDA As Long
        Dim CurNextWritePosInDA As Long
        ' Without an index table of at least 8 bytes, the frame time is index times the display
        ' interval. With one, it is the millisecond offset stored for that frame.
        If m_Inx Is Nothing OrElse m_Inx.Length < 8 Then
            CurPlayPosInVideo = m_FileStartTime.AddMilliseconds(m_DispInterval * tmpDisplayIndex)
        Else
            If 0 = tmpDisplayIndex Then
                CurPlayPosInVideo = m_FileStartTime
            Else
                CurPlayPosInVideo = m_FileStartTime _
                .AddMilliseconds(BitConverter.ToInt32(m_Inx, 4 + 4 * tmpDisplayIndex))
            End If
        End If

        ' The first call, with zero ticks, only calibrates. At 25 fps the frame interval is 40 ms
        ' and half of it is 20. Start times are recorded and the first frame is always allowed.
        If (m_RefCalibrateTime.Ticks = 0) Then
            m_RefFrameInterval = Math.Max(1, 1000.0 / m_st.StreamingFrameRate)
            m_RefHalfFrameInterval = m_RefFrameInterval / 2.0
            m_RefCalibrateTime = CurTime
            m_PlayRefCalibrateTime = CurPlayPosInVideo
            m_bIsFirstFrameDisplayed = True
            m_StartDispTime = Date.Now
            Return True
        Else
            Dim msOffset As Double = CurTime.Subtract(m_RefCalibrateTime).TotalMilliseconds
            Dim InfoExpectedToDisplayTime As Date = m_PlayRefCalibrateTime.AddMilliseconds(msOffset)
            ' After calibration, frames are released only when a sound handle exists, because the
            ' audio play cursor is the clock.
            If Not m_bIsDirectSoundInit OrElse IntPtr.Zero = m_hDSound Then
                Return False
            End If
            Try
                ret = GenGetCurrentPosition(m_hDSound, CurPlayPos, CurNumPcmDataSize)
            Catch ex As Exception
            End Try
            If (0 <> ret) Then
                Return False
            End If
            CurPushPosInDA = m_AudioPosition
            CurNextWritePosInDA = CurNumPcmDataSize
            Try
                ' Turns the ring-relative play cursor into a byte position in the whole stream,
                ' treating m_numAvePcmBytesPerSec as the ring length. With 48000 pushed, write
                ' 10000 and play 6000, the result is 48000 - 4000 = 44000. After a wrap, with play
                ' 14000, write 2000 and 16000 bytes/s, it is 48000 - 2000 - 2000 = 44000. Within
                ' the first second the cursor is used as it is.
                If (m_AudioPosition > m_numAvePcmBytesPerSec) Then
                    If (CurPlayPos <= CurNumPcmDataSize) Then
                        CurPlayPosInDA = CurPushPosInDA - (CurNextWritePosInDA - CurPlayPos)
                    Else
                        CurPlayPosInDA = CurPushPosInDA - (m_numAvePcmBytesPerSec - CurPlayPos) - CurNextWritePosInDA
                    End If
                Else
                    CurPlayPosInDA = CurPlayPos
                End If
            Catch ex As Exception
            End Try

            ' This value is in milliseconds: 42000 bytes at 16000 bytes per
            ' second gives 2625.
            CurPosInMs = 1000.0 * CurPlayPosInDA / m_numAvePcmBytesPerSec

            ' Key is the current frame's time in ms, taken from m_Inx when present and from the
            ' fixed interval otherwise. CurPosInMs is on the same time base because
            ' m_AudioPosition starts at the start frame's byte offset.
            Dim Key As Double
            If m_Inx IsNot Nothing AndAlso m_Inx.Length > 8 Then
                If 0 >= m_CurDispFrameIndex Then
                    Key = 0
                Else
                    Key = BitConverter.ToInt32(m_Inx, 4 + 4 * m_CurDispFrameIndex)
                End If
            Else
                Key = m_RefFrameInterval * m_CurDispFrameIndex
            End If

            ' A frame is due when it is less than half a frame ahead of the audio, or when the
            ' audio has passed the total duration. With a 20 ms half-interval and audio at 2750,
            ' key 2760 shows, key 2800 waits, and any earlier key shows at once.
            If Key - CurPosInMs < m_RefHalfFrameInterval _
                OrElse CurPosInMs >= m_st.TotalDurationInMs Then
                bIsOK = True
            End If
            Return bIsOK
        End If
    End Function

    ''' <summary>
    ''' Clamps the index to 0..m_SrcTotalNumFrames and returns 0 for frame 0. Other frames read an
    ''' Int32 at byte (4 + FrameIndex) * 4, so frame 3 reads offset 28. A read error returns 0.
    ''' </summary>
    Private Function GetFrameRelativeTime(ByVal FrameIndex As Integer) As Integer
        FrameIndex = Math.Max(0, Math.Min(FrameIndex, m_SrcTotalNumFrames))
        If 0 = FrameIndex Then
            Return 0
        Else
            Dim msTime As Integer = 0
            Try
                msTime = BitConverter.ToInt32(m_Inx, (4 + FrameIndex) << 2)
            Catch ex As Exception
            End Try
            Return msTime
        End If
    End Function

    ''' <summary>
    ''' Starts fresh through StartPlay when nothing is loaded. Otherwise it resumes: the cursor is
    ''' re-applied at its current position, playback is restarted if the playing bit is clear, and
    ''' the buffer is unmuted.
    ''' </summary>
    Public Overrides Sub Play()
        m_bTerminate = False
        Dim Rtn As Integer = 0
        Dim CurPlayPos As Integer = 0, CurNumPcmDataSize As Integer = 0, bufControl As Integer = 0

        If (m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.NotStarted) OrElse m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.Closed Then
            StartPlay()
        Else
            If (m_bIsDirectSoundInit) AndAlso (m_hDSound <> IntPtr.Zero) Then
                Rtn = GenGetCurrentPosition(m_hDSound, CurPlayPos, CurNumPcmDataSize)
                ' A failed native call returns before the status changes, so the player stays in
                ' its current state rather than moving to Playing.
                If (Rtn <> 0) Then
                    Exit Sub
                End If
                m_PausedPlayPosition = CurPlayPos
                Rtn = GenSetCurrentPosition(m_hDSound, CurPlayPos)
                If (Rtn <> 0) Then
                    Exit Sub
                End If
                m_PausedPlayPosition = CurPlayPos
                Rtn = GenGetStatus(m_hDSound, bufControl)
                If (Rtn <> 0) Then
                    Exit Sub
                End If
                If (bufControl And DSBSTATUS_PLAYING) = 0 Then
                    Rtn = GenPlay(m_hDSound, 0, DSBPLAY_LOOPING)
                End If
                Rtn = GenSetVolume(m_hDSound, VolumeMax)
            End If
            m_bTrackBarMove = False
            m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.Playing
        End If
    End Sub

    ''' <summary>
    ''' Status becomes Eof before the sound is stopped and muted. The play thread keeps running and
    ''' idles in its muted branch until it is terminated.
    ''' </summary>
    Public Overrides Sub StopPlay()
        Dim Rtn As Integer = 0
        Dim CurPlayPos As Integer = 0, CurNumPcmDataSize As Integer = 0
        m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.Eof
        If (m_bIsDirectSoundInit) AndAlso (m_hDSound <> IntPtr.Zero) Then
            Rtn = GenGetCurrentPosition(m_hDSound, CurPlayPos, CurNumPcmDataSize)
            If (Rtn <> 0) Then
                Exit Sub
            End If
            m_PausedPlayPosition = CurPlayPos

            Rtn = GenStop(m_hDSound)
            Rtn = GenSetVolume(m_hDSound, VolumeMin)
        End If
    End Sub

    ''' <summary>
    ''' Saves the play cursor, then stops and mutes the buffer, and resets the reference time
    ''' through ResetRefTime whether or not a sound handle exists.
    ''' </summary>
    Public Overrides Sub PausePlay()
        Dim Rtn As Integer = 0
        Dim CurPlayPos As Integer = 0, CurNumPcmDataSize As Integer = 0
        m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.Paused
        If (m_bIsDirectSoundInit AndAlso (m_hDSound <> IntPtr.Zero)) Then
            Rtn = GenGetCurrentPosition(m_hDSound, CurPlayPos, CurNumPcmDataSize)
            If (Rtn <> 0) Then
                Exit Sub
            End If
            m_PausedPlayPosition = CurPlayPos
            Rtn = GenStop(m_hDSound)
            Rtn = GenSetVolume(m_hDSound, VolumeMin)
        End If
        ResetRefTime()
    End Sub


    ''' <summary>
    ''' Dragging does nothing by itself. The new position is applied in TrackBarMouseUp.
    ''' </summary>
    Public Overrides Sub TrackBarMove()
    End Sub

    ''' <summary>
    ''' m_bTrackBarMove is set before the null check, so the play loop idles even when there is no
    ''' track bar.
    ''' </summary>
    Public Overrides Sub TrackBarMouseDown()
        Dim Rtn As Integer = 0
        Dim CurPlayPos As Integer = 0, CurNumPcmDataSize As Integer = 0
        m_bTrackBarMove = True
        If (m_TrackBar Is Nothing) Then
            Exit Sub
        End If

        If (m_bIsDirectSoundInit) AndAlso (m_hDSound <> IntPtr.Zero) Then
            Rtn = GenGetCurrentPosition(m_hDSound, CurPlayPos, CurNumPcmDataSize)
            If (Rtn <> 0) Then
                Exit Sub
            End If
            m_PausedPlayPosition = CurPlayPos
            Rtn = GenStop(m_hDSound)
            Rtn = GenSetVolume(m_hDSound, VolumeMin)
        End If

        m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.Paused
        Dim ft As Long = m_TrackBar.Value
        ' The value remembered for the click test is the displayed frame unless the bar is already
        ' within one frame of it. Bar 500 with frame 497 stores 497, and bar 500 with frame 499
        ' stores 500.
        If Math.Abs(ft - m_CurDispFrameIndex) >= 2 Then
            m_PreTrackBarValue = m_CurDispFrameIndex
        Else
            m_PreTrackBarValue = ft
        End If
    End Sub
    ''' <summary>
    ''' Works like a mouse-down pause but also rewinds the sound cursor to 0 and leaves the status
    ''' at SingleStep. m_bTrackBarMove stays set, so the play loop stays idle.
    ''' </summary>
    Public Overrides Sub SingleStepHandling()
        Dim Rtn As Integer = 0
        Dim CurPlayPos As Integer = 0, CurNumPcmDataSize As Integer = 0

        m_bTrackBarMove = True
        If (m_TrackBar Is Nothing) Then
            Exit Sub
        End If

        If (m_bIsDirectSoundInit AndAlso (m_hDSound <> IntPtr.Zero)) Then
            Rtn = GenGetCurrentPosition(m_hDSound, CurPlayPos, CurNumPcmDataSize)
            If (Rtn <> 0) Then
                Exit Sub
            End If
            m_PausedPlayPosition = CurPlayPos

            Rtn = GenStop(m_hDSound)
            Rtn = GenSetVolume(m_hDSound, VolumeMin)
            Rtn = GenSetCurrentPosition(m_hDSound, 0)
        End If


        m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.SingleStep
        m_PreTrackBarValue = m_TrackBar.Value
    End Sub

    Public Overrides Sub TrackBarMouseUp()
        Dim bAttachedEvent As Boolean = False
        Dim ft As Long, Rtn As Integer = 0
        If (m_TrackBar Is Nothing) Then
            Exit Sub
        End If

        ft = m_TrackBar.Value

        Try
            ' A release within two frames of the remembered value counts as a click. The saved
            ' cursor is restored without seeking, so a remembered 500 with a release at 501
            ' resumes in place, while a release at 800 seeks to frame 800.
            If Math.Abs(m_PreTrackBarValue - ft) <= 2 Then
                If (m_bIsDirectSoundInit) AndAlso (m_hDSound <> IntPtr.Zero) Then
                    Rtn = GenSetCurrentPosition(m_hDSound, m_PausedPlayPosition)
                End If
            Else
                ' A seek never goes before the trace's delayed frames. The audio byte position and
                ' loading index are then recomputed with the same frame-fraction formulas that
                ' SetParams uses.
                m_SyncAVStartFrameIndex = Math.Max(m_st.NumDelayedFrames, ft)
                m_CurVideoLoadingSampleIndex = m_SyncAVStartFrameIndex
                m_st.StreamingNeedSearchKeyFrame = True
                m_AudioPosition = (m_numAvePcmBytesPerSec * m_SrcTotalDurationMs _
                                 * m_CurVideoLoadingSampleIndex / 1000.0 / m_SrcTotalNumFrames)
                If (m_SrcAudioWaveFormat.wFormatTag = [LIB].MediaShare.WAVE_FORMAT_PCM) Then
                    m_CurAudioLoadingSampleIndex = m_SrcTotalNumRelativeNumAudioSamples * m_CurVideoLoadingSampleIndex / m_SrcTotalNumFrames
                Else
                    m_CurAudioLoadingSampleIndex = m_SrcTotalNumAudioSamples * m_CurVideoLoadingSampleIndex / m_SrcTotalNumFrames
                End If
                ' Streaming data is awaited unless the download manager already holds the target
                ' frame. A failed check leaves the wait on.
                m_bWaitStreamingData = True
                Try
                    If m_SBM.IsCurFrameExist(m_SyncAVStartFrameIndex) Then
                        m_bWaitStreamingData = False
                    End If
                Catch ex As Exception
                End Try

                ' Restores the same fresh-start state as SetParams: no frame shown, an empty audio
                ' segment, audio start not yet allowed, the sound ring stopped at 0 and the next
                ' data request marked as first.
                m_CurDispFrameIndex = -10
                m_CurNumPcmDataSize = 0
                ResetAudioBuffer()
                m_bIsFirstFrameDisplayed = False
                m_bStartAudioPlaying = False
                If (m_bIsDirectSoundInit) AndAlso (m_hDSound <> IntPtr.Zero) Then
                    Rtn = GenStop(m_hDSound)
                    Rtn = GenSetCurrentPosition(m_hDSound, 0)
                    m_iFirstAudioSample = 1
                End If

                ResetBufferPoolStatus()
                m_bIsBufferReady = False
            End If

            ResetRefTime()

            m_bTrackBarMove = False
            m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.Playing
            ' Both the click and the seek paths end by unmuting and setting Playing. The play
            ' thread is restarted only if the earlier one has already exited, for example after
            ' end of file.
            If (m_bIsDirectSoundInit) AndAlso (m_hDSound <> IntPtr.Zero) Then
                Rtn = GenSetVolume(m_hDSound, VolumeMax)
            End If
            If m_ThreadPlay Is Nothing Then
                m_ThreadPlay = New System.Threading.Thread(AddressOf PlayMediaControlProc)
                m_ThreadPlay.IsBackground = True
                m_ThreadPlay.Start()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Raises the terminate flag and waits 200 ms so the loops can see it. Each worker then gets
    ''' 100 ms to join before it is aborted. The Finally blocks clear the references even if Join or
    ''' Abort throws.
    ''' </summary>
    Protected Overrides Sub ResetPlayResources()
        Dim ret As Integer = 0

        m_bTerminate = True
        Thread.Sleep(200)
        m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.Closed


        Try
            If (m_ThreadLoadMedia IsNot Nothing) Then
                If (Not m_ThreadLoadMedia.Join(100)) Then
                    m_ThreadLoadMedia.Abort()
                End If
                m_ThreadLoadMedia = Nothing
            End If
        Catch ex As Exception
        Finally
            m_ThreadLoadMedia = Nothing
        End Try


        Try
            If (m_ThreadPlay IsNot Nothing) Then
                If (Not m_ThreadPlay.Join(100)) Then
                    m_ThreadPlay.Abort()
                End If
                m_ThreadPlay = Nothing
            End If
        Catch ex As Exception
        Finally
            m_ThreadPlay = Nothing
        End Try

        Try

            ' The native handle is disposed before the decoders are closed. The Finally always
            ' clears the handle and the init flag, so a later SetParams creates a new sound
            ' handle.
            If m_bIsDirectSoundInit AndAlso (m_hDSound <> IntPtr.Zero) Then
                ret = GenDispose(m_hDSound)
            End If

            If m_ADecWma IsNot Nothing Then
                m_ADecWma.Close()
            End If

            If m_ADecMp3 IsNot Nothing Then
                m_ADecMp3.Close()
            End If
        Catch ex As Exception
        Finally
            m_hDSound = IntPtr.Zero
            m_bIsDirectSoundInit = False
            m_ADecWma = Nothing
            m_ADecMp3 = Nothing
        End Try

        m_bIsDirectSoundInit = False
    End Sub

    ''' <summary>
    ''' Only the stored display size changes. Anything that reads it sees the new values afterwards.
    ''' </summary>
    Public Overrides Sub UpdateDisplayParam(ByVal newDispWidth As Integer, ByVal newDispHeight As Integer)
        m_DisplayWidth = newDispWidth
        m_DisplayHeight = newDispHeight

    End Sub

    ''' <summary>
    ''' m_bClosed makes this run once, so resources are released and nInstance is decremented a
    ''' single time. The status ends as Closed because ResetPlayResources overwrites the NotStarted
    ''' set here.
    ''' </summary>
    Public Overrides Sub CloseAll()
        Dim ret As Integer = 0
        Try
            If Not m_bClosed Then
                m_bTerminate = True
                m_PlayerStatus = [LIB].MediaShare.SyncAVPlayerStatus.NotStarted
                Thread.Sleep(200)

                If (m_bIsDirectSoundInit) AndAlso (m_hDSound <> IntPtr.Zero) Then
                    ret = GenStop(m_hDSound)
                End If

                ResetPlayResources()
                ReleaseBufferPool()

                m_bClosed = True
                nInstance -= 1
            End If
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Silences output without stopping the buffer, so the play cursor keeps moving.
    ''' </summary>
    Public Overrides Sub ForceMute()
        Dim ret As Integer = 0

        If (m_bIsDirectSoundInit) AndAlso (m_hDSound <> IntPtr.Zero) Then
            ret = GenSetVolume(m_hDSound, VolumeMin)
        End If
    End Sub

    ''' <summary>
    ''' Probes for working audio by creating a mono 8000 Hz sound handle on a temporary Label's
    ''' window and disposing it right away. A zero handle or any exception, such as a DLL that fails
    ''' to load, returns False. Being Shared, it asks [LIB].VI.Is64BitOS() instead of using the
    ''' instance flag.
    ''' </summary>
    Public Shared Function bHaveValidSoundCard() As Boolean
        Dim lab As Control = New Windows.Forms.Label()
        Dim Channels As Int16 = 1, SamplesPerSecond As Integer = 8000
        Dim ret As IntPtr = IntPtr.Zero
        Dim ret1 As Boolean = False
        Dim bs64bit As Boolean = [LIB].VI.Is64BitOS()
        Try
            If (bs64bit) Then
                ret = Init64(lab.Handle, Channels, SamplesPerSecond)
            Else
                ret = Init32(lab.Handle, Channels, SamplesPerSecond)
            End If
            If (IntPtr.Zero <> ret) Then
                ret1 = True
                If (bs64bit) Then
                    Dispose64(ret)
                Else
                    Dispose32(ret)
                End If

            End If
        Catch ex As Exception
        Finally
            lab.Dispose()
        End Try

        Return ret1
    End Function

End Class
