Imports Elvivex.LIB
Imports Elvivex.RES

Partial Public Class iPlayerLocalControl

#Region "playback state"
    Public Enum PlayState
        Init
        Stopped
        Paused
        Running
        Forward
        Reverse
        NextFrame
        PrevFrame
    End Enum

    Public Enum SourceMediaType
        None
        AudioVideo
        VideoOnly
        AudioOnly
    End Enum

    Private Enum FilterState
        Stopped = 0
        Paused = 1
        Running = 2
    End Enum
#End Region

#Region "Delegates"
    Public Delegate Sub FileNameChangedEventHandler(ByVal strFileName As String)
    ''' <summary>The user made this player the active one; iPlayerNo is its PlayerNo.</summary>
    Public Delegate Sub ActiveFileSwitchEventHandler(ByVal sender As Object, ByVal iPlayerNo As Integer)
#End Region

#Region " MediaClipTrackBar class"
    ''' <summary>The seek bar with a clip's start and stop marks, which run over this control's MIN_VALUE..MAX_VALUE (the streaming player's bar has its own).</summary>
    Public Class MediaClipTrackBar
        Inherits TrackBar

        Dim m_iStartPosition As Integer
        Dim m_iStopPosition As Integer
        Dim m_AbsStartPosition As Integer
        Dim m_AbsStopPosition As Integer
        Dim m_StartFrameIndex As Integer
        Dim m_StopFrameIndex As Integer
        Dim m_NumTotalFrames As Integer

        Property StartFrameIndex() As Integer
            Get
                Return m_StartFrameIndex
            End Get
            Set(ByVal Value As Integer)
                m_StartFrameIndex = Value
            End Set
        End Property
        Property StopFrameIndex() As Integer
            Get
                Return m_StopFrameIndex
            End Get
            Set(ByVal Value As Integer)
                m_StopFrameIndex = Value
            End Set
        End Property
        Property NumTotalFrames() As Integer
            Get
                Return m_NumTotalFrames
            End Get
            Set(ByVal Value As Integer)
                m_StartFrameIndex = 0
                If Value > 0 Then
                    m_NumTotalFrames = Value
                    m_StopFrameIndex = m_NumTotalFrames - 1
                End If
            End Set
        End Property

        Property StartPos() As Integer
            Get
                Return m_iStartPosition
            End Get
            Set(ByVal Value As Integer)
                m_iStartPosition = Math.Max(MIN_VALUE, Math.Min(MAX_VALUE, Value))
                m_AbsStartPosition = CInt(Me.Minimum + (Me.Maximum - Me.Minimum) * (m_iStartPosition - MIN_VALUE) / (MAX_VALUE - MIN_VALUE))
                m_StartFrameIndex = CInt(Math.Max(0, Math.Min(m_NumTotalFrames - 1, (m_NumTotalFrames * (Value - MIN_VALUE) / (MAX_VALUE - MIN_VALUE)))))
            End Set
        End Property

        Property StopPos() As Integer
            Get
                Return m_iStopPosition
            End Get
            Set(ByVal Value As Integer)
                m_iStopPosition = Math.Max(MIN_VALUE, Math.Min(MAX_VALUE, Value))
                m_AbsStopPosition = CInt(Me.Minimum + (Me.Maximum - Me.Minimum) * (m_iStopPosition - MIN_VALUE) / (MAX_VALUE - MIN_VALUE))
                m_StopFrameIndex = CInt(Math.Max(0, Math.Min(m_NumTotalFrames - 1, (m_NumTotalFrames * (Value - MIN_VALUE) / (MAX_VALUE - MIN_VALUE)))))
            End Set
        End Property

        Property AbsStartPos() As Integer
            Get
                Return m_AbsStartPosition
            End Get
            Set(ByVal Value As Integer)
                m_AbsStartPosition = Math.Max(Me.Minimum, Math.Min(Me.Maximum, Value))
                m_StartFrameIndex = CInt(Math.Max(0, Math.Min(m_NumTotalFrames - 1, (m_NumTotalFrames * (Value - Me.Minimum) / (Me.Maximum - Me.Minimum)))))
            End Set
        End Property

        Property AbsStopPos() As Integer
            Get
                Return m_AbsStopPosition
            End Get
            Set(ByVal Value As Integer)
                m_AbsStopPosition = Math.Max(Me.Minimum, Math.Min(Me.Maximum, Value))
                m_StopFrameIndex = CInt(Math.Max(0, Math.Min(m_NumTotalFrames - 1, (m_NumTotalFrames * (Value - Me.Minimum) / (Me.Maximum - Me.Minimum)))))
            End Set
        End Property
    End Class
#End Region

#Region "Player settings"
    ''' <summary>Which of the two players of the playback screen this is (1 or 2).</summary>
    Public Property PlayerNo() As Integer
        Get
            Return m_PlayerNo
        End Get
        Set(ByVal value As Integer)
            m_PlayerNo = value
        End Set
    End Property

    Public Sub SetClipOptions(ByVal bWatermark As Boolean, ByVal bForceMjpeg As Boolean)
        m_bUseSimple = True
        m_bWatermark = bWatermark
        m_bForceMjpeg = bForceMjpeg
    End Sub

    Public Sub SetiPlayerControlSize(ByVal newWidth As Integer, ByVal newHeight As Integer)
        Me.Size = New System.Drawing.Size(newWidth, newHeight)
        Me.ResizeVideoWindow()
    End Sub

    ''' <summary>
    ''' Opens a file and plays it, from StartFrameIndex to EndFrameIndex when both are given (-1
    ''' plays the whole file). The files of its folder become the previous/next list.
    ''' </summary>
    Public Function OpenMediaFile(ByVal strFileName As String, ByVal StartFrameIndex As Integer, ByVal EndFrameIndex As Integer) As Boolean
        CloseFile()
        m_CurFile = strFileName
        m_FileTobePlayed = strFileName
        m_AviCore = New AviCore(strFileName)
        LoadFileNodes()
        ResetThumbNail()
        UpdateMainTitle()
        Dim bPlaying As Boolean = PlayMediaFile(StartFrameIndex, EndFrameIndex)
        If bPlaying Then TimerPlayProgress.Enabled = True
        If m_bMute Then ApplyVolume()
        If m_bShowThumbNail Then ThumbNailTimer.Enabled = True
        Return bPlaying
    End Function
#End Region

#Region "Sound"
    ''' <summary>Mutes the player; picSound turns the sound back on.</summary>
    Public Sub SetMute()
        m_bMute = True
        ApplyVolume()
    End Sub

    Private Sub ApplyVolume()
        picSound.Image = ImageManagement.GetImage(If(m_bMute, 350, 349))
        If m_BasicAudio Is Nothing Then Return
        Dim basicAudio As Object = m_BasicAudio
        Try
            If m_bMute Then
                basicAudio.get_Volume(m_SavedVolume)
                basicAudio.put_Volume(VolumeMin)
            Else
                basicAudio.put_Volume(Math.Max(VolumeMin, Math.Min(VolumeMax, m_SavedVolume)))
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub picSound_Click(ByVal sender As Object, ByVal e As EventArgs) Handles picSound.Click
        m_bMute = Not m_bMute
        ApplyVolume()
    End Sub
#End Region

#Region "Seek bar"
    ''' <summary>
    ''' Keyboard moves of the focused seek bar seek the file; the progress timer and mouse drags
    ''' (which seek through Scroll) only move it.
    ''' </summary>
    Private Sub tbSeek_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbSeek.ValueChanged
        If m_TotalNumFrames > 0 AndAlso m_FrameRate > 0 Then
            Dim dSeconds As Double = (CDbl(tbSeek.Value - tbSeek.Minimum) / Math.Max(1, tbSeek.Maximum - tbSeek.Minimum)) * m_TotalNumFrames / m_FrameRate
            lblCurrentTime.Text = TimeSpan.FromSeconds(Math.Floor(dSeconds)).ToString()
        End If
        If tbSeek.Focused AndAlso Not TimerPlayProgress.Enabled AndAlso Control.MouseButtons = MouseButtons.None Then
            TrackBarSeekingProcess()
        End If
    End Sub
#End Region

#Region "Zoom region"
    ''' <summary>
    ''' A left drag on the video draws the zoom region (kept as the first of m_Rectangles, which
    ''' ZoomPartialImage crops to); a click without a drag clears it.
    ''' </summary>
    Private Sub PlayPanel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PlayPanel.MouseDown, PlayPanelChild.MouseDown
        If e.Button <> MouseButtons.Left Then Return
        m_IsMouseDown = True
        m_bZoomRegion = True
        m_RegionX = e.X
        m_RegionY = e.Y
        m_X1 = e.X : m_Y1 = e.Y : m_X2 = e.X : m_Y2 = e.Y
        RaiseEvent ActiveFileSwitch(Me, m_PlayerNo)
    End Sub

    Private Sub PlayPanel_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PlayPanel.MouseMove, PlayPanelChild.MouseMove
        If Not m_IsMouseDown Then Return
        Dim pnl As Control = CType(sender, Control)
        m_X2 = Math.Max(0, Math.Min(pnl.Width - 1, e.X))
        m_Y2 = Math.Max(0, Math.Min(pnl.Height - 1, e.Y))
        myRectangle = Rectangle.FromLTRB(Math.Min(m_X1, m_X2), Math.Min(m_Y1, m_Y2), Math.Max(m_X1, m_X2), Math.Max(m_Y1, m_Y2))
        pnl.Refresh()
        Using gr As Graphics = pnl.CreateGraphics()
            gr.DrawRectangle(Pens.Red, myRectangle)
        End Using
    End Sub

    Private Sub PlayPanel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PlayPanel.MouseUp, PlayPanelChild.MouseUp
        If Not m_IsMouseDown Then Return
        m_IsMouseDown = False
        m_bZoomRegion = False
        If myRectangle.Width > 2 AndAlso myRectangle.Height > 2 Then
            m_Rectangles = New ArrayList
            m_Rectangles.Add(myRectangle)
            m_bHighLight = True
        Else
            m_Rectangles = Nothing
            m_bHighLight = False
        End If
        myRectangle = Rectangle.Empty
        CType(sender, Control).Refresh()
    End Sub

    Private Sub controlPanel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles controlPanel.Click
        RaiseEvent ActiveFileSwitch(Me, m_PlayerNo)
    End Sub
#End Region

#Region "Thumbnails"
    ''' <summary>
    ''' While thumbnails are shown, each tick of the timer keeps a thumbnail of the frame played,
    ''' with its seek position, up to MaxNumThumbNails; the strip shows the last page.
    ''' </summary>
    Private Sub ThumbNailTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles ThumbNailTimer.Tick
        If m_ThumbNailArrayList.Count >= MaxNumThumbNails Then
            ThumbNailTimer.Enabled = False
            m_isThumbNailsLoaded = True
            Return
        End If
        If m_CurPlayState <> PlayState.Running Then Return
        Dim bmp As Bitmap = Nothing
        GetCurrentImageInBmp(bmp)
        If bmp Is Nothing Then Return
        m_ThumbNailArrayList.Add(New KeyValuePair(Of Integer, Image)(tbSeek.Value, New Bitmap(bmp, 80, 60)))
        m_CurShownThumbNailStart = ((m_ThumbNailArrayList.Count - 1) \ NumThumbNailsShown) * NumThumbNailsShown
        ShowThumbNails()
    End Sub

    Private Sub ShowThumbNails()
        m_CurShownThumbNailEnd = Math.Min(m_ThumbNailArrayList.Count, m_CurShownThumbNailStart + NumThumbNailsShown) - 1
        For i As Integer = 0 To m_ThumbNailPanelArrayList.Count - 1
            Dim pb As PictureBox = CType(m_ThumbNailPanelArrayList(i), PictureBox)
            Dim k As Integer = m_CurShownThumbNailStart + i
            pb.SizeMode = PictureBoxSizeMode.StretchImage
            pb.Image = If(k < m_ThumbNailArrayList.Count, CType(m_ThumbNailArrayList(k), KeyValuePair(Of Integer, Image)).Value, Nothing)
        Next
    End Sub

    Private Sub ThumbNailNextBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ThumbNailNextBtn.Click
        If m_CurShownThumbNailStart + NumThumbNailsShown >= m_ThumbNailArrayList.Count Then Return
        m_CurShownThumbNailStart += NumThumbNailsShown
        ShowThumbNails()
    End Sub

    Private Sub ThumbNailPrevBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ThumbNailPrevBtn.Click
        m_CurShownThumbNailStart = Math.Max(0, m_CurShownThumbNailStart - NumThumbNailsShown)
        ShowThumbNails()
    End Sub

    ''' <summary>A click on a thumbnail seeks to its position and plays on from there.</summary>
    Private Sub OnSelectThumbNailPicBox(ByVal sender As Object, ByVal e As EventArgs)
        Dim pb As PictureBox = TryCast(sender, PictureBox)
        If pb Is Nothing Then Return
        Dim k As Integer = m_CurShownThumbNailStart + m_ThumbNailPanelArrayList.IndexOf(pb)
        If k < m_CurShownThumbNailStart OrElse k >= m_ThumbNailArrayList.Count Then Return
        Dim iPos As Integer = CType(m_ThumbNailArrayList(k), KeyValuePair(Of Integer, Image)).Key
        tbSeek.Value = Math.Max(tbSeek.Minimum, Math.Min(tbSeek.Maximum, iPos))
        TrackBarSeekingProcess()
        m_CurPlayState = PlayState.Running
        tbSeek_MouseUp(tbSeek, Nothing)
        TimerPlayProgress.Enabled = True
    End Sub

    Private Sub mnuThumbnail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuThumbnail.Click
        mnuThumbnail.Checked = Not mnuThumbnail.Checked
        m_bShowThumbNail = mnuThumbnail.Checked
        ThumbNailPanel.Visible = m_bShowThumbNail
        If m_bShowThumbNail Then
            InitThumbNailPanel()
            RefreshThumbNailPostion()
            ShowThumbNails()
        End If
        ThumbNailTimer.Enabled = m_bShowThumbNail AndAlso Not m_isThumbNailsLoaded
    End Sub
#End Region

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Me.Dispose()
    End Sub

#Region "File buttons"
    Private Sub picNextFile_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picNextFile.MouseDown
        picNextFile.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.NextFile_Down)
    End Sub

    Private Sub picNextFile_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles picNextFile.MouseEnter
        picNextFile.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.NextFile_Over)
    End Sub

    Private Sub picNextFile_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles picNextFile.MouseLeave
        picNextFile.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.NextFile)
    End Sub

    Private Sub picPreviousFile_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picPreviousFile.MouseDown
        picPreviousFile.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.PrevFile_Down)
    End Sub

    Private Sub picPreviousFile_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles picPreviousFile.MouseEnter
        picPreviousFile.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.PrevFile_Over)
    End Sub

    Private Sub picPreviousFile_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles picPreviousFile.MouseLeave
        picPreviousFile.Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.PrevFile)
    End Sub
#End Region

End Class
