' Sets up a local media player user control and builds a DShowNET filter graph for the current
' file. The constructor and Load handler prepare the button images, tooltips and seek bar.
' GetInterfaces must run first: it renders m_CurFile and fills the control, seeking, video and
' audio interface fields that CheckClipType, GetFrameStepInterface and InitVideoWindow then read.
' ResetMediaInfo clears the media sizes and frame data, which GetInterfaces and InitVideoWindow
' fill back in. InitPlayerWindow then applies the computed play size to PlayPanel. The timestamp
' font, brushes and bitmap are built once, on demand, and sized from the video height.
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Threading.Thread
Imports Elvivex.LIB
Imports System.ComponentModel
Partial Public Class iPlayerLocalControl
    Inherits System.Windows.Forms.UserControl

    Private WithEvents TimerPlayProgress As System.Windows.Forms.Timer
    Private WithEvents lblTime As System.Windows.Forms.Label

    Public ReadOnly Property CurFile() As String
        Get
            Return m_CurFile
        End Get
    End Property

    ''' <summary>
    ''' Stores the name in m_FileTobePlayed only; GetInterfaces renders m_CurFile, which this setter
    ''' does not touch.
    ''' </summary>
    Public WriteOnly Property FileToBePlayed() As String
        Set(ByVal value As String)
            m_FileTobePlayed = value
        End Set

    End Property
    ''' <summary>
    ''' This only has an effect if it is set before InitTimeStampBurner first succeeds, because
    ''' later calls skip the setup entirely.
    ''' </summary>
    Public WriteOnly Property ShowTimeStamp() As Boolean
        Set(ByVal value As Boolean)
            m_bShowTimeStamp = value
        End Set
    End Property
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        m_bShowTimeStamp = True
        ' The timestamp resources are built on demand by InitTimeStampBurner, not here, because
        ' their size depends on m_Height, which is only known once a file has been measured.
        m_bInitTimeStampBurner = False


    End Sub
    Private m_bStartDown As Boolean = False
    Private m_bStopDown As Boolean = False
    ''' <summary>
    ''' Creates the timestamp drawing resources once; m_bInitTimeStampBurner guards against
    ''' rebuilding them. If the timestamp is hidden, the flag stays False, so a later call can still
    ''' build them.
    ''' </summary>
    Private Sub InitTimeStampBurner()
        If Not m_bInitTimeStampBurner Then
            If Not m_bShowTimeStamp Then
                Exit Sub
            End If
            Try

                m_tBurnWidth = 128

                m_tBurnHeight = 12

                m_fontSize = 8
                ' For video 480 or more pixels tall, the strip grows from 128x12 to 272x24 and the
                ' font from 8 to 16 points.
                If m_Height >= 480 Then
                    m_tBurnWidth += 128 + 16
                    m_tBurnHeight *= 2
                    m_fontSize = 16
                End If
                ' If any of these constructors throws, the Catch leaves m_bInitTimeStampBurner
                ' False, so the next call tries again from the start.
                m_Font = New Font("Arial", m_fontSize, FontStyle.Bold)
                m_BlackBrush = New SolidBrush(Color.Black)
                m_WhiteBrush = New SolidBrush(Color.White)
                m_TimeBackground = New Bitmap(m_tBurnWidth, m_tBurnHeight, PixelFormat.Format24bppRgb)
                m_bInitTimeStampBurner = True
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub ResetMediaInfo()
        m_Width = 0
        m_Height = 0
        ' A negative ratio tells InitVideoWindow to recompute the width-to-height ratio from the
        ' next file's video size.
        m_Ratio_W2H = -1.0R
        m_FrameRate = 0.0R
        m_FrameIntervalMs = 0
        m_TotalNumFrames = 0
        m_TotalDurationMs = 0
        m_AdjustedWidth = 0
        m_AdjustedHeight = 0
        m_HorizontalOffset = 0
        m_VerticalOffset = 0
        m_CurFileTimeOffsets = Nothing
        lblCurrentTime.Visible = True
        lblCurrentTime.Text = ""

        m_isThumbNailsLoaded = False
        ThumbNailTimer.Enabled = False


    End Sub
    Private Sub DSHPlayerForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' m_LoadProcess stays True while the images, tooltips and realPlayer are set up, and
            ' is cleared only after realPlayer returns.
            m_LoadProcess = True

            'Init Buttons
            picStopArrow.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.StopHalf)
            picStartArrow.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.StartHalf)

            picCD.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.DiskSel)

            picFastForward.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon12)

            PicReverse.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon3)
            picPreviousFrame.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon6)
            picPreviousFile.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PrevFile)

            picNextFrame.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Icon9)
            picNextFile.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.NextFile)
            picStop.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Stop0)
            picgo.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Play0)
            picZoom.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.ObjectZoom)

            ThumbNailNextBtn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.NextBtn)
            ThumbNailPrevBtn.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.PrevBtn)
            controlPanel.BackgroundImage = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.MediaBorder)
            picSound.Image = RES.ImageManagement.GetImage(RES.ImageManagement.GeneralImageList.Sound)

            m_tt = New System.Windows.Forms.ToolTip()
            m_tt.SetToolTip(picgo, My.Resources.Player_Play)
            m_tt.SetToolTip(picStop, My.Resources.Player_Stop)
            m_tt.SetToolTip(picNextFrame, My.Resources.Player_StepForward)
            m_tt.SetToolTip(picPreviousFrame, My.Resources.Player_StepBack)
            m_tt.SetToolTip(PicReverse, My.Resources.Player_SlowerSpeed)
            m_tt.SetToolTip(picFastForward, My.Resources.Player_Faster)
            m_tt.SetToolTip(picStartArrow, My.Resources.Player_StartArrow)
            m_tt.SetToolTip(picStopArrow, My.Resources.Player_StopArrow)
            m_tt.SetToolTip(picNextFile, My.Resources.Player_NextFile)
            m_tt.SetToolTip(picPreviousFile, My.Resources.Player_PreviousFile)
            m_tt.SetToolTip(picCD, My.Resources.Player_SaveClip)
            m_tt.SetToolTip(picZoom, My.Resources.VideoPlayerMain_MagnifyImage)

            realPlayer()

            m_LoadProcess = False
            ' Spreads the seek bar's start and stop markers over the whole range, from MIN_VALUE
            ' to MAX_VALUE.
            tbSeek.StartPos = MIN_VALUE
            tbSeek.StopPos = MAX_VALUE

            picZoom.Visible = False
        Catch ex As Exception

        End Try
    End Sub
    Private Function GetInterfaces() As Boolean
        Dim graphType As Type = Nothing
        Dim obj As Object = Nothing

        ' The filter graph is the DShowNET stand-in's (there is no COM to get it from its CLSID)
        graphType = GetType(DShowNET.FilterGraph)

        ' Make sure we got the type
        If graphType Is Nothing Then
            Throw New NotSupportedException(My.Resources.ErrorNoDirectX)
        End If

        ' Create an instance of the filter graph manager
        obj = Activator.CreateInstance(graphType)

        ' Set the graphBuilder
        m_GraphBuilder = CType(obj, DShowNET.IGraphBuilder)
        obj = Nothing

        ' RenderFile builds the full graph for m_CurFile. A negative HRESULT means failure and is
        ' turned into a .NET exception, so callers must be ready to catch it.
        Dim hr As Integer = m_GraphBuilder.RenderFile(m_CurFile, Nothing)
        If hr < 0 Then
            Marshal.ThrowExceptionForHR(hr)
        End If


        ' Set the media control, media event and video window properties

        m_MediaCtrl = CType(m_GraphBuilder, DShowNET.IMediaControl)
        m_MediaEvt = CType(m_GraphBuilder, DShowNET.IMediaEventEx)
        m_MediaSeek = CType(m_GraphBuilder, DShowNET.IMediaSeeking)

        m_MediaPos = CType(m_GraphBuilder, DShowNET.IMediaPosition)

        m_VideoWin = CType(m_GraphBuilder, DShowNET.IVideoWindow)
        m_BasicVideo = CType(m_GraphBuilder, DShowNET.IBasicVideo2)

        m_BasicAudio = CType(m_GraphBuilder, DShowNET.IBasicAudio)

        ' The file's frame rate and frame count, for the time label and fast forward/reverse.
        Dim dTimePerFrame As Double, lCurPos As Long, lStopPos As Long
        m_BasicVideo.get_AvgTimePerFrame(dTimePerFrame)
        m_MediaSeek.GetPositions(lCurPos, lStopPos)
        ' AvgTimePerFrame is in seconds per frame. For example, 0.04 s gives 25 frames per second.
        ' A zero or negative value gives a rate of 0, which in turn makes the frame count 0.
        m_FrameRate = If(dTimePerFrame > 0, 1 / dTimePerFrame, 0.0R)
        ' Seeking positions are in 100-nanosecond units. For example, a stop position of
        ' 100,000,000 is 10 s, and at 25 fps that gives 250 frames.
        m_TotalNumFrames = CLng(lStopPos / 10000000.0R * m_FrameRate)

        Return True
    End Function
    Private Function GetFrameStepInterface() As Boolean

        m_videoStep = CType(m_GraphBuilder, DShowNET.IVideoFrameStep)
        If m_videoStep Is Nothing Then
            Return False
        End If

        ' Only S_OK (0) counts as support for single-frame stepping. Any other result, including
        ' S_FALSE, clears m_videoStep, so later code must test it for Nothing.
        Dim hr As Integer = m_videoStep.CanStep(0, Nothing)
        If (hr <> 0) Then
            m_videoStep = Nothing
            Return False
        End If


        Return True

    End Function
    ''' <summary>
    ''' Without audio, the type starts as None; with audio, it starts as AudioOnly. It is upgraded
    ''' to a video type only when both video interfaces exist and get_Visible succeeds.
    ''' </summary>
    Private Sub CheckClipType()

        If m_BasicAudio Is Nothing Then
            m_SrcMediaType = SourceMediaType.None
        Else
            m_SrcMediaType = SourceMediaType.AudioOnly
        End If

        If m_VideoWin Is Nothing Or m_BasicVideo Is Nothing Then
            Return
        End If

        Dim hr As Integer, lVisible As Integer
        hr = m_VideoWin.get_Visible(lVisible)
        If (hr < 0) Then Exit Sub 'contains video

        If m_BasicAudio Is Nothing Then
            m_SrcMediaType = SourceMediaType.VideoOnly

        Else
            m_SrcMediaType = SourceMediaType.AudioVideo

        End If
    End Sub
    ''' <summary>
    ''' multiplier/divider scales m_NormalDisplayWidth. For example, 320 * 2 / 1 gives a 640 play
    ''' width, and a 640x480 source (ratio 1.333) gives a 480 play height. The form height becomes
    ''' m_FormHeightReserved + 480.
    ''' </summary>
    Private Function InitVideoWindow(ByVal multiplier As Integer, ByVal divider As Integer, ByVal SetVideoSize As Boolean) As Boolean

        'Resize and Reposition
        If SetVideoSize Then
            If m_Width <= 0 Or m_Height <= 0 Then
                If m_BasicVideo Is Nothing Then
                    Return False
                End If
                Dim hr As Integer = m_BasicVideo.GetVideoSize(m_Width, m_Height)
                ' A failed call, or a size under 16 pixels, is treated as having no usable video.
                ' The function returns True without computing m_PlayWidth or m_PlayHeight.
                If hr <> 0 Or m_Width < 16 Or m_Height < 16 Then
                    Return True 'we have audio only clip?
                End If

            End If

            m_PlayWidth = CInt((m_NormalDisplayWidth * multiplier) / divider)

            ' The ratio is computed only while it is unset, so it keeps the first valid ratio
            ' until ResetMediaInfo sets it back to -1.
            If (m_Ratio_W2H <= 0.0R) AndAlso (m_Width > 0) AndAlso (m_Height > 0) Then m_Ratio_W2H = m_Width / m_Height

            If m_Ratio_W2H > 0 Then
                m_PlayHeight = CInt(m_NormalDisplayWidth * multiplier / (divider * m_Ratio_W2H))

                Me.Width = m_PlayWidth
                Me.Height = m_FormHeightReserved + m_PlayHeight
            End If
        End If


        Return True
    End Function

    ''' <summary>
    ''' Uses the size computed by InitVideoWindow. If that size was never set, as with audio-only
    ''' clips, it falls back to a fixed 492x368 panel.
    ''' </summary>
    Private Function InitPlayerWindow() As Boolean

        If (m_PlayWidth > 0) AndAlso (m_PlayHeight > 0) Then
            PlayPanel.ClientSize = New System.Drawing.Size(m_PlayWidth, m_PlayHeight)

        Else
            PlayPanel.ClientSize = New System.Drawing.Size(492, 368)

        End If
        Return True
    End Function


End Class
