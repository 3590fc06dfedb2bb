' Streams a media file from a remote server: frames and audio samples are requested in a loop,
' each binary reply is parsed into a buffer manager, and the ranges received are marked on the
' track bar. MediaSocketPlayerStreaming runs while m_bDoStreaming is True. It picks the next frame
' or audio sample that m_MSBManager still lacks, sends a streaming command, and passes the reply
' to ParserStreaming, whose True result ends the loop once the buffer manager reports the file
' downloaded. While a file is still being recorded, ParserStreaming also grows the frame and
' sample totals and appends timestamp offsets. For continuous playback,
' SyncPlayerContinousPlayEventDetect finds the next file in the same server directory, stops both
' loops, closes decoder, display, buffers and A/V player through PrepareForResolutionChange, and
' starts the new file on a background thread. Both paths share state through m_StreamingTrace,
' m_MSBManager and the playback speed fields.
Imports System.Threading
Imports Elvivex
Imports Elvivex.LIB
Imports Elvivex.LIB.MediaShare
Imports Elvivex.LIB.VITypes
Imports Elvivex.LIB.VI

Partial Public Class VIMediaPlayerStreamingControl_OldSkin
    Inherits System.Windows.Forms.UserControl

#Region " Variables "


#End Region

#Region "Event Definition"

#End Region

#Region "Playback File Service Implementation"

    ' Server and Camera value

    ' Streaming Control

    ' Display and Decode

    ' A/V Synchronization

#End Region

#Region " Key functionalities"

#End Region

#Region "Enable Continuous Playback when checking Preferences -> GeneralCTRLSettings -> isUseContinuousPlaybackEnabled()"
    'Server Version should be >= 3.3
    '==End

    '==MarkTrackBAR_Marking

    '==Continuous Playback
    'Enable Continuous Play
    'End Enable Continuous Play
    '==End

#End Region

#Region "File opening boundary"
#End Region

#Region "Maximum Progressive Playback Speed"
#End Region

#Region "File Change event"
    ''' <summary>
    ''' Raised with the new full path when continuous playback moves to another file. Shadows hides
    ''' any base member of the same name.
    ''' </summary>
    Public Shadows Event FileNameChanged As FileNameChangedEventHandler
#End Region

    ''' <summary>
    ''' Request loop: each pass while m_bDoStreaming is True sends at most one streaming request and
    ''' then sleeps STOP_OFFSET milliseconds. It returns at once when no media file is open, and
    ''' returns early once the buffer manager reports that nothing is left to fetch.
    ''' </summary>
    Public Sub MediaSocketPlayerStreaming()
        Dim AudioSampleIndex As Integer
        Dim ReqFrame As Integer
        Dim ret As Byte()
        Dim req As Byte()
        Dim cmdh As CommonCMDHeader

        If m_CurrentMeidaFile Is Nothing Then
            Return
        End If

        ' Reset so that in this run only a ParserStreaming result can mark the end of
        ' transmission.
        m_bEndOfTransmission = False

        ' The Try wraps the whole loop, so any exception ends streaming and clears
        ' m_bDoStreaming. A zero StreamingTotalFrameNumber or TotalAudioSamples in the mappings
        ' below throws an overflow this way.
        Try
            While m_bDoStreaming
                ' While the track bar is being dragged or streaming is force-paused, no request
                ' goes out and the pass only sleeps.
                If Not m_TrackBarActing AndAlso Not m_StreamingTrace.bForcePauseStreamingFlag Then
                    ' A click on picgo restarts requests from the frame currently displayed.
                    If m_bpicgoClick Then
                        m_StreamingTrace.CurrentFrameIndex = m_StreamingTrace.CurrentDisplayIndex
                        m_bpicgoClick = False
                    End If

                    ' Clamps the index to the valid range. With NumDelayedFrames 2 and 100 frames,
                    ' index 0 becomes 2 and 150 becomes 99. While recording there is no upper
                    ' clamp, because the total keeps growing.
                    m_StreamingTrace.CurrentFrameIndex = Math.Max(m_StreamingTrace.NumDelayedFrames, m_StreamingTrace.CurrentFrameIndex)
                    If Not m_StreamingTrace.bIsRecording Then
                        m_StreamingTrace.CurrentFrameIndex = Math.Min(m_TotalNumFrames - 1, m_StreamingTrace.CurrentFrameIndex)
                    End If

                    cmdh = New CommonCMDHeader
                    ReqFrame = m_StreamingTrace.CurrentFrameIndex

                    ' At normal speed with audio, while the A/V player waits for data, requests
                    ' resume from the player's new sync start frame.
                    If m_StreamingTrace.HasAudio AndAlso m_SyncAVPlayer IsNot Nothing AndAlso m_Playspeed = 0 AndAlso m_SyncAVPlayer.bWaitStreamingData Then
                        ReqFrame = Math.Max(m_StreamingTrace.NumDelayedFrames, m_SyncAVPlayer.NewSyncAVStartFrameIndex)
                    End If

                    cmdh.StrParameter1 = m_CurrentMeidaFile.FullPath

                    If Not m_MSBManager Is Nothing Then
                        ' If the frame is already buffered, the manager supplies the next frame to
                        ' request. A result of -2 outside recording is handled as every frame
                        ' being present, which ends streaming for video-only files.
                        If m_MSBManager.IsCurFrameReceived(ReqFrame) Then
                            ReqFrame = m_MSBManager.GetRequestFrameNumber(ReqFrame, False)
                            If ReqFrame = -2 AndAlso Not m_StreamingTrace.bIsRecording Then
                                m_StreamingTrace.bIsBufferReady = True
                                If Not m_StreamingTrace.HasAudio Then
                                    m_StreamingTrace.bIsFileDownloaded = True
                                    Return
                                End If
                            End If
                        End If

                        ' At normal speed with audio, the request is driven by the audio position.
                        ' Example: 1000 samples, 200 frames, NumDelayedFrames 2 and ReqFrame 52
                        ' give sample floor(1000*50/200) = 250.
                        If m_StreamingTrace.HasAudio AndAlso m_Playspeed = 0 Then
                            If ReqFrame >= m_StreamingTrace.NumDelayedFrames AndAlso (m_StreamingTrace.bIsRecording OrElse (Not m_StreamingTrace.bIsRecording AndAlso ReqFrame <= m_TotalNumFrames - 1)) Then
                                AudioSampleIndex = CInt(Math.Floor(CDbl(m_StreamingTrace.TotalAudioSamples) * Math.Max(0, ReqFrame - m_StreamingTrace.NumDelayedFrames) / m_StreamingTrace.StreamingTotalFrameNumber))
                            Else
                                AudioSampleIndex = 0
                            End If

                            ' A pending seek overrides the computed sample once; -1 means no
                            ' sample was given. The flag is cleared either way.
                            If m_StreamingTrace.bForceNewStreamingPosFlag Then
                                If m_StreamingTrace.NewStreamingPosAudioSampleIndex > -1 Then
                                    AudioSampleIndex = m_StreamingTrace.NewStreamingPosAudioSampleIndex
                                    m_StreamingTrace.NewStreamingPosAudioSampleIndex = -1
                                End If
                                m_StreamingTrace.bForceNewStreamingPosFlag = False
                            End If

                            ' Same lookup for audio. Here -2 outside recording ends streaming even
                            ' when video frames are still missing.
                            If m_MSBManager.IsCurAudioSampleReceived(AudioSampleIndex) Then
                                AudioSampleIndex = m_MSBManager.GetRequestAudioSampleNumber(AudioSampleIndex, False)
                                If AudioSampleIndex = -2 AndAlso Not m_StreamingTrace.bIsRecording Then
                                    m_StreamingTrace.bIsBufferReady = True
                                    m_StreamingTrace.bIsFileDownloaded = True
                                    Return
                                End If
                            End If

                            ' Converts the chosen sample back to a frame, so the video request
                            ' follows the audio; sample 250 of 1000 with 200 frames gives frame
                            ' 50.
                            ReqFrame = CInt(Math.Floor(CDbl(m_StreamingTrace.StreamingTotalFrameNumber) * AudioSampleIndex / m_StreamingTrace.TotalAudioSamples))
                        End If

                        ' A request is sent only for a frame inside the known range, for any frame
                        ' from NumDelayedFrames upward while recording, or for the -3 result when
                        ' there is audio.
                        If (ReqFrame >= m_StreamingTrace.NumDelayedFrames AndAlso ReqFrame <= m_TotalNumFrames - 1) OrElse _
                           (ReqFrame >= m_StreamingTrace.NumDelayedFrames AndAlso m_StreamingTrace.bIsRecording) OrElse _
                           (m_StreamingTrace.HasAudio AndAlso ReqFrame = -3) Then

                            ' At normal speed, -3 is replaced by the frame matching the audio
                            ' sample, no lower than NumDelayedFrames.
                            If m_Playspeed = 0 AndAlso m_StreamingTrace.HasAudio AndAlso ReqFrame = -3 Then
                                ReqFrame = CInt(Math.Max(m_StreamingTrace.NumDelayedFrames, CDbl(AudioSampleIndex) * m_StreamingTrace.StreamingTotalFrameNumber / m_StreamingTrace.TotalAudioSamples))
                            End If

                            ' For JPEG interval requests the frame steps ahead by m_Playspeed and
                            ' is clamped to the file. For example, 98 with speed 4 and 100 frames
                            ' becomes 99.
                            If m_bEnableRequestWithInterval AndAlso m_bNeedRequestWithInterval AndAlso m_StreamingTrace.StreamingVideoFormat = FileFormat.JPEG Then
                                ReqFrame = ReqFrame + m_Playspeed
                                ReqFrame = Math.Max(0, Math.Min(ReqFrame, m_TotalNumFrames - 1))
                            End If

                            ' IntParameter1 carries the frame to send and IntParameter2 the bound
                            ' to stream toward: the last frame going forward, or NumDelayedFrames
                            ' in reverse.
                            cmdh.IntParameter1 = ReqFrame
                            cmdh.IntParameter2 = m_StreamingTrace.StreamingTotalFrameNumber - 1

                            ' "FF" depends on m_dbPlaySpeed exceeding m_MaxProgressiveSpeed and is
                            ' tested first, so it wins over "FB", which depends on m_Playspeed
                            ' being negative.
                            If m_dbPlaySpeed > m_MaxProgressiveSpeed Then
                                cmdh.StrParameter2 = "FF"
                            ElseIf m_Playspeed < 0 Then
                                cmdh.StrParameter2 = "FB"
                                cmdh.IntParameter2 = m_StreamingTrace.NumDelayedFrames
                            Else
                                cmdh.StrParameter2 = ""
                            End If

                            ' The audio sample index is sent only at normal speed with audio; -1
                            ' is sent otherwise.
                            If m_StreamingTrace.HasAudio AndAlso m_Playspeed = 0 Then
                                cmdh.IntParameter3 = AudioSampleIndex
                            Else
                                cmdh.IntParameter3 = -1
                            End If

                            ' Servers at version 4.3 or above get the extended command with the
                            ' camera ID. While recording it also carries the current totals, for
                            ' example "5;200;1000".
                            If m_ServerVersion >= 4.3 Then
                                cmdh.StrParameter3 = m_CameraID.ToString()
                                If m_StreamingTrace.bIsRecording Then
                                    cmdh.StrParameter3 &= ";" & m_StreamingTrace.StreamingTotalFrameNumber & ";" & m_StreamingTrace.TotalAudioSamples
                                End If
                                req = VI.SetRequestHeaderObj(ClientType.VIConsole, CommandCodes.MediaFileStreamingEx, m_LSI.UserName, m_LSI.Password, m_LSI.UID, cmdh)
                            Else
                                req = VI.SetRequestHeaderObj(ClientType.VIConsole, CommandCodes.MediaFileStreaming, m_LSI.UserName, m_LSI.Password, m_LSI.UID, cmdh)
                            End If

                            ' A null reply changes nothing, and the same request is built again on
                            ' the next pass.
                            ret = VI.GetRemoteRequest(m_LSI.IPAddress, req, m_LSI.Port)
                            If Not ret Is Nothing Then
                                m_bEndOfTransmission = ParserStreaming(ret)
                                If m_bEndOfTransmission Then
                                    m_bDoStreaming = False
                                    m_StreamingTrace.bIsBufferReady = True
                                End If
                            End If

                            ' With audio playing and the buffer not yet ready, readiness follows
                            ' m_bWaitStreamingData, which ParserStreaming clears on the first
                            ' reply that holds items.
                            If m_StreamingTrace.HasAudio AndAlso Not m_StreamingTrace.bIsBufferReady AndAlso m_SyncAVPlayer IsNot Nothing AndAlso m_SyncAVPlayer.Status = SyncAVPlayerStatus.Playing Then
                                m_StreamingTrace.bIsBufferReady = Not m_bWaitStreamingData
                            End If
                        End If
                    End If
                End If

                ' The sleep is skipped once streaming has stopped, so the loop exits at once.
                If m_bDoStreaming Then
                    Thread.Sleep(STOP_OFFSET)
                End If
            End While
        Catch ex As Exception
            m_bDoStreaming = False
        End Try
    End Sub

    ''' <summary>
    ''' Parses one reply. Bytes 0-3 hold the package length and bytes 4-5 the item count. Items
    ''' start at offset 6, each made of a 4-byte size that includes the 8-byte header, a 4-byte
    ''' index, then the payload. Bytes past the package length form a trailer. The result is True
    ''' only when the buffer manager reports the whole file downloaded.
    ''' </summary>
    Private Function ParserStreaming(ByVal aReturn() As Byte) As Boolean
        Dim Bound As Boolean = False
        If aReturn.Length < STOP_OFFSET Then Return Bound
        Dim vinum As Short = BitConverter.ToInt16(aReturn, 4)
        Dim org As Integer = 6
        Dim videoIndex As Integer
        Dim size As Integer
        Dim minBound As Integer
        Dim maxBound As Integer
        Dim data As Byte()
        Dim videoSize As Integer
        Dim videoIndex2 As Integer
        Dim AudioSampleIndex As Integer
        Dim lReturnLen As Integer
        Dim nPackageLen As Integer

        data = Nothing

        ' A package length larger than the reply means nothing is parsed, and False is returned.
        nPackageLen = CInt(BitConverter.ToInt32(aReturn, 0))

        '####################Update Total frames and Total Samples#######################
        If nPackageLen <= aReturn.Length Then
            Try
                Dim nAudioSamplesFull As Integer
                Dim nVideoFramesFull As Integer
                Dim lStartCurFileTimeOffsets As Integer
                Dim nTotalFrames As Integer

                ' The trailer is read only when both binary flags are on and bytes follow the
                ' package. It holds a 4-byte frame total, then a 4-byte audio total that is read
                ' only for files with audio, then timestamp bytes.
                If VI.gbEnableBinaryWriterStreaming = True AndAlso VI.gbUseBinaryRecording = True Then
                    If aReturn.Length > nPackageLen Then
                        nTotalFrames = 0
                        data = Nothing
                        AudioSampleIndex = 0

                        lReturnLen = aReturn.Length - nPackageLen
                        nVideoFramesFull = m_StreamingTrace.StreamingTotalFrameNumber 'TotalPlayFrames
                        nAudioSamplesFull = m_StreamingTrace.TotalAudioSamples 'TotalAudioSamples

                        If lReturnLen >= 4 Then 'Retrieve Total number of frames
                            size = nPackageLen
                            nTotalFrames = CInt(BitConverter.ToInt32(aReturn, size))
                            size += 4

                            ' Totals only grow; a smaller value from the server is ignored.
                            If nTotalFrames > m_TotalNumFrames Then
                                m_TotalNumFrames = nTotalFrames
                                m_StreamingTrace.StreamingTotalFrameNumber = nTotalFrames
                            End If

                            If size + 4 <= aReturn.Length Then      'retrieve Total number of audio samples
                                If m_StreamingTrace.HasAudio Then
                                    nTotalFrames = CInt(BitConverter.ToInt32(aReturn, size))
                                    size += 4

                                    If nTotalFrames > m_TotalAudioSamples Then
                                        m_TotalAudioSamples = nTotalFrames
                                        m_StreamingTrace.TotalAudioSamples = nTotalFrames
                                    End If
                                End If

                                '====Update m_TotalNumFrames and m_TotalAudioSamples=========================
                                If Not m_MSBManager Is Nothing Then
                                    ' The buffer manager gets the totals whenever the audio-total
                                    ' slot fits in the reply, even if they did not change.
                                    m_MSBManager.UpdateMediaFileParams(m_TotalNumFrames, m_TotalAudioSamples)
                                End If
                                '============

                                If size < aReturn.Length Then        'Retrieve timestamps array for file
                                    lReturnLen = aReturn.Length - size

                                    ' Timestamps are taken only when the remaining bytes equal 4
                                    ' per newly added frame. Going from 200 to 210 frames needs 40
                                    ' bytes, which are appended raw after the existing offsets.
                                    If lReturnLen = (m_TotalNumFrames - nVideoFramesFull) << 2 Then
                                        lStartCurFileTimeOffsets = m_CurFileTimeOffsets.Length
                                        ReDim Preserve m_CurFileTimeOffsets(lStartCurFileTimeOffsets + lReturnLen - 1)
                                        Array.Copy(aReturn, size, m_CurFileTimeOffsets, lStartCurFileTimeOffsets, lReturnLen)

                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Each item is handled in order. The loop stops when streaming is cleared,
                ' returning False, or when an item would run past the package.
                For i As Integer = 1 To vinum
                    If Not m_bDoStreaming Then
                        Return Bound
                    End If

                    Dim Progressive As Boolean = False
                    ' There must be room for the 8-byte item header inside the package.
                    If org < 0 OrElse org > nPackageLen - 8 Then
                        Exit For
                    End If
                    size = CType(BitConverter.ToInt32(aReturn, org), Integer)
                    ' The size must cover at least the header and must not reach past the package
                    ' end.
                    If size < 8 OrElse size > nPackageLen - org Then
                        Exit For
                    End If
                    lReturnLen = size - 8 ' Subtract 4 bytes package length and 4 bytes frame number
                    videoIndex = CType(BitConverter.ToInt32(aReturn, org + 4), Integer)
                    If lReturnLen > 0 Then
                        ' The payload buffer is reused and only grows, so it can be longer than
                        ' the payload; lReturnLen gives the real length to the buffer manager.
                        If data Is Nothing OrElse data.Length < lReturnLen Then
                            ReDim data(lReturnLen - 1)
                        End If

                        System.Array.Copy(aReturn, org + 8, data, 0, lReturnLen)
                    End If

                    ' The index encodes the item kind. Values below 0x01000000 are plain video
                    ' frames. Values from 0x01000000 and from 0x03000000 are progressive frames
                    ' with that base subtracted, so 0x01000005 is progressive frame 5. Values from
                    ' 0x04000000 are audio samples.
                    If videoIndex < 67108864 Then 'Video index below 0x04000000
                        If videoIndex >= 50331648 Then 'Jpeg+MV: >= 0x03000000
                            Progressive = True
                            videoIndex = videoIndex - 50331648
                        ElseIf videoIndex >= 16777216 Then
                            Progressive = True
                            videoIndex = videoIndex - 16777216
                        End If

                        ' The JPEG size is read once, from the first MJPG frame; videoIndex2 and
                        ' videoSize receive width and height. A failed read still marks the check
                        ' done.
                        If Not m_bIsJpegResolutionChecked AndAlso FourCCValue.MJPG = m_StreamingTrace.VideoFourCC Then 'Only with MJPG format
                            Try
                                VI.ReadJPEGResolution(data, 0, videoIndex2, videoSize)
                                If videoIndex2 > 0 AndAlso videoSize > 0 Then
                                    m_CurDispImageWidth = videoIndex2
                                    m_CurDispImageHeight = videoSize
                                End If
                            Catch ex As Exception
                            End Try
                            m_bIsJpegResolutionChecked = True
                        End If

                        ' Bounds span the first video item minus one to the last item plus one,
                        ' clamped; frames 10 to 14 give 9 to 15.
                        If i = 1 Then
                            minBound = Math.Max(0, videoIndex - 1)
                        End If
                        maxBound = Math.Min(m_TotalNumFrames - 1, videoIndex + 1)

                        If Not m_MSBManager Is Nothing Then
                            m_MSBManager.AddOneFrame(data, videoIndex, lReturnLen, Progressive)
                        End If
                        ' The current index moves to the last frame received, so the next request
                        ' continues from there.
                        m_StreamingTrace.CurrentFrameIndex = videoIndex
                    Else 'Audio or other format, do not update m_CurrentFrame
                        videoIndex = videoIndex - 67108864   '0x04000000
                        If Not m_MSBManager Is Nothing Then
                            m_MSBManager.AddOneAudioSample(data, lReturnLen, videoIndex)
                        End If
                    End If

                    org = org + size
                Next i


                If Not m_MSBManager Is Nothing AndAlso m_MSBManager.IsFileDownloaded Then
                    Bound = True
                End If

                ' The first reply with any items ends the wait for streaming data.
                If m_bWaitStreamingData AndAlso vinum > 0 Then
                    m_bWaitStreamingData = False
                End If

                '====Using Server Side index use new model to add time indicator========
                If m_Playspeed < 0 Then
                    Dim lTmp As Integer
                    lTmp = minBound
                    minBound = maxBound
                    maxBound = lTmp
                End If

                ' A segment is marked only when the bounds are ordered and lie inside the file.
                If maxBound > minBound AndAlso minBound >= 0 AndAlso maxBound <= m_TotalNumFrames - 1 Then
                    ' Interval mode gathers ranges until they span at least m_TrackBarMarkLimit
                    ' frames, then adds one segment and resets both marks to -1.
                    If m_bEnableRequestWithInterval AndAlso m_bNeedRequestWithInterval Then
                        If m_TrackBarMarkStart < 0 AndAlso m_TrackBarMarkEnd < 0 Then ' First mark
                            m_TrackBarMarkStart = minBound
                            m_TrackBarMarkEnd = maxBound
                        ElseIf minBound = m_TrackBarMarkEnd OrElse (minBound > m_TrackBarMarkEnd AndAlso (m_TrackBarMarkEnd + m_TrackBarMarkLimit) >= minBound) Then
                            m_TrackBarMarkEnd = maxBound
                        End If

                        If m_TrackBarMarkEnd - m_TrackBarMarkStart >= m_TrackBarMarkLimit Then
                            MediaTrackBar.AddNewSegment(m_TrackBarMarkStart, m_TrackBarMarkEnd)
                            m_TrackBarMarkStart = -1
                            m_TrackBarMarkEnd = -1
                        End If
                    Else
                        '==Prog from keyframe to currentframe and back to keyframe when stepping
                        MediaTrackBar.AddNewSegment(minBound, maxBound)

                    End If

                    ' The repaint is throttled by OKtoRefreshTrackBar, while the segments are
                    ' still recorded on every reply.
                    If m_StreamingTrace.OKtoRefreshTrackBar() Then
                        MediaTrackBar.Refresh()
                    End If
                End If

            Catch exp As Exception
            End Try
        End If
        Return Bound
    End Function

    ''' <summary>
    ''' Builds a DirectShow decoder matched to the streamed width, height, format and frame rate. It
    ''' returns Nothing when there is no streaming trace.
    ''' </summary>
    Private Function GetVideoDecoder() As VI_Decoder
        Dim decoder As VI_Decoder

        If Not m_StreamingTrace Is Nothing Then
            decoder = MediaShare.GetDecoder(m_StreamingTrace.StreamingWidth, m_StreamingTrace.StreamingHeight, 24, 24, _
                               MediaShare.FileFormat2Fourcc(m_StreamingTrace.StreamingVideoFormat), _
                               FourCCValue.None, CInt(m_StreamingTrace.StreamingFrameRate), 1, _
                               VI_Decoder.CodecsType.DirectShow, True, False)
            Return decoder
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Any exception while clearing the labels is swallowed.
    ''' </summary>
    Private Sub Clearlbls()
        Try
            lblFF.Text = ""
            lblFB.Text = ""
            lblResult.Text = ""
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The field is cleared in Finally, so it is Nothing even when Close throws.
    ''' </summary>
    Private Sub ResetCurDisplayFrame()
        Try
            If Not m_CurDisplayFrame Is Nothing Then
                m_CurDisplayFrame.Close()
            End If
        Catch ex As Exception
        Finally
            m_CurDisplayFrame = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Closes and releases the decoder, display, buffer manager and A/V player. Each field is set
    ''' to Nothing, so a second call skips what is already closed.
    ''' </summary>
    Private Sub PrepareForResolutionChange()
        If Not m_ViDecoder Is Nothing Then
            m_ViDecoder.Close()
            m_ViDecoder = Nothing
        End If

        If Not m_VIDisplay Is Nothing Then
            m_VIDisplay.Close()
            m_VIDisplay = Nothing
        End If

        If Not m_MSBManager Is Nothing Then
            m_MSBManager.Close()
            m_MSBManager = Nothing
        End If

        If Not m_SyncAVPlayer Is Nothing Then
            m_SyncAVPlayer.CloseAll()
            m_SyncAVPlayer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Asks the server for the listing of one playback directory under group 0 and the given
    ''' camera. It returns the entries reversed, or Nothing when the request fails or the reply is
    ''' not a string array. The ByRef arguments are read but not changed.
    ''' </summary>
    Private Function GetPlaybackDirectoryInfo(ByRef strDir As String, ByRef iCameraID As Integer, ByRef lsi As LocalServerItem) As String()
        Dim byret As Byte()
        Dim req As Byte()
        Dim strret As String() = Nothing
        Dim obj As Object
        Dim cmdh As CommonCMDHeader

        cmdh = New CommonCMDHeader
        cmdh.IntParameter1 = 0 'groupID
        cmdh.IntParameter2 = iCameraID

        cmdh.StrParameter1 = strDir

        Try
            req = VI.SetRequestHeaderObj(ClientType.VIConsole, CommandCodes.PlaybackDirectoryInfo, lsi.UserName, lsi.Password, lsi.UID, cmdh)
            byret = VI.GetRemoteRequest(lsi.IPAddress, req, lsi.Port)
            If Not byret Is Nothing Then
                obj = VISerialization.DeserializeObject(byret, 0, byret.Length)
                If obj.GetType Is GetType(String()) Then
                    strret = CType(obj, String())
                End If
            End If
        Catch ex As Exception
            strret = Nothing
        End Try

        If Not strret Is Nothing Then
            Array.Reverse(strret)
        End If

        Return strret
    End Function

    ''' <summary>
    ''' Returns the neighbour of the current file in the sorted directory listing: with entries a,
    ''' b, c and current b, previous gives a and next gives c. It returns Nothing when continuous
    ''' play is off or that direction already hit its boundary.
    ''' </summary>
    Private Function GetPrevNextFile(ByVal bIsNextFile As Boolean) As String
        Dim strPath As String
        Dim strRetPrev As String = Nothing
        Dim strList() As String
        Dim Retfile As String = Nothing

        '============Execute only when "Enable Continuous Play" is checked=====================
        If Not m_bContinuousPlay Then
            Return Nothing
        End If
        '============End checking m_bContinuousPlay==========================

        '===============Boundary=====================================
        If m_bFileListBoundaryBackward AndAlso bIsNextFile = False Then
            Return Nothing
        ElseIf m_bFileListBoundaryForward AndAlso bIsNextFile Then
            Return Nothing
        End If

        Try
            strPath = m_CurrentMeidaFile.FullPath
            ' The directory is the path up to the last backslash. A path without one throws, which
            ' the catch turns into a miss that sets the boundary.
            strPath = strPath.Substring(0, strPath.LastIndexOf("\"))
            strList = GetPlaybackDirectoryInfo(strPath, m_CameraID, m_LSI)

            If Not strList Is Nothing Then
                Array.Sort(strList)
                If strList.Length > 0 Then
                    For Each s As String In strList
                        If s Is Nothing Then
                            Continue For
                        End If

                        If bIsNextFile = False Then
                            'Find Prev file of current file
                            If s <> m_CurrentMeidaFile.FullPath Then
                                strRetPrev = s
                                Continue For
                            Else
                                Retfile = strRetPrev
                                Exit For
                            End If
                        Else
                            'find next file of current file 
                            If strRetPrev IsNot Nothing AndAlso strRetPrev = m_CurrentMeidaFile.FullPath Then
                                Retfile = s
                                Exit For
                            End If
                            strRetPrev = s
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try


        '================Boundary=========================
        If Retfile Is Nothing Then
            ' A miss blocks further lookups in that direction and reopens the opposite one.
            If bIsNextFile = False Then
                m_bFileListBoundaryBackward = True
                m_bFileListBoundaryForward = False
            End If

            If bIsNextFile Then
                m_bFileListBoundaryBackward = False
                m_bFileListBoundaryForward = True
            End If
        End If
        Return Retfile
    End Function

    ''' <summary>
    ''' Moves to the next file only at normal speed once the last frame is displayed. When there is
    ''' no next file, playback stays as it is.
    ''' </summary>
    Private Sub SyncPlayerContinousPlayEventDetect()
        Dim strFile As String = Nothing

        '============Execute only when "Enable Continuous Play" is checked=====================
        If Not m_bContinuousPlay Then
            Return
        End If
        '============End checking m_bContinuousPlay==========================

        m_ContinuousPlaySpeed = 0 '==Use normal speed==
        'Try to Continuous play 
        '=========Get Next file of current file
        If m_Playspeed = 0 AndAlso m_StreamingTrace.CurrentDisplayIndex = (m_TotalNumFrames - 1) Then
            strFile = GetPrevNextFile(True)
            If strFile IsNot Nothing Then
                '===========================================
                m_bDoDisplay = False
                m_bDoStreaming = False
                PrepareForResolutionChange()

                ' Both loops are told to stop before decoder, display, buffers and A/V player are
                ' closed, and all are closed before listeners hear of the new file.
                RaiseEvent FileNameChanged(strFile)

                ' The path is updated before the thread starts, so the new path is in place when
                ' lstMediaFiles_SelectedIndexChanged begins on the background thread.
                m_CurrentMeidaFile.FullPath = strFile
                m_NewFilePlayThread = New Threading.Thread(AddressOf lstMediaFiles_SelectedIndexChanged)
                m_NewFilePlayThread.IsBackground = True
                m_NewFilePlayThread.Start()
            End If
        End If
    End Sub

#Region " Video display relative functions "
#End Region ' End video display relative functions
#Region " Media Capture relative functions"

#End Region

End Class
