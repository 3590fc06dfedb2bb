' Plays a media file through DirectShow interfaces held in shared fields, with a seek bar whose
' start and stop arrows mark a clip range. In normal play the graph runs, video shows in
' PlayPanel, and TimerPlayProgress moves the slider to match the graph position. For WMV files in
' fast seek mode, reverse and frame stepping instead fetch single frames through m_wmvcore and
' draw them on PlayPanelChild, and SetActiveDisplayPanel switches between the two surfaces.
' m_CurPlayState is read and written by every handler: a slider drag pauses through
' TrackBarSeekingProcess, and the mouse-up then resumes the state held before the drag. The arrow
' positions also feed the clip dialog, and a folder scan lists the .avi and .wmv files next to the
' current file.
Imports DShowNET
Imports System.IO
Imports System.Threading
Imports Elvivex.LIB.VideoImgProcModule
Imports Elvivex.LIB
Imports Elvivex.LIB.MediaShare
Imports Elvivex.LIB.VideoCoreBase

Partial Public Class iPlayerLocalControl
    Inherits System.Windows.Forms.UserControl

#Region "Constants"
    ' In debug mode, it's recommended to set MIN_VALUE = 30, MAX_VALUE = 700
    ' to simulate the same width as the slider control
#End Region

#Region "Member variables"

    ' DirectShow interfaces

    ' the simple wmv core used to retrieve key frame 
    ' the image pointer to the retrieved frame 
    ' the current frame index, required when search for key frames
    ' the offset values of all the frames, used for fast access key frames

    ' decide if we need watermark on the clip

#End Region

#Region "Controls"
#End Region

#Region "Function to control reverse"
    ''' <summary>
    ''' Starts or speeds up reverse play. The first press from another state pauses the graph, syncs
    ''' m_CurFrameIndex with the graph position and switches to Reverse; later presses only change
    ''' the speed ratio. Does nothing until a seeking interface exists.
    ''' </summary>
    Public Sub FastReverse_Click()
        If m_MediaSeek Is Nothing Then
            Return
        End If

        If m_CurPlayState <> PlayState.Reverse Then
            Dim hr As Integer = m_MediaCtrl.Pause()
            If Not m_wmvcore Is Nothing And Not m_DrawDSH Is Nothing Then
                ' The frame index is taken again from the graph position when leaving normal play
                ' or when no valid index is held yet. This is why TrackBarSeekingProcess keeps the
                ' index.
                If m_CurPlayState = PlayState.Init OrElse m_CurPlayState = PlayState.Paused OrElse m_CurPlayState = PlayState.Running OrElse m_CurFrameIndex < 0 Then
                    Dim iCurPos As Long, iStopPos As Long
                    hr = m_MediaSeek.GetPositions(iCurPos, iStopPos)
                    ' GetPositions reports 100-nanosecond units, so dividing by 10000 gives
                    ' milliseconds; for example 25,000,000 becomes 2500 ms, which is then mapped
                    ' to a frame index.
                    m_CurFrameIndex = m_wmvcore.CurFrameIndex(CLng(iCurPos / 10000))
                End If
            End If
            m_CurPlayState = PlayState.Reverse
            Reset(m_CurPlayState)
        End If
        ' After a slider drag, tbSeek_MouseUp sets m_backFromScroll so that reverse resumes at its
        ' previous speed instead of doubling.
        If Not m_backFromScroll Then
            If Not TimerFastReverse.Enabled Then
                m_CurReverseSpeedRatio = 2
            Else
                ' Each extra press while the timer runs doubles the ratio: 2, 4, 8, 16, and the
                ' next doubling to 32 passes 16 and wraps back to 2.
                m_CurReverseSpeedRatio = m_CurReverseSpeedRatio * 2
                If m_CurReverseSpeedRatio > 16 Then
                    m_CurReverseSpeedRatio = 2
                End If
            End If
        End If
        m_backFromScroll = False

        ' The label shows the ratio as text such as "x4". Its Tag mirrors visibility as the
        ' strings "True" and "False" for code that reads the label state.
        If m_CurReverseSpeedRatio > 1 Then
            lblReverseSpeed.Text = "x" & CInt(m_CurReverseSpeedRatio).ToString
            lblReverseSpeed.Visible = True
            lblReverseSpeed.Tag = "True"
        Else
            lblReverseSpeed.Visible = False
            lblReverseSpeed.Tag = "False"
        End If

        FastReverseHandling()
        ' If FastReverseHandling left the timer stopped, reverse is not actually running, so the
        ' ratio drops back to 1 and the speed label is hidden.
        If Not TimerFastReverse.Enabled Then
            m_CurReverseSpeedRatio = 1
            lblReverseSpeed.Visible = False
            lblReverseSpeed.Tag = "False"
        End If
    End Sub

    Private Sub PicReverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicReverse.Click
        FastReverse_Click()
    End Sub

    Private Sub TimerFastReverse_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerFastReverse.Tick
        ' Each tick repeats one reverse step while both graph interfaces exist.
        If m_MediaSeek Is Nothing Or m_MediaCtrl Is Nothing Then Return

        FastReverseHandling()
    End Sub
#End Region

#Region "Track bar seeking progress"
    ''' <summary>
    ''' Repaints whichever play surface is visible when the control moves, so its content is redrawn
    ''' at the new place.
    ''' </summary>
    Private Sub DSHPlayerForm_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        If PlayPanel.Visible Then PlayPanel.Refresh()
        If PlayPanelChild.Visible Then PlayPanelChild.Refresh()
    End Sub

    ''' <summary>
    ''' Ends a slider drag by resuming the state that tbSeek_Scroll restored while the mouse was
    ''' held: running play restarts the graph and the progress timer, and the stepping modes are
    ''' re-entered through their own click handlers from the new position.
    ''' </summary>
    Public Sub tbSeek_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbSeek.MouseUp
        If m_MediaCtrl Is Nothing Then
            Return
        End If

        Select Case m_CurPlayState
            Case PlayState.Running
                Dim hr As Integer = m_MediaCtrl.Run()
                Me.TimerPlayProgress.Enabled = True
                Exit Select
            Case PlayState.Forward
                ' Fast forwarding in process
                m_backFromScroll = True
                ' The state is still Forward here, so the click handler skips its first-entry
                ' setup. With m_backFromScroll set it keeps the earlier speed, starting from the
                ' frame index that TrackBarSeekingProcess set from the slider.
                Reset(PlayState.Forward)
                FastForward_Click()
                Exit Select
            Case PlayState.Reverse
                ' Fast reversing in process
                m_backFromScroll = True
                Reset(PlayState.Reverse)
                FastReverse_Click()
                Exit Select
            Case PlayState.NextFrame
                NextFrame_Click()
                Exit Select
            Case PlayState.PrevFrame
                PreviousFrame_Click()
                Exit Select
            Case Else
                ' Any other state, such as Init or Stopped, becomes Paused after a drag.
                m_CurPlayState = PlayState.Paused
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Seeks to the slider position while paused. For WMV in fast seek mode it first maps the
    ''' slider to a frame and draws that frame on PlayPanelChild, so the picture updates at once. It
    ''' then moves the graph to the same fraction of the duration.
    ''' </summary>
    Private Sub TrackBarSeekingProcess()
        Try
            If m_MediaSeek Is Nothing OrElse m_MediaCtrl Is Nothing Then
                Return
            End If
            Me.TimerPlayProgress.Enabled = False
            Dim hr As Integer = m_MediaCtrl.Pause()
            Reset(PlayState.Paused)
            m_CurPlayState = PlayState.Paused
            ' m_CurFrameIndex is not reset here, otherwise the reverse/forward function will lose the previous index position
            SetPlayImage(0)

            Dim bSearchKeyFrame As Boolean
            If m_isWmvFile AndAlso m_isFastWmvSeekModeReady Then
                If Not m_wmvcore Is Nothing And Not m_DrawDSH Is Nothing Then
                    ' Multiplying by 1.0 makes the product a Double, so Value times the frame
                    ' count cannot overflow Integer. With Value 350, Maximum 700 and 1000 frames
                    ' the index is 500.
                    m_CurFrameIndex = CInt((1.0 * tbSeek.Value * m_TotalNumFrames) / tbSeek.Maximum)
                    If m_wmvcore.GetOneFrame(m_CurFrameIndex, ReturnImageFormat.RGB, m_DataAddr, m_DataLen, _
                                    bSearchKeyFrame, True, SearchDirection.NEAREST_FRAME, False, False, False, ScalableQuality.High, False) _
                                    AndAlso m_DataAddr <> IntPtr.Zero AndAlso m_DataLen > 0 Then
                        Try
                            Dim ctRect As Rectangle = PlayPanelChild.ClientRectangle
                            ' A failed draw is swallowed, so the graph seek below still runs.
                            m_DrawDSH.Draw(m_DataAddr, m_DataLen, PlayPanelChild.Handle, ctRect.Left + m_HorizontalOffset, ctRect.Top + m_VerticalOffset, m_AdjustedWidth, m_AdjustedHeight, 0, 0, 0, 0, m_Width, m_Height, 0, 24, False)
                        Catch ex As Exception
                        End Try
                    End If
                End If
                SetActiveDisplayPanel(1)
            Else
                SetActiveDisplayPanel(0)
            End If

            Dim lCurPos As Long, lStopPos As Long, lAdjustedPos As Long
            hr = m_MediaSeek.GetPositions(lCurPos, lStopPos)
            ' A stop position of zero or less means there is no known duration, so the slider goes
            ' back to its minimum instead of seeking. For example, Value 350 of Maximum 700 with
            ' stop 600,000,000 seeks to 300,000,000, clamped to the range 0 to stop.
            If lStopPos > 0 Then
                lAdjustedPos = CLng(CDbl(tbSeek.Value) * lStopPos / tbSeek.Maximum)
                lAdjustedPos = Math.Max(0, Math.Min(lAdjustedPos, lStopPos))
                Dim ds As New DsOptInt64(lAdjustedPos)
                hr = m_MediaSeek.SetPositions(ds, SeekingFlags.AbsolutePositioning, Nothing, 0)
            Else
                tbSeek.Value = tbSeek.Minimum
            End If
        Catch
            ' Any failure during the seek is reported in a message box and leaves the state as far
            ' as it got.
            MessageBox.Show(My.Resources.iPlayer_Error_Trackbar, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Sub tbSeek_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSeek.Scroll
        ' The state is saved first because TrackBarSeekingProcess always forces Paused.
        Dim prevState = m_CurPlayState
        TrackBarSeekingProcess()
        ' A drag holds the mouse, and its mouse-up resumes the earlier state; a seek by keys or
        ' the wheel has no mouse-up and stays paused.
        If tbSeek.Capture Then m_CurPlayState = prevState
    End Sub

    ''' <summary>
    ''' Moves the slider to match progress. Init pins it to the minimum, the WMV stepping modes
    ''' follow m_CurFrameIndex, and every other case follows the graph position. It also pauses
    ''' playback once the slider leaves the clip range set by the arrows.
    ''' </summary>
    Private Sub TimerPlayProgress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPlayProgress.Tick
        If m_MediaSeek Is Nothing Or m_MediaCtrl Is Nothing Then Return

        Try
            If m_CurPlayState = PlayState.Init Then
                tbSeek.Value = tbSeek.Minimum
            ElseIf m_CurPlayState <> PlayState.Running AndAlso m_CurPlayState <> PlayState.Paused AndAlso m_CurPlayState <> PlayState.Stopped _
                    AndAlso m_isWmvFile AndAlso m_isFastWmvSeekModeReady AndAlso Not m_wmvcore Is Nothing AndAlso Not m_DrawDSH Is Nothing Then
                ' Not in jogging mode
                If m_TotalNumFrames > 0 Then
                    ' With Minimum 30, Maximum 700, frame 250 of 1000, the product 670 × 0.25
                    ' gives 167.5, which CInt rounds to 168, so the slider is set to 198. Math.Max
                    ' keeps an index of -1 from moving the slider below its minimum.
                    tbSeek.Value = tbSeek.Minimum + CInt((tbSeek.Maximum - tbSeek.Minimum) * CSng(Math.Max(0, m_CurFrameIndex)) / m_TotalNumFrames)
                Else
                    tbSeek.Value = tbSeek.Minimum
                    m_CurPlayState = PlayState.Stopped
                End If
            Else
                Dim hr As Integer
                Dim lCurPos As Long, lStopPos As Long
                hr = m_MediaSeek.GetPositions(lCurPos, lStopPos)
                If lStopPos > 0 Then
                    ' Same linear mapping, using the graph's current position over its stop
                    ' position in 100-nanosecond units.
                    tbSeek.Value = tbSeek.Minimum + CInt((tbSeek.Maximum - tbSeek.Minimum) * CSng(Math.Max(0, lCurPos)) / lStopPos)
                    ' Keeps normal play inside the range between AbsStartPos and AbsStopPos by
                    ' pausing as soon as the slider falls outside it.
                    If tbSeek.Value >= tbSeek.AbsStopPos OrElse tbSeek.Value < tbSeek.AbsStartPos Then
                        m_MediaCtrl.Pause()
                        m_CurPlayState = PlayState.Paused
                    End If
                Else
                    tbSeek.Value = tbSeek.Minimum
                    m_CurPlayState = PlayState.Stopped
                End If
            End If

            If tbSeek.Value >= tbSeek.Maximum OrElse tbSeek.Value >= tbSeek.AbsStopPos Then ' AbsStopPos should be slightly smaller than current position of right bound arrow button (since the button is where the next frame is)
                m_CurPlayState = PlayState.Paused
                SetPlayImage(0)
                Me.TimerPlayProgress.Enabled = False
            End If
        Catch
            MessageBox.Show(My.Resources.iPlayer_Error_Trackbar, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shows both clip arrows in every state except Running, which leaves their visibility as it
    ''' is. mouseMode does not affect the result.
    ''' </summary>
    Private Sub SetPlayImage(ByVal mouseMode As Short)
        Select Case m_CurPlayState
            Case PlayState.Paused
                picStartArrow.Visible = True
                picStopArrow.Visible = True
                Exit Select
            Case PlayState.Running
                Exit Select
            Case Else
                picStartArrow.Visible = True
                picStopArrow.Visible = True
                Exit Select
        End Select
    End Sub
#End Region

#Region "Normal Play Control"
    ''' <summary>
    ''' Rebuilds the graph for the current file and starts playing. It returns False if the
    ''' interfaces cannot be obtained, if no media type is found, or if an exception occurs. The
    ''' optional frame range is applied only when the start is at least 0, the end is at most the
    ''' last frame and the end is after the start; the default -1 values skip it.
    ''' </summary>
    Private Function PlayMediaFile(Optional ByVal StartFrameIndex As Integer = -1, Optional ByVal EndFrameIndex As Integer = -1) As Boolean
        Try
            Dim hr As Integer
            CloseInterfaces()

            Dim bIsReady As Boolean = GetInterfaces()
            If Not bIsReady Then
                Return False
            End If

            CheckClipType()
            If m_SrcMediaType = SourceMediaType.None Then
                Return False
            End If

            ' Graph events are posted to this control's window as WM_GRAPHNOTIFY.
            hr = m_MediaEvt.SetNotifyWindow(Me.Handle, WM_GRAPHNOTIFY, IntPtr.Zero)

            ' Audio-only sources skip all video and range setup, so the result comes from the
            ' SetNotifyWindow call.
            If m_SrcMediaType = SourceMediaType.AudioVideo Or m_SrcMediaType = SourceMediaType.VideoOnly Then
                ' Setup the video window
                m_VideoWin.put_Owner(PlayPanel.Handle)
                m_VideoWin.put_WindowStyle(&H46000000) ' WS_CHILD Or WS_CLIPSIBLINGS Or WS_CLIPCHILDREN

                InitVideoWindow(1, 1, False)
                Reset_picArrows()

                Reset(PlayState.Running)
                If StartFrameIndex >= 0 AndAlso EndFrameIndex <= m_TotalNumFrames - 1 AndAlso EndFrameIndex > StartFrameIndex Then
                    Dim iCurPos As Long, iStopPos As Long
                    hr = m_MediaSeek.GetPositions(iCurPos, iStopPos)
                    If iStopPos > 0 Then
                        Dim iAdjustedPos As Long
                        ' The start frame is mapped to the same fraction of the duration. For
                        ' example, frame 250 of 1000 with stop 400,000,000 seeks to 100,000,000.
                        iAdjustedPos = CLng(CDbl(StartFrameIndex) * iStopPos / m_TotalNumFrames)
                        iAdjustedPos = Math.Max(0, Math.Min(iAdjustedPos, iStopPos))
                        Dim ds As New DsOptInt64(iAdjustedPos)
                        hr = m_MediaSeek.SetPositions(ds, SeekingFlags.AbsolutePositioning, Nothing, 0)
                    End If
                    tbSeek.Value = tbSeek.Minimum + CInt((tbSeek.Maximum - tbSeek.Minimum) * CSng(Math.Max(0, StartFrameIndex)) / m_TotalNumFrames)

                    ' The slider receives the frame count and range so it can compute its own
                    ' start and stop pixel positions, and the arrows are then placed from those
                    ' positions.
                    tbSeek.NumTotalFrames = m_TotalNumFrames
                    tbSeek.StartFrameIndex = StartFrameIndex
                    tbSeek.StopFrameIndex = EndFrameIndex
                    picStartArrow.Location = New Point(CInt(tbSeek.StartPos - picStopArrow.Width), CLIP_ARROW_Y)
                    picStopArrow.Location = New Point(CInt(tbSeek.StopPos + picStopArrow.Width), CLIP_ARROW_Y)
                End If

                hr = m_MediaCtrl.Run()
                ' A negative HRESULT from Run leaves the state unchanged and makes the function
                ' return False.
                If hr >= 0 Then
                    m_CurPlayState = PlayState.Running
                End If
                tbSeek.Enabled = True
                SetPlayImage(0)

                If StartFrameIndex >= 0 AndAlso EndFrameIndex <= m_TotalNumFrames - 1 AndAlso EndFrameIndex > StartFrameIndex Then
                    picStartArrow.Visible = True
                    picStopArrow.Visible = True
                End If

                PlayPanel.Visible = True
                PlayPanelChild.Visible = False
                ' Normal play always uses PlayPanel with the DirectShow video window; the
                ' frame-drawing surface is hidden.
                ResizeVideoWindow()
            End If
            Return hr >= 0
        Catch pfe As Exception
            MessageBox.Show(Me, My.Resources.ErrorPlayingFile & pfe.Message, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Cancelling the dialog leaves the current file open. On OK the current file is closed first,
    ''' then the chosen file is opened with no clip range (-1, -1).
    ''' </summary>
    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ofd As New System.Windows.Forms.OpenFileDialog()
        ofd.Title = "Open Media File..."
        ofd.Filter = m_FileFilters
        If ofd.ShowDialog() <> DialogResult.OK Then
            Return
        End If

        CloseFile()
        OpenMediaFile(ofd.FileName, -1, -1)

    End Sub

    ''' <summary>
    ''' Draws m_CurFrameIndex on PlayPanelChild, but only in WMV fast seek mode and a stepping
    ''' state, and only when the core returns a non-empty RGB buffer. A successful draw shows that
    ''' panel and enables TimerFastReverse; a failed draw is swallowed.
    ''' </summary>
    Private Sub DisplayKeyFrame()
        Dim bSearchKeyFrame As Boolean
        If m_isWmvFile AndAlso m_isFastWmvSeekModeReady Then
            If m_TotalNumFrames <= 0 Then Return
            Select Case m_CurPlayState
                Case PlayState.Reverse, PlayState.Forward, PlayState.NextFrame, PlayState.PrevFrame
                    If m_wmvcore.GetOneFrame(m_CurFrameIndex, ReturnImageFormat.RGB, m_DataAddr, m_DataLen, _
                                            bSearchKeyFrame, True, SearchDirection.NEAREST_FRAME, False, False, False, ScalableQuality.High, False) _
                                            AndAlso m_DataAddr <> IntPtr.Zero AndAlso m_DataLen > 0 Then
                        Try
                            Dim ctRect As Rectangle = PlayPanelChild.ClientRectangle
                            m_DrawDSH.Draw(m_DataAddr, m_DataLen, PlayPanelChild.Handle, ctRect.Left + m_HorizontalOffset, ctRect.Top + m_VerticalOffset, m_AdjustedWidth, m_AdjustedHeight, 0, 0, 0, 0, m_Width, m_Height, 0, 24, False)
                            SetActiveDisplayPanel(1)
                            TimerFastReverse.Enabled = True
                        Catch ex As Exception
                        End Try
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Play/pause toggle. With no file open it only opens m_FileTobePlayed, if one is set.
    ''' Otherwise it pauses the graph and then acts on the current state. It needs both graph
    ''' interfaces.
    ''' </summary>
    Public Sub picgo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picgo.Click
        If m_CurFile Is Nothing Then
            If Not (m_FileTobePlayed Is Nothing) Then
                m_CurFile = m_FileTobePlayed
                OpenMediaFile(m_CurFile, -1, -1)
            End If
            Return
        End If

        If m_MediaCtrl Is Nothing Then
            Return
        End If

        If m_MediaSeek Is Nothing Then
            Return
        End If
        ' trigger current playing control
        ' For DShow consistency

        m_MediaCtrl.Pause()
        Reset(PlayState.Paused)
        Try
            Dim hr As Integer
            Select Case m_CurPlayState
                Case PlayState.Running
                    m_MediaCtrl.Pause()
                    m_CurPlayState = PlayState.Paused
                    Me.TimerPlayProgress.Enabled = False
                    SetPlayImage(1)
                    Exit Select
                Case PlayState.Init, PlayState.Stopped, PlayState.Paused
                    ' Open this file first time, play after stop or resume play
                    If Not m_FileTobePlayed Is Nothing AndAlso Not m_FileTobePlayed = m_CurFile Then
                        ' Other video is selected, open the selected one
                        m_CurFile = m_FileTobePlayed
                        OpenMediaFile(m_CurFile, -1, -1)
                    Else
                        ' shows current selected video
                        If tbSeek.StartPos >= MIN_VALUE Or tbSeek.StopPos <= MAX_VALUE Then
                            If tbSeek.Value < tbSeek.AbsStartPos OrElse tbSeek.Value >= tbSeek.AbsStopPos Then
                                ' Reset seek value before current play button is clicked again
                                tbSeek.Value = tbSeek.AbsStartPos
                            End If

                            Dim lCurPos As Long, lStopPos As Long, lAdjustedPos As Long

                            hr = m_MediaSeek.GetPositions(lCurPos, lStopPos)

                            ' When the graph is at its end or the slider at its maximum, play
                            ' restarts from 0. Otherwise the position is proportional: with
                            ' Minimum 30, Maximum 700 and Value 365 it is half the stop position.
                            If lCurPos = lStopPos OrElse tbSeek.Value = tbSeek.Maximum Then
                                lAdjustedPos = 0
                                tbSeek.Value = tbSeek.Minimum
                            Else
                                lAdjustedPos = CLng(lStopPos * (tbSeek.Value - tbSeek.Minimum) / (tbSeek.Maximum - tbSeek.Minimum))
                            End If
                            Dim ds2 As New DsOptInt64(lAdjustedPos)
                            hr = m_MediaSeek.SetPositions(ds2, SeekingFlags.AbsolutePositioning, Nothing, 0)

                            ' The thread waits 30 ms after the seek before Run is called.
                            Thread.Sleep(30)
                        End If

                        m_MediaCtrl.Run()
                    End If

                    ' Start playing
                    m_CurPlayState = PlayState.Running
                    Me.TimerPlayProgress.Enabled = True
                    Me.PlayPanelChild.Visible = False
                    Me.PlayPanel.Visible = True
                    SetPlayImage(0)
                    Exit Select
                ' Leaving a WMV stepping mode moves the graph to the same fraction as the current
                ' frame before running. On the last frame it returns with the graph not running,
                ' after only enabling the progress timer.
                Case PlayState.Forward, PlayState.Reverse, PlayState.NextFrame, PlayState.PrevFrame
                    Me.TimerPlayProgress.Enabled = True
                    If m_isWmvFile AndAlso m_isFastWmvSeekModeReady Then
                        If m_TotalNumFrames <= 0 Then Return
                        Dim iCurOffset As Long = DirectCast(m_wmvcore, VideoCoreBase).CurTimeOffsetMs(m_CurFrameIndex) * 10000  ' convert millisecond correctly
                        Dim iCurPos As Long, iStopPos As Long, iAdjustedPos As Long
                        hr = m_MediaSeek.GetPositions(iCurPos, iStopPos)
                        ' With stop 600,000,000 and frame 300 of 1000 this gives 180,000,000. The
                        ' Double result is narrowed into the Long on assignment.
                        iAdjustedPos = iStopPos * m_CurFrameIndex / m_TotalNumFrames
                        Dim ds As New DsOptInt64(iAdjustedPos)
                        hr = m_MediaSeek.SetPositions(ds, SeekingFlags.AbsolutePositioning, Nothing, 0)

                        If m_CurFrameIndex = m_TotalNumFrames - 1 Then Return

                        m_MediaCtrl.Run()
                        Thread.Sleep(30)
                        ' GetState returns a positive code while a state change is still in
                        ' progress, so the loop polls every 30 ms until the change completes or
                        ' fails.
                        While m_MediaCtrl.GetState(10000, m_MediaCtrlState) > 0
                            Thread.Sleep(30)
                        End While
                        ' The view changes to the video window and the state to Running only when
                        ' the graph reports it is running; otherwise the stepping state is kept.
                        If m_MediaCtrlState = FilterState.Running Then
                            SetActiveDisplayPanel(0)
                            ResizeVideoWindow()
                            m_CurPlayState = PlayState.Running
                        End If
                    Else
                        m_MediaCtrl.Run()
                        m_CurPlayState = PlayState.Running
                        Me.PlayPanelChild.Visible = False
                        Me.PlayPanel.Visible = True
                    End If
                    SetPlayImage(0)
                    Exit Select
            End Select

            ' The early returns above skip the title update.
            UpdateMainTitle()
        Catch
            MessageBox.Show(My.Resources.iPlayer_Error_Play, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Stops play and rewinds. A second click while stopped does nothing. The slider and timer are
    ''' reset even when no graph exists.
    ''' </summary>
    Public Sub picStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picStop.Click
        Try
            If m_CurPlayState = PlayState.Stopped Then
                Return
            End If
            Reset(PlayState.Stopped)
            Me.TimerPlayProgress.Enabled = False
            tbSeek.Value = tbSeek.Minimum

            If (m_MediaCtrl Is Nothing) Or (m_MediaSeek Is Nothing) Then
                Return
            End If
            ' Stop media playback
            ' Stop and reset postion to beginning
            Dim hr As Integer = m_MediaCtrl.Stop()
            Dim dsLong As DsOptInt64
            dsLong = New DsOptInt64(0)
            hr = m_MediaSeek.SetPositions(dsLong, SeekingFlags.AbsolutePositioning, Nothing, 0)
            hr = m_MediaCtrl.Pause()

            SetActiveDisplayPanel(0)
            m_CurPlayState = PlayState.Stopped

            UpdateMainTitle()

        Catch
            MessageBox.Show(My.Resources.iPlayer_Error_Stop, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Both size items go through InitVideoWindow and differ only in the first argument: 1 here and
    ''' 2 for double size.
    ''' </summary>
    Private Sub MenuItemVideoSizeNormalSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemVideoSizeNormalSize.Click
        InitVideoWindow(1, 1, True)
    End Sub

    Private Sub MenuItemVideoSizeDoubleSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemVideoSizeDoubleSize.Click
        InitVideoWindow(2, 1, True)
    End Sub
#End Region

#Region "Playback Control"
    ''' <summary>
    ''' Moves the current folder into m_PrevPath and takes the folder of m_CurFile, including its
    ''' trailing separator; for example "C:\clips\a.wmv" gives "C:\clips\". Paths of 7 characters or
    ''' fewer leave both fields unchanged.
    ''' </summary>
    Private Sub getPath()
        If Not m_CurFile Is Nothing AndAlso m_CurFile.Length > 7 Then
            m_PrevPath = m_CurPath
            m_CurPath = m_CurFile.Substring(0, m_CurFile.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        End If
    End Sub

    ''' <summary>
    ''' Fills m_FileNodesArray with the FileInfo of each .avi and .wmv file in the current file's
    ''' folder, in the order GetFiles returns them. m_CurFileNodeIndex is set to the current file's
    ''' position in that list, or -1 if it is not found.
    ''' </summary>
    Private Sub LoadFileNodes()
        getPath()
        Try
            If m_CurPath Is Nothing Then
                m_FileNodesArray.Clear()
                m_PrevPath = Nothing
                m_CurFileNodeIndex = -1
                Return
            End If

            ' The folder is rescanned only when it differs from the previous one; for the same
            ' folder only the index is looked up again.
            If m_CurPath = m_PrevPath Then
                m_CurFileNodeIndex = -1
                For k As Integer = 0 To m_FileNodesArray.Count - 1
                    ' A full-path match is needed, so a file outside the listed folder leaves the
                    ' index at -1.
                    If CType(m_FileNodesArray(k), FileInfo).FullName = m_CurFile Then m_CurFileNodeIndex = k
                Next
                Return
            End If

            Dim CurDir As New DirectoryInfo(m_CurPath)
            Dim FileList() As FileInfo
            Dim i As Integer = -1
            Dim CurExt As String

            m_FileNodesArray.Clear()
            m_CurFileNodeIndex = -1
            If CurDir.Exists Then
                FileList = CurDir.GetFiles

                For Each FI As FileInfo In FileList
                    ' Extensions are compared in lower case, so ".WMV" matches too.
                    CurExt = FI.Extension.ToLower
                    If (".avi" = CurExt) Or (".wmv" = CurExt) Then
                        m_FileNodesArray.Add(FI)
                        i += 1
                        If FI.FullName = m_CurFile Then
                            m_CurFileNodeIndex = i
                        End If
                    End If
                Next
            End If
        Catch
        End Try
    End Sub

#End Region

#Region "Create Clip Control"
    ''' <summary>
    ''' Pauses play and opens the clip dialog for the range marked by the arrows. Does nothing while
    ''' stopped or when either graph interface is missing.
    ''' </summary>
    Public Sub picCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picCD.Click
        If (m_MediaCtrl Is Nothing) Or (m_MediaSeek Is Nothing) Then
            Return
        End If
        If m_CurPlayState = PlayState.Stopped Then
            Return
        End If

        ' Pause current video clip before spawning clip capture form
        m_MediaCtrl.Pause()
        m_CurPlayState = PlayState.Paused
        ' The arrow pixel positions, offset by MIN_VALUE, are scaled onto the slider's value range
        ' using the fixed divisor.
        Dim iStartFrameIndex As Integer = CInt(tbSeek.Maximum * (tbSeek.StartPos - MIN_VALUE) / 335)
        Dim iEndFrameindex As Integer = CInt(tbSeek.Maximum * (tbSeek.StopPos - MIN_VALUE) / 335)
        Dim iStartPos As Long, iStopPos As Long, btmp As Boolean
        Dim clipFile As GeneralVideoClip = Nothing
        btmp = True
        Dim isWmvFile As Boolean = False

        If Not m_CurFile Is Nothing AndAlso m_CurFile.Length > 5 Then
            ' The type is chosen from the last three letters of the file name in lower case. For
            ' any other extension both positions stay 0 and the dialog still opens.
            Select Case m_CurFile.Substring(m_CurFile.Length - 3).ToLower
                Case "avi"
                    ' AVI bounds are frame numbers: slider index 350 of Maximum 700 with 1000
                    ' frames gives frame 500. The stop is forced at least one frame past the
                    ' start.
                    iStartPos = CInt(iStartFrameIndex / tbSeek.Maximum * m_TotalNumFrames)
                    iStopPos = CInt(iEndFrameindex / tbSeek.Maximum * m_TotalNumFrames)
                    If iStopPos <= iStartPos Then
                        iStopPos = iStartPos + 1
                    End If
                Case "wmv"
                    isWmvFile = True
                    btmp = False
                    ' WMV bounds are milliseconds. Without a ready fast-seek core, the duration is
                    ' read from the graph's stop position in 100-nanosecond units divided by
                    ' 10000.
                    If m_wmvcore Is Nothing OrElse Not m_isFastWmvSeekModeReady Then
                        If Not m_MediaSeek Is Nothing Then
                            Dim lCurPos As Long, lStopPos As Long
                            m_MediaSeek.GetPositions(lCurPos, lStopPos)
                            m_TotalDurationMs = lStopPos / 10000
                        End If
                    End If
                    iStopPos = CInt(iEndFrameindex / tbSeek.Maximum * m_TotalDurationMs)
                    iStartPos = CInt(iStartFrameIndex / tbSeek.Maximum * m_TotalDurationMs)
                    If iStopPos < iStartPos Then
                        ' A reversed WMV range is replaced by one that ends 1000 ms after its
                        ' start.
                        iStopPos = iStartPos + 1000
                    End If
            End Select

            Try
                clipFile = New GeneralVideoClip(m_CurFile, iStartPos, iStopPos, btmp, False, Nothing, Nothing, Nothing, m_CurFileTimeOffsets)
                clipFile.SetToSimplifiedMode(m_bForceMjpeg, m_bWatermark)
                ' ShowDialog blocks until the clip form closes. Any failure while building or
                ' showing it is reported in a message box.
                If Not clipFile Is Nothing Then clipFile.ShowDialog()
            Catch ex As Exception
                MessageBox.Show(ex.Message, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' The clip form is disposed whether the dialog succeeded or failed.
                If Not clipFile Is Nothing Then clipFile.Dispose()
                clipFile = Nothing
            End Try
        End If
    End Sub

    Private Sub picStartArrow_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStartArrow.MouseDown
        ' The flag makes MouseMove drag the start arrow; MouseUp clears it.
        m_bStartDown = True
    End Sub

    ''' <summary>
    ''' While the start arrow is held, it follows the cursor inside the slider and stays left of the
    ''' stop arrow. The matching frame is then computed and shown through TrackBarSeekingProcess.
    ''' m_ClipTrackBarValue is -1 unless this move set a new position.
    ''' </summary>
    Private Sub picStartArrow_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStartArrow.MouseMove
        Try
            Dim ptC As Point = controlPanel.PointToClient(Cursor.Position)
            Dim iX = ptC.X

            m_ClipTrackBarValue = -1

            If m_bStartDown Then
                ' Set start arrow position
                '  image moves to left
                If iX < tbSeek.Left Then
                    iX = tbSeek.Left
                End If

                '  image moves to right
                If iX > picStopArrow.Left - picStopArrow.Width Then
                    Return
                End If

                ' The start arrow index from tbSeek.Left + 1 to stop arrow index
                If iX < MIN_VALUE Then
                    iX = MIN_VALUE
                End If

                If iX > tbSeek.StopPos Then
                    ' Past StopPos, the arrow is placed 10 pixels before it.
                    iX = tbSeek.StopPos - 10
                End If

                picStartArrow.Location = New Point(iX, CLIP_ARROW_Y)
                tbSeek.StartPos = iX

                Dim iTrackBarLeftPos As Integer = tbSeek.Left + picStartArrow.Width
                Dim iTrackBarRightPos As Integer = tbSeek.Left + tbSeek.Width - picStopArrow.Width

                Dim iStartArrowCurPos As Integer = Math.Max(picStartArrow.Left + picStartArrow.Width, iTrackBarLeftPos)
                Dim iStopArrowCurPos As Integer = Math.Min(picStopArrow.Left, iTrackBarRightPos)

                ' The usable span runs from one arrow width inside each end of the slider. For
                ' example, Left 20, Width 700 and 10-pixel arrows give 30 to 710; a start arrow at
                ' 200 has its right edge 180 past 30, so 1000 frames map to about 264.7. Math.Max
                ' keeps the divisor at least 1.
                m_ClipTrackBarValue = m_TotalNumFrames * (iStartArrowCurPos - iTrackBarLeftPos) / Math.Max(1, iTrackBarRightPos - iTrackBarLeftPos)

                tbSeek.Value = tbSeek.Minimum + CInt((tbSeek.Maximum - tbSeek.Minimum) * CSng(Math.Max(0, _
                    m_ClipTrackBarValue)) / m_TotalNumFrames)

                TrackBarSeekingProcess()

            End If
        Catch
        End Try
    End Sub

    Private Sub picStartArrow_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStartArrow.MouseUp
        Try
            ' Ends the start-arrow drag and repaints the arrow at its final place.
            m_bStartDown = False
            picStartArrow.Refresh()
        Catch
        End Try
    End Sub

    Private Sub picStopArrow_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picStopArrow.MouseDown
        ' Sets m_bStopDown, the stop-arrow counterpart of m_bStartDown.
        m_bStopDown = True
    End Sub

#End Region

End Class
