' Handles reverse playback, single-frame stepping in both directions, and dragging of the clip
' start and stop arrows over MediaTrackBar. Reverse clicks step m_Playspeed through negative
' speeds and either start HandlePlaying or only retune the running display interval. A frame step
' first stops the display thread, then takes one of two paths. JPG and JPEG 2000 frames are
' fetched one at a time through GetOneJpg_jp2k_Frame_SingleRequest. Other codecs load the GOP
' holding the target frame through GetPrevNextGopWithSingleRequest and decode from the GOP's
' start, caching decoded images in m_CurPrevNextDisplayGop so later steps inside the same GOP need
' no decoding. The arrows map pixel positions to frame indices in MediaTrackBar.StartPos and
' StopPos, and RefreshClipArrows maps them back.
Imports Elvivex.LIB
Partial Public Class VIMediaPlayerStreamingControl_OldSkin
    Inherits System.Windows.Forms.UserControl
#Region "Play Back"

    ''' <summary>
    ''' Each click moves the speed one step further into reverse. Any speed above -1 becomes -1,
    ''' then -2, -3 and -4, and the step after -4 would reach -5, which wraps back to -1. Exceptions
    ''' are swallowed, so a failure leaves the labels and speed as they were at that point.
    ''' </summary>
    Public Sub PicReverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicReverse.Click
        ResetObjSrchRefresh()
        m_bPausePlayback = False
        ' A stream with a single frame has nothing to play backwards.
        If m_StreamingTrace.StreamingTotalFrameNumber = 1 Then Return
        If Not (m_SyncAVPlayer Is Nothing) Then
            m_SyncAVPlayer.TrackBarMouseDown()
        End If
        m_bSearchNextKeyFrame = False
        Dim bDoDisplay As Boolean = True
        Try
            lblFF.Text = ""
            ' At or before the clip start, clamped to 0, there is nothing left to rewind, so the
            ' backward speed label is cleared and playback is not started.
            If m_StreamingTrace.CurrentDisplayIndex <= Math.Max(0L, MediaTrackBar.StartPos) Then
                lblFB.Text = ""
                Return
            End If

            If m_Playspeed <= -1 AndAlso m_bDoDisplay Then
                bDoDisplay = False
            End If
            
            Dim PlaySpeedValue As Integer
            If m_Playspeed > -1 Then
                PlaySpeedValue = -1
            Else
                PlaySpeedValue = m_Playspeed - 1
                If PlaySpeedValue <= -5 Then
                    PlaySpeedValue = -1
                End If
            End If

            SetSpeed(PlaySpeedValue)

            ' When the current index lies outside the clip window [max(0, StartPos), min(total-1,
            ' StopPos)], reverse play starts from the clip end and HandlePlaying is forced even if
            ' the loop was running.
            If Math.Max(0L, MediaTrackBar.StartPos) > m_StreamingTrace.CurrentDisplayIndex OrElse _
               m_StreamingTrace.CurrentDisplayIndex > Math.Min(m_TotalNumFrames - 1, MediaTrackBar.StopPos) Then
                m_StreamingTrace.CurrentDisplayIndex = MediaTrackBar.StopPos
                bDoDisplay = True
            End If

            ' The multiplier is 2 raised to the absolute speed, capped at MAXPLAYSPEED and at
            ' least 1. For example, speed -3 gives 8, shown as "x8" when MAXPLAYSPEED is 8 or
            ' more, and speed -1 gives "x2".
            Dim PlaySpeed As Integer = Math.Max(1, Math.Min(Math.Pow(2, Math.Abs(PlaySpeedValue)), MAXPLAYSPEED))

            If PlaySpeed = 1 Then
                lblFB.Text = ""
            Else
                lblFB.Text = "x" + PlaySpeed.ToString
            End If

            If bDoDisplay Then
                HandlePlaying(PlaySpeedValue, True)
            Else
                m_StreamingTrace.ResetDisplayInterval(m_Playspeed)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stops object-search redrawing and its timer so they do not repaint over the stepped frame,
    ''' then shows the next frame.
    ''' </summary>
    Private Sub picNextFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picNextFrame.Click
        m_ObjectSearchRedrawFlag = False
        TimerObjectSearchModeDisplay.Enabled = False
        m_bPausePlayback = False
        Clearlbls()
        HandlePreNextFrame(1)
    End Sub

    ''' <summary>
    ''' Same as the forward step, but moves one frame back.
    ''' </summary>
    Private Sub picPreviouseFrame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPreviouseFrame.Click
        m_ObjectSearchRedrawFlag = False
        TimerObjectSearchModeDisplay.Enabled = False
        m_bPausePlayback = False
        Clearlbls()
        HandlePreNextFrame(-1)
    End Sub

    ''' <summary>
    ''' Returns the JPG or JPEG 2000 frame at FrameIndexToGet, or Nothing. A frame already in
    ''' m_MSBManager is returned without a request. Otherwise a window of frames is requested: for
    ''' example, index 10 with 5 frames gives 10..15 forward and 5..10 backward, clamped to the
    ''' file. Every frame in the reply is stored in m_MSBManager, so later steps in the same
    ''' direction hit the buffer.
    ''' </summary>
    Private Function GetOneJpg_jp2k_Frame_SingleRequest(ByVal FrameIndexToGet As Integer, ByVal bForward As Boolean, ByVal NumFramesToTransmit As Integer) As VideoFrame
        Dim vFrm As VideoFrame = Nothing
        ' No file, no buffer manager or an empty window means nothing can be fetched.
        If m_CurrentMeidaFile Is Nothing OrElse m_MSBManager Is Nothing OrElse NumFramesToTransmit = 0 Then Return vFrm

        ' Only intra-coded formats are fetched frame by frame here. Other codecs go through the
        ' GOP path in HandlePreNextFrame.
        If Not (m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.FOURCC_JPG OrElse m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.FOURCC_JP2K) Then
            Return vFrm
        End If

        ' A buffer hit avoids a network round trip.
        If m_MSBManager.IsCurFrameReceived(FrameIndexToGet) Then
            If MediaFileStreamingBufferManager.StreamBufferControlMsg.Succeed = m_MSBManager.GetOneFrame(FrameIndexToGet, vFrm) Then
                Return vFrm
            End If
        End If

        Dim cmdHeader As New CommonCMDHeader
        cmdHeader.StrParameter1 = m_CurrentMeidaFile.FullPath

        If bForward Then
            cmdHeader.IntParameter1 = FrameIndexToGet
            cmdHeader.IntParameter2 = Math.Min(m_TotalNumFrames - 1, FrameIndexToGet + NumFramesToTransmit)
        Else
            cmdHeader.IntParameter1 = Math.Max(0, FrameIndexToGet - NumFramesToTransmit)
            cmdHeader.IntParameter2 = FrameIndexToGet
        End If
        ' The request carries the credentials and UID from m_LSI. The reply is a byte array, or
        ' Nothing when no data came back.
        Dim StreamReq() As Byte = VI.SetRequestHeaderObj(VITypes.ClientType.ePCClient, VITypes.CommandCodes.GETARCHIVESEGMENTS_MULTIPLE_FRAMES_WITH_BUFFER, m_LSI.UserName, m_LSI.Password, m_LSI.UID, cmdHeader)
        Dim dbuf() As Byte = VI.GetRemoteRequest(m_LSI.IPAddress, StreamReq, m_LSI.Port)
        
        If Not (dbuf Is Nothing) Then
            ' Replies shorter than STOP_OFFSET are rejected before any header field is read.
            If dbuf.Length < STOP_OFFSET Then Return Nothing

            ' Reply layout: 4 bytes hold the total length, 2 bytes hold the frame count, and
            ' records start at offset 6.
            Dim Header_len As Int32 = BitConverter.ToInt32(dbuf, 0)
            Dim total_frame_count As Int16 = BitConverter.ToInt16(dbuf, 4)

            Dim Byte_Start As Integer = 6

            Dim frame_count As Integer
            Dim Data_Len As Int32
            Dim FrameIndex As Int32

            Dim bKeyFrame As Boolean
            Dim huge_frame_buffer() As Byte = Nothing
            Dim idx_int32 As Integer

            ' A length field that does not match the received size discards the whole reply, and
            ' Nothing is returned.
            If Header_len = dbuf.Length Then
                Try
                    If m_MSBManager Is Nothing Then
                        m_MSBManager = New MediaFileStreamingBufferManager
                    End If

                    For frame_count = 1 To total_frame_count

                        bKeyFrame = False
                        ' Each record needs at least its 8-byte header left in the buffer. Exit
                        ' Try abandons the remaining records and skips the lookup below, so vFrm
                        ' stays Nothing.
                        If Byte_Start < 0 OrElse dbuf.Length - Byte_Start < 8 Then Exit Try
                        Header_len = BitConverter.ToInt32(dbuf, Byte_Start)
                        ' The record length includes its own 8-byte header and must fit in what
                        ' remains. This keeps the Array.Copy and the next offset inside dbuf.
                        If Header_len < 8 OrElse Header_len > dbuf.Length - Byte_Start Then Exit Try
                        Data_Len = Header_len - 8
                        FrameIndex = BitConverter.ToInt32(dbuf, Byte_Start + 4)

                        ' check the highest bit. if 1, then key frame
                        If FrameIndex >= &H1000000 Then
                            bKeyFrame = True
                            FrameIndex = FrameIndex - &H1000000
                            idx_int32 = FrameIndex
                        End If

                        ' With an empty payload, huge_frame_buffer keeps its earlier contents or
                        ' stays Nothing, and AddOneFrame receives length 0.
                        If Data_Len > 0 Then
                            ' One scratch buffer is reused across records and grown only for a
                            ' larger payload. It can therefore be longer than the data, which is
                            ' why Data_Len is passed along with it.
                            If huge_frame_buffer Is Nothing OrElse huge_frame_buffer.Length < Data_Len Then
                                ReDim huge_frame_buffer(Data_Len - 1)
                            End If
                            Array.Copy(dbuf, Byte_Start + 8, huge_frame_buffer, 0, Data_Len)
                        End If

                        If Not (m_MSBManager Is Nothing) Then
                            m_MSBManager.AddOneFrame(huge_frame_buffer, FrameIndex, Data_Len, bKeyFrame)
                        End If

                        ' CurrentFrameIndex ends up holding the index of the last record parsed.
                        m_StreamingTrace.CurrentFrameIndex = FrameIndex
                        ' Advancing by the full record length moves to the next header. For
                        ' example, a record of length 1008 at offset 6 holds 1000 data bytes from
                        ' offset 14, and the next record starts at offset 1014.
                        Byte_Start += Header_len
                    Next

                    ' If the server left the target frame out of its reply, Nothing is returned
                    ' even though the other frames were buffered.
                    If m_MSBManager.IsCurFrameReceived(FrameIndexToGet) Then
                        If MediaFileStreamingBufferManager.StreamBufferControlMsg.Succeed = m_MSBManager.GetOneFrame(FrameIndexToGet, vFrm) Then
                            Return vFrm
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
        Return vFrm
    End Function

    Private Sub GetPrevNextGopWithSingleRequest(ByVal FrameIndexToGet As Integer)

        If m_CurrentMeidaFile Is Nothing Then Return

        ' A buffered GOP is reused without contacting the server.
        If Not (m_MSBManager Is Nothing) AndAlso m_MSBManager.IsCurFrameReceived(FrameIndexToGet) Then
            Dim GetGop As VideoGOP = Nothing
            If MediaFileStreamingBufferManager.StreamBufferControlMsg.Succeed = m_MSBManager.GetOneGop(FrameIndexToGet, GetGop) Then
                m_CurDisplayGop = GetGop
                m_CurrDisplayFrameIndex = 0
                Return
            End If
        End If

        Dim cmdHeader As New CommonCMDHeader
        cmdHeader.StrParameter1 = m_CurrentMeidaFile.FullPath
        cmdHeader.IntParameter1 = FrameIndexToGet
        ' The request runs from the target to the last frame of the file, and the reply decides
        ' how many frames actually arrive. Parsing matches GetOneJpg_jp2k_Frame_SingleRequest
        ' record for record.
        cmdHeader.IntParameter2 = m_TotalNumFrames - 1
        Dim StreamReq() As Byte = VI.SetRequestHeaderObj(VITypes.ClientType.ePCClient, VITypes.CommandCodes.GETARCHIVESEGMENTS_MULTIPLE_FRAMES_WITH_BUFFER, m_LSI.UserName, m_LSI.Password, m_LSI.UID, cmdHeader)
        Dim dbuf() As Byte = VI.GetRemoteRequest(m_LSI.IPAddress, StreamReq, m_LSI.Port)

        If Not (dbuf Is Nothing) Then
            If dbuf.Length < STOP_OFFSET Then Return

            Dim Header_len As Int32 = BitConverter.ToInt32(dbuf, 0)
            Dim total_frame_count As Int16 = BitConverter.ToInt16(dbuf, 4)
            Dim Byte_Start As Integer = 6

            Dim frame_count As Integer
            Dim Data_Len As Int32
            Dim FrameIndex As Int32

            Dim bKeyFrame As Boolean
            Dim huge_frame_buffer() As Byte = Nothing
            Dim idx_int32 As Integer

            If Header_len = dbuf.Length Then
                Try
                    If m_MSBManager Is Nothing Then
                        m_MSBManager = New MediaFileStreamingBufferManager
                    End If

                    For frame_count = 1 To total_frame_count

                        bKeyFrame = False
                        If Byte_Start < 0 OrElse dbuf.Length - Byte_Start < 8 Then Exit Try
                        Header_len = BitConverter.ToInt32(dbuf, Byte_Start)
                        If Header_len < 8 OrElse Header_len > dbuf.Length - Byte_Start Then Exit Try
                        Data_Len = Header_len - 8
                        FrameIndex = BitConverter.ToInt32(dbuf, Byte_Start + 4)

                        ' check the highest bit. if 1, then key frame
                        If FrameIndex >= &H1000000 Then
                            bKeyFrame = True
                            FrameIndex = FrameIndex - &H1000000
                            idx_int32 = FrameIndex
                        End If

                        If Data_Len > 0 Then
                            If huge_frame_buffer Is Nothing OrElse huge_frame_buffer.Length < Data_Len Then
                                ReDim huge_frame_buffer(Data_Len - 1)
                            End If
                            Array.Copy(dbuf, Byte_Start + 8, huge_frame_buffer, 0, Data_Len)
                        End If

                        If Not (m_MSBManager Is Nothing) Then
                            m_MSBManager.AddOneFrame(huge_frame_buffer, FrameIndex, Data_Len, bKeyFrame)
                        End If

                        m_StreamingTrace.CurrentFrameIndex = FrameIndex
                        Byte_Start += Header_len
                    Next

                    If Not (m_MSBManager Is Nothing) Then
                        ' GetOneGop writes directly into m_CurDisplayGop.
                        If MediaFileStreamingBufferManager.StreamBufferControlMsg.Succeed = m_MSBManager.GetOneGop(FrameIndexToGet, m_CurDisplayGop) Then
                            m_CurrDisplayFrameIndex = 0
                            Return
                        End If
                        ' Cleared so that HandlePreNextFrame's Nothing check skips display when
                        ' the GOP could not be assembled.
                        m_CurDisplayGop = Nothing
                    End If
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delta -1 steps back and 1 steps forward. Any other value keeps the current index and shows
    ''' that frame again. All exceptions are swallowed.
    ''' </summary>
    Public Sub HandlePreNextFrame(ByVal Delta As Integer) '-1 - going back; 1 - for forward

        ' Marks single-step mode before any early return below.
        m_bIsSingleStepStatus = True
        Dim bDecoded As Boolean = False
        Dim ptrImage As IntPtr = IntPtr.Zero

        Dim vFrm As VideoFrame = Nothing
        Dim iFrameWidth As Integer
        Dim iFrameHeight As Integer
        Dim iImageLen As Integer
        Dim bKeyFrame As Boolean
        Dim iPrevImageWidth As Integer
        Dim iPrevImageHeight As Integer
        Try

            ' Keeps the audio player in step with the video unless that player has failed.
            If Not (m_SyncAVPlayer Is Nothing) AndAlso m_SyncAVPlayer.Status <> MediaShare.SyncAVPlayerStatus.Failed Then
                m_SyncAVPlayer.SingleStepHandling()
            End If

            ' A running display thread would keep replacing the stepped frame. Its loop flag is
            ' cleared and speed is set to 0, it gets 100 ms to finish, and then it is aborted. The
            ' reference is dropped in every case.
            If m_bDoDisplay AndAlso Not (m_StreamingDisplayThread Is Nothing) Then
                Try
                    m_bDoDisplay = False

                    SetSpeed(0)

                    If Not m_StreamingDisplayThread.Join(100) Then
                        m_StreamingDisplayThread.Abort()
                    End If
                    
                Catch ex As Exception
                Finally
                    m_StreamingDisplayThread = Nothing
                End Try
            End If

            Dim CurFrmIdx As Integer = m_StreamingTrace.CurrentDisplayIndex

            ' Stepping past the last frame or before frame 0 returns with nothing changed.
            If Delta = 1 Then
                CurFrmIdx += 1
                If CurFrmIdx >= m_TotalNumFrames Then Return
            ElseIf Delta = -1 Then
                CurFrmIdx -= 1
                If CurFrmIdx < 0 Then Return
            End If

            ' Each JPG or JPEG 2000 frame is fetched and decoded alone, with a window of 5 frames
            ' in the step direction to fill the buffer.
            If m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.FOURCC_JPG OrElse m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.FOURCC_JP2K Then
                Try

                    ' If this path throws, the exception is swallowed and execution continues into
                    ' the GOP path below.
                    vFrm = GetOneJpg_jp2k_Frame_SingleRequest(CurFrmIdx, Delta > 0, 5)

                    If Not (vFrm Is Nothing) AndAlso Not (vFrm.MyDataObject Is Nothing) AndAlso vFrm.MyDataLen > 0 Then
                        ' Decoder calls are serialised on m_dLock.
                        SyncLock m_dLock
                            If m_StreamingTrace.VideoFourCC = MediaShare.FourCCValue.FOURCC_JPG Then
                                If m_ViDecoder.DecodingOneFrm(vFrm.MyDataObject, vFrm.MyDataLen, ptrImage, bKeyFrame, iImageLen, iFrameWidth, iFrameHeight, False, MediaShare.ScalableQuality.High) Then
                                    bDecoded = True
                                End If
                            Else
                                ' JPEG 2000 with a non-empty ROI decodes only that region, using
                                ' the current source rectangle.
                                If m_ROIfw > 0 AndAlso m_ROIfh > 0 Then
                                    If m_JP2kDec.DecodingOneFrm_ROI(vFrm.MyDataObject, vFrm.MyDataLen, m_ROIfsx, m_ROIfsy, m_ROIfw, m_ROIfh, ptrImage, bKeyFrame, iImageLen, iFrameWidth, iFrameHeight, m_CurSrcRect.X, m_CurSrcRect.Y, m_CurSrcRect.Width, m_CurSrcRect.Height) Then
                                        bDecoded = True
                                    End If
                                Else
                                    If m_JP2kDec.DecodingOneFrm(vFrm.MyDataObject, vFrm.MyDataLen, ptrImage, bKeyFrame, iImageLen, iFrameWidth, iFrameHeight, False, m_ScalableQuality) Then
                                        bDecoded = True
                                    End If
                                End If
                            End If
                        End SyncLock
                    End If

                    If bDecoded Then
                        ' The decoded image is copied into the control's own display buffer, and
                        ' its size and dimensions are recorded for redraws.
                        VI.CopyMemory(m_CurDisplayImagePtr, ptrImage, iImageLen)
                        m_CurDispImageLen = iImageLen
                        m_CurDispImageWidth = iFrameWidth
                        m_CurDispImageHeight = iFrameHeight
                        DisplayTimeStamp(CurFrmIdx, m_rTime)
                        ' Panorama cameras are shown only through the unwarp view, and only when
                        ' unwarping is on. Other cameras draw directly and get the box overlay.
                        If m_PanoramaCameraType <> IPCType.PanoramaCameraType.None Then
                            If m_DoUnWarp Then
                                RefreshUnWarpImage(ptrImage, iImageLen, m_CurDispImageWidth, m_CurDispImageHeight, 24, MediaShare.FourCCValue.FOURCC_NONE)
                            End If
                        Else
                            DisplayOneImage(ptrImage, iImageLen, m_H, lblPlayback.Width, lblPlayback.Height, m_rTime)
                            DrawBox()
                        End If
                        m_StreamingTrace.CurrentDisplayIndex = vFrm.FrameIndex
                        ' Track bar updates are throttled by OKtoIndicator(500). The position is
                        ' proportional to the frame: with Minimum 0, Maximum 1000, index 49 and
                        ' 100 frames, the value is 0 + 1000*50/100 = 500.
                        If m_StreamingTrace.OKtoIndicator(500) AndAlso Not (vFrm Is Nothing) Then
                            MediaTrackBar.Value = MediaTrackBar.Minimum + (MediaTrackBar.Maximum - MediaTrackBar.Minimum) * (vFrm.FrameIndex + 1) / m_StreamingTrace.StreamingTotalFrameNumber
                        End If
                    End If
                    ' The JPG path returns whether or not a frame was decoded, so it never falls
                    ' into the GOP path unless it threw.
                    Return
                Catch ex As Exception

                End Try
            End If

            ' A target outside the current GOP loads a new one. The decoded-image cache belongs to
            ' the old GOP, so it is closed and dropped.
            If m_CurDisplayGop Is Nothing OrElse m_CurDisplayGop.StartFrameIndex > CurFrmIdx OrElse m_CurDisplayGop.EndFrameIndex < CurFrmIdx Then
                GetPrevNextGopWithSingleRequest(CurFrmIdx)
                If Not m_CurPrevNextDisplayGop Is Nothing Then
                    m_CurPrevNextDisplayGop.Close()
                    m_CurPrevNextDisplayGop = Nothing
                End If
            End If

            If Not (m_CurDisplayGop Is Nothing) Then
                ' Offset of the target inside the GOP. For example, GOP start 100 and target 103
                ' give 3.
                Dim iGOPFrameIndexToDisplay As Int64 = CurFrmIdx - m_CurDisplayGop.StartFrameIndex

                If m_CurPrevNextDisplayGop Is Nothing Then
                    m_CurPrevNextDisplayGop = New VideoGOP
                End If

                If m_bShowTimeStamp Then
                    DisplayTimeStamp(CurFrmIdx, m_rTime)
                End If

                ' The cache already covers the target, so its stored decoded image is shown
                ' without decoding. Cache positions line up with GOP offsets because frames are
                ' appended in GOP order starting at 0.
                If Not m_CurPrevNextDisplayGop Is Nothing AndAlso m_CurPrevNextDisplayGop.EndFrameIndex >= CurFrmIdx AndAlso m_CurPrevNextDisplayGop.StartFrameIndex <= CurFrmIdx Then
                    vFrm = m_CurPrevNextDisplayGop.VideoFrame(iGOPFrameIndexToDisplay)
                    If Not vFrm Is Nothing Then
                        If m_VIDisplay Is Nothing Then
                            m_VIDisplay = GetVIDisplay(m_StreamingTrace.StreamingWidth, m_StreamingTrace.StreamingHeight)
                        End If

                        If m_PanoramaCameraType <> IPCType.PanoramaCameraType.None Then
                            If m_DoUnWarp Then
                                RefreshUnWarpImage(vFrm.MyDataObject, vFrm.MyDataLen, m_CurDispImageWidth, m_CurDispImageHeight, 24, MediaShare.FourCCValue.FOURCC_NONE)
                            End If
                        Else
                            DisplayOneImage(vFrm.MyDataObject, vFrm.MyDataLen, m_H, lblPlayback.Width, lblPlayback.Height, m_rTime)
                            DrawBox()
                        End If
                        m_StreamingTrace.CurrentDisplayIndex = vFrm.FrameIndex
                    End If

                Else
                    ' Decodes in GOP order from the first frame not yet decoded up to the target
                    ' offset. m_CurrDisplayFrameIndex advances only when a frame is added, so
                    ' after a failed decode the remaining iterations retry that same frame. For
                    ' example, with the counter at 0 and target offset 3, frames 0..3 are decoded
                    ' and four images are cached.
                    For iCurrGOPFrame As Int64 = m_CurrDisplayFrameIndex To iGOPFrameIndexToDisplay

                        ptrImage = IntPtr.Zero
                        iImageLen = 0

                        ' Indexing uses m_CurrDisplayFrameIndex rather than the loop variable, so
                        ' the cache stays aligned with the GOP.
                        If m_CurrDisplayFrameIndex < m_CurDisplayGop.VideoFrameCount Then
                            vFrm = m_CurDisplayGop.VideoFrame(m_CurrDisplayFrameIndex)
                            If Not (vFrm Is Nothing) Then
                                If Not (vFrm.MyDataObject Is Nothing) AndAlso vFrm.MyDataLen > 0 Then
                                    If m_ViDecoder Is Nothing Then
                                        m_ViDecoder = GetVideoDecoder()
                                    End If

                                    bKeyFrame = vFrm.IsKey

                                    If Not (m_ViDecoder Is Nothing) AndAlso m_ViDecoder.DecodingOneFrm(vFrm.MyDataObject, vFrm.MyDataLen, ptrImage, bKeyFrame, iImageLen, iFrameWidth, iFrameHeight, False, MediaShare.ScalableQuality.High) Then
                                        If iFrameWidth > 0 AndAlso iFrameHeight > 0 Then
                                            ' A change in decoded size updates every width and
                                            ' height field, so the display, the streaming trace
                                            ' and the source rectangle agree.
                                            If iFrameWidth <> m_CurDispImageWidth OrElse iFrameHeight <> m_CurDispImageHeight Then
                                                m_CurDispImageWidth = iFrameWidth
                                                m_CurDispImageHeight = iFrameHeight
                                                m_FrameWidth = iFrameWidth
                                                m_FrameHeight = iFrameHeight
                                                m_StreamingTrace.StreamingWidth = iFrameWidth
                                                m_StreamingTrace.StreamingHeight = iFrameHeight
                                                m_CurSrcRect.Width = iFrameWidth
                                                m_CurSrcRect.Height = iFrameHeight
                                            End If
                                        End If
                                        Dim NewVFrm As New VideoFrame
                                        ' The first image of a decode run that starts at offset 0
                                        ' is flagged as key in the cache.
                                        NewVFrm.AddPtr2Array(ptrImage, iImageLen, iCurrGOPFrame = 0, Date.Now, vFrm.FrameIndex, Nothing)
                                        m_CurPrevNextDisplayGop.AddNew(NewVFrm)
                                        m_CurrDisplayFrameIndex += 1
                                    End If
                                ElseIf Not (m_ViDecoder Is Nothing) Then
                                    Dim FetchSize As Object = Nothing
                                    If m_ViDecoder.GetPreviousDecodedImage(FetchSize, iImageLen, iPrevImageWidth, iPrevImageHeight) Then
                                        If TypeOf (FetchSize) Is IntPtr Then
                                            ptrImage = CType(FetchSize, IntPtr)
                                            Dim NewVFrm As New VideoFrame
                                            NewVFrm.AddPtr2Array(ptrImage, iImageLen, False, Date.Now, vFrm.FrameIndex, Nothing)
                                            m_CurPrevNextDisplayGop.AddNew(NewVFrm)
                                            m_CurrDisplayFrameIndex += 1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' Displays only when this call produced an image. ptrImage is reset each
                    ' iteration, so this is the image from the final iteration.
                    If ptrImage <> IntPtr.Zero AndAlso iImageLen > 0 Then

                        If m_VIDisplay Is Nothing Then
                            m_VIDisplay = GetVIDisplay(m_StreamingTrace.StreamingWidth, m_StreamingTrace.StreamingHeight)
                        End If

                        m_CurDisplayImageAddr = ptrImage
                        m_CurDisplayImageSize = iImageLen

                        If m_PanoramaCameraType <> IPCType.PanoramaCameraType.None Then
                            If m_DoUnWarp Then
                                RefreshUnWarpImage(m_CurDisplayImageAddr, m_CurDisplayImageSize, m_CurDispImageWidth, m_CurDispImageHeight, 24, MediaShare.FourCCValue.FOURCC_NONE)
                            End If
                        Else
                            DisplayOneImage(m_CurDisplayImageAddr, m_CurDisplayImageSize, m_H, lblPlayback.Width, lblPlayback.Height, m_rTime)
                            DrawBox()
                        End If

                        ' vFrm is the last GOP frame processed, so the display index follows the
                        ' frame actually shown.
                        m_StreamingTrace.CurrentDisplayIndex = vFrm.FrameIndex
                    End If
                End If

                If m_StreamingTrace.OKtoIndicator(500) AndAlso Not (vFrm Is Nothing) Then
                    MediaTrackBar.Value = MediaTrackBar.Minimum + (MediaTrackBar.Maximum - MediaTrackBar.Minimum) * (vFrm.FrameIndex + 1) / m_StreamingTrace.StreamingTotalFrameNumber
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Maps StartPos and StopPos to arrow x positions as Left + Width*pos/total. For example, Width
    ''' 400, 1000 frames and StopPos 250 give Left + 100. A stop at the last frame is pinned to
    ''' Right-1, and a start at 0 is pinned to Left. With no frames, the arrows stay where they are
    ''' unless pinned.
    ''' </summary>
    Private Sub RefreshClipArrows()
        Dim vx As Integer
        If MediaTrackBar.StopPos >= m_TotalNumFrames - 1 Then
            picStopArrow.Location = New Point(MediaTrackBar.Right - 1, CLIP_ARROW_Y)
        Else
            If m_TotalNumFrames > 0 Then
                vx = MediaTrackBar.Left + CInt(CDbl(MediaTrackBar.Width) * MediaTrackBar.StopPos / m_TotalNumFrames)
                ' Keeps the whole stop arrow inside the track bar.
                vx = Math.Min(MediaTrackBar.Right - picStopArrow.Width - 1, vx)
                picStopArrow.Location = New Point(vx, CLIP_ARROW_Y)
            End If
        End If

        If MediaTrackBar.StartPos = 0 Then
            picStartArrow.Location = New Point(MediaTrackBar.Left, CLIP_ARROW_Y)
        Else
            If m_TotalNumFrames > 0 Then
                vx = MediaTrackBar.Left + CInt(CDbl(MediaTrackBar.Width) * MediaTrackBar.StartPos / m_TotalNumFrames)
                picStartArrow.Location = New Point(vx, CLIP_ARROW_Y)
            End If
        End If

        picStartArrow.Refresh()
        picStopArrow.Refresh()
    End Sub

    ''' <summary>
    ''' Starts a start-arrow drag. m_TrackBarActing marks that the track bar is being manipulated,
    ''' and audio playback is told a drag began.
    ''' </summary>
    Private Sub picStartArrow_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStartArrow.MouseDown
        m_bStartDown = True
        m_TrackBarActing = True
        If m_StreamingTrace.HasAudio AndAlso Not (m_SyncAVPlayer Is Nothing) Then
            m_SyncAVPlayer.TrackBarMouseDown()
        End If
    End Sub

    ''' <summary>
    ''' The cursor x, in controlPanel coordinates, is clamped in order: not left of the track bar,
    ''' at least one stop-arrow width left of the stop arrow, and not past Right. The last clamp
    ''' wins when they conflict. m_ClipTrackBarValue is reset to -1 so that MouseUp ignores moves
    ''' made without a drag.
    ''' </summary>
    Private Sub picStartArrow_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStartArrow.MouseMove

        Try
            Dim vx As Integer
            Dim lngLeft As Integer
            Dim lngRight As Integer

            vx = controlPanel.PointToClient(Cursor.Position).X
            m_ClipTrackBarValue = -1

            If m_bStartDown Then
                If vx < MediaTrackBar.Left Then
                    vx = MediaTrackBar.Left
                End If

                If vx >= (picStopArrow.Left - picStopArrow.Width) Then
                    vx = picStopArrow.Left - picStopArrow.Width - 1
                End If

                If vx >= MediaTrackBar.Right Then
                    vx = MediaTrackBar.Right
                End If

                Dim curTime As DateTime = DateTime.Now

                ' Arrow repaints are limited to one per 100 ms. The stop arrow shares this same
                ' timestamp.
                If curTime.Subtract(m_PrevClipArrowUpdateTime).TotalMilliseconds > 100 Then
                    picStartArrow.Location = New Point(vx, CLIP_ARROW_Y)
                    picStartArrow.Refresh()
                    m_PrevClipArrowUpdateTime = curTime
                End If

                ' The usable span runs from the start arrow's width past Left to one stop-arrow
                ' width before the right end. The frame is computed from the arrow's drawn
                ' position, so between throttled repaints it lags the cursor.
                lngLeft = MediaTrackBar.Left + picStartArrow.Width
                lngRight = MediaTrackBar.Left + MediaTrackBar.Width - picStopArrow.Width

                Dim leftInPixel As Integer = Math.Max(picStartArrow.Left + picStartArrow.Width, lngLeft)
                Dim rightInPixel As Integer = Math.Min(picStopArrow.Left, lngRight)
                ' Frame = total * (start arrow right edge - lngLeft) / span, where the span is at
                ' least 1. For example, Left 0, both arrows 10 wide, Width 420 and 1000 frames
                ' give a span from 10 to 410, and an arrow at x 90 gives 1000*90/400 = 225.
                m_ClipTrackBarValue = m_TotalNumFrames * (leftInPixel - lngLeft) / Math.Max(1, (lngRight - lngLeft))

                MediaTrackBar.Value = Me.m_ClipTrackBarValue
                MediaTrackBar.StartPos = m_ClipTrackBarValue
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Commits the drag. StartPos is clamped to [NumDelayedFrames, total-1] and becomes the display
    ''' position. Playback is stopped, and the next display must search for a key frame, since the
    ''' new start need not be one.
    ''' </summary>
    Private Sub picStartArrow_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStartArrow.MouseUp
        Try
            picStartArrow.Refresh()

            If m_ClipTrackBarValue >= 0 Then
                MediaTrackBar.StartPos = Math.Max(m_StreamingTrace.NumDelayedFrames, Math.Min(m_TotalNumFrames - 1, m_ClipTrackBarValue))
                m_StreamingTrace.CurrentDisplayIndex = MediaTrackBar.StartPos
            End If

            SetSpeed(0)
            m_StreamingTrace.ResetDisplayInterval(m_Playspeed)
            Clearlbls()

            m_TrackBarActing = False
            m_bNeedSearchKeyFrame = True
            m_bStartDown = False

            ' Audio gets the same clip start and the end of the drag.
            If m_StreamingTrace.HasAudio AndAlso Not (m_SyncAVPlayer Is Nothing) Then
                m_SyncAVPlayer.SetClipStart(MediaTrackBar.StartPos)
                m_SyncAVPlayer.TrackBarMouseUp()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts a stop-arrow drag, with the same flags and audio notice as the start arrow.
    ''' </summary>
    Private Sub picStopArrow_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStopArrow.MouseDown
        m_bStopDown = True
        m_TrackBarActing = True
        If m_StreamingTrace.HasAudio AndAlso Not (m_SyncAVPlayer Is Nothing) Then
            m_SyncAVPlayer.TrackBarMouseDown()
        End If
    End Sub

    ''' <summary>
    ''' The cursor x is clamped in order: the whole arrow stays inside the track bar, at least one
    ''' pixel right of the start arrow's right edge, and not left of the track bar. The drawn
    ''' position is further limited to Right-1.
    ''' </summary>
    Private Sub picStopArrow_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStopArrow.MouseMove
        Try
            Dim vx As Integer
            Dim lngLeft As Integer
            Dim lngRight As Integer

            lngLeft = controlPanel.PointToClient(Cursor.Position).X
            vx = lngLeft

            If m_bStopDown Then
                If vx > MediaTrackBar.Left + MediaTrackBar.Width - picStopArrow.Width Then
                    vx = MediaTrackBar.Left + MediaTrackBar.Width - picStopArrow.Width
                End If

                If vx <= picStartArrow.Left + picStartArrow.Width Then
                    vx = picStartArrow.Left + picStartArrow.Width + 1
                End If

                If vx <= MediaTrackBar.Left Then
                    vx = MediaTrackBar.Left
                End If

                Dim curTime As DateTime = DateTime.Now

                Try

                    If curTime.Subtract(m_PrevClipArrowUpdateTime).TotalMilliseconds > 100 Then
                        picStopArrow.Location = New Point(Math.Min(MediaTrackBar.Right - 1, vx), CLIP_ARROW_Y)
                        picStopArrow.Refresh()
                        m_PrevClipArrowUpdateTime = curTime
                    End If

                Catch ex As Exception
                End Try

                lngLeft = MediaTrackBar.Left + picStartArrow.Width
                lngRight = MediaTrackBar.Left + MediaTrackBar.Width - picStopArrow.Width

                Dim leftInPixel As Integer = Math.Max(picStartArrow.Left + picStartArrow.Width, lngLeft)
                Dim rightInPixel As Integer = Math.Min(picStopArrow.Left, lngRight)
                ' Frame = total * (min(stop arrow left, lngRight) - lngLeft) / span. With the
                ' example geometry from the start arrow, a stop arrow at x 310 gives 1000*300/400
                ' = 750.
                m_ClipTrackBarValue = m_TotalNumFrames * (rightInPixel - lngLeft) / Math.Max(1, (lngRight - lngLeft))
                MediaTrackBar.Value = Me.m_ClipTrackBarValue
                MediaTrackBar.StopPos = m_ClipTrackBarValue
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
