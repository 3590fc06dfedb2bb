' Sizes the video, tears down playback, and moves through the video frame by frame, by fast
' forward and by fast reverse. There are two display paths. When m_isWmvFile and
' m_isFastWmvSeekModeReady hold, m_wmvcore decodes single frames into m_DataAddr/m_DataLen and
' m_DrawDSH paints them onto PlayPanelChild. Otherwise the DirectShow graph is seeked through
' m_MediaSeek and renders in PlayPanel through m_VideoWin. ResizeVideoWindow computes the
' letterboxed rectangle (offsets plus adjusted size) that every Draw call reuses, and
' SetActiveDisplayPanel picks the visible surface. Each navigation entry point pauses the graph
' when it first enters its mode, resyncs m_CurFrameIndex and calls Reset; the fast modes then
' repeat from their timers until a boundary is reached.
#Region "Namespaces"
Imports System
Imports System.Timers
Imports System.Threading
Imports System.Runtime.InteropServices
Imports DShowNET
Imports System.IO
Imports Elvivex.LIB
#End Region

Partial Public Class iPlayerLocalControl
    Inherits System.Windows.Forms.UserControl

#Region "Member Variables"




#End Region

    ''' <summary>
    ''' Fits the video into PlayPanel's client area, keeping its width-to-height ratio, and centres
    ''' it. The result goes into shared fields that the frame-drawing methods also use. Example: an
    ''' 800x450 panel with 640x480 video gives panelRatio 1.78 ≥ 1.33, so the width becomes
    ''' CInt(450*1.333)=600 and the horizontal offset is (800-600)/2=100.
    ''' </summary>
    Private Sub ResizeVideoWindow()
        ' Setting m_DoResize to False suppresses all resizing, and the stored rectangle keeps its
        ' previous values.
        If Not m_DoResize Then
            Return
        End If
        Try
            Dim hr As Integer
            Dim panelRatio As Double
            Dim rc As Rectangle = PlayPanel.ClientRectangle
            ' These defaults fill the whole panel and stay in place while the video size is
            ' unknown (m_Width or m_Height not positive).
            m_HorizontalOffset = 0
            m_VerticalOffset = 0
            m_AdjustedWidth = rc.Width
            m_AdjustedHeight = rc.Height
            If m_Width > 0 AndAlso m_Height > 0 Then
                ' The ratio is derived only when it is not yet positive, so a value set elsewhere
                ' takes precedence and persists across resizes.
                If m_Ratio_W2H <= 0 Then
                    m_Ratio_W2H = m_Width / m_Height
                End If
                panelRatio = rc.Width / rc.Height
                If panelRatio >= m_Ratio_W2H Then
                    m_AdjustedWidth = CInt(m_AdjustedHeight * m_Ratio_W2H)
                    m_HorizontalOffset = CInt((rc.Width - m_AdjustedWidth) / 2)
                Else
                    ' Here the panel is relatively taller than the video, so the full width is
                    ' kept with bars above and below. Example: a 400x400 panel at 16:9 gives
                    ' height 225 and offset CInt(87.5)=88, since CInt rounds halves to even.
                    m_AdjustedHeight = CInt(m_AdjustedWidth / m_Ratio_W2H)
                    m_VerticalOffset = CInt((rc.Height - m_AdjustedHeight) / 2)
                End If
            End If
            ' Only the visible surface is refreshed: either the DirectShow window is repositioned,
            ' or the last decoded frame is redrawn on PlayPanelChild at the new size. Both
            ' branches take their offsets from PlayPanel's rectangle.
            If PlayPanel.Visible Then
                If m_VideoWin Is Nothing Then
                    Return
                End If
                hr = m_VideoWin.SetWindowPosition(rc.Left + m_HorizontalOffset, rc.Top + m_VerticalOffset, m_AdjustedWidth, m_AdjustedHeight)
            ElseIf PlayPanelChild.Visible AndAlso m_DrawDSH IsNot Nothing Then
                Try
                    ' The source is the full m_Width x m_Height frame at 24 bits per pixel,
                    ' matching the RGB24 buffers decoded elsewhere. The destination is the
                    ' letterboxed rectangle on the child panel's window.
                    m_DrawDSH.Draw(m_DataAddr, m_DataLen, PlayPanelChild.Handle, rc.Left + m_HorizontalOffset, rc.Top + m_VerticalOffset, m_AdjustedWidth, m_AdjustedHeight, 0, 0, 0, 0, m_Width, m_Height, 0, 24, False)
                Catch ex As Exception
                End Try
            End If
            ' The thumbnail strip's x position depends on the control width, so it is recentred
            ' after every resize.
            If m_bShowThumbNail Then
                RefreshThumbNailPostion()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Centres ThumbNailPanel horizontally within the control and keeps its vertical position. It
    ''' does nothing until the panel has been initialised, e.g. a 1000-wide control and a 400-wide
    ''' panel give x = 300.
    ''' </summary>
    Private Sub RefreshThumbNailPostion()
        If Not m_bShowThumbNail Then
            Return
        End If
        If Not m_ThumbNailPanelInit Then
            Return
        End If
        Dim x As Integer = CInt((Me.Width - ThumbNailPanel.Width) / 2)
        Dim y As Integer
        Dim pt As Point = ThumbNailPanel.Location
        y = pt.Y
        ThumbNailPanel.Location = New Point(x, y)
    End Sub

    ''' <summary>
    ''' Every resize of the control recomputes the video rectangle, so both the rendered and the
    ''' drawn frames follow the new size.
    ''' </summary>
    Private Sub DSHPlayerForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeVideoWindow()
    End Sub

    Private Sub UpdatePlaybackMenu()
    End Sub

    ''' <summary>
    ''' Tears down the DirectShow graph. The graph is stopped and event notification detached before
    ''' the references are dropped. The video window is hidden and given no owner before release, so
    ''' it no longer sits on this control's window. Of the interfaces, only m_GraphBuilder is
    ''' explicitly released as a COM object; the others are just set to Nothing.
    ''' </summary>
    Private Sub CloseInterfaces()
        Try
            Dim hr As Integer
            If m_MediaCtrl IsNot Nothing Then
                hr = m_MediaCtrl.StopWhenReady()
                m_MediaCtrl = Nothing
            End If
            ' The state passes through Stopped and ends at Init once everything has been released.
            m_CurPlayState = PlayState.Stopped
            If m_MediaEvt IsNot Nothing Then
                ' Passing IntPtr.Zero as the window stops graph events from being posted to this
                ' control.
                hr = m_MediaEvt.SetNotifyWindow(IntPtr.Zero, WM_GRAPHNOTIFY, IntPtr.Zero)
                m_MediaEvt = Nothing
            End If
            If m_VideoWin IsNot Nothing Then
                hr = m_VideoWin.put_Visible(0)
                hr = m_VideoWin.put_Owner(IntPtr.Zero)
                m_VideoWin = Nothing
            End If
            m_MediaSeek = Nothing
            m_MediaPos = Nothing
            m_BasicVideo = Nothing
            m_videoStep = Nothing
            m_BasicAudio = Nothing
            If m_GraphBuilder IsNot Nothing Then
                ' ReleaseComObject is guarded by IsComObject because it throws for objects that
                ' are not COM wrappers.
                If Marshal.IsComObject(m_GraphBuilder) Then Marshal.ReleaseComObject(m_GraphBuilder)
                m_GraphBuilder = Nothing
            End If
            m_CurPlayState = PlayState.Init
            ' With no graph loaded, the seek bar stays disabled until another file is opened.
            tbSeek.Enabled = False
        Catch ex As Exception
            ' Any failure during teardown is shown in a message box instead of propagating to the
            ' caller.
            MessageBox.Show(My.Resources.iPlayer_Error_ClosingCom, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the file name, plus a marker when paused, in the control's Text, or a fixed caption
    ''' when no file is loaded.
    ''' </summary>
    Private Sub UpdateMainTitle()
        If m_CurFile Is Nothing Then
            Text = "DirectShow Player"
            Return
        End If
        Dim title As String = Path.GetFileName(m_CurFile)
        If m_CurPlayState = PlayState.Paused Then
            title &= " -Paused-"
        End If
        Text = title
    End Sub

    ''' <summary>
    ''' Unloads the current file. The fields that identify it are cleared first, then the graph, the
    ''' decoders and the drawing helper are closed. m_wmvcore and m_DrawDSH are set to Nothing
    ''' outside the Try, so they are cleared even if a Close call throws.
    ''' </summary>
    Public Sub CloseFile()
        m_CurFile = Nothing
        m_SrcMediaType = SourceMediaType.None
        Try
            CloseInterfaces()
            If m_wmvcore IsNot Nothing Then
                m_wmvcore.Close()
            End If
            If m_AviCore IsNot Nothing Then
                m_AviCore.Close()
            End If
            If m_DrawDSH IsNot Nothing Then
                m_DrawDSH.Close()
            End If
        Catch ex As Exception
        End Try
        m_wmvcore = Nothing
        m_DrawDSH = Nothing
        ' The UI is then refreshed to match the empty state.
        UpdatePlaybackMenu()
        UpdateMainTitle()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Brings the fast-mode flags, timers and speed labels in line with the given state. Entering
    ''' Forward cancels reverse, entering Reverse cancels forward, and the other listed states
    ''' cancel both. Each label's Tag mirrors its visibility as the string "True" or "False". A
    ''' state that is not listed changes nothing.
    ''' </summary>
    Private Sub Reset(ByVal state As PlayState)
        Select Case state
            Case PlayState.Forward
                m_isFastForward = True
                m_isFastReverse = False
                TimerFastReverse.Enabled = False
                lblReverseSpeed.Visible = False
                lblReverseSpeed.Tag = "False"
            Case PlayState.Reverse
                m_isFastReverse = True
                m_isFastForward = False
                TimerFastForward.Enabled = False
                lblForwardSpeed.Tag = "False"
                lblForwardSpeed.Visible = False
            Case PlayState.Init, PlayState.Stopped, PlayState.Paused, PlayState.Running, PlayState.NextFrame, PlayState.PrevFrame
                m_isFastForward = False
                m_isFastReverse = False
                TimerFastReverse.Enabled = False
                TimerFastForward.Enabled = False
                lblReverseSpeed.Visible = False
                lblReverseSpeed.Tag = "False"
                lblForwardSpeed.Tag = "False"
                lblForwardSpeed.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Index 0 shows PlayPanel, where DirectShow renders, and index 1 shows PlayPanelChild, where
    ''' m_DrawDSH draws. Any other value falls back to index 0, so exactly one panel is visible
    ''' afterwards.
    ''' </summary>
    Private Sub SetActiveDisplayPanel(ByVal PanelIndex As Integer)
        Select Case PanelIndex
            Case 0
                PlayPanel.Visible = True
                PlayPanelChild.Visible = False
            Case 1
                PlayPanel.Visible = False
                PlayPanelChild.Visible = True
            Case Else
                PlayPanel.Visible = True
                PlayPanelChild.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Advances one frame. It needs both m_MediaSeek and m_MediaCtrl; without them nothing happens.
    ''' </summary>
    Public Sub NextFrame_Click()
        Dim hr As Integer
        Dim isKeyFrame As Boolean
        If m_MediaSeek IsNot Nothing Then
            If m_MediaCtrl Is Nothing Then
                Return
            End If
            Dim curPos, newPos, stopPos As Long
            ' Only the first step after another mode pauses the graph and resyncs the frame index.
            ' Consecutive steps keep using m_CurFrameIndex.
            If m_CurPlayState <> PlayState.NextFrame Then
                hr = m_MediaCtrl.Pause()
                If m_wmvcore IsNot Nothing AndAlso m_DrawDSH IsNot Nothing Then
                    If m_CurPlayState = PlayState.Init OrElse m_CurPlayState = PlayState.Paused OrElse m_CurPlayState = PlayState.Running OrElse m_CurFrameIndex < 0 Then
                        hr = m_MediaSeek.GetPositions(curPos, stopPos)
                        ' GetPositions reports 100-ns units, so dividing by 10000 gives
                        ' milliseconds for the frame lookup, e.g. 25,000,000 becomes 2500.
                        m_CurFrameIndex = m_wmvcore.CurFrameIndex(CLng(curPos / 10000))
                    End If
                End If
                m_CurPlayState = PlayState.NextFrame
                ' Cancels any fast forward or fast reverse that is running.
                Reset(m_CurPlayState)
            End If
            Try
                If m_isWmvFile AndAlso m_isFastWmvSeekModeReady Then
                    ' At the last frame, or with no known frame count, there is nothing to step
                    ' to.
                    If m_TotalNumFrames <= 0 OrElse m_CurFrameIndex >= m_TotalNumFrames - 1 Then
                        Return
                    End If
                    If m_wmvcore IsNot Nothing AndAlso m_DrawDSH IsNot Nothing Then
                        ' If PlayPanel is still showing, this first paints the current frame onto
                        ' the child panel before swapping, so the switch does not show an empty
                        ' surface.
                        DisplayTransitionFrame()
                        m_CurFrameIndex += 1
                        ' The index moves on before decoding. The frame is drawn only when
                        ' decoding succeeds with a non-empty buffer; if it fails, the index has
                        ' still advanced.
                        If m_wmvcore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.RGB24, m_DataAddr, m_DataLen, isKeyFrame, False, VideoCoreBase.SearchDirection.Forward, False, False, False, MediaShare.ScalableQuality.High, False) AndAlso m_DataAddr <> IntPtr.Zero AndAlso m_DataLen > 0 Then
                            Try
                                Dim rc As Rectangle = PlayPanelChild.ClientRectangle
                                m_DrawDSH.Draw(m_DataAddr, m_DataLen, PlayPanelChild.Handle, rc.Left + m_HorizontalOffset, rc.Top + m_VerticalOffset, m_AdjustedWidth, m_AdjustedHeight, 0, 0, 0, 0, m_Width, m_Height, 0, 24, False)
                                SetActiveDisplayPanel(1)
                                If m_bShowTimeStamp AndAlso m_CurFileTimeOffsets IsNot Nothing Then
                                    DisplayTimeStamp(m_CurFrameIndex)
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                Else
                    ' Without fast WMV seeking, the step moves the DirectShow position instead of
                    ' decoding frames.
                    SetActiveDisplayPanel(0)
                    hr = m_MediaSeek.GetPositions(curPos, stopPos)
                    If stopPos <= 0 OrElse curPos >= stopPos Then
                        Return
                    End If
                    ' The step is 15000 units per m_FrameIntervalMs, e.g. an interval of 40 moves
                    ' 600,000 units (60 ms at 100 ns per unit). The result is then clamped to [0,
                    ' stopPos].
                    newPos = curPos + 15000 * m_FrameIntervalMs
                    newPos = Math.Max(0L, Math.Min(stopPos, newPos))
                    Dim dsPos As New DsOptInt64(newPos)
                    hr = m_MediaSeek.SetPositions(dsPos, SeekingFlags.AbsolutePositioning, Nothing, SeekingFlags.NoPositioning)
                    Try
                        ' The timestamp's frame index is estimated in proportion to the position,
                        ' floored and clamped to the valid range, e.g. 1000 frames at newPos =
                        ' stopPos/4 gives 250.
                        Dim frameIndex As Integer = CInt(Math.Max(0, Math.Min(m_TotalNumFrames - 1, Math.Floor(m_TotalNumFrames * newPos / stopPos))))
                        If m_bShowTimeStamp AndAlso m_CurFileTimeOffsets IsNot Nothing Then
                            DisplayTimeStamp(frameIndex)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
                ' Any failure while stepping is reported to the user in a message box.
                MessageBox.Show(My.Resources.iPlayer_Error_NextFrame, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The next-frame picture runs the same step as the public entry point.
    ''' </summary>
    Private Sub picNextFrame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picNextFrame.Click
        NextFrame_Click()
    End Sub

    ''' <summary>
    ''' Performs one fast-forward step; FastForward_Click and each TimerFastForward tick call it. It
    ''' returns at once unless m_isFastForward is set, and it keeps TimerPlayProgress running.
    ''' </summary>
    Private Sub FastForwardHandling()
        If Not m_isFastForward Then
            Return
        End If
        Dim hr As Integer
        Dim isKeyFrame As Boolean
        Try
            TimerPlayProgress.Enabled = True
            Dim curPos, newPos, stopPos As Long
            If m_isWmvFile AndAlso m_isFastWmvSeekModeReady Then
                If m_wmvcore IsNot Nothing AndAlso m_DrawDSH IsNot Nothing Then
                    DisplayTransitionFrame()
                    ' Jumps by speed × frame rate × tick length, capped at the last frame.
                    ' Example: ratio 4, 25 fps and a 200 ms interval move 20 frames.
                    m_CurFrameIndex = CInt(Math.Min(m_TotalNumFrames - 1, m_CurFrameIndex + m_CurForwardSpeedRatio * m_FrameRate * TimerFastForward.Interval / 1000))
                    If m_wmvcore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.RGB24, m_DataAddr, m_DataLen, isKeyFrame, False, VideoCoreBase.SearchDirection.Forward, False, False, False, MediaShare.ScalableQuality.High, False) AndAlso m_DataAddr <> IntPtr.Zero AndAlso m_DataLen > 0 Then
                        Try
                            Dim rc As Rectangle = PlayPanelChild.ClientRectangle
                            m_DrawDSH.Draw(m_DataAddr, m_DataLen, PlayPanelChild.Handle, rc.Left + m_HorizontalOffset, rc.Top + m_VerticalOffset, m_AdjustedWidth, m_AdjustedHeight, 0, 0, 0, 0, m_Width, m_Height, 0, 24, False)
                            SetActiveDisplayPanel(1)
                            ' The timer is re-armed here only after a frame has actually been
                            ' drawn.
                            TimerFastForward.Enabled = True
                        Catch ex As Exception
                        End Try
                    End If
                    ' Fast forward ends at the last frame, or when the seek bar reaches its end
                    ' marker. The graph is then moved to the matching position, the player is left
                    ' Paused and the speed goes back to 1.
                    If m_CurFrameIndex >= m_TotalNumFrames - 1 OrElse tbSeek.Value >= tbSeek.AbsStopPos Then
                        hr = m_MediaSeek.GetPositions(curPos, stopPos)
                        m_isFastForward = False
                        TimerFastForward.Enabled = False
                        Dim dsPos As DsOptInt64
                        If m_CurFrameIndex >= m_TotalNumFrames - 1 Then
                            dsPos = New DsOptInt64(stopPos)
                        Else
                            ' Maps the seek bar's AbsStopPos linearly onto the duration. Example:
                            ' range 0–1000, AbsStopPos 750 and stopPos 400,000,000 give
                            ' 300,000,000, capped at stopPos.
                            dsPos = New DsOptInt64(CLng(Math.Min(stopPos, stopPos * (tbSeek.AbsStopPos - tbSeek.Minimum) / (tbSeek.Maximum - tbSeek.Minimum))))
                        End If
                        hr = m_MediaSeek.SetPositions(dsPos, SeekingFlags.AbsolutePositioning, Nothing, SeekingFlags.NoPositioning)
                        m_CurPlayState = PlayState.Paused
                        lblForwardSpeed.Visible = False
                        lblForwardSpeed.Tag = "False"
                        m_CurForwardSpeedRatio = 1
                    End If
                End If
            Else
                SetActiveDisplayPanel(0)
                hr = m_MediaSeek.GetPositions(curPos, stopPos)
                ' Advances by the tick length in milliseconds times the speed, in 100-ns units,
                ' e.g. a 100 ms interval at x4 adds 4,000,000.
                newPos = curPos + CLng(TimerFastForward.Interval * 10000 * m_CurForwardSpeedRatio)
                Dim seekPos As DsOptInt64
                ' Passing the end of the media or the seek bar's end marker ends fast forward.
                ' Otherwise the new position is applied and the timer stays on.
                If newPos >= stopPos OrElse tbSeek.Value >= tbSeek.AbsStopPos Then
                    If newPos >= stopPos Then
                        seekPos = New DsOptInt64(stopPos)
                    Else
                        seekPos = New DsOptInt64(CLng(Math.Min(stopPos, stopPos * (tbSeek.AbsStopPos - tbSeek.Minimum) / (tbSeek.Maximum - tbSeek.Minimum))))
                    End If
                    hr = m_MediaSeek.SetPositions(seekPos, SeekingFlags.AbsolutePositioning, Nothing, SeekingFlags.NoPositioning)
                    m_isFastForward = False
                    TimerFastForward.Enabled = False
                    lblForwardSpeed.Visible = False
                    lblForwardSpeed.Tag = "False"
                    m_CurForwardSpeedRatio = 1
                Else
                    seekPos = New DsOptInt64(newPos)
                    hr = m_MediaSeek.SetPositions(seekPos, SeekingFlags.AbsolutePositioning, Nothing, SeekingFlags.NoPositioning)
                    TimerFastForward.Enabled = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts fast forward or raises its speed. Each click while the timer runs doubles the ratio
    ''' through 2, 4, 8 and 16, then wraps back to 2. A click while the timer is off starts at 2.
    ''' </summary>
    Public Sub FastForward_Click()
        If m_MediaSeek Is Nothing Then
            Return
        End If
        ' Entering forward mode pauses the graph, syncs m_CurFrameIndex from the current position
        ' and cancels reverse.
        If m_CurPlayState <> PlayState.Forward Then
            Dim hr As Integer = m_MediaCtrl.Pause()
            If m_wmvcore IsNot Nothing AndAlso m_DrawDSH IsNot Nothing Then
                If m_CurPlayState = PlayState.Init OrElse m_CurPlayState = PlayState.Paused OrElse m_CurPlayState = PlayState.Running OrElse m_CurFrameIndex < 0 Then
                    Dim curPos, stopPos As Long
                    hr = m_MediaSeek.GetPositions(curPos, stopPos)
                    m_CurFrameIndex = m_wmvcore.CurFrameIndex(CInt(curPos / 10000))
                End If
            End If
            m_CurPlayState = PlayState.Forward
            Reset(m_CurPlayState)
        End If
        ' When m_backFromScroll is set, this one call keeps the current ratio; the flag is then
        ' cleared.
        If Not m_backFromScroll Then
            If Not TimerFastForward.Enabled Then
                m_CurForwardSpeedRatio = 2
            Else
                m_CurForwardSpeedRatio *= 2
                If m_CurForwardSpeedRatio > 16 Then
                    m_CurForwardSpeedRatio = 2
                End If
            End If
        End If
        m_backFromScroll = False
        If m_CurForwardSpeedRatio > 1 Then
            ' The label then reads, for example, "x8".
            lblForwardSpeed.Text = "x" & CInt(m_CurForwardSpeedRatio).ToString()
            lblForwardSpeed.Visible = True
            lblForwardSpeed.Tag = "True"
        Else
            lblForwardSpeed.Visible = False
            lblForwardSpeed.Tag = "False"
        End If
        FastForwardHandling()
        ' If the first step did not leave the timer running, because the end was reached or no
        ' frame was drawn, fast forward is shown as off.
        If Not TimerFastForward.Enabled Then
            m_CurForwardSpeedRatio = 1
            lblForwardSpeed.Tag = "False"
            lblForwardSpeed.Visible = False
        End If
    End Sub

    Private Sub picFastForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picFastForward.Click
        FastForward_Click()
    End Sub

    ''' <summary>
    ''' Each tick performs one fast-forward step while a graph is present.
    ''' </summary>
    Private Sub TimerFastForward_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerFastForward.Tick
        If m_MediaSeek IsNot Nothing Then
            If m_MediaCtrl Is Nothing Then
                Return
            End If
            FastForwardHandling()
        End If
    End Sub

    ''' <summary>
    ''' Draws the current frame on PlayPanelChild and then makes that panel visible. This happens
    ''' only while PlayPanel is the visible surface, m_CurGraphicHandel is positive and decoding
    ''' succeeds. The two 30 ms sleeps block the calling thread around the panel switch. It also
    ''' enables TimerFastReverse.
    ''' </summary>
    Private Sub DisplayTransitionFrame()
        Dim isKeyFrame As Boolean
        If m_wmvcore IsNot Nothing AndAlso m_DrawDSH IsNot Nothing AndAlso m_CurGraphicHandel > 0 AndAlso PlayPanel.Visible AndAlso m_wmvcore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.RGB24, m_DataAddr, m_DataLen, isKeyFrame, False, VideoCoreBase.SearchDirection.Forward, False, False, False, MediaShare.ScalableQuality.High, False) AndAlso m_DataAddr <> IntPtr.Zero AndAlso m_DataLen > 0 Then
            Try
                Dim rc As Rectangle = PlayPanelChild.ClientRectangle
                m_DrawDSH.Draw(m_DataAddr, m_DataLen, PlayPanelChild.Handle, rc.Left + m_HorizontalOffset, rc.Top + m_VerticalOffset, m_AdjustedWidth, m_AdjustedHeight, 0, 0, 0, 0, m_Width, m_Height, 0, 24, False)
                Thread.Sleep(30)
                SetActiveDisplayPanel(1)
                Thread.Sleep(30)
                TimerFastReverse.Enabled = True
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Steps back one frame, mirroring NextFrame_Click. It enters the mode and resyncs the same
    ''' way, with the lower bound at frame 0 or position 0.
    ''' </summary>
    Public Sub PreviousFrame_Click()
        Dim hr As Integer
        Dim isKeyFrame As Boolean
        If m_MediaSeek IsNot Nothing Then
            If m_MediaCtrl Is Nothing Then
                Return
            End If
            Dim curPos, newPos, stopPos As Long
            If m_CurPlayState <> PlayState.PrevFrame Then
                hr = m_MediaCtrl.Pause()
                If m_wmvcore IsNot Nothing AndAlso m_DrawDSH IsNot Nothing Then
                    If m_CurPlayState = PlayState.Init OrElse m_CurPlayState = PlayState.Paused OrElse m_CurPlayState = PlayState.Running OrElse m_CurFrameIndex < 0 Then
                        hr = m_MediaSeek.GetPositions(curPos, stopPos)
                        m_CurFrameIndex = m_wmvcore.CurFrameIndex(CLng(curPos / 10000))
                    End If
                End If
                m_CurPlayState = PlayState.PrevFrame
                Reset(m_CurPlayState)
            End If
            Try
                If m_isWmvFile AndAlso m_isFastWmvSeekModeReady Then
                    ' At the first frame, or with no known frame count, there is nothing earlier
                    ' to show.
                    If m_CurFrameIndex <= 0 OrElse m_TotalNumFrames <= 0 Then
                        Return
                    End If
                    If m_wmvcore IsNot Nothing AndAlso m_DrawDSH IsNot Nothing Then
                        DisplayTransitionFrame()
                        ' The index is decremented before decoding, and the decoder is still
                        ' called with the forward search direction.
                        m_CurFrameIndex -= 1
                        If m_wmvcore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.RGB24, m_DataAddr, m_DataLen, isKeyFrame, False, VideoCoreBase.SearchDirection.Forward, False, False, False, MediaShare.ScalableQuality.High, False) AndAlso m_DataAddr <> IntPtr.Zero AndAlso m_DataLen > 0 Then
                            Try
                                Dim rc As Rectangle = PlayPanelChild.ClientRectangle
                                m_DrawDSH.Draw(m_DataAddr, m_DataLen, PlayPanelChild.Handle, rc.Left + m_HorizontalOffset, rc.Top + m_VerticalOffset, m_AdjustedWidth, m_AdjustedHeight, 0, 0, 0, 0, m_Width, m_Height, 0, 24, False)
                                SetActiveDisplayPanel(1)
                                If m_bShowTimeStamp AndAlso m_CurFileTimeOffsets IsNot Nothing Then
                                    DisplayTimeStamp(m_CurFrameIndex)
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                Else
                    SetActiveDisplayPanel(0)
                    hr = m_MediaSeek.GetPositions(curPos, stopPos)
                    ' A position at 0 or an unknown duration ends the step without seeking.
                    If curPos <= 0 OrElse stopPos <= 0 Then
                        Return
                    End If
                    ' Uses the same step size as forward stepping, subtracted here and clamped to
                    ' [0, stopPos].
                    newPos = curPos - 15000 * m_FrameIntervalMs
                    newPos = Math.Max(0L, Math.Min(stopPos, newPos))
                    Dim dsPos As New DsOptInt64(newPos)
                    hr = m_MediaSeek.SetPositions(dsPos, SeekingFlags.AbsolutePositioning, Nothing, SeekingFlags.NoPositioning)
                    Try
                        ' Estimated in the same proportional way as in NextFrame_Click.
                        Dim frameIndex As Integer = CInt(Math.Max(0, Math.Min(m_TotalNumFrames - 1, Math.Floor(m_TotalNumFrames * newPos / stopPos))))
                        If m_bShowTimeStamp AndAlso m_CurFileTimeOffsets IsNot Nothing Then
                            DisplayTimeStamp(frameIndex)
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
                MessageBox.Show(My.Resources.iPlayer_Error_NextFrame, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The previous-frame picture runs the same step as the public entry point.
    ''' </summary>
    Private Sub picPreviousFrame_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreviousFrame.Click
        PreviousFrame_Click()
    End Sub

    ''' <summary>
    ''' Performs one fast-reverse step, mirroring FastForwardHandling. It returns at once unless
    ''' m_isFastReverse is set.
    ''' </summary>
    Private Sub FastReverseHandling()
        If Not m_isFastReverse Then
            Return
        End If
        Dim hr As Integer
        Dim isKeyFrame As Boolean
        Try
            TimerPlayProgress.Enabled = True
            Dim curPos, newPos, stopPos As Long
            If m_isWmvFile AndAlso m_isFastWmvSeekModeReady Then
                If m_wmvcore IsNot Nothing AndAlso m_DrawDSH IsNot Nothing Then
                    DisplayTransitionFrame()
                    ' Steps back by speed × frame rate × tick length, not below frame 0. Example:
                    ' ratio 2, 30 fps and a 200 ms interval go back 12 frames.
                    m_CurFrameIndex = CInt(Math.Max(0, m_CurFrameIndex - m_CurReverseSpeedRatio * m_FrameRate * TimerFastReverse.Interval / 1000))
                    If m_wmvcore.GetOneFrame(m_CurFrameIndex, VideoCoreBase.ReturnImageFormat.RGB24, m_DataAddr, m_DataLen, isKeyFrame, False, VideoCoreBase.SearchDirection.Forward, False, False, False, MediaShare.ScalableQuality.High, False) AndAlso m_DataAddr <> IntPtr.Zero AndAlso m_DataLen > 0 Then
                        Try
                            Dim rc As Rectangle = PlayPanelChild.ClientRectangle
                            m_DrawDSH.Draw(m_DataAddr, m_DataLen, PlayPanelChild.Handle, rc.Left + m_HorizontalOffset, rc.Top + m_VerticalOffset, m_AdjustedWidth, m_AdjustedHeight, 0, 0, 0, 0, m_Width, m_Height, 0, 24, False)
                            SetActiveDisplayPanel(1)
                            TimerFastReverse.Enabled = True
                        Catch ex As Exception
                        End Try
                    End If
                    ' Reverse ends at frame 0, or when the seek bar reaches its start marker. The
                    ' graph is moved there, the player is left Paused and the speed resets to 1.
                    If m_CurFrameIndex <= 0 OrElse tbSeek.Value <= tbSeek.AbsStartPos Then
                        hr = m_MediaSeek.GetPositions(curPos, stopPos)
                        m_isFastReverse = False
                        TimerFastReverse.Enabled = False
                        Dim dsPos As DsOptInt64
                        If m_CurFrameIndex <= 0 Then
                            dsPos = New DsOptInt64(0L)
                        Else
                            ' Maps AbsStartPos onto the duration. Example: range 0–1000,
                            ' AbsStartPos 250 and stopPos 600,000,000 give 150,000,000, never
                            ' below 0.
                            dsPos = New DsOptInt64(CLng(Math.Max(0, stopPos * (tbSeek.AbsStartPos - tbSeek.Minimum) / (tbSeek.Maximum - tbSeek.Minimum))))
                        End If
                        hr = m_MediaSeek.SetPositions(dsPos, SeekingFlags.AbsolutePositioning, Nothing, SeekingFlags.NoPositioning)
                        m_CurPlayState = PlayState.Paused
                        m_CurReverseSpeedRatio = 1
                        lblReverseSpeed.Visible = False
                        lblReverseSpeed.Tag = "False"
                    End If
                End If
            Else
                SetActiveDisplayPanel(0)
                hr = m_MediaSeek.GetPositions(curPos, stopPos)
                ' Moves back by tick length × speed in 100-ns units. A result at or below 0 ends
                ' reverse at position 0.
                newPos = curPos - CLng(TimerFastReverse.Interval * 10000 * m_CurReverseSpeedRatio)
                Dim seekPos As DsOptInt64
                If newPos <= 0 OrElse tbSeek.Value <= tbSeek.AbsStartPos Then
                    If newPos <= 0 Then
                        seekPos = New DsOptInt64(0L)
                    Else
                        seekPos = New DsOptInt64(CLng(Math.Max(0, stopPos * (tbSeek.AbsStartPos - tbSeek.Minimum) / (tbSeek.Maximum - tbSeek.Minimum))))
                    End If
                    hr = m_MediaSeek.SetPositions(seekPos, SeekingFlags.AbsolutePositioning, Nothing, SeekingFlags.NoPositioning)
                    m_isFastReverse = False
                    TimerFastReverse.Enabled = False
                    m_CurReverseSpeedRatio = 1
                    lblReverseSpeed.Visible = False
                    lblReverseSpeed.Tag = "False"
                Else
                    seekPos = New DsOptInt64(newPos)
                    hr = m_MediaSeek.SetPositions(seekPos, SeekingFlags.AbsolutePositioning, Nothing, SeekingFlags.NoPositioning)
                    ' Otherwise the timer stays on for the next reverse step.
                    TimerFastReverse.Enabled = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
