' Runs the playback side of a media player user control. It fits the video area to the source
' aspect ratio and switches the transport buttons. It turns clicks into calls on m_GenLPlayer
' while keeping m_CurPlayState current. Load sets up images and tooltips, then disables playback.
' PlayMediaFile sets up the track bar and clip arrows, lays out the window and starts play.
' PlayPauseHandling, the frame-step handlers and the fast-speed handlers move between states, and
' Reset hides whichever speed label no longer applies. CloseFile tears down the player and drawing
' objects. LoadFileNodes lists the .avi and .vida files next to the current file, so neighbouring
' files can be reached by index.
Imports Elvivex.LIB
Imports Elvivex.RES
Imports Elvivex.UI.Utilities
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class VIMediaPlayerLocalControl
    Inherits System.Windows.Forms.UserControl

#Region "Setup"

#Region "Initialization"

    ''' <summary>
    ''' Creates the overlay font, brushes and background bitmap once, and only when timestamps are
    ''' shown. m_Height must already hold the source height: at 480 or more the bitmap is 272x24
    ''' with a 16 pt font (128+144 wide, 12*2 high), otherwise 128x12 with 8 pt. If any step throws,
    ''' m_bInitTimeStampBurner stays False, so a later call tries again.
    ''' </summary>
    Private Sub InitTimeStampBurner()
        If m_bInitTimeStampBurner = False Then
            If m_bShowTimeStamp = False Then Return
            Try
                m_tBurnWidth = 128
                m_tBurnHeight = 12
                m_fontSize = 8
                If m_Height >= 480 Then
                    m_tBurnWidth += 144
                    m_tBurnHeight *= 2
                    m_fontSize = 16
                End If
                m_Font = New Font("Arial", m_fontSize, FontStyle.Bold)
                m_BlackBrush = New SolidBrush(Color.Black)
                m_WhiteBrush = New SolidBrush(Color.White)
                m_TimeBackground = New Bitmap(m_tBurnWidth, m_tBurnHeight, PixelFormat.Format24bppRgb)
                m_bInitTimeStampBurner = True
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Clears all per-file metrics. A ratio of -1 marks it as unknown so InitVideoWindow and
    ''' ResizeVideoWindow work it out again from m_Width/m_Height. Zero dimensions make
    ''' InitVideoWindow return False and make ResizeVideoWindow skip aspect fitting until new values
    ''' arrive.
    ''' </summary>
    Private Sub ResetMediaInfo()
        m_Width = 0
        m_Height = 0
        m_Ratio_W2H = -1.0
        m_FrameRate = 0.0
        m_FrameIntervalMs = 0
        m_TotalNumFrames = 0
        m_TotalDurationMs = 0

        m_AdjustedWidth = 0
        m_AdjustedHeight = 0
        m_HorizontalOffset = 0
        m_VerticalOffset = 0
        m_CurFileTimeOffsets = Nothing


        Me.lblCurrentTime.Visible = True
        Me.lblCurrentTime.Text = ""
        ' Thumbnails are marked unloaded and their timer is stopped, so nothing from the previous
        ' file keeps refreshing.
        m_isThumbNailsLoaded = False
        ThumbNailTimer.Enabled = False
    End Sub

    ''' <summary>
    ''' m_LoadProcess is raised for the whole setup and is lowered only after DisablePlayback has
    ''' run at the end.
    ''' </summary>
    Private Sub PlayerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            m_LoadProcess = True
            ' Getting the values from dll
            controlPanel.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.MediaBorder)
            PANEL_Fill.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.PANEL_Fill)
            PANEL_Right.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.PANEL_Right)
            PANEl_Left.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.PANEL_Left)
            MediaTrackBar.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.movie_track_back)
            Sound_Track.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.sound_track_back)
            PanelTopStrip.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.menu_back)
            picStopArrow.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.Trimmers_Type1)
            picStartArrow.BackgroundImage = ImageManagement.GetImage(ImageManagement.GeneralImageList.Trimmers_Type1)

            ' Raises the track bar, top strip and clip arrows above the panels whose backgrounds
            ' were just assigned.
            PANEL_Right.BringToFront()
            MediaTrackBar.BringToFront()
            PanelTopStrip.BringToFront()
            picStopArrow.BringToFront()
            picStartArrow.BringToFront()


            ' The clip arrows stay hidden until PlayMediaFile shows them for an opened file.
            picStartArrow.Visible = False
            picStopArrow.Visible = False

            lblCurrentTime.BringToFront()
            lblStartTime.BringToFront()
            lblEndTime.BringToFront()

            ' Pause and Mute_Off start hidden and disabled. SetBTNPlayImg and SetBTNPauseImg later
            ' switch which button of the Play/Pause pair is active.
            BTN_Pause.Visible = False
            BTN_Pause.Enabled = False

            BTN_Mute_Off.Visible = False
            BTN_Mute_Off.Enabled = False

            InitVolume()
            'Media track bar is set to zero to have the mode of track as play
            MediaTrackBar.Value = 0
            m_tt = New ToolTip
            'tooltip text for the buttons
            m_tt.SetToolTip(BTN_Play, "Play")
            m_tt.SetToolTip(BTN_Stop, "Stop")
            m_tt.SetToolTip(BTN_Mute_On, "Mute")
            m_tt.SetToolTip(BTN_Mute_Off, "Sound")
            m_tt.SetToolTip(BTN_Pause, "Pause")
            m_tt.SetToolTip(BTN_STB, "Previous Frame")
            m_tt.SetToolTip(BTN_STF, "Next Frame")
            m_tt.SetToolTip(BTN_FF, "Forward")
            m_tt.SetToolTip(BTN_FB, "Reverse")
            m_tt.SetToolTip(Sound_Track, "Volume")
            m_tt.SetToolTip(BTN_Clip, "Clip")
            m_tt.SetToolTip(picStartArrow, My.Resources.Player_StartArrow)
            m_tt.SetToolTip(picStopArrow, My.Resources.Player_StopArrow)
            m_tt.SetToolTip(BTN_NextFile, My.Resources.Player_NextFile)
            m_tt.SetToolTip(BTN_PrevFile, My.Resources.Player_PreviousFile)
            m_tt.SetToolTip(BTN_Zoom, My.Resources.VideoPlayerMain_MagnifyImage)

            realPlayer()

            ' Every transport control starts disabled, so nothing can reach the player before a
            ' file is opened.
            DisablePlayback()
            m_LoadProcess = False
        Catch ex As Exception
        End Try
    End Sub



    ''' <summary>
    ''' Sets the same controls that DisablePlayback clears; the two lists have to stay matched. Play
    ''' and Pause are both enabled here, and SetBTNPlayImg/SetBTNPauseImg then decide which of them
    ''' is usable.
    ''' </summary>
    Private Sub EnablePlayback()
        BTN_Play.Enabled = True
        BTN_Stop.Enabled = True
        BTN_Pause.Enabled = True
        BTN_Clip.Enabled = True
        BTN_Zoom.Enabled = True
        BTN_FF.Enabled = True
        BTN_STF.Enabled = True
        BTN_FB.Enabled = True
        BTN_STB.Enabled = True
        BTN_NextFile.Enabled = True
        BTN_PrevFile.Enabled = True
        MediaTrackBar.Enabled = True
    End Sub

    Private Sub DisablePlayback()
        BTN_Play.Enabled = False
        BTN_Stop.Enabled = False
        BTN_Pause.Enabled = False
        BTN_Clip.Enabled = False
        BTN_Zoom.Enabled = False
        BTN_FF.Enabled = False
        BTN_STF.Enabled = False
        BTN_FB.Enabled = False
        BTN_STB.Enabled = False
        BTN_NextFile.Enabled = False
        BTN_PrevFile.Enabled = False
        MediaTrackBar.Enabled = False
    End Sub

    ''' <summary>
    ''' Sets m_PlayWidth/m_PlayHeight from m_NormalDisplayWidth scaled by multiplier/divider; no
    ''' other state changes. With SetVideoSize False it returns True untouched, and with unknown
    ''' source dimensions it returns False. Example: width 640, multiplier 2, divider 1, ratio 4:3
    ''' gives 1280 wide and 1280/1.333 = 960 high, minus the top strip height.
    ''' </summary>
    Private Function InitVideoWindow(ByVal multiplier As Integer, ByVal divider As Integer, ByVal SetVideoSize As Boolean) As Boolean

        If Not SetVideoSize Then
            Return True
        End If
        'Getting video window size from video information
        If m_Width <= 0 OrElse m_Height <= 0 Then
            Return False
        End If

        m_PlayWidth = CInt(m_NormalDisplayWidth * multiplier / divider)

        ' Fills in the ratio lazily when ResetMediaInfo left it at -1.
        If m_Ratio_W2H <= 0 AndAlso m_Width > 0 AndAlso m_Height > 0 Then
            m_Ratio_W2H = m_Width / m_Height
        End If

        If m_Ratio_W2H > 0 Then
            m_PlayHeight = CInt(m_NormalDisplayWidth * multiplier / (divider * m_Ratio_W2H)) - PanelTopStrip.Height

        End If

        Return True
    End Function

    ''' <summary>
    ''' Letterboxes the source inside PlayPanel below the top strip and records the offsets and size
    ''' for the player. Example: a panel of 800x600 with a 30 px strip and a 4:3 source gives a
    ''' height of 570. The panel ratio 1.333 is not below 4:3, so width = 570*1.333 = 760 and the
    ''' horizontal offset is (800-760)/2 = 20. A 600x600 panel instead gives height 600/1.333 = 450
    ''' and a vertical offset of (600-30-450)/2 = 60.
    ''' </summary>
    Private Sub ResizeVideoWindow()
        If Not m_DoResize Then Return

        ' The panel is sized first so ClientRectangle reflects the control's new size.
        SetPlayPanelSize()

        Dim VideoPort As Rectangle = PlayPanel.ClientRectangle
        Dim NewRatio As Double

        m_HorizontalOffset = 0
        m_VerticalOffset = 0
        m_AdjustedWidth = VideoPort.Width
        m_AdjustedHeight = VideoPort.Height - PanelTopStrip.Height

        ' When the source size is unknown, the whole panel area below the strip is used unchanged.
        If m_Width > 0 AndAlso m_Height > 0 Then
            If m_Ratio_W2H <= 0 Then
                m_Ratio_W2H = m_Width / m_Height
            End If

            NewRatio = VideoPort.Width / VideoPort.Height


            If NewRatio >= m_Ratio_W2H Then
                ' the new panel is wider than the image, so pad out
                ' the width
                m_AdjustedWidth = CInt(m_AdjustedHeight * m_Ratio_W2H)
                m_HorizontalOffset = CInt((VideoPort.Width - m_AdjustedWidth) / 2)
            Else
                ' the new panel is taller than the image, so padd out
                ' the height
                m_AdjustedHeight = CInt(m_AdjustedWidth / m_Ratio_W2H)
                m_VerticalOffset += CInt((VideoPort.Height - PanelTopStrip.Height - m_AdjustedHeight) / 2)
            End If

        End If

        ' In states other than Init and Running, the new geometry reaches the player through one
        ' tick of TimerRefreshImage; otherwise it is pushed straight away.
        If m_CurPlayState <> PlayState.Init AndAlso m_CurPlayState <> PlayState.Running Then
            TimerRefreshImage.Enabled = True

        ElseIf m_GenLPlayer IsNot Nothing Then
            m_GenLPlayer.UpdateDisplayParam(PlayPanel.Width, PlayPanel.Height, _
                                            m_HorizontalOffset, m_VerticalOffset, _
                                            m_AdjustedWidth, _
                                            m_AdjustedHeight)
        End If

        If m_bShowThumbNail Then
            RefreshThumbNailParameters()
        End If

        ' The arrows are placed from the track bar's current bounds, so they are recomputed after
        ' every layout change.
        RefreshClipArrows()
    End Sub

    ''' <summary>
    ''' Sends the current layout to the player once and then switches itself off. The counter is
    ''' above zero after its first increment, so each enabling yields exactly one update. Any
    ''' exception from UpdateDisplayParam is ignored, and the timer still stops.
    ''' </summary>
    Private Sub TimerRefreshImage_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefreshImage.Tick
        If m_GenLPlayer Is Nothing Then Return
        Try
            m_GenLPlayer.UpdateDisplayParam(PlayPanel.Width, PlayPanel.Height, _
                                                    m_HorizontalOffset, m_VerticalOffset, _
                                                    m_AdjustedWidth, _
                                                    m_AdjustedHeight)
        Catch ex As Exception

        End Try
        m_numRefreshImage += 1
        If m_numRefreshImage > 0 Then
            TimerRefreshImage.Enabled = False
            m_numRefreshImage = 0
        End If
    End Sub
    'Setting parameters of thumbnails
    Private Sub RefreshThumbNailParameters()
        If Not m_bShowThumbNail OrElse Not m_ThumbNailPanelInit Then
            Return
        End If

        ' Usable width is the panel minus the previous/next boxes and a 10 px margin.
        m_ValidThumbNailPanelWidth = ThumbNailPanel.Width - _
                                     ThumbNailPrevpbox.Width - _
                                     ThumbNailNextpbox.Width - 10

        If m_picboxWidth > 0 Then
            ' The count is rounded to the nearest whole number of boxes. Example: panel 640 with
            ' 20 px boxes gives 620; 620/100 + 0.5 = 6.7, so 7 thumbnails. When the box width is
            ' 0, the previous count is kept.
            m_NumThumbNailsShown = CInt(m_ValidThumbNailPanelWidth / m_picboxWidth + 0.5)
        End If
        RefreshThumbNails(True)

    End Sub


    ''' <summary>
    ''' PlayPanel takes the full control width. Its height is whatever lies between its own top and
    ''' the control panel, minus the thumbnail strip when that strip is visible.
    ''' </summary>
    Private Sub SetPlayPanelSize()
        PlayPanel.Width = Me.Width
        PlayPanel.Height = Me.Height - controlPanel.Height - PlayPanel.Location.Y
        If ThumbNailPanel.Visible Then
            PlayPanel.Height -= ThumbNailPanel.Height
        End If
    End Sub

    Private Sub PlayerForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeVideoWindow()

        Dim OldVal As Long = MediaTrackBar.Value

        MediaTrackBar.Value = OldVal
    End Sub


    Private Sub UpdatePlaybackMenu()


    End Sub


    ''' <summary>
    ''' Leaves m_CurPlayState at Init and drops m_GenLPlayer after CloseAll, so the handlers that
    ''' test it for Nothing stop acting. Any exception is reported in an error box and not passed
    ''' on.
    ''' </summary>
    Private Sub CloseInterfaces()
        Try

            'Set info vars to zero
            m_CurPlayState = PlayState.Stopped
            m_CurPlayState = PlayState.Init

            ' release all of the major filters
            If Not (m_GenLPlayer Is Nothing) Then
                m_GenLPlayer.CloseAll()
                m_GenLPlayer = Nothing
            End If

            'release the COM object


            UnWarpRelease()

        Catch ex As Exception
            MessageBox.Show(My.Resources.iPlayer_Error_ClosingCom, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Uses only the file name without its folder, with " -Paused-" appended in the Paused state.
    ''' For example, a paused "cam1.avi" shows "cam1.avi -Paused-".
    ''' </summary>
    Private Sub UpdateMainTitle()


        If (m_CurFile Is Nothing) Then
            Me.Text = "Video Insight Player"
        Else
            Dim strTitle As String
            strTitle = System.IO.Path.GetFileName(m_CurFile)

            If (m_CurPlayState = PlayState.Paused) Then
                strTitle += " -Paused-"
            End If

            Me.Text = strTitle
        End If
    End Sub
    ''' <summary>
    ''' Clears the file name first, then closes the player, core and drawing objects. The Finally
    ''' block sets their references to Nothing even when a close throws, so the next open starts
    ''' from a clean set of fields.
    ''' </summary>
    Public Sub CloseFile()
        m_CurFile = Nothing
        m_SrcMediaType = SourceMediaType.None
        Try


            CloseInterfaces()


            If Not m_VICore Is Nothing Then m_VICore.Close()
            If Not m_Draw Is Nothing Then m_Draw.Close()

            If Not m_DispGrahpics Is Nothing Then
                ' The device context taken from this Graphics is handed back before Dispose, as
                ' GDI+ requires before the object is used or released.
                m_DispGrahpics.ReleaseHdc(m_DispHandle)
                m_DispGrahpics.Dispose()
            End If


        Catch ex As Exception

        Finally
            m_VICore = Nothing
            m_Draw = Nothing
            m_DispGrahpics = Nothing
            m_DispHandle = IntPtr.Zero
        End Try

        UpdatePlaybackMenu()
        ' m_CurFile is already Nothing here, so the title falls back to the generic text.
        UpdateMainTitle()
        Me.Refresh()
    End Sub

    ' makes sure the correct label is shown

    Private Sub Reset(ByVal state As PlayState)
        ' Fast forward and fast reverse each clear the opposite flag and label; every other state
        ' clears both. Each label's Tag string mirrors its visibility as "True"/"False".
        Select Case state
            'if forwarding set fast reverse label to false and no image
            Case PlayState.Forward
                m_isFastForward = True
                m_isFastReverse = False
                lblReverseSpeed.Visible = False
                lblReverseSpeed.Tag = "False"
                'if reverse enabled  set fast  forward label to false and no image
            Case PlayState.Reverse
                m_isFastReverse = True
                m_isFastForward = False
                lblForwardSpeed.Tag = "False"
                lblForwardSpeed.Visible = False
            Case PlayState.Init, PlayState.Stopped, PlayState.Paused, PlayState.Running, PlayState.NextFrame, PlayState.PrevFrame
                m_isFastForward = False
                m_isFastReverse = False
                lblReverseSpeed.Visible = False
                lblReverseSpeed.Tag = "False"
                lblForwardSpeed.Tag = "False"
                lblForwardSpeed.Visible = False
        End Select
    End Sub

    Public Sub NextFrame_Click()
        ' The first step out of normal play shows the Play button; repeated steps leave it alone.
        If m_CurPlayState <> PlayState.NextFrame AndAlso m_CurPlayState <> PlayState.PrevFrame Then
            BTN_PlayPause_Toggle(False)
        End If

        If m_GenLPlayer Is Nothing Then
            Return
        End If
        Dim step_frame As Integer = 1
        ' Labels are reset only when entering the step mode, not on each further click.
        If m_CurPlayState <> PlayState.NextFrame Then
            m_CurPlayState = PlayState.NextFrame
            Reset(m_CurPlayState)
        End If
        Try
            ' The progress timer is stopped before each single-frame step.
            TimerPlayProgress.Enabled = False
            m_GenLPlayer.StepFrame(step_frame)
        Catch ex As Exception
            MessageBox.Show(My.Resources.iPlayer_Error_NextFrame, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub BTN_STF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_STF.Click
        NextFrame_Click()
    End Sub

    ''' <summary>
    ''' Needs both m_GenLPlayer and m_VICore. Speed doubles from the current value: 1 gives 2, then
    ''' 4, 8, 16, and 32 is over 16 so it wraps back to 2. Any zero or negative (reverse) speed
    ''' restarts at 2.
    ''' </summary>
    Public Sub FastForward_Click()
        If m_GenLPlayer IsNot Nothing Then
            If (m_VICore Is Nothing) Then Return

            Dim speed As Double = m_GenLPlayer.CurPlaySpeed
            'if not fast forward rest tp stop the reverse
            If m_CurPlayState <> PlayState.Forward Then
                m_GenLPlayer.PausePlay()
                m_CurPlayState = PlayState.Forward
                Reset(m_CurPlayState)
            End If

            If speed <= 0 Then
                ' switched from backward to forward
                speed = 2.0
            Else
                speed = speed * 2
                If speed > 16 Then
                    speed = 2.0
                End If
            End If
            ' The label shows the whole-number multiplier, for example "x8".
            lblForwardSpeed.Text = "x" & CInt(speed).ToString()
            lblForwardSpeed.Visible = True
            lblForwardSpeed.Tag = "True"
            m_GenLPlayer.SetPlaySpeed(speed)
            m_GenLPlayer.Play()
        End If
    End Sub

    Private Sub BTN_FF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_FF.Click
        ' Showing the Play button means the next Play click goes through PlayPauseHandling, which
        ' returns any fast mode to speed 1.0.
        SetBTNPlayImg()
        FastForward_Click()
    End Sub

    Public Sub PreviousFrame_Click()
        'setting image of button 
        If m_CurPlayState <> PlayState.NextFrame AndAlso m_CurPlayState <> PlayState.PrevFrame Then
            BTN_PlayPause_Toggle(False)
        End If


        If m_GenLPlayer Is Nothing Then
            Return
        End If
        ' Steps one frame backwards. Unlike NextFrame_Click, entering this mode pauses playback
        ' first.
        Dim step_frame As Integer = -1
        'reset
        If m_CurPlayState <> PlayState.PrevFrame Then
            m_GenLPlayer.PausePlay()
            m_CurPlayState = PlayState.PrevFrame
            Reset(m_CurPlayState)
        End If
        Try
            TimerPlayProgress.Enabled = False
            m_GenLPlayer.StepFrame(step_frame)
        Catch ex As Exception
            MessageBox.Show(My.Resources.iPlayer_Error_NextFrame, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub BTN_STB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_STB.Click
        PreviousFrame_Click()
    End Sub

    Public Sub FastReverse_Click()

        If m_GenLPlayer Is Nothing Then Return


        ' Reverse speeds go -2, -4, -8, -16; -32 is below -16 and wraps back to -2. Any zero or
        ' positive speed starts at -2.
        Dim speed As Double = m_GenLPlayer.CurPlaySpeed
        'set reverse speed
        If speed >= 0 Then
            ' backward only speed version supported
            speed = -2.0
        Else
            speed = speed * 2
            If speed < -16 Then
                speed = -2.0
            End If
        End If
        If m_CurPlayState <> PlayState.Reverse Then
            m_GenLPlayer.PausePlay()
            m_CurPlayState = PlayState.Reverse
            Reset(m_CurPlayState)
        End If
        'setting the labels 
        lblReverseSpeed.Text = "x" & CInt(Math.Abs(speed)).ToString()
        lblReverseSpeed.Visible = True
        lblReverseSpeed.Tag = "True"
        m_GenLPlayer.SetPlaySpeed(speed)
        m_GenLPlayer.Play()
    End Sub


    Private Sub BTN_FB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_FB.Click
        SetBTNPlayImg()
        FastReverse_Click()
    End Sub


    Private Sub PlayerForm_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Move
        If m_GenLPlayer IsNot Nothing Then
            m_GenLPlayer.MoveRefresh()
        End If
    End Sub

    Private Sub TimerPlayProgress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPlayProgress.Tick
    End Sub

#End Region

#Region "Player Control Panel"


    'refresh arrow position
    Private Sub RefreshClipArrows()
        ' Maps clip frame positions onto the track bar's pixel width. Example: left 10, width 400,
        ' StopPos 750 of 1000 frames gives x = 10 + 300 = 310. The stop arrow is capped so it
        ' stays inside the right edge.
        Dim x As Integer
        ' A stop at the last frame, or a start at frame 0, is pinned to the track bar edge. With
        ' zero total frames, only these pinned cases move an arrow.
        If (MediaTrackBar.StopPos) = m_TotalNumFrames Then
            picStopArrow.Location = New Point(MediaTrackBar.Right - picStopArrow.Width - 1, CLIP_ARROW_Y)
        ElseIf m_TotalNumFrames > 0 Then
            x = MediaTrackBar.Left + CInt(MediaTrackBar.Width * (MediaTrackBar.StopPos) / m_TotalNumFrames)
            x = Math.Min(MediaTrackBar.Right - picStopArrow.Width - 1, x)
            picStopArrow.Location = New Point(x, CLIP_ARROW_Y)
        End If

        If (MediaTrackBar.StartPos) = 0 Then
            picStartArrow.Location = New Point(CInt(MediaTrackBar.Left), CLIP_ARROW_Y)
        ElseIf m_TotalNumFrames > 0 Then
            x = MediaTrackBar.Left + CInt(MediaTrackBar.Width * (MediaTrackBar.StartPos) / m_TotalNumFrames)
            picStartArrow.Location = New Point(x, CLIP_ARROW_Y)
        End If

        picStartArrow.Refresh()
        picStopArrow.Refresh()
    End Sub

    ''' <summary>
    ''' Needs both m_VICore and m_GenLPlayer, or it returns False without changes. The track bar
    ''' spans 0 to m_TotalNumFrames and the clip range starts out covering the whole file.
    ''' </summary>
    Private Function PlayMediaFile() As Boolean
        Try
            If m_VICore Is Nothing OrElse m_GenLPlayer Is Nothing Then
                Return False
            End If
            InitVideoWindow(1, 1, True)
            Reset_picArrows()
            Reset(PlayState.Running)
            ' initialize track bar
            MediaTrackBar.Value = 0
            MediaTrackBar.StartPos = 0
            MediaTrackBar.Maximum = m_TotalNumFrames

            MediaTrackBar.StopPos = m_TotalNumFrames
            BTN_Play.Enabled = False
            BTN_Pause.Enabled = True

            BTN_Play.Visible = False
            BTN_Pause.Visible = True

            picStartArrow.Visible = True
            picStopArrow.Visible = True

            ' setup the video display panel
            PlayPanel.Visible = True
            ' This runs before the state becomes Running, so the layout is pushed directly only
            ' while the state is still Init; otherwise TimerRefreshImage delivers it.
            ResizeVideoWindow()

            ' let's go...
            m_GenLPlayer.Play()
            ' Set the state to Running.
            m_CurPlayState = PlayState.Running

            Return True
        Catch ex As Exception
            MessageBox.Show(Me, My.Resources.ErrorPlayingFile & ex.Message, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Cancelling the dialog keeps the current file open. Otherwise the current file is closed
    ''' before the chosen one opens at offset 0. Using disposes the dialog afterwards.
    ''' </summary>
    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Using ofd As New OpenFileDialog()
        ofd.Title = "Open Media File..."
        ofd.Filter = m_FileFilters

        If ofd.ShowDialog() <> DialogResult.OK Then
            Return
        End If
        ' close previous file
        CloseFile()
        OpenMediaFile(ofd.FileName, 0, 0, False)
        End Using
    End Sub


    ''' <summary>
    ''' Show play toggle button in program state.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBTNPauseImg()
        BTN_Play.Enabled = False
        BTN_Pause.Enabled = True

        BTN_Play.Visible = False
        BTN_Pause.Visible = True
    End Sub

    ''' <summary>
    '''  Show pause toggle button in program state.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBTNPlayImg()
        BTN_Play.Enabled = True
        BTN_Pause.Enabled = False

        BTN_Play.Visible = True
        BTN_Pause.Visible = False
    End Sub

    ''' <summary>
    ''' True shows Pause (playing), False shows Play (paused or stopped).
    ''' </summary>
    Private Sub BTN_PlayPause_Toggle(ByVal bPlayButtonDown As Boolean)
        If (bPlayButtonDown) Then
            SetBTNPauseImg()
        Else
            SetBTNPlayImg()
        End If
    End Sub
    ''' <summary>
    ''' The button pair is flipped before PlayPauseHandling acts on the current state.
    ''' </summary>
    Private Sub BTN_Pause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Pause.Click
        SetBTNPlayImg()
        PlayPauseHandling()
    End Sub

    ' this toggles.

    Public Sub BTN_Play_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Play.Click
        SetBTNPauseImg()
        PlayPauseHandling()
    End Sub


    Public Sub PlayPauseHandling()

        ' With no current file, a pending m_FileTobePlayed is opened, and no state change happens
        ' here.
        If m_CurFile Is Nothing Then
            ' player first opens, the m_curFile will be nothing because user didn't open the file from open menu.
            If Not (m_FileTobePlayed Is Nothing) Then

                m_CurFile = m_FileTobePlayed
                OpenMediaFile(m_CurFile, 0, 0, False)

            End If

        Else
            If m_GenLPlayer Is Nothing Then
                Return
            End If

            'pausing media so forward,reverse labels are to be hidden
            Reset(PlayState.Paused)

            'pause the playing mediaFile
            Try

                Select Case m_CurPlayState
                    ' Pausing also stops the progress timer; the resume cases below turn it back
                    ' on.
                    Case PlayState.Running
                        m_GenLPlayer.PausePlay()
                        m_CurPlayState = PlayState.Paused
                        TimerPlayProgress.Enabled = False

                    Case PlayState.Init, PlayState.Stopped, PlayState.Paused
                        ' A pending file that differs from the current one is opened instead of
                        ' resuming.
                        If Not (m_FileTobePlayed Is Nothing) AndAlso m_FileTobePlayed <> m_CurFile Then
                            ' if user changes the file when player is stopped then file is opened here.
                            m_CurFile = m_FileTobePlayed
                            OpenMediaFile(m_CurFile, 0, 0, False)

                        ElseIf (MediaTrackBar.StartPos >= 0 Or MediaTrackBar.StopPos <= m_TotalNumFrames - 1) Then


                            ' A position outside the clip range [StartPos, StopPos) jumps back to
                            ' StartPos before play resumes.
                            If (MediaTrackBar.Value < MediaTrackBar.StartPos OrElse MediaTrackBar.Value >= MediaTrackBar.StopPos) Then

                                MediaTrackBar.Value = MediaTrackBar.StartPos ' no start stop range is specified then start from the specified point
                                m_GenLPlayer.TrackBarMouseUp(False)

                            Else
                                'start from the current point in media
                                m_GenLPlayer.PlayStartFrameIndex = CInt(Math.Max(0, Math.Min(m_VICore.SrcTotalFrames - 1, m_VICore.SrcTotalFrames * (MediaTrackBar.Value) / MediaTrackBar.Maximum)))
                                Threading.Thread.Sleep(30)

                                m_GenLPlayer.Play()


                            End If


                        End If


                        ' The state becomes Running in every branch of this case, including after
                        ' a new file has been opened.
                        m_CurPlayState = PlayState.Running

                        TimerPlayProgress.Enabled = True


                        PlayPanel.Visible = True

                    ' Any speed or step mode returns to normal speed 1.0 and Running.
                    Case PlayState.Forward, PlayState.Reverse, PlayState.NextFrame, PlayState.PrevFrame
                        'reset
                        TimerPlayProgress.Enabled = True
                        m_GenLPlayer.SetPlaySpeed(1.0)
                        m_GenLPlayer.Play()
                        m_CurPlayState = PlayState.Running
                        PlayPanel.Visible = True

                End Select

                UpdateMainTitle()

            Catch ex As Exception
                MessageBox.Show(My.Resources.iPlayer_Error_Play, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' The Play button is shown even when there is no player. When the state is already Stopped,
    ''' nothing else happens.
    ''' </summary>
    Public Sub picStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Stop.Click
        BTN_PlayPause_Toggle(False)
        If m_CurPlayState <> PlayState.Stopped Then
            If m_GenLPlayer Is Nothing Then
                Return
            End If
            Reset(PlayState.Stopped)
            TimerPlayProgress.Enabled = False

            ' loop back to the start
            MediaTrackBar.Value = MediaTrackBar.Minimum
            ' stop the playing

            Try

                m_GenLPlayer.StopPlay()
                m_GenLPlayer.PlayStartFrameIndex = 0

                m_CurPlayState = PlayState.Stopped

                UpdateMainTitle()
            Catch ex As Exception
                MessageBox.Show(My.Resources.iPlayer_Error_Stop, My.Resources.iPlayer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub


    Private Sub MenuItemVideoSizeNormalSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemVideoSizeNormalSize.Click
        ' Only recomputes m_PlayWidth/m_PlayHeight at 1x; no relayout is triggered here.
        InitVideoWindow(1, 1, True)

    End Sub

    Private Sub MenuItemVideoSizeDoubleSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemVideoSizeDoubleSize.Click
        ' Same as normal size but at 2x m_NormalDisplayWidth.
        InitVideoWindow(2, 1, True)
    End Sub

#End Region

#Region "File List Traverse"

    Private Sub getPath()

        If m_CurFile IsNot Nothing AndAlso m_CurFile.Length > 7 Then
            ' The old folder is kept in m_PrevPath so LoadFileNodes can tell whether the folder
            ' changed. For example, "C:\v\a.avi" yields "C:\v\".
            m_PrevPath = m_CurPath
            ' The folder keeps its trailing separator. Paths of 7 characters or fewer leave
            ' m_CurPath and m_PrevPath unchanged.
            m_CurPath = m_CurFile.Substring(0, m_CurFile.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        End If
    End Sub


    ''' <summary>
    ''' Builds m_FileNodesArray as the FileInfo objects of the folder's .avi and .vida files, in the
    ''' order GetFiles returns them. m_CurFileNodeIndex becomes the current file's position in that
    ''' list, or -1 when it is not found.
    ''' </summary>
    Private Sub LoadFileNodes()
        getPath()
        Try
            ' Without a known folder, the list and index are cleared and m_PrevPath is dropped, so
            ' the next real folder triggers a rescan.
            If m_CurPath Is Nothing Then
                m_FileNodesArray.Clear()
                m_PrevPath = Nothing
                m_CurFileNodeIndex = -1
                Return
            End If

            ' The folder is rescanned only when it changes, so the list keeps its previous
            ' values for the same folder and only the index is looked up again.
            If m_CurPath = m_PrevPath Then
                m_CurFileNodeIndex = -1
                For i As Integer = 0 To m_FileNodesArray.Count - 1
                    If CType(m_FileNodesArray(i), System.IO.FileInfo).FullName = m_CurFile Then m_CurFileNodeIndex = i
                Next
                Return
            End If

            Dim currentDirectory As New System.IO.DirectoryInfo(m_CurPath)
            Dim iFileCount As Integer = -1

            m_FileNodesArray.Clear()
            m_CurFileNodeIndex = -1
            If currentDirectory.Exists Then
                ' Get a list of files from the current directory.
                Dim fileInfoArray() As System.IO.FileInfo = _
                    currentDirectory.GetFiles
                Dim fileInfo As System.IO.FileInfo
                Dim fileExtension As String
                For Each fileInfo In fileInfoArray
                    ' The extension is the text after the last dot, compared in lower case, so
                    ' "CLIP.AVI" matches. A name without a dot is compared as a whole.
                    fileExtension = fileInfo.Name.Substring(fileInfo.Name.LastIndexOf(".") + 1).ToLower
                    If fileExtension = "avi" OrElse fileExtension = "vida" Then
                        m_FileNodesArray.Add(fileInfo)
                        iFileCount += 1
                        If fileInfo.FullName = m_CurFile Then
                            ' iFileCount starts at -1 and rises with each match, so it equals the
                            ' index of the item just added. If an exception occurs, the list keeps
                            ' the files added before it.
                            m_CurFileNodeIndex = iFileCount

                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

#End Region

#End Region


End Class
