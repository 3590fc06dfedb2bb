' Plays a streamed media file by moving frames from the streaming buffer manager (m_MSBManager)
' through a shared decoder to a display, and keeps the track bar in step with playback.
' HandleDisplayStreaming is the playback loop: it runs while m_bDoDisplay is set, waits for
' m_StreamingTrace to allow each frame, picks the next frame either in sequence or by key-frame
' jumps, decodes it under m_dLock and advances CurrentDisplayIndex. The track bar handlers and
' buttons steer the loop through shared flags. m_TrackBarActing, m_bWaitStreamingData and
' m_bPausePlayback make the loop idle, and m_bNeedSearchKeyFrame makes the next decode start at a
' key frame. While the bar is dragged, HandleScrolbarMove decodes preview frames with the same
' decoder and lock. Stop, track-bar press and continuous play end the loop by clearing
' m_bDoDisplay; the first two then wait up to 200 ms for the loop's thread before aborting it.
Imports System.Threading
Imports Elvivex.LIB

Partial Public Class VIMediaPlayerStreamingControl_OldSkin
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Repeats until m_bDoDisplay is cleared or continuous play finds a neighbouring file. Each
    ''' pass displays at most one frame and then moves CurrentDisplayIndex one step in the play
    ''' direction. When the loop left to change files, the tail of the method opens the next file on
    ''' a new background thread.
    ''' </summary>
    Public Sub HandleDisplayStreaming()
        ' Set once playback parks at an edge of the play range or a key-frame search runs out of
        ' frames. While it is set, no frame is fetched or decoded; the block below clears it once
        ' the position moves away from that edge again.
        Dim bLastFrmKeyFrm As Boolean = False
        ' Passed to GetKeyFrame and read back after a failed search, where True is handled as
        ' reaching the edge of the file.
        Dim bFirstKeyFrame As Boolean = False


        Dim lDispFrm As Int32
        ' Kept across passes: a value still set after the loop is how the tail learns that
        ' continuous play found another file.
        Dim strNextFile As String = Nothing

        ' Receives the region that the JPEG 2000 ROI decode produced; it is copied to m_CurSrcRect
        ' when the scalable size changes.
        Dim rect As Rectangle
        Dim nFH As Int32
        Dim nLineWidth As Int32
        While m_bDoDisplay
          
            ' Dragging the track bar, waiting for data, or pausing skips all the frame work, but
            ' the loop keeps polling so it can resume at once.
            If Not (m_TrackBarActing OrElse m_bWaitStreamingData OrElse m_bPausePlayback) Then
                ' m_StreamingTrace paces output for the current time offsets and speed. The 3 ms
                ' sleep happens only at frame rates up to 30, so faster streams poll without any
                ' pause.
                If Not m_StreamingTrace.OKtoDisplay(m_CurFileTimeOffsets, m_Playspeed) Then
                    If m_bDoDisplay AndAlso m_StreamingTrace.StreamingFrameRate <= 30 Then
                        System.Threading.Thread.Sleep(3)
                    End If
                    Continue While
                End If

                Try
                    'To avoid reach the max progressive playing speed when still progressive waiting
                    If m_dbPlaySpeed <= m_MaxProgressiveSpeed Then
                        ' Progressive speeds never use interval requests; only the key-frame
                        ' branch below sets this flag again.
                        m_bNeedRequestWithInterval = False
                    End If

                    ' Keeps playback from showing frames before the selected start of the range.
                    m_StreamingTrace.CurrentDisplayIndex = CInt(Math.Max(MediaTrackBar.StartPos, m_StreamingTrace.CurrentDisplayIndex))


                    ' Releases the edge park once there is room to move. Going forward (speed 0
                    ' counts as forward), it is released when the display index is below
                    ' min(StopPos, total - 1); at a positive speed the track bar must also be
                    ' below that limit. Live recording always releases it, because that file keeps
                    ' growing. Going backward, it is released when the index is above both
                    ' NumDelayedFrames and StartPos, and the cached frame is dropped so it is
                    ' fetched again.
                    If bLastFrmKeyFrm Then ' '' jump out get the key frame if changes speed from progressive and last search is key frame
                        If m_Playspeed >= 0 Then
                            If Not m_StreamingTrace.bIsRecording Then   '' not candoit for live streaming
                                ' Example: StopPos 500 with 300 frames gives a limit of 299, so an
                                ' index of 150 releases the park and an index of 299 keeps it.
                                If m_StreamingTrace.CurrentDisplayIndex < Math.Min(MediaTrackBar.StopPos, m_TotalNumFrames - 1) Then
                                    If m_Playspeed > 0 Then
                                        If MediaTrackBar.Value < Math.Min(MediaTrackBar.StopPos, m_TotalNumFrames - 1) Then
                                            bLastFrmKeyFrm = False
                                        End If 'trackbar is not at the beginning of the file
                                    Else

                                        bLastFrmKeyFrm = False
                                    End If      ''Not Playing 
                                End If
                            Else
                                bLastFrmKeyFrm = False
                            End If
                        ElseIf m_Playspeed < 0 Then
                            If m_StreamingTrace.CurrentDisplayIndex > Math.Max(m_StreamingTrace.NumDelayedFrames, MediaTrackBar.StartPos) Then
                                bLastFrmKeyFrm = False
                                ResetCurDisplayFrame()
                            End If
                        End If
                    End If

                    ' with continuous play option, if reach the end of the file, the control will play next file automatically
                    If m_bContinuousPlay Then
                        'made a copy of the playing speed in case it canged while playing the next file
                        m_ContinuousPlaySpeed = m_Playspeed
                        ' Three end tests, each for a different speed mode. Example with 900
                        ' frames and GopSize 30: progressive forward switches only at exactly
                        ' index 899; fast forward switches at index 870 or later; reverse switches
                        ' at index 30 or lower. The wider margins for the key-frame modes allow
                        ' for jumps that skip past the last frame.
                        If ((0 < m_dbPlaySpeed AndAlso m_dbPlaySpeed <= m_MaxProgressiveSpeed AndAlso m_StreamingTrace.CurrentDisplayIndex = m_TotalNumFrames - 1) OrElse (m_dbPlaySpeed > m_MaxProgressiveSpeed AndAlso (m_StreamingTrace.CurrentDisplayIndex >= (m_TotalNumFrames - m_StreamingTrace.GopSize))) OrElse (m_Playspeed < 0 AndAlso (m_StreamingTrace.CurrentDisplayIndex <= m_StreamingTrace.GopSize))) Then ' the 9th frame for every IPC can be jpeg frame
                            ' The direction comes from the copy taken above, so a speed change
                            ' during the switch does not affect which neighbour is chosen.
                            If m_ContinuousPlaySpeed < 0 Then
                                strNextFile = GetPrevNextFile(False)
                            Else
                                strNextFile = GetPrevNextFile(True)
                            End If
                            ' Nothing means there is no neighbouring file; playback then carries
                            ' on and stops at the edge through the normal end-of-range logic.
                            If strNextFile IsNot Nothing Then
                                PrepareForResolutionChange()
                                RaiseEvent FileNameChanged(strNextFile)
                                ' Leaves with strNextFile set, so the code after the loop starts
                                ' the next file.
                                Exit While
                            End If
                        End If
                    End If

                    ' A parked loop shows nothing new; the index and track bar stay at the edge.
                    If Not bLastFrmKeyFrm Then
                        ' A new frame is fetched only when the cached one is not the wanted index.
                        ' Otherwise the cached frame is decoded and shown again below.
                        If (m_CurDisplayFrame Is Nothing) OrElse m_CurDisplayFrame.FrameIndex <> m_StreamingTrace.CurrentDisplayIndex Then

                            If m_MSBManager IsNot Nothing Then

                                ResetCurDisplayFrame()
                                ' Progressive speeds in (0, m_MaxProgressiveSpeed] decode every
                                ' frame in order. After a seek, m_bNeedSearchKeyFrame is set (see
                                ' TrackBar_MouseUp), so the first frame comes from a key-frame
                                ' search and sequential reads follow once one is found.
                                If 0 < m_dbPlaySpeed AndAlso m_dbPlaySpeed <= m_MaxProgressiveSpeed Then
                                    If m_bNeedSearchKeyFrame Then
                                        If (Not m_MSBManager.GetKeyFrame(False, m_StreamingTrace.CurrentDisplayIndex,
                                                                  m_CurDisplayFrame, False, False)) Then
                                            ResetCurDisplayFrame()
                                        Else
                                            m_bNeedSearchKeyFrame = False
                                        End If
                                    Else
                                        ' Any status other than BFM_Success leaves no frame.
                                        ' Nothing is shown and the index does not advance, so the
                                        ' same index is tried on the next pass.
                                        If Not m_MSBManager.GetOneFrame(m_StreamingTrace.CurrentDisplayIndex, m_CurDisplayFrame) = MediaFileStreamingBufferManager.StreamBufferControlMsg.BFM_Success Then
                                            ResetCurDisplayFrame()
                                        End If
                                    End If
                                Else

                                    ' Speed 0, reverse, and speeds above the progressive limit
                                    ' jump between key frames. For the Streaming format the target
                                    ' is moved by the speed and clamped. Example: index 100 at
                                    ' speed 3 targets 103; with only 102 frames the target is
                                    ' clamped to 101.
                                    lDispFrm = m_StreamingTrace.CurrentDisplayIndex
                                    If m_StreamingTrace.StreamingVideoFormat = VITypes.FileFormat.Streaming Then
                                        lDispFrm += m_Playspeed
                                        lDispFrm = Math.Max(0, Math.Min(m_TotalNumFrames - 1, lDispFrm))
                                    End If
                                    bFirstKeyFrame = False
                                    'Find the nearest key frame
                                    If (Not m_MSBManager.GetKeyFrame(m_bSearchNextKeyFrame, lDispFrm, m_CurDisplayFrame, bFirstKeyFrame, True)) Then
                                        ResetCurDisplayFrame()
                                        ' A failed search that reports the first key frame means
                                        ' there is nothing further in this direction. Playback
                                        ' parks at min(StopPos, total - 1) going forward or at
                                        ' StartPos going backward.
                                        If bFirstKeyFrame Then
                                            bLastFrmKeyFrm = True
                                            If m_Playspeed > 0 Then
                                                MediaTrackBar.Value = Math.Min(MediaTrackBar.StopPos, m_TotalNumFrames - 1)
                                            ElseIf m_Playspeed < 0 Then
                                                MediaTrackBar.Value = Math.Max(MediaTrackBar.StartPos, 0)
                                            End If
                                            m_StreamingTrace.CurrentDisplayIndex = MediaTrackBar.Value
                                            Clearlbls()
                                        Else
                                            ' Otherwise the frame is not buffered yet. The target
                                            ' is stored as CurrentFrameIndex under the same lock
                                            ' on m_StreamingTrace that picgo_Click takes, and an
                                            ' interval request is flagged for the Streaming format
                                            ' when that is enabled.
                                            If m_StreamingTrace.StreamingVideoFormat = VITypes.FileFormat.Streaming AndAlso _
                                                m_bEnableRequestWithInterval Then
                                                m_bNeedRequestWithInterval = True
                                            End If
                                            SyncLock m_StreamingTrace
                                                m_StreamingTrace.CurrentFrameIndex = lDispFrm
                                            End SyncLock
                                        End If
                                    ElseIf m_bSearchNextKeyFrame AndAlso lDispFrm <= m_StreamingTrace.CurrentDisplayIndex Then
                                        bLastFrmKeyFrm = True
                                        m_StreamingTrace.CurrentDisplayIndex = Math.Min(MediaTrackBar.StopPos, m_TotalNumFrames - 1)
                                        MediaTrackBar.Value = Math.Min(MediaTrackBar.StopPos, m_TotalNumFrames - 1)
                                        Clearlbls()
                                    End If
                                End If
                            End If

                        End If

                        ' Frames that have data are decoded and shown; frames without data reuse
                        ' the previous decoded image.
                        If m_CurDisplayFrame IsNot Nothing Then
                            Dim bKeyFrame As Boolean = m_CurDisplayFrame.IsKey
                            Dim dwImagePtr As New IntPtr
                            Dim dwImageLen As Int32
                            Dim dwImageWidth As Int32
                            Dim dwImageHeight As Int32

                            Dim bRet As Boolean = False
                            If m_CurDisplayFrame.MyDataObject IsNot Nothing AndAlso m_CurDisplayFrame.MyDataLen > 0 Then

                                ' The decoder is created on the first frame that has data and is
                                ' reused after that.
                                If m_ViDecoder Is Nothing Then
                                    m_ViDecoder = GetVideoDecoder()
                                End If
                                ' JPEG 2000 streams need the concrete decoder for the ROI and
                                ' scalable-quality calls.
                                If m_ViDecoder IsNot Nothing AndAlso MediaShare.FourCCValue.JP2K = m_StreamingTrace.VideoFourCC Then
                                    m_JP2kDec = CType(m_ViDecoder, VI_JPEG2000Decoder)
                                End If


                                ' m_dLock keeps this decode from running at the same time as the
                                ' preview decodes in HandleScrolbarMove, which use the same
                                ' decoder.
                                SyncLock m_dLock
                                    If m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.JP2K Then
                                        ' A region of interest is used only once its width and
                                        ' height are positive; until then the whole image is
                                        ' decoded at m_ScalableQuality.
                                        If m_ROIfw > 0 AndAlso m_ROIfh > 0 Then ''ROI: Only when camera connected and image displayed, the ROI can be calculated
                                            bRet = m_JP2kDec.DecodingOneFrm_ROI(m_CurDisplayFrame.MyDataObject, m_CurDisplayFrame.MyDataLen,
                                                m_ROIfsx, m_ROIfsy, m_ROIfw, m_ROIfh, dwImagePtr, bKeyFrame, dwImageLen, dwImageWidth, dwImageHeight, _
                                               rect.X, rect.Y, rect.Width, rect.Height)

                                        Else
                                            ''Initialize the ROI
                                            bRet = m_JP2kDec.DecodingOneFrm(m_CurDisplayFrame.MyDataObject, m_CurDisplayFrame.MyDataLen, dwImagePtr, bKeyFrame,
                                            dwImageLen, dwImageWidth, dwImageHeight, False, m_ScalableQuality)

                                        End If
                                    Else
                                        ' Codecs other than JPEG 2000 always decode at Large
                                        ' quality.
                                        bRet = m_ViDecoder.DecodingOneFrm(m_CurDisplayFrame.MyDataObject, m_CurDisplayFrame.MyDataLen, dwImagePtr, _
                                                                          bKeyFrame, dwImageLen, dwImageWidth, dwImageHeight, False, MediaShare.ScalableQuality.Large)

                                    End If

                                End SyncLock


                                If bRet Then
                                    If dwImageWidth > 0 AndAlso dwImageHeight > 0 Then
                                        ' The stream's frame size is updated only from full-size
                                        ' decodes: any codec other than JPEG 2000, or JPEG 2000 at
                                        ' Small quality. Example: a JPEG 2000 decode at another
                                        ' quality that yields a new size updates
                                        ' m_CurDispImageWidth/Height but leaves
                                        ' m_FrameWidth/Height unchanged.
                                        If dwImageWidth <> m_CurDispImageWidth OrElse dwImageHeight <> m_CurDispImageHeight Then
                                            If m_StreamingTrace.VideoFourCC <> MediaShare.FourCCValue.JP2K OrElse
                                                (m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.JP2K AndAlso m_ScalableQuality = MediaShare.ScalableQuality.Small) Then

                                                m_FrameWidth = dwImageWidth
                                                m_FrameHeight = dwImageHeight
                                                m_StreamingTrace.StreamingWidth = dwImageWidth
                                                m_StreamingTrace.StreamingHeight = dwImageHeight
                                            End If

                                            m_CurDispImageWidth = dwImageWidth
                                            m_CurDispImageHeight = dwImageHeight
                                        End If
                                    End If

                                    If dwImageWidth > 0 AndAlso dwImageHeight > 0 Then
                                        ' With a JPEG 2000 ROI, the decoded region becomes the
                                        ' source rectangle. Otherwise the scalable size and source
                                        ' rectangle follow the decoded image.
                                        If m_StreamingTrace.ScalableWidth <> dwImageWidth OrElse m_StreamingTrace.ScalableHeight <> dwImageHeight Then
                                            If m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.JP2K AndAlso m_ROIfw > 0 AndAlso m_ROIfh > 0 Then
                                                m_CurSrcRect = rect
                                            Else
                                                m_StreamingTrace.ScalableWidth = dwImageWidth
                                                m_StreamingTrace.ScalableHeight = dwImageHeight
                                                m_CurSrcRect.Width = dwImageWidth
                                                m_CurSrcRect.Height = dwImageHeight
                                            End If
                                        End If
                                    End If

                                    ' If the current play frame number larger than the total frame number, something goes wrong: protect vi5.5.22
                                    If m_CurDisplayFrame.FrameIndex >= 0 AndAlso m_CurDisplayFrame.FrameIndex <= m_StreamingTrace.StreamingTotalFrameNumber - 1 Then
                                        ' Output only happens when the decoder returned a
                                        ' non-empty buffer.
                                        If dwImagePtr <> IntPtr.Zero AndAlso dwImageLen > 0 Then
                                            If m_bShowTimeStamp Then
                                                DisplayTimeStamp(CInt(m_CurDisplayFrame.FrameIndex), m_rTime)
                                            End If
                                            If m_VIDisplay Is Nothing Then
                                                ' The display is created on the first shown frame,
                                                ' sized to the scalable dimensions at that moment.
                                                m_VIDisplay = GetVIDisplay(m_StreamingTrace.ScalableWidth, m_StreamingTrace.ScalableHeight)
                                            End If

                                            ' The address and size are kept in fields so the last
                                            ' shown image stays available after this pass.
                                            m_CurDisplayImageAddr = dwImagePtr
                                            m_CurDisplayImageSize = dwImageLen
                                            ' Normal cameras draw straight to the playback label
                                            ' with the box overlay; panoramic cameras draw only
                                            ' while unwarping is on.
                                            If m_PanoramaCameraType = IPCType.PanoramaCameraType.Normal Then
                                                DisplayOneImage(m_CurDisplayImageAddr, m_CurDisplayImageSize, m_H, lblPlayback.Width, lblPlayback.Height, m_rTime)

                                                DrawBox()
                                            Else
                                                If m_DoUnWarp Then
                                                    RefreshUnWarpImage(m_CurDisplayImageAddr, m_CurDisplayImageSize, m_CurDispImageWidth, m_CurDispImageHeight, 24, MediaShare.FourCCValue.None)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            ElseIf m_ViDecoder IsNot Nothing AndAlso
                            m_StreamingTrace.VideoFourCC <> MediaShare.FourCCValue.JP2K AndAlso
                            m_VIDisplay IsNot Nothing Then ' The frames without data also calls the Decoder Display to fill the gap
                                ' Only for codecs other than JPEG 2000, and only once a display
                                ' exists: the decoder's previous image is shown again to fill the
                                ' gap.
                                Dim decodedImage As Object = Nothing
                                If m_ViDecoder.GetPreviousDecodedImage(decodedImage,
                                                                       m_CurDisplayImageSize, nLineWidth, nFH) Then
                                    If m_PanoramaCameraType = IPCType.PanoramaCameraType.Normal Then
                                        DisplayOneImage(decodedImage, m_CurDisplayImageSize, m_H, lblPlayback.Width, lblPlayback.Height, m_rTime)
                                        DrawBox()
                                    Else
                                        If m_DoUnWarp Then
                                            RefreshUnWarpImage(decodedImage, m_CurDisplayImageSize, m_CurDispImageWidth, m_CurDispImageHeight, 24, MediaShare.FourCCValue.None)
                                        End If
                                    End If
                                End If
                            End If

                            ' The next index comes from the frame actually obtained, not the one
                            ' requested. Example: a key-frame search for 103 that returns frame 90
                            ' sets the index to 91 when going forward.
                            m_StreamingTrace.CurrentDisplayIndex = m_CurDisplayFrame.FrameIndex

                            ' Speed 0 moves forward, so a paused key-frame step still advances by
                            ' one.
                            If m_Playspeed >= 0 Then
                                m_StreamingTrace.CurrentDisplayIndex += 1
                            Else
                                m_StreamingTrace.CurrentDisplayIndex -= 1
                            End If

                            If m_Playspeed >= 0 Then
                                ' Reaching the end of the range parks the loop and pins the track
                                ' bar to that end. The reverse branch does the same at the start
                                ' of the range.
                                If m_CurDisplayFrame.FrameIndex >= Math.Min(MediaTrackBar.StopPos, m_TotalNumFrames - 1) Then
                                    Clearlbls()
                                    MediaTrackBar.Value = Math.Min(MediaTrackBar.StopPos, m_TotalNumFrames - 1)
                                    bLastFrmKeyFrm = True

                                End If
                            ElseIf m_Playspeed < 0 Then
 
                                If m_CurDisplayFrame.FrameIndex <= Math.Max(0, MediaTrackBar.StartPos) Then
                                    Clearlbls()
                                    MediaTrackBar.Value = Math.Max(0, MediaTrackBar.StartPos)
                                    bLastFrmKeyFrm = True
                                End If
                            End If

                            ' OKtoIndicator throttles track-bar updates so the bar is not moved
                            ' for every frame.
                            If m_StreamingTrace.OKtoIndicator(500) Then
                                Try ' Ignore the error caused by setting the bar values
                                    If 0 <= m_CurDisplayFrame.FrameIndex AndAlso m_CurDisplayFrame.FrameIndex <= m_TotalNumFrames - 1 Then
                                        If m_Playspeed > 0 And bLastFrmKeyFrm Then
                                            MediaTrackBar.Value = Math.Min(MediaTrackBar.StopPos, m_TotalNumFrames - 1)
                                        Else
                                            ' The value is clamped to the bar's own Minimum and
                                            ' Maximum; any error from setting it is ignored.
                                            MediaTrackBar.Value = CInt(Math.Max(MediaTrackBar.Minimum, Math.Min(MediaTrackBar.Maximum, m_CurDisplayFrame.FrameIndex)))
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try

            End If

            ' The same pacing sleep runs after every pass, including idle ones.
            If m_bDoDisplay AndAlso m_StreamingTrace.StreamingFrameRate <= 30 Then
                System.Threading.Thread.Sleep(3)
            End If
        End While
        ' The loop has already ended, so both flags are cleared and a separate background thread
        ' opens the next file. This lets this method return instead of opening the file on the
        ' loop's own thread.
        If m_bContinuousPlay Then
            If strNextFile IsNot Nothing Then
                m_bDoDisplay = False
                m_bDoStreaming = False
                m_CurrentMeidaFile.FullPath = strNextFile

                m_NewFilePlayThread = New System.Threading.Thread(AddressOf lstMediaFiles_SelectedIndexChanged)
                m_NewFilePlayThread.IsBackground = True
                m_NewFilePlayThread.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses DirectX rendering unless it is turned off or DrawDib is forced. When the 64-bit check
    ''' passes, the shared DX3D flag is turned on first, so those systems always get the DX3D
    ''' display; the other DirectX case gets the DirectShow display.
    ''' </summary>
    Private Function GetVIDisplay(ByVal Width As Integer, ByVal Height As Integer) As VIDisplay
        Dim vid As VIDisplay = Nothing
        If m_UseDirectX And Not m_bForceDrawdib Then
            If VI.Is64BitOS() AndAlso Not VI.gbEnableDX3D Then
                VI.gbEnableDX3D = True
            End If

            If VI.gbEnableDX3D Then
                vid = New VIDisplayDX3D(m_FrameRate)
            Else
                vid = New VIDisplayDShow(m_FrameRate, m_Renderer, False, 0, 0)

            End If

            Return vid
        Else
            Return New VIDisplayDrawDib
        End If
    End Function


    ''' <summary>
    ''' Clamps the value into the bar's range before assigning it. Example: range 0..999 with value
    ''' 1500 sets 999.
    ''' </summary>
    Public Sub SetMediaTrackBar(ByVal value As Int64)
        value = Math.Min(MediaTrackBar.Maximum, Math.Max(MediaTrackBar.Minimum, value))

        MediaTrackBar.Value = value
    End Sub

    ''' <summary>
    ''' Stops playback: speed 0 and pause make any running loop idle, then the display thread is
    ''' stopped and the audio player is stopped.
    ''' </summary>
    Private Sub picStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picStop.Click
        ResetObjSrchRefresh()
        Clearlbls()
        SetSpeed(0)
        m_bPausePlayback = True
        If m_StreamingDisplayThread IsNot Nothing Then
            Try
                ' Clearing the flag asks the loop to end; after 200 ms the thread is aborted. The
                ' reference is cleared in Finally even when Join or Abort throws.
                m_bDoDisplay = False
                If Not m_StreamingDisplayThread.Join(200) Then
                    m_StreamingDisplayThread.Abort()
                End If
            Catch ex As Exception

            Finally
                m_StreamingDisplayThread = Nothing
            End Try
        End If
        If m_SyncAVPlayer IsNot Nothing Then
            m_SyncAVPlayer.StopPlay()
        End If

    End Sub


    ''' <summary>
    ''' Only records that the bar was scrolled; frame changes are handled in TrackBar_ValueChanged.
    ''' </summary>
    Public Sub TrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles MediaTrackBar.Scroll
        m_TrackBarScroll = True

    End Sub


    ''' <summary>
    ''' Pressing the bar sets m_TrackBarActing, which makes the display loop idle and turns on
    ''' preview decoding in TrackBar_ValueChanged. With audio, the display thread is also stopped
    ''' entirely, the speed is zeroed and the sync player is told.
    ''' </summary>
    Public Sub TrackBar_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MediaTrackBar.MouseDown
        ResetObjSrchRefresh()
        m_bPausePlayback = False
        Clearlbls()
        m_TrackBarActing = True
        If m_StreamingTrace.HasAudio Then
            m_bDoDisplay = False
            ' Gives the loop time to see the cleared flag before the 200 ms join.
            Thread.Sleep(100)
            Try
                If m_StreamingDisplayThread IsNot Nothing Then
                    If Not m_StreamingDisplayThread.Join(200) Then
                        m_StreamingDisplayThread.Abort()
                    End If
                End If
            Catch ex As Exception
            Finally
                m_StreamingDisplayThread = Nothing
            End Try

            SetSpeed(0)
            If m_SyncAVPlayer IsNot Nothing Then
                m_SyncAVPlayer.TrackBarMouseDown()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works out the release position, resets pacing, and restarts display or audio-synced
    ''' streaming from there. m_TrackBarActing is cleared last so the loop does not resume before
    ''' the indices and flags are set.
    ''' </summary>
    Public Sub TrackBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MediaTrackBar.MouseUp
        Dim nStreamFrameIndex As Int32
        Clearlbls()
        ResetObjSrchRefresh()

        ' Clamps to the file and then to the range, where StopPos is treated as exclusive.
        ' Example: 1000 frames, StartPos 100, StopPos 500: a value of 700 becomes 499 and a value
        ' of 50 becomes 100.
        nStreamFrameIndex = CInt(Math.Max(0, Math.Min(m_TotalNumFrames - 1, MediaTrackBar.Value)))
        If nStreamFrameIndex < MediaTrackBar.StartPos Then
            nStreamFrameIndex = MediaTrackBar.StartPos
        End If
        If nStreamFrameIndex >= MediaTrackBar.StopPos Then
            nStreamFrameIndex = MediaTrackBar.StopPos - 1
        End If
        m_StreamingTrace.CurrentFrameIndex = nStreamFrameIndex
        SetSpeed(0)

        m_StreamingTrace.ResetDisplayInterval(m_Playspeed)

        If m_MSBManager IsNot Nothing Then
            ' A frame not yet in the buffer sets m_bWaitStreamingData, which keeps the display
            ' loop idle.
            If Not m_MSBManager.IsCurFrameReceived(nStreamFrameIndex) Then
                m_bWaitStreamingData = True
            End If
        End If

        ' With audio, the sync player repositions playback. If it must wait for data, the buffer
        ' is marked not ready and streaming restarts STOP_OFFSET frames before its new start
        ' frame, but never below NumDelayedFrames.
        If m_StreamingTrace.HasAudio AndAlso m_SyncAVPlayer IsNot Nothing Then
            MediaTrackBar.Value = nStreamFrameIndex
            m_SyncAVPlayer.TrackBarMouseUp()
            If m_SyncAVPlayer.bWaitStreamingData Then
                m_bWaitStreamingData = True

                m_StreamingTrace.bIsBufferReady = False
                m_StreamingTrace.CurrentFrameIndex = Math.Max(m_StreamingTrace.NumDelayedFrames, m_SyncAVPlayer.NewSyncAVStartFrameIndex - STOP_OFFSET)

            End If
        Else
            ' Without audio, the display loop resumes right at the chosen frame.
            m_StreamingTrace.CurrentDisplayIndex = nStreamFrameIndex
        End If

        ' The next decode, whether in order or by key frame, must start from a key frame.
        m_bNeedSearchKeyFrame = True
        m_bMustStreamingFromKeyFrame = True
        m_TrackBarActing = False
    End Sub

    ''' <summary>
    ''' Previews are only drawn during a drag, and are throttled by m_StreamingTrace so fast
    ''' dragging does not decode every value.
    ''' </summary>
    Public Sub TrackBar_ValueChanged(ByVal sender As Object, ByVal value As Decimal) Handles MediaTrackBar.ValueChanged
        If m_TrackBarActing Then
            If m_StreamingTrace.OKtoDisplay Then
                If m_StreamingTrace.HasAudio AndAlso m_SyncAVPlayer IsNot Nothing AndAlso m_SyncAVPlayer.Status <> MediaShare.SyncAVPlayerStatus.Running Then
                    m_SyncAVPlayer.TrackBarMove()
                End If
                HandleScrolbarMove(MediaTrackBar.Value)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Draws a preview of one frame while dragging. It returns early unless a file, buffer manager,
    ''' decoder and display all exist. For inter-frame codecs without an unwarp window, it decodes
    ''' from the preceding key frame up to the target when that key frame is close; otherwise it
    ''' shows the nearest key frame. MJPG and JPEG 2000 frames are always decoded directly.
    ''' </summary>
    Private Sub HandleScrolbarMove(ByVal framenumber As Integer)
        If m_CurrentMeidaFile Is Nothing Then
            Return
        End If
        If m_MSBManager Is Nothing Then
            Return
        End If
        If m_ViDecoder Is Nothing Then
            Return
        End If
        If m_VIDisplay Is Nothing Then
            Return
        End If

        framenumber = Math.Max(0, Math.Min(m_TotalNumFrames - 1, framenumber))

        Dim bIsKeyFrame As Boolean
        Dim dwImagePtr As IntPtr
        Dim dwImageLen As Int32
        Dim dwImageWidth As Int32
        Dim dwImageHeight As Int32
        Dim i As Integer
        Dim OneFrame As VideoFrame = Nothing

        DisplayTimeStamp(framenumber, m_rTime)

        Dim nStreamingLastKeyFrm As Integer
        Dim bSearchKeyFrame As Boolean = True

        ' Starts at the target, clamped to the streamed frame count. The distance from the target
        ' to this index after SearchKeyFrame decides the path. Example with GopSize 30 and target
        ' 200: an index of 150 (gap 50, within 60) decodes 150..200 in order, while 120 (gap 80)
        ' falls back to a single key frame.
        nStreamingLastKeyFrm = Math.Max(0, Math.Min(m_StreamingTrace.StreamingTotalFrameNumber - 1, framenumber))

        If m_StreamingTrace.VideoFourCC <> MediaShare.FourCCValue.MJPG AndAlso m_StreamingTrace.VideoFourCC <> MediaShare.FourCCValue.JP2K AndAlso m_GenUnWarpWindow Is Nothing Then
            Try

                If (m_MSBManager.SearchKeyFrame(False, nStreamingLastKeyFrm, True)) AndAlso ((framenumber - nStreamingLastKeyFrm) <= 2 * m_StreamingTrace.GopSize) Then
                    bSearchKeyFrame = False
                End If
            Catch ex As Exception
                ' Any failure in the search falls back to the single key-frame path.
                bSearchKeyFrame = True
            End Try
        End If

        If m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.JP2K AndAlso m_JP2kDec Is Nothing Then
            m_JP2kDec = CType(m_ViDecoder, VI_JPEG2000Decoder)
        End If

        ' Above 30 frames per second, decoding a run of frames per drag step is skipped.
        If m_StreamingTrace.StreamingFrameRate > 30 Then
            bSearchKeyFrame = True
        End If

        Dim bRet As Boolean = False
        dwImagePtr = IntPtr.Zero
        bIsKeyFrame = False

        Try
            If bSearchKeyFrame OrElse m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.MJPG OrElse m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.JP2K Then
                If m_MSBManager.GetKeyFrame(False, framenumber, OneFrame, False, False) Then
                    If OneFrame.MyDataObject IsNot Nothing AndAlso OneFrame.MyDataLen > 0 Then
                        bIsKeyFrame = OneFrame.IsKey

                        SyncLock m_dLock
                            ' The ROI decode writes its region straight into m_CurSrcRect.
                            If m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.JP2K AndAlso m_ROIfw > 0 AndAlso m_ROIfh > 0 Then
                                bRet = m_JP2kDec.DecodingOneFrm_ROI(OneFrame.MyDataObject, OneFrame.MyDataLen, _
                                                                       m_ROIfsx, m_ROIfsy, m_ROIfw, m_ROIfh, dwImagePtr, bIsKeyFrame, dwImageLen, dwImageWidth, dwImageHeight, _
                                                                      m_CurSrcRect.X, m_CurSrcRect.Y, m_CurSrcRect.Width, m_CurSrcRect.Height)
                            Else
                                bRet = m_ViDecoder.DecodingOneFrm(OneFrame.MyDataObject, OneFrame.MyDataLen, dwImagePtr, bIsKeyFrame, dwImageLen, dwImageWidth, dwImageHeight _
                                                                                       , False, m_ScalableQuality)
                            End If
                        End SyncLock

                        If bRet Then
                            If m_PanoramaCameraType <> IPCType.PanoramaCameraType.Normal Then
                                If m_DoUnWarp Then ''when unwarp the view then show the image.
                                    RefreshUnWarpImage(dwImagePtr, dwImageLen, dwImageWidth, dwImageHeight, 24, MediaShare.FourCCValue.None)
                                End If
                            Else
                                DisplayOneImage(dwImagePtr, dwImageLen, m_H, lblPlayback.Width, lblPlayback.Height, m_rTime)
                                DrawBox()
                            End If
                        End If
                    End If
                End If
            Else
                ' Each frame from the key frame on is decoded so the decoder builds up the state
                ' the target frame needs, but only the target is shown. A missing frame or empty
                ' data ends the run early.
                For i = nStreamingLastKeyFrm To framenumber

                    If m_MSBManager.GetOneFrame(i, OneFrame) = MediaFileStreamingBufferManager.StreamBufferControlMsg.BFM_Success Then
                        If OneFrame.MyDataObject Is Nothing OrElse OneFrame.MyDataLen = 0 Then
                            Exit For
                        Else
                            bIsKeyFrame = OneFrame.IsKey


                            SyncLock m_dLock
                                bRet = m_ViDecoder.DecodingOneFrm(OneFrame.MyDataObject, OneFrame.MyDataLen, dwImagePtr, bIsKeyFrame, dwImageLen, dwImageWidth, dwImageHeight _
                                , False, MediaShare.ScalableQuality.Large)
                            End SyncLock
                            If bRet Then
                                If i = framenumber Then
                                    If m_PanoramaCameraType <> IPCType.PanoramaCameraType.Normal Then
                                        If m_DoUnWarp Then ''when unwarp the view then show the image.
                                            RefreshUnWarpImage(dwImagePtr, dwImageLen, dwImageWidth, dwImageHeight, 24, MediaShare.FourCCValue.None)
                                        End If
                                    Else
                                        DisplayOneImage(dwImagePtr, dwImageLen, m_H, lblPlayback.Width, lblPlayback.Height, m_rTime)
                                        DrawBox()
                                    End If
                                End If
                            End If
                        End If
                    Else
                        Exit For
                    End If
                Next

            End If

            ' Runs only when a frame was decoded and m_CurDisplayImagePtr has been set.
            If IntPtr.Zero <> dwImagePtr AndAlso IntPtr.Zero <> m_CurDisplayImagePtr Then
                VI.CopyMemory(m_CurDisplayImagePtr, dwImagePtr, dwImageLen)
            End If

            ' The sizes are recorded even when nothing decoded, taking whatever the last decoder
            ' call returned.
            m_CurDispImageLen = dwImageLen
            m_CurDispImageWidth = dwImageWidth
            m_CurDispImageHeight = dwImageHeight

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Takes effect only while streaming: the request index is aligned to the display index and
    ''' playback restarts at speed 0 from a key frame. Errors are ignored.
    ''' </summary>
    Public Sub StartPlay(Optional ByVal bLast30SecPlay As Boolean = False)
        If m_bStreaming Then
            Clearlbls()
            Try
                m_StreamingTrace.CurrentFrameIndex = m_StreamingTrace.CurrentDisplayIndex

                HandlePlaying(0, True)

                ' bLast30SecPlay is recorded through the same flag that picgo_Click sets.
                If bLast30SecPlay Then
                    m_bpicgoClick = True
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stops the object-search redraw timer and leaves single-step mode; every playback control
    ''' calls this first.
    ''' </summary>
    Private Sub ResetObjSrchRefresh()
        m_ObjectSearchRedrawFlag = False
        TimerObjectSearchModeDisplay.Enabled = False
        m_bIsSingleStepStatus = False
    End Sub

    Private Sub picgo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picgo.Click
        '' Reset Object search mode and single step status
        ResetObjSrchRefresh()

        m_bStreaming = True
        ' Holding m_TrackBarActing keeps the display loop idle while the indices are realigned;
        ' the 100 ms sleep gives the loop time to notice.
        m_TrackBarActing = True

        System.Threading.Thread.Sleep(100)

        ' Locks m_StreamingTrace, the same lock the display loop uses when it sets
        ' CurrentFrameIndex.
        SyncLock m_StreamingTrace
            m_StreamingTrace.CurrentFrameIndex = m_StreamingTrace.CurrentDisplayIndex
        End SyncLock
        StartPlay()

        m_bpicgoClick = True
        m_TrackBarActing = False


    End Sub

    ''' <summary>
    ''' Each press moves forward through speeds 1..4 and wraps back to 1. Example: 0→1, 1→2, 3→4,
    ''' and 4 gives (5 Mod 5) = 0, raised to 1. A negative speed is first reset to 0, so reverse
    ''' becomes speed 1. The label shows 2^speed limited to MAXPLAYSPEED: x2, x4, x8 and so on.
    ''' </summary>
    Public Sub picFastForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFastForward.Click
        ResetObjSrchRefresh()
        m_bPausePlayback = False
        ' A file with a single frame has nothing to fast-forward through.
        If 1 = m_StreamingTrace.StreamingTotalFrameNumber Then
            Exit Sub
        End If
        If m_StreamingTrace.HasAudio AndAlso m_SyncAVPlayer IsNot Nothing Then
            m_SyncAVPlayer.PausePlay()
        End If

        ' Inside the progressive range the key-frame search does not look for the next key frame;
        ' above it, it does.
        If 1 <= m_dbPlaySpeed AndAlso m_dbPlaySpeed < m_MaxProgressiveSpeed Then
            m_bSearchNextKeyFrame = False
        Else
            m_bSearchNextKeyFrame = True
        End If

        Dim bHandlePlaying As Boolean = True
        Try
            lblFB.Text = ""
            ' At or past the end of the range the press only clears the label; the speed is not
            ' changed.
            If m_StreamingTrace.CurrentDisplayIndex >= Math.Min(m_TotalNumFrames - 1, MediaTrackBar.StopPos) Then
                lblFF.Text = ""
                Exit Sub
            End If


            ' While already playing forward with the loop running, only the speed and the pacing
            ' change, and HandlePlaying is not called again.
            If m_Playspeed > 0 AndAlso m_bDoDisplay Then
                bHandlePlaying = False
            End If

            If m_Playspeed <= 0 Then
                m_Playspeed = 0
            End If

            Dim nSpeed As Int32
            nSpeed = Math.Max(1, (m_Playspeed + 1) Mod 5)
            SetSpeed(nSpeed)
            Dim dblSpeed As Int32

            dblSpeed = Math.Max(2, Math.Min(2 ^ Math.Abs(nSpeed), MAXPLAYSPEED))


            If 1 = dblSpeed Then
                lblFF.Text = ""
            Else
                lblFF.Text = "x" & dblSpeed.ToString
            End If

            If bHandlePlaying Then
                HandlePlaying(nSpeed, m_bSearchNextKeyFrame)
            Else
                m_StreamingTrace.ResetDisplayInterval(m_Playspeed)
            End If

        Catch
        End Try


    End Sub

    

End Class
