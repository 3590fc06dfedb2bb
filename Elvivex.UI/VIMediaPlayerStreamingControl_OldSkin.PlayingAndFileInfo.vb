' Plays a media file streamed from a remote server in a user control, sizes the control to preset
' dimensions and shows file and download status. Selecting a file stops any current playback,
' queries the server for the file's stream info into m_StreamingTrace and then calls
' HandlePlaying. HandlePlaying starts one streaming thread, then either a display thread or, for
' audio at normal speed, a synchronized audio/video player. CloseMediaPlayer must run before a new
' file is queried: it clears the run flags, joins or aborts both threads and releases decoders and
' managers. Growing recordings are refreshed by polling the server and extending the frame count,
' time offsets and trackbar range.
Imports System.IO
Imports System.Threading
Imports System.Threading.Thread
Imports System.Runtime.InteropServices
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes
Imports Elvivex.LIB.MediaShare
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Partial Public Class VIMediaPlayerStreamingControl_OldSkin
    Inherits System.Windows.Forms.UserControl

#Region "Private variable declaration"

    Private Const STOP_OFFSET As Integer = 10


    'preset dimensions matrix for web player playback video only without audio
    'unit is pixel


    'Play speed

    'file attributes

    'flag to indicate playback was paused

    'streaming parameters

    'To burn timestamp into displayed video frame

    'search index of key frames on trackbar

    'continuous play video files

    'file attributes

    'size handling of the main web player

    'private variables for unwarping

#End Region

#Region "Initialize time stamp burner"
    ''' <summary>
    ''' Builds the timestamp overlay resources once and only when timestamps are shown. Any
    ''' exception leaves m_bInitTimeStampBurner False, so the next call tries again.
    ''' </summary>
    Private Sub InitTimeStampBurner()
        If m_bInitTimeStampBurner Then Exit Sub

        If m_bShowTimeStamp = False Then Exit Sub

        Try
            ' Time offsets are dropped here so they are rebuilt for the current file.
            m_CurFileTimeOffsets = Nothing
            m_tBurnWidth = 128
            m_tBurnHeight = 12
            m_fontSize = 8
            ' Frames 480 pixels or taller get a box twice as large: 128x12 with an 8 pt font
            ' becomes 272x24 with a 16 pt font.
            If m_FrameHeight >= 480 Then
                m_tBurnWidth += 144
                m_tBurnHeight = m_tBurnHeight + m_tBurnHeight
                m_fontSize = 16
            End If
            m_Font = New Font("Arial", m_fontSize, FontStyle.Bold)
            m_BlackBrush = New SolidBrush(Color.Black)
            m_WhiteBrush = New SolidBrush(Color.White)
            ' The background bitmap is exactly the size of the burn box, in 24-bit RGB.
            m_TimeBackground = New Bitmap(m_tBurnWidth, m_tBurnHeight, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            ' The flag is set last, so it is only True when every object above was created.
            m_bInitTimeStampBurner = True
        Catch ex As Exception

        End Try


    End Sub
#End Region

#Region "Resize of the web player according to the real pixel screen resolution"

    ''' <summary>
    ''' Steps one preset size up, then repaints.
    ''' </summary>
    Public Sub picPlus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picPlus.Click

        ResetForm(1)

        UpdateDisplay()

    End Sub

    ''' <summary>
    ''' Steps one preset size down, then repaints.
    ''' </summary>
    Public Sub picMinus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picMinus.Click

        ResetForm(-1)

        UpdateDisplay()

    End Sub


    ''' <summary>
    ''' Moves the preset index by change (+1 or -1) through m_WebPlayerDimension, whose rows hold
    ''' width in column 0 and height in column 1. An index outside the table does nothing. The
    ''' preset is clamped to the screen space right of and below the parent window, less a margin,
    ''' and to the parent size when that is known. For example, with a 1280 wide screen, parent X
    ''' 400 and margin 20, a preset width of 1024 becomes 860.
    ''' </summary>
    Private Sub ResetForm(ByVal change As Integer)

        Dim DimensionX As Integer
        Dim DimensionY As Integer

        Dim newDimension As Integer = m_CurrentDimension + change
        Dim maxIndex As Integer = m_WebPlayerDimension.GetLength(0)
        ' A negative index is ignored, so the smallest preset is a floor.
        If (0 <= newDimension) Then
            If (newDimension < maxIndex) Then

                DimensionX = m_WebPlayerDimension(newDimension, 0)
                DimensionY = m_WebPlayerDimension(newDimension, 1)

                DimensionX = Math.Min(m_Screen.Bounds.Width - m_ParentWindowX - m_ScreenCornerMargin, DimensionX)
                DimensionY = Math.Min(m_Screen.Bounds.Height - m_ParentWindowY - m_ScreenCornerMargin, DimensionY)

                ' A zero or negative parent size means no parent limit is applied.
                If (m_ParentWidth > 0 AndAlso m_ParentHeight > 0) Then
                    DimensionX = Math.Min(m_ParentWidth, DimensionX)
                    DimensionY = Math.Min(m_ParentHeight, DimensionY)
                End If

                ' Growing is refused when clamping leaves the video no larger than the current
                ' label in either direction. This keeps the index from climbing past presets that
                ' cannot be shown. Shrinking is always applied.
                If (newDimension > m_CurrentDimension) Then
                    If (DimensionX <= Me.lblPlayback.Width OrElse DimensionY <= Me.lblPlayback.Height) Then
                        Exit Sub
                    End If
                End If
                ' The control is the video area plus fixed offsets for the surrounding chrome.
                Me.Size = New Size(m_offsetX + DimensionX, m_offsetY + DimensionY)

                Me.lblPlayback.Size = New Size(DimensionX, DimensionY)
                Me.controlPanel.Width = DimensionX
                ' The control panel spans the video width and sits directly under the video area.
                Me.controlPanel.Location = New Point(controlPanel.Location.X, lblPlayback.Location.Y + DimensionY)

                ' Both clip arrows are reset to the ends of the trackbar, because its width may
                ' have changed.
                Me.picStartArrow.Location = New Point(Me.MediaTrackBar.Left, CLIP_ARROW_Y)
                Me.picStopArrow.Location = New Point(Me.MediaTrackBar.Left + Me.MediaTrackBar.Width - Me.picStopArrow.Width, CLIP_ARROW_Y)

                ' The index is committed only after the new layout has been applied.
                m_CurrentDimension = newDimension
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Stops playback and releases every playback resource for the current file. Run flags are
    ''' cleared first so the threads can leave their loops before being joined. Each release sits in
    ''' Try/Finally, so the field is set to Nothing even when Close throws.
    ''' </summary>
    Public Sub CloseMediaPlayer()
        m_bDoStreaming = False
        m_bDoDisplay = False
        m_bNeedSearchKeyFrame = False

        If m_StreamingTrace.HasAudio Then
            If Not m_SyncAVPlayer Is Nothing Then
                'avoid annoying noise when change seek position
                m_SyncAVPlayer.ForceMute()
                m_SyncAVPlayer.StopPlay()
            End If
        End If

        If Not m_MediaStreamingThread Is Nothing Then
            Try
                ' Join returns False after 2 seconds without the thread ending, and only then is
                ' the thread aborted.
                If Not m_MediaStreamingThread.Join(2000) Then
                    m_MediaStreamingThread.Abort()
                End If
            Catch ex As Exception
            Finally
                m_MediaStreamingThread = Nothing
            End Try
        End If

        If Not (m_StreamingDisplayThread Is Nothing) Then
            Try
                If Not m_StreamingDisplayThread.Join(2000) Then
                    m_StreamingDisplayThread.Abort()
                End If
            Catch ex As Exception
            Finally
                m_StreamingDisplayThread = Nothing
            End Try
        End If

        If Not m_CurDisplayGop Is Nothing Then
            m_CurDisplayGop.Close()
            m_CurDisplayGop = Nothing
        End If

        If Not m_CurPrevNextDisplayGop Is Nothing Then
            m_CurPrevNextDisplayGop.Close()
            m_CurPrevNextDisplayGop = Nothing
        End If

        ' Clears the pending frame request so the next file or seek starts fresh.
        m_StreamingTrace.ResetRequestFrameNumber()
        m_StreamingTrace.StreamingNeedSearchKeyFrame = True 'To reset trace.CurrentMjpegFrame
        ' The buffer indicator is only written when it shows something, so an empty bar is left
        ' untouched.
        If pbarBufferIndicator.Value > 0 Then
            pbarBufferIndicator.Value = 0
        End If

        Try
            If Not m_SyncAVPlayer Is Nothing Then
                m_SyncAVPlayer.CloseAll()
            End If
        Catch ex As Exception
        Finally
            m_SyncAVPlayer = Nothing
        End Try

        Try
            If Not m_MSBManager Is Nothing Then m_MSBManager.Close()
        Catch ex As Exception
        Finally
            Me.m_MSBManager = Nothing
        End Try

        Try
            If Not m_ViDecoder Is Nothing Then m_ViDecoder.Close()
        Catch ex As Exception
        Finally
            Me.m_ViDecoder = Nothing
        End Try

        ' Both file-list boundary flags are cleared so the next file starts with no boundary
        ' reached.
        m_bFileListBoundaryBackward = False
        m_bFileListBoundaryForward = False

    End Sub

    ''' <summary>
    ''' Stops playback before releasing unwarping and the display. The device context handle is
    ''' released before its Graphics is disposed. Any failure is swallowed so disposal finishes.
    ''' </summary>
    Private Sub iPlayerControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        CloseMediaPlayer()

        UnWarpRelease()

        Try
            If Not m_VIDisplay Is Nothing Then
                m_VIDisplay.Close()
                m_VIDisplay = Nothing
            End If

            If Not m_Graphics Is Nothing Then
                m_Graphics.ReleaseHdc(m_H)
                m_Graphics.Dispose()
            End If


            If Not m_GraphicsBox Is Nothing Then
                m_GraphicsBox.Dispose()
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the current media file and starts playing it. It acts only when a file with a
    ''' non-empty path is set. Playback is closed and all per-file counters are zeroed before the
    ''' server is queried, so stale values never mix with the new file.
    ''' </summary>
    Private Sub lstMediaFiles_SelectedIndexChanged()

        If Not (m_CurrentMeidaFile Is Nothing) AndAlso Not (m_CurrentMeidaFile.FullPath = String.Empty) Then

            CloseMediaPlayer()

            m_CurrentFrame = 0
            m_TotalNumFrames = 0
            m_TotalAudioSamples = 0
            m_TotalDurationMs = 0
            m_FrameRate = 0
            m_FrameWidth = 0
            m_FrameHeight = 0
            Dim stFileType As String = String.Empty
            ' The extension is everything from the last dot, lower-cased; a path with no dot gives
            ' an empty string.
            If m_CurrentMeidaFile.FullPath.LastIndexOf(".") >= 0 Then
                stFileType = m_CurrentMeidaFile.FullPath.Substring(m_CurrentMeidaFile.FullPath.LastIndexOf(".")).ToLower()
            End If

            ' Frame-step and fast buttons are made visible for .avi files; other types leave them
            ' as they were.
            If (stFileType = ".avi") Then
                picPreviouseFrame.Visible = True
                picNextFrame.Visible = True
                PicReverse.Visible = True
                picFastForward.Visible = True
            End If

            Dim ex As Exception
            Try
                ' A query that throws counts the same as a failed query: no streaming.
                m_bStreaming = GetFileStreamingInfo(m_CurrentMeidaFile.FullPath, m_StreamingTrace)
            Catch ex

                m_bStreaming = False
            End Try

            If (m_bStreaming) Then


                AdjustScalableQuality()

                pbarBufferIndicator.Maximum = m_StreamingTrace.StreamingMaxQueueNumber
                ' The buffer step is a twentieth of the queue size, for example a 100 entry queue
                ' steps by 5, and never goes negative.
                pbarBufferIndicator.Step = CInt(Math.Max(m_StreamingTrace.StreamingMaxQueueNumber / 20, 0))
                SetControlsVisibility(True)

            Else
                SetControlsVisibility(False)
            End If

            Dim speed As Integer

            ' A total of -1 is set by GetFileStreamingInfo when the server gives no reply. In
            ' every branch the info label stays hidden; only its text is prepared.
            If m_StreamingTrace.StreamingTotalFrameNumber > 0 Then
                lblFileInfo.Visible = False
                lblFileInfo.Text = "Format:" & m_StreamingTrace.StreamingVideoFormat.ToString() &
                    ", RES:" & CStr(m_StreamingTrace.StreamingWidth) & "x" & CStr(m_StreamingTrace.StreamingHeight) &
                    ", Duration:" & m_StreamingTrace.Duration & ", Rate:" & CStr(m_StreamingTrace.StreamingFrameRate) & "fps"

            ElseIf (m_StreamingTrace.StreamingTotalFrameNumber = -1) Then
                lblFileInfo.Text = My.Resources.iPlayer_BadFile
                lblFileInfo.Visible = False
            Else
                lblFileInfo.Visible = False
            End If

            ' Continuous play resumes in the same direction as before. A negative speed starts at
            ' the last frame and a positive one at frame 0. The label shows the multiplier
            ' 2^|speed|, kept between 2 and MAXPLAYSPEED. For example, speed -3 shows "x8" on the
            ' backward label, if MAXPLAYSPEED is at least 8.
            If (m_bContinuousPlay AndAlso (m_ContinuousPlaySpeed <> 0)) Then
                If (m_ContinuousPlaySpeed < 0) Then
                    m_StreamingTrace.CurrentDisplayIndex = m_StreamingTrace.StreamingTotalFrameNumber - 1
                    m_StreamingTrace.CurrentFrameIndex = m_StreamingTrace.StreamingTotalFrameNumber - 1
                    speed = CInt(Math.Max(2.0, Math.Min(2 ^ Math.Abs(m_ContinuousPlaySpeed), MAXPLAYSPEED)))
                    lblFF.Text = ""
                    lblFB.Text = "x" & speed.ToString()
                ElseIf (m_ContinuousPlaySpeed > 0) Then
                    m_StreamingTrace.CurrentDisplayIndex = 0
                    m_StreamingTrace.CurrentFrameIndex = 0
                    speed = CInt(Math.Max(2.0, Math.Min(2 ^ Math.Abs(m_ContinuousPlaySpeed), MAXPLAYSPEED)))
                    lblFB.Text = ""
                    lblFF.Text = "x" & speed.ToString()
                End If
                ' The exponent is passed on, not the multiplier.
                HandlePlaying(m_ContinuousPlaySpeed)
            Else
                HandlePlaying(0)
            End If

        End If

    End Sub

    ''' <summary>
    ''' speed is a power-of-two exponent and its sign is the direction. m_dbPlaySpeed is the signed
    ''' multiplier: 0 gives 1, 2 gives 4 and -2 gives -4.
    ''' </summary>
    Private Sub SetSpeed(ByVal speed As Integer)
        m_Playspeed = speed
        m_dbPlaySpeed = 1 << Math.Abs(speed)
        If (speed < 0) Then
            m_dbPlaySpeed = -m_dbPlaySpeed
        End If
    End Sub

    ''' <summary>
    ''' Starts or changes playback; speed 0 is normal forward play. For a file with audio whose
    ''' synchronized player is already playing, or when returning from a fast speed to 0, it only
    ''' stops the display thread, records the speed and resumes the player. Otherwise it keeps one
    ''' streaming thread alive. Normal-speed audio goes through the synchronized player, and every
    ''' other case goes through the display thread.
    ''' </summary>
    Private Sub HandlePlaying(ByVal speed As Integer, Optional ByVal bSearchNewKeyFrame As Boolean = True)

        m_bPausePlayback = False

        If (m_CurrentMeidaFile Is Nothing) Then Exit Sub

        Try
            If m_StreamingTrace.HasAudio Then
                If Not (m_SyncAVPlayer Is Nothing) Then
                    If (m_SyncAVPlayer.Status = SyncAVPlayerStatus.Resume OrElse m_SyncAVPlayer.Status = SyncAVPlayerStatus.Play) OrElse
                        (m_Playspeed <> 0 AndAlso speed = 0) Then
                        Try
                            If Not (m_StreamingDisplayThread Is Nothing) Then
                                ' The flag is cleared and the thread given 100 ms plus a 200 ms
                                ' join to exit before it is aborted.
                                m_bDoDisplay = False
                                Thread.Sleep(100)
                                If Not (m_StreamingDisplayThread.Join(200)) Then
                                    m_StreamingDisplayThread.Abort()
                                End If
                            End If
                        Catch ex As Exception
                        Finally
                            m_StreamingDisplayThread = Nothing
                        End Try
                        ' The speed is recorded only after the display thread has stopped, then
                        ' the player resumes from the trackbar position.
                        SetSpeed(speed)
                        m_SyncAVPlayer.TrackBarMouseUp()
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        SetSpeed(speed)
        ' The display interval is derived from the speed exponent just stored.
        m_StreamingTrace.ResetDisplayInterval(m_Playspeed)
        m_bNeedSearchKeyFrame = bSearchNewKeyFrame

        ' The streaming thread is created only once per opened file; speed changes reuse it until
        ' CloseMediaPlayer ends it.
        If (m_MediaStreamingThread Is Nothing) Then
            m_bDoStreaming = True
            m_MediaStreamingThread = New System.Threading.Thread(AddressOf MediaSocketPlayerStreaming)
            m_MediaStreamingThread.IsBackground = True
            m_MediaStreamingThread.Start()
        End If

        ' The label handle is captured only once for the life of the control.
        If Not m_bInitGrahpics Then
            ' The pictures are drawn into the playback label's window.
            m_H = lblPlayback.Handle
            m_bInitGrahpics = True
        End If

        ' Normal-speed playback with audio replaces the display thread with the synchronized
        ' player. That player is given the label handle, display, decoder and trackbar.
        If m_StreamingTrace.HasAudio AndAlso speed = 0 Then
            Try
                If Not (m_StreamingDisplayThread Is Nothing) Then
                    m_bDoDisplay = False
                    Thread.Sleep(100)
                    If Not (m_StreamingDisplayThread.Join(200)) Then
                        m_StreamingDisplayThread.Abort()
                    End If
                End If
            Catch ex As Exception
            Finally
                m_StreamingDisplayThread = Nothing
            End Try

            Try
                ' Decoder and display are created lazily and kept across speed changes.
                If (m_ViDecoder Is Nothing) Then
                    m_ViDecoder = GetVideoDecoder()
                End If
                If (m_VIDisplay Is Nothing) Then
                    m_VIDisplay = GetVIDisplay(m_StreamingTrace.StreamingWidth, m_StreamingTrace.StreamingHeight)
                End If

                ' The synchronized player is only built when a valid sound card was found.
                If m_StreamingTrace.HasAudio AndAlso m_bHasValidSoundCard Then

                    If (m_SyncAVPlayer Is Nothing) Then
                        m_SyncAVPlayer = New GeneralCSyncAVPlayer(m_StreamingTrace, m_VIDisplay, Me, m_MSBManager.FileStreamingDownloadManager,
                                                                    m_H, lblPlayback.Width, lblPlayback.Height, MediaTrackBar, m_CurFileStartTime,
                                                                    Me.lblCurrentTime, m_CurFileTimeOffsets, m_ViDecoder,
                                                                     True, m_ScalableQuality, m_dLock, m_Camera, m_DoUnWarp)
                        ' Handlers are attached only when the player is created, so they are never
                        ' added twice.
                        AddHandler m_SyncAVPlayer.ReachEndOfFile, AddressOf SyncPlayerContinousPlayEventDetect
                        AddHandler m_SyncAVPlayer.EventRefreshUnWarpImage, AddressOf RefreshUnWarpImage
                    End If

                    ' A player in Stop status is not restarted here.
                    If Not (m_SyncAVPlayer Is Nothing) AndAlso m_SyncAVPlayer.Status <> SyncAVPlayerStatus.Stop Then
                        m_SyncAVPlayer.Play()
                    End If
                End If
            Catch ex As Exception

            End Try
        Else
            ' Every non-zero speed, and any video-only file, is shown by the display thread; a
            ' running one is reused.
            If m_StreamingDisplayThread Is Nothing Then
                m_bDoDisplay = True
                m_StreamingDisplayThread = New System.Threading.Thread(AddressOf HandleDisplayStreaming)
                m_StreamingDisplayThread.IsBackground = True
                m_StreamingDisplayThread.Start()
            End If
        End If

        ' Speed labels are cleared at normal speed.
        If (m_Playspeed = 0) Then
            Clearlbls()
        End If

    End Sub

    ''' <summary>
    ''' make buffer and position indicator invisible for docking 
    ''' </summary>
    ''' <param name="visible"></param>
    ''' <remarks></remarks>
    Private Sub SetControlsVisibility(ByVal visible As Boolean)
        ' With the title hidden, the indicators are left as they are. Otherwise the file info
        ' label is always hidden, whatever visible is.
        If m_bTitleHidden Then
            Exit Sub
        End If

        lblBufferIndicator.Visible = visible
        pbarBufferIndicator.Visible = visible
        lblFileInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Sets the local cache file name for the current file from the camera ID and path, and uses
    ''' the system temp folder. Returns False when no file is set or naming throws.
    ''' </summary>
    Private Function GetDownloadFileParam() As Boolean

        If (m_CurrentMeidaFile Is Nothing) Then
            Return False
        End If

        Try
            m_DownloadFilename = m_CurrentMeidaFile.FullPath

            m_DownloadFilename = VI.GetCachingFileName(m_CameraID, m_DownloadFilename, 0)
            m_ApplicationPath = Path.GetTempPath
            Return True

        Catch ex As Exception

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Marks already downloaded ranges on the trackbar by walking key frames from the download
    ''' manager. Each frame returned becomes the top of a piece whose bottom is the previous top.
    ''' Pieces are merged into a pending range until it spans at least m_TrackBarMarkLimit frames,
    ''' and then it is added. For example, with limit 100, piece 0-50 is pending; 50-160 extends it
    ''' to 0-160, which is added and reset.
    ''' </summary>
    Private Sub LoadTrackBarSegments()

        If Not (Me.m_MSBManager Is Nothing) Then
            If Not (Me.MediaTrackBar Is Nothing) Then
                ' Nothing is drawn while old downloaded data is being cleared.
                If m_MSBManager.ClearOldDownloadedFile Then
                    Exit Sub
                End If

                Dim distance = m_StreamingTrace.NumDelayedFrames
                Dim bFirstPostion As Boolean = True
                Dim segTop As Integer
                Dim segBottom As Integer = 0
                Dim reqI As Integer
                m_TrackBarMarkStart = -1
                m_TrackBarMarkEnd = -1
                Try
                    ' The walk stays between the delayed-frame offset and the last frame.
                    While (distance >= m_StreamingTrace.NumDelayedFrames AndAlso distance < m_TotalNumFrames - 1)

                        reqI = m_MSBManager.GetRequestFrameNumber(distance, True)

                        If reqI >= 0 AndAlso reqI < m_TotalNumFrames Then
                            If (bFirstPostion) Then
                                bFirstPostion = False
                                ' The first valid position also becomes the current frame, but
                                ' never before the trackbar start.
                                m_StreamingTrace.CurrentFrameIndex = Math.Max(reqI, MediaTrackBar.StartPos)
                            End If

                            'add a new range segment
                            segTop = reqI
                            If segTop > segBottom AndAlso segBottom >= 0 AndAlso segTop <= m_TotalNumFrames - 1 Then
                                If m_TrackBarMarkStart < 0 AndAlso m_TrackBarMarkEnd < 0 Then
                                    m_TrackBarMarkStart = segBottom
                                    m_TrackBarMarkEnd = segTop
                                ElseIf segBottom = m_TrackBarMarkEnd OrElse (segBottom > m_TrackBarMarkEnd AndAlso m_TrackBarMarkEnd + m_TrackBarMarkLimit >= segBottom) Then
                                    m_TrackBarMarkEnd = segTop
                                End If

                                If m_TrackBarMarkEnd - m_TrackBarMarkStart >= m_TrackBarMarkLimit Then
                                    MediaTrackBar.AddNewSegment(m_TrackBarMarkStart, m_TrackBarMarkEnd)
                                    m_TrackBarMarkStart = -1
                                    m_TrackBarMarkEnd = -1
                                End If

                            End If
                        ElseIf reqI < 0 Then

                            ' A negative frame ends the walk; the remaining span up to the last
                            ' frame closes the final segment.
                            segTop = m_TotalNumFrames - 1
                            If segTop > segBottom AndAlso segBottom >= 0 AndAlso segTop <= m_TotalNumFrames - 1 Then
                                If m_TrackBarMarkStart < 0 AndAlso m_TrackBarMarkEnd < 0 Then
                                    MediaTrackBar.AddNewSegment(segBottom, segTop)
                                Else
                                    If segBottom = m_TrackBarMarkEnd OrElse (segBottom > m_TrackBarMarkEnd AndAlso m_TrackBarMarkEnd + m_TrackBarMarkLimit >= segBottom) Then
                                        m_TrackBarMarkEnd = segTop
                                    End If

                                    MediaTrackBar.AddNewSegment(m_TrackBarMarkStart, m_TrackBarMarkEnd)

                                End If
                            End If

                            Exit While

                        End If

                        ' The next piece starts where this one ended, and only while another key
                        ' frame is found.
                        If reqI < m_TotalNumFrames - 1 Then
                            If Not m_MSBManager.SearchAllKeyFrames(True, reqI) Then
                                Exit While
                            Else
                                segBottom = reqI
                                distance = reqI
                            End If
                        Else
                            Exit While
                        End If
                    End While
                Catch ex As Exception
                End Try
                ' One refresh after the walk draws all added segments.
                MediaTrackBar.Refresh()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Queries the server for a file's media info into a new trace, replacing the caller's
    ''' reference. The dotted server version becomes a number: major + minor/10, and part i adds
    ''' part/10^(2i-1). For example, "4.3.12" gives 4 + 0.3 + 0.012 = 4.312. A parse failure uses
    ''' 5.5. Version 4.3 or later selects the extended query and its matching parser.
    ''' </summary>
    Private Function GetFileStreamingInfo(ByVal fileName As String, ByRef st As MediaStreamingTrace) As Boolean

        If (fileName Is Nothing) Then Return False

        Dim bIsRemoteCommandSucceeded As Boolean = False

        st = New MediaStreamingTrace()
        Dim reqBuffer() As Byte
        Dim r() As Byte
        Dim cmdH As New CommonCMDHeader()

        m_bIsJpegResolutionChecked = False

        Dim serverVersion As String = Nothing

        Try
            m_ServerVersion = 0
            If (m_LSI IsNot Nothing) Then
                serverVersion = m_LSI.Server.Version
            End If
            If serverVersion IsNot Nothing Then
                Dim ary As String() = Nothing
                ary = serverVersion.Split(New Char() {"."c})
                Try
                    If Not ary Is Nothing AndAlso ary.Length > 0 Then
                        For i As Integer = 0 To ary.Length - 1
                            If (0 = i) Then
                                m_ServerVersion = CInt(ary(i))
                            ElseIf (1 = i) Then
                                m_ServerVersion = m_ServerVersion + CInt(ary(i)) / 10
                            Else
                                m_ServerVersion = m_ServerVersion + CInt(ary(i)) / 10 ^ (2 * i - 1)
                            End If
                        Next
                    End If
                Catch ex As Exception
                    m_ServerVersion = 5.5
                End Try
            End If

            cmdH.StrParameter1 = fileName
            cmdH.IntParameter1 = m_CameraID
            If (m_ServerVersion >= 4.3) Then
                reqBuffer = VI.SetRequestHeaderObj(ClientType.WebPlayer, CommandCodes.QueryFileMediaInfoEx, m_LSI.UserName, m_LSI.Password, m_LSI.UID, cmdH)
            Else
                reqBuffer = VI.SetRequestHeaderObj(ClientType.WebPlayer, CommandCodes.QueryFileMediaInfo, m_LSI.UserName, m_LSI.Password, m_LSI.UID, cmdH)
            End If
            r = VI.GetRemoteRequest(m_LSI.IPAddress, reqBuffer, m_LSI.Port)

            If r Is Nothing Then
                ' Frame count -1 marks a server that did not answer; the caller then shows the
                ' bad-file text.
                st.StreamingTotalFrameNumber = -1
                Return bIsRemoteCommandSucceeded
            End If

            If (m_ServerVersion >= 4.3) Then
                bIsRemoteCommandSucceeded = Get43UpServerFileStreamingInfo(r, fileName, st)
            Else
                bIsRemoteCommandSucceeded = GetOldServerFileStreamingInfo(r, fileName, st)
            End If

        Catch ex As Exception
        End Try

        Return bIsRemoteCommandSucceeded

    End Function

    ''' <summary>
    ''' Polls the server for a file still being recorded. Reply: a status byte (0 means recording
    ''' has ended), an Int32 video frame count, and an Int32 audio sample count when the file has
    ''' audio. These are followed by 4 bytes of time offset per new frame. Counts only ever grow.
    ''' The download manager and trackbar are updated when either count grew.
    ''' </summary>
    Private Sub UpdateInfo_FileInRecording()
        Dim ret As Byte = 1
        Dim cmdh As New CommonCMDHeader()
        cmdh.IntParameter1 = m_CameraID
        cmdh.IntParameter2 = m_StreamingTrace.StreamingTotalFrameNumber
        cmdh.IntParameter3 = m_StreamingTrace.TotalAudioSamples
        cmdh.StrParameter1 = m_CurrentMeidaFile.FullPath

        'command len,16bytes tid
        Dim reqBuffer As Byte() = VI.SetRequestHeaderObj(ClientType.WebPlayer, CommandCodes.GetRecordingFileInfo, m_LSI.UserName, m_LSI.Password, m_LSI.UID, cmdh)

        Dim rb As Byte() = VI.GetRemoteRequest(m_LSI.IPAddress, reqBuffer, m_LSI.Port)
        Dim totalFrames As Integer = m_StreamingTrace.StreamingTotalFrameNumber
        Dim totalAudio As Integer = m_StreamingTrace.TotalAudioSamples
        Dim newAis As Integer
        Dim newVis As Integer
        Dim newFrames As Integer

        If Not rb Is Nothing AndAlso rb.Length >= 4 Then
            Dim p As Integer = 0


            ret = rb(p)
            p += 1
            If (0 = ret) Then
                m_StreamingTrace.bIsRecording = False
            End If
            newVis = BitConverter.ToInt32(rb, p)
            p += 4
            'if there is any new vidoe frame
            If newVis > m_StreamingTrace.StreamingTotalFrameNumber Then
                newFrames = newVis - totalFrames
                m_TotalNumFrames = newVis
                m_StreamingTrace.StreamingTotalFrameNumber = newVis
            End If

            If p < rb.Length Then
                'if there is any new audio frame
                If m_StreamingTrace.HasAudio Then
                    newAis = BitConverter.ToInt32(rb, p)
                    p += 4
                    If newAis > m_StreamingTrace.TotalAudioSamples Then
                        m_TotalAudioSamples = newAis
                        m_StreamingTrace.TotalAudioSamples = newAis
                    End If
                End If

                ' Offsets are appended only when the trailing bytes match the new frame count; for
                ' example, 3 new frames need exactly 12 bytes.
                If p < rb.Length AndAlso (rb.Length - p) >> 2 = newFrames Then
                    'append
                    Dim len As Integer = m_CurFileTimeOffsets.Length
                    ReDim Preserve m_CurFileTimeOffsets(len + (newFrames << 2) - 1)
                    Array.Copy(rb, p, m_CurFileTimeOffsets, len, newFrames << 2)
                End If
            End If

            If newVis > totalFrames OrElse newAis > totalAudio Then
                If Not Me.m_MSBManager Is Nothing Then
                    Me.m_MSBManager.UpdateMediaFileParams(m_TotalNumFrames, m_TotalAudioSamples)

                    ' The trackbar range is widened only when frames were added and
                    ' OKtoIndicator(500) allows an update.
                    If newVis > totalFrames AndAlso (Not MediaTrackBar Is Nothing) AndAlso Me.m_StreamingTrace.OKtoIndicator(500) Then
                        SyncLock MediaTrackBar
                            MediaTrackBar.Minimum = 0
                            MediaTrackBar.Maximum = newVis
                            MediaTrackBar.StartPos = 0
                            MediaTrackBar.StopPos = newVis
                            MediaTrackBar.Value = m_StreamingTrace.CurrentDisplayIndex
                            ' Clip arrows are repositioned for the new range.
                            RefreshClipArrows()
                        End SyncLock
                    End If
                End If
            End If
        End If

    End Sub

End Class
