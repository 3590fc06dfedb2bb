' Handles mouse-driven zoom and panorama unwarping on the play panel, and holds the small nested
' types the player control uses for file list items, thumbnails, filter and playback states and
' media kinds. On mouse-up the drag from the stored start point (m_RegionX, m_RegionY) to the
' release point becomes a zoom rectangle in panel fractions, which is sent to whichever renderer
' m_Draw holds. For panorama cameras, zoom is skipped; instead LaunchUnWarpWindow builds one
' camera-specific unwarp form and embeds it in PlayPanel, and UnWarpRelease disposes it so the
' next launch builds a fresh one.
Imports Elvivex.LIB
Imports Elvivex.LIB.MediaShare
Imports System.IO.Path

Partial Public Class VIMediaPlayerLocalControl
    Inherits System.Windows.Forms.UserControl


#Region "declaration"



#End Region

    ''' <summary>
    ''' process Media control zoom in/out/region
    ''' </summary>
    ''' <remarks>Media FileZoomProcessor</remarks>
    Private Sub PlayPanel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PlayPanel.MouseUp
        If m_VICore Is Nothing Then Exit Sub
        If m_VICore.HaveError Then Exit Sub

        ' The handler acts only after a press was recorded in m_bIsPlayPanelMouseDown; that flag
        ' is cleared at the end of the handler.
        If Not m_bIsPlayPanelMouseDown Then Exit Sub
        ' Panorama cameras get no zoom here, but the press flag is still cleared below.
        If m_VICore.PanoramaCameraType = IPCType.PanoramaCameraType.NoPanoramaCamera Then

            ' caculate the zoom factor

            m_bZoomRegion = False
            m_bHighLight = False

            ' 0 means no zoom is applied; the branches below choose 2 for a full-frame reset or 3
            ' for a region.
            m_Zoomtype = 0

            Dim x As Integer = e.X
            Dim y As Integer = e.Y

            Dim vidpc As VIDisplayDShow = Nothing
            Dim vidpg As VIDisplayDrawDib = Nothing
            Dim vidp4 As VIDisplayDX3D = Nothing

            ' A click without any movement leaves m_Zoomtype at 0, so nothing is sent to the
            ' renderer.
            If x <> m_RegionX OrElse y <> m_RegionY Then

                If e.Button = Windows.Forms.MouseButtons.Left Then
                    ' A left drag ending to the right of its start selects a region. Ending at or
                    ' left of the start resets to the full frame. Right-button drags change
                    ' nothing.
                    If m_RegionX < x Then
                        ' region zoom
                        m_Zoomtype = 3

                        ' Factors are fractions of the panel clamped to 0..1, and Y uses Min/Max
                        ' so upward drags work. For an 800x600 panel, start (200,450) and release
                        ' (600,150) give X=0.25, Y=0.25, X2=0.75, Y2=0.75.
                        m_ZoomFactorX = Math.Max(0, CDbl(m_RegionX) / CDbl(PlayPanel.Width))
                        m_ZoomFactorY = Math.Max(0, CDbl(Math.Min(m_RegionY, y)) / CDbl(PlayPanel.Height))
                        ' Min(1) keeps the rectangle inside the frame when the mouse is released
                        ' beyond the panel edge.
                        m_ZoomFactorX2 = Math.Min(1, CDbl(x) / CDbl(PlayPanel.Width))
                        m_ZoomFactorY2 = Math.Min(1, CDbl(Math.Max(m_RegionY, y)) / CDbl(PlayPanel.Height))
                    Else
                        m_Zoomtype = 2
                        ' The whole frame (0,0)-(1,1) is passed to the zoom-out call as the reset
                        ' rectangle.
                        m_ZoomFactorX = 0
                        m_ZoomFactorY = 0
                        m_ZoomFactorX2 = 1
                        m_ZoomFactorY2 = 1
                        m_bHighLight = False
                    End If

                End If


            End If

            Try
                ' DShow renderers receive the factors directly. DX3D clears its highlight first
                ' and then zooms against the panel handle, except for MJ2C sources. MJ2C sources
                ' and every other renderer use SetDrawdibZoomParam.
                If m_Zoomtype > 0 AndAlso m_Draw IsNot Nothing Then
                    If TypeOf (m_Draw) Is VIDisplayDShow Then

                        vidpc = CType(m_Draw, VIDisplayDShow)
                        If m_Zoomtype = 1 Then
                            vidpc.ProcessZoomIn(m_ZoomFactorX, m_ZoomFactorY)
                        ElseIf m_Zoomtype = 2 Then
                            vidpc.ProcessZoomOut(m_ZoomFactorX, m_ZoomFactorY)
                        ElseIf m_Zoomtype = 3 Then
                            vidpc.ProcessZoomRegion(m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                        End If
                    ElseIf TypeOf (m_Draw) Is VIDisplayDX3D Then
                        vidp4 = CType(m_Draw, VIDisplayDX3D)
                        ' The highlight is turned off using the full-frame rectangle before the
                        ' new zoom is applied.
                        vidp4.SetHighLightRegion(PlayPanel.Handle, False, 0, 0, 1, 1)

                        If m_VICore.SrcVideoCodecFourcc <> FourCCValue.MJ2C Then
                            If m_Zoomtype = 1 Then
                                vidp4.ProcessZoomIn(PlayPanel.Handle, m_ZoomFactorX, m_ZoomFactorY)
                            ElseIf m_Zoomtype = 2 Then
                                vidp4.ProcessZoomOut(PlayPanel.Handle, m_ZoomFactorX, m_ZoomFactorY, True)
                            ElseIf m_Zoomtype = 3 Then
                                vidp4.ProcessZoomRegion(PlayPanel.Handle, m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                            End If

                        Else
                            SetDrawdibZoomParam()
                        End If

                    Else
                        SetDrawdibZoomParam()

                    End If

                End If
            Catch ex As Exception
            End Try

            ' Resetting to 0 makes the next mouse-up start from no zoom.
            If m_Zoomtype > 0 Then
                m_Zoomtype = 0
            End If

        End If

        m_bIsPlayPanelMouseDown = False
    End Sub

    ''' <summary>
    ''' A list item whose ToString shows m_Text, while Tag keeps the separate string that IsWMV
    ''' tests with a case-insensitive ".wmv" suffix check.
    ''' </summary>
    Private Class VideoFileNode
        Public Overrides Function ToString() As String
            Return m_Text
        End Function
        Public ReadOnly Property IsWMV() As Boolean
            Get
                Return m_tag.EndsWith(".wmv", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property
        Private m_Text As String
        Private m_tag As String
        Public ReadOnly Property Tag() As String
            Get
                Return m_tag
            End Get
        End Property

        Public Sub New(ByVal lText As String, ByVal lTag As String)
            m_Text = lText
            m_tag = lTag
        End Sub
    End Class

#Region "player& capture filter state"
    ''' <summary>
    ''' The numbering 0, 1, 2 matches the DirectShow filter states stopped, paused and running.
    ''' </summary>
    Private Enum FilterState
        State_Stopped = 0
        State_Paused = 1
        State_Running = 2
    End Enum
#End Region

    ''' <summary>
    ''' Describes one thumbnail. FrameIndex and TimeOffset clamp negatives to 0, so setting
    ''' FrameIndex to -5 stores 0. Size and index are stored unchecked.
    ''' </summary>
    Private Class ThumbNailUnit
        Private m_FrameIndex As Long
        Private m_TimeOffset As Long
        Private m_ThumbNailBmp As Bitmap
        Public Property FrameIndex() As Long
            Get
                Return m_FrameIndex
            End Get
            Set(ByVal value As Long)
                m_FrameIndex = Math.Max(0, value)
            End Set
        End Property
        Public Property TimeOffset() As Long
            Get
                Return m_TimeOffset
            End Get
            Set(ByVal value As Long)
                m_TimeOffset = Math.Max(0, value)
            End Set
        End Property

        Private m_width As Integer
        Private m_height As Integer

        Public Property Width() As Integer
            Get
                Return m_width
            End Get
            Set(ByVal value As Integer)
                m_width = value
            End Set
        End Property

        Public Property height() As Integer
            Get
                Return m_height
            End Get
            Set(ByVal value As Integer)
                m_height = value
            End Set
        End Property

        Public Property ThumbNailImage() As Bitmap
            Get
                Return m_ThumbNailBmp
            End Get
            Set(ByVal value As Bitmap)
                m_ThumbNailBmp = value
            End Set
        End Property
        Private m_ThumbNailIndex As Integer
        Public Property ThumbNailIndex() As Integer
            Get
                Return m_ThumbNailIndex
            End Get
            Set(ByVal value As Integer)
                m_ThumbNailIndex = value
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Pairs a picture box with the index of the thumbnail it shows.
    ''' </summary>
    Private Class ThumbNailPicBoxUnit
        Public m_ThumbNailIndex As Integer
        Public m_picbox As PictureBox
    End Class


#Region "playback state"
    ''' <summary>
    ''' Init is the first member, so an unassigned PlayState equals Init.
    ''' </summary>
    Public Enum PlayState
        Init

        ''' <summary>
        ''' initial state, live preview state, startup with preview.
        ''' </summary>
        Stopped

        ''' <summary>
        ''' playing state, could switch to live
        ''' </summary>
        Paused

        ''' <summary>
        ''' live state, could switch to playing
        ''' </summary>
        Running

        ''' <summary>
        ''' when playnext clicked
        ''' </summary>
        Forward

        ''' <summary>
        ''' when playprevious clicked
        ''' </summary>
        Reverse

        ''' <summary>
        ''' when play generator call next frame
        ''' </summary>
        NextFrame

        ''' <summary>
        ''' <remarks>playprevious clicked</remarks>
        ''' </summary>
        PrevFrame

    End Enum
#End Region

#Region "media type"
    ''' <summary>
    ''' None is value 0 and is therefore the default.
    ''' </summary>
    Public Enum SourceMediaType
        None
        AudioVideo
        VideoOnly
        AudioOnly
    End Enum
#End Region


#Region "zoom in/out when playpanel size changed"
    Private Sub PlayPanel_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlayPanel.SizeChanged
        ' Keeps the play panel from reaching under controlPanel. With a control height of 500, a
        ' controlPanel height of 60 and Location.Y of 20, the limit is 420, so a 450 panel becomes
        ' 420. The panel is only ever shrunk, and the re-raised event then finds the heights equal
        ' and stops.
        Dim nPlayPanelHeight As Integer = Me.Height - controlPanel.Height - PlayPanel.Location.Y
        If nPlayPanelHeight < PlayPanel.Height Then
            PlayPanel.Height = nPlayPanelHeight
        End If
    End Sub

    Private Sub MediaTrackBar_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MediaTrackBar.SizeChanged
        ' Clip arrows are repositioned whenever the track bar is resized.
        RefreshClipArrows()
    End Sub

    Private Sub UnWarpRelease()
        If m_GenUnWarpWindow IsNot Nothing Then
            Try
                m_GenUnWarpWindow.Dispose()
            Catch ex As Exception
            Finally
                m_GenUnWarpWindow = Nothing
            End Try
        End If
    End Sub

    Private Sub LaunchUnWarpWindow()
        If m_VICore Is Nothing Then Exit Sub
        If m_VICore.HaveError Then Exit Sub

        ' Ordinary cameras never get an unwarp window.
        If m_VICore.PanoramaCameraType = IPCType.PanoramaCameraType.NoPanoramaCamera Then Exit Sub

        ' Set before the camera type is matched, so it stays True even when no case below creates
        ' a window.
        m_DoUnWarp = True

        ' An existing window is reused. A camera type without a case leaves the field Nothing, and
        ' then nothing is shown.
        If m_GenUnWarpWindow Is Nothing Then
            Select Case m_VICore.PanoramaCameraType
                Case IPCType.PanoramaCameraType.StandardPanoCamera
                    m_GenUnWarpWindow = New Sentry360UnWarpWindow(m_VICore.CenterX, m_VICore.CenterY, m_VICore.Radius, m_VICore.CameraOrientation, False, 1)
                Case IPCType.PanoramaCameraType.ImmerVisionCamera
                    m_GenUnWarpWindow = New ImmerVisionUnWarpWindow(m_VICore.CameraRPLIndex, m_VICore.CameraOrientation, 1)
                Case IPCType.PanoramaCameraType.VivoTek360
                    m_GenUnWarpWindow = New Vivotek360UnWarpWindow(m_VICore.CameraOrientation, 1)
                Case IPCType.PanoramaCameraType.Panogenics360
                    m_GenUnWarpWindow = New Panogenics360UnWarpWindow(m_VICore.CameraOrientation, 1)
                Case IPCType.PanoramaCameraType.OnCam360
                    m_GenUnWarpWindow = New OnCam360UnWarpWindow(m_VICore.CameraOrientation, 1)
                Case IPCType.PanoramaCameraType.VIActi360
                    m_GenUnWarpWindow = New VIActi360UnWarpWindow(m_VICore.CameraOrientation, 1)
            End Select

        End If

        If m_GenUnWarpWindow IsNot Nothing Then
            Dim lTempExcept As Exception
            Try
                ' A Form must stop being top-level before it can be added to another control's
                ' Controls collection; WinForms throws otherwise.
                m_GenUnWarpWindow.TopLevel = False
                m_GenUnWarpWindow.Location = New Point(0, 0)
                m_GenUnWarpWindow.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                m_GenUnWarpWindow.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                m_GenUnWarpWindow.Width = PlayPanel.Width
                ' The window leaves a 16-pixel strip at the bottom of the panel uncovered, and the
                ' anchors keep it sized with the panel.
                m_GenUnWarpWindow.Height = PlayPanel.Height - 16
                PlayPanel.Controls.Add(m_GenUnWarpWindow)
                m_GenUnWarpWindow.Show()
                m_GenUnWarpWindow.BringToFront()

            Catch ex As Exception
                lTempExcept = ex
            End Try

        End If
    End Sub

#End Region


#Region "replay"
    ''' <summary>
    ''' Signature for handlers that receive a file name string when it changes.
    ''' </summary>
    Public Delegate Sub FileNameChangedEventHandler(ByVal strFileName As String)

#End Region

End Class
