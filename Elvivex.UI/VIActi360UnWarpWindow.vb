' Turns frames from a 360-degree fisheye camera into either four pan/tilt/zoom views or one
' panorama, using a VIActi360360Ctrl to do the transforms. SphereRefreshImages checks each
' incoming frame, runs InitWindow on the first frame or after a size change, preprocesses the
' frame, then calls RefreshQuadViews or RefreshPanoramaView depending on the view mode. Each quad
' view keeps its pan, tilt and zoom in a ViewUpdateUnit from m_ViewUnitList. Mouse handlers on the
' panels and the two timers change the selected view or the panorama offset and redraw it. Reads
' of the current frame pointer and calls into the control happen under m_CurFrameLock, so the
' frame cannot change while a transform runs.
Imports Elvivex.LIB.VITypes

Public Class VIActi360UnWarpWindow
    Inherits GenUnWarpWindow
#Region "Owned Constants"
    ''' <summary>
    ''' Zoom limits used by the wheel handler and by right-drag in the timer tick; a smaller factor
    ''' means zoomed further in.
    ''' </summary>
    Private Const MINZOOM As Integer = 32
    Private Const MAXZOOM As Integer = 192

    ''' <summary>
    ''' A wall-mounted camera has its pan and tilt hard-clamped to these bounds in the timer tick.
    ''' </summary>
    Private Const WALL_MINPAN As Integer = -16384
    Private Const WALL_MAXPAN As Integer = 16384
    Private Const WALL_MINTILT As Integer = -16384
    Private Const WALL_MAXTILT As Integer = 16384

    ''' <summary>
    ''' For ceiling or ground mounting, pan that passes these bounds is wrapped by one step of 65536
    ''' instead of clamped, and tilt is clamped to 0..16384.
    ''' </summary>
    Private Const CEIL_GROUND_MINPAN As Integer = -65536
    Private Const CEIL_GROUND_MAXPAN As Integer = 65536
    Private Const CEIL_GROUND_MINTILT As Integer = 0
    Private Const CEIL_GROUND_MAXTILT As Integer = 16384

    Private Const PWALL_MINVIEWX As Double = 0.3
    Private Const PWALL_MAXVIEWX As Double = 1.0
    Private Const PWALL_MINVIEWY As Double = 0.3
    Private Const PWALL_MAXVIEWY As Double = 1.0
    Private Const PWALL_MINTILT As Integer = 0
    Private Const PWALL_MAXTILT As Integer = 11833

    Private Const DP_MINMOVEXP As Integer = -65536
    Private Const DP_MAXMOVEXP As Integer = 65536
    Private Const DP_MINVIEW As Double = 0.5
    Private Const DP_MAXVIEW As Double = 1.0
    Private Const DP_MINExtendCenterView As Integer = 0
    Private Const DP_MAXExtendCenterView As Integer = 90
    Private Const DP_SHIFT As Integer = 32768
#End Region

#Region "Variables"
    ''' <summary>
    ''' Does every transform for this window; it is created in the constructor and set to Nothing in
    ''' UnwarpReleaseAll, after which the render methods return False.
    ''' </summary>
    Private m_VIActi360360Ctrl As VIActi360360Ctrl
    ''' <summary>
    ''' Closed and cleared in UnwarpReleaseAll if it has been set.
    ''' </summary>
    Private m_Rotate As [LIB].RotateImage

    Private Const MAXDeltaX As Integer = 2
    Private Const MAXDeltaY As Integer = 2
    Private Const deltaX As Single = 0.1F
    Private Const deltaY As Single = 0.05F
    ''' <summary>
    ''' Converts a drag offset into pan/tilt units on each tick; for example, m_MoveX = 20 adds 60
    ''' to pan.
    ''' </summary>
    Private Const dPT As Double = 3.0
    ''' <summary>
    ''' Converts the horizontal panorama drag into a pan offset, which is clamped to plus or minus
    ''' MAXPanoPan.
    ''' </summary>
    Private Const PanoramaPanDelta As Double = 10.0
    Private Const MAXPanoPan As Integer = 300
    ''' <summary>
    ''' Serves both as the panorama timer interval and as the minimum gap in ms between accepted
    ''' panorama mouse moves.
    ''' </summary>
    Private Const TimeGap As Integer = 100
#End Region

#Region "Constructor"
    Public Sub New(CameraPosition As Integer, Optional Quality As Integer = 1)
        MyBase.New(AxisType.PTZ, CameraPosition)
        ' Quality is clamped to 0..2 before it reaches the control; 5 becomes 2 and -1 becomes 0.
        m_OutputQuality = Math.Max(0, Math.Min(2, Quality))
        m_VIActi360360Ctrl = New VIActi360360Ctrl(CameraPosition, m_OutputQuality)
        ' InitWindow copies this starting zoom into every view unit.
        m_InitZoomFactor = 80.0
        ' Clamped to the enum range before the cast, so an out-of-range integer maps to the
        ' nearest end, 0 or Tilted.
        m_CamPosition = CType(Math.Max(0, Math.Min(CameraOrientation.Tilted, CameraPosition)), CameraOrientation)
        'InitWindow() ->width,height is known in PreProcessInputImage
    End Sub
#End Region

#Region "Override Functions"
    Public Overrides Sub UnwarpReleaseAll()

        ' The base resources are released first, then the ones this class owns.
        MyBase.UnwarpReleaseAll()

        If m_VIActi360360Ctrl IsNot Nothing Then
            ' Any exception from Close is swallowed, and Finally still clears the field, so later
            ' calls see Nothing and return early.
            Try
                m_VIActi360360Ctrl.Close()
            Catch ex As Exception

            Finally
                m_VIActi360360Ctrl = Nothing
            End Try
        End If

        If m_Rotate IsNot Nothing Then
            m_Rotate.Close()
            m_Rotate = Nothing
        End If

    End Sub
    Protected Overrides Sub InitWindow(ByVal CurWidth As Integer, ByVal CurHeight As Integer, _
                                   ByVal Bpp As Short, ByVal Fourcc As [LIB].MediaShare.FourCCValue)
        ' Runs once per size; SphereRefreshImages clears m_bGenUnwarpInit when the frame size
        ' changes so this guard lets it through again.
        If m_bGenUnwarpInit Then Return

        ' On the first call m_OrigWidth is 0 and nothing is released; later, a different size
        ' releases the old buffers before the new size is stored.
        If m_OrigWidth > 0 Then
            If m_OrigWidth <> CurWidth OrElse m_OrigHeight <> CurHeight Then
                UnwarpReleaseBuffersAndHandlers()
            End If
        End If
        m_OrigWidth = CurWidth
        m_OrigHeight = CurHeight
        m_InBpp = Bpp
        m_InVideoFcc = Fourcc

        m_Width = CurWidth
        m_Height = CurHeight
        ' The starting position is a quarter of the frame in each axis; for example, 1280x960
        ' gives 320,240.
        m_InitPosX = m_Width >> 2
        m_InitPosY = m_Height >> 2

        '---downsample --> Width, Height
        If Not m_bDisableDownSample AndAlso CurWidth >= 1600 AndAlso CurHeight >= 1200 Then
            m_DSRatio = 1
            m_DS = New [LIB].DownSampler(CurWidth, CurHeight, m_InVideoFcc, m_InBpp, m_InVideoFcc, m_InBpp, m_DSRatio, 0)
            m_Width = CurWidth >> m_DSRatio
            m_Height = CurHeight >> m_DSRatio
            m_Width = (m_Width >> 4 << 4)
            m_Height = (m_Height >> 4 << 4)
            m_InitPosX = m_InitPosX >> m_DSRatio
            m_InitPosY = m_InitPosY >> m_DSRatio
        End If


        Dim i As Integer
        Dim cViewUnit As ViewUpdateUnit = Nothing

        ' The explicit writes to indices 0 to 3 need NumViews to be at least 4.
        Dim xpos(NumViews - 1) As Double
        Dim ypos(NumViews - 1) As Double
        Dim vPara As CameraOrientation = m_CamPosition
        Select Case vPara
            ' The wall layout spreads the four pans evenly, 6553.6 apart, around zero, and leaves
            ' tilt at 0.
            Case CameraOrientation.Wall
                xpos(0) = -9830.4
                xpos(1) = -3276.8
                xpos(2) = 3276.8
                xpos(3) = 9830.4

            Case Else
                ' Other mountings use twice the wall spacing (13107.2), and every view starts at
                ' tilt 6553.6.
                xpos(0) = -19660.8
                xpos(1) = -6553.6
                xpos(2) = 6553.6
                xpos(3) = 19660.8
                For i = 0 To (NumViews - 1)
                    ypos(i) = 6553.6
                Next
        End Select

        For i = 0 To (NumViews - 1)
            cViewUnit = m_ViewUnitList(i)
            ' A missing view unit is skipped; each existing one is reset to its default pan, tilt
            ' and zoom and deselected.
            If cViewUnit IsNot Nothing Then
                cViewUnit.pan = xpos(i)
                cViewUnit.tilt = ypos(i)
                cViewUnit.zoom = m_InitZoomFactor
                cViewUnit.bIsSelected = False
            End If
        Next
        ' Set only at the end, so an exception partway through leaves the window uninitialized and
        ' the next frame tries again.
        m_bGenUnwarpInit = True
    End Sub
    Public Overrides Sub RefreshQuadViews()
        If m_bTerminate Then Return
        Dim bStatus As Boolean = False
        Dim i As Integer
        Dim CurImageAddr As IntPtr = IntPtr.Zero
        Dim Panel As Panel = Nothing
        Dim pCurViewUnit As ViewUpdateUnit = Nothing
        For i = 0 To NumViews - 1
            ' While the mouse is held on the selected view, the timer tick redraws that view, so
            ' this loop leaves it alone.
            If (m_iSelectedView = (i + 1)) AndAlso m_bIsLocalViewWindowMouseDown Then '''' Mouse is in processing, don't refresh
            Else
                pCurViewUnit = m_ViewUnitList(i)
                If pCurViewUnit IsNot Nothing Then
                    Dim p As Double = pCurViewUnit.pan
                    Dim t As Double = pCurViewUnit.tilt
                    Dim z As Double = pCurViewUnit.zoom
                    ' Every view is tried whatever the result of the previous one.
                    bStatus = RefreshOneViewWithPanTilt(i, p, t, z)
                End If
            End If
        Next

    End Sub

    Public Overrides Sub SphereRefreshImages(ByVal CurImage As Object, ByVal CurImageSize As Integer, _
                                         ByVal CurBpp As Short, ByVal Fourcc As [LIB].MediaShare.FourCCValue, _
                                         ByVal CurWidth As Integer, ByVal CurHeight As Integer)
        If m_bTerminate Then Return

        ' A Nothing image does nothing, and any non-positive size, bpp or dimension returns early.
        If CurImage IsNot Nothing Then
            If CurImageSize <= 0 Then Return
            If CurBpp <= 0 Then Return
            If CurWidth <= 0 Then Return
            If CurHeight <= 0 Then Return

            Dim bStatus As Boolean = False

            ' The first frame initializes the window from its own size.
            If Not m_bGenUnwarpInit Then
                'Force using original sizes
                InitWindow(CurWidth, CurHeight, CurBpp, Fourcc)
            End If

            If m_OrigWidth > 0 Then
                If m_OrigWidth <> CurWidth OrElse m_OrigHeight <> CurHeight Then
                    ' Clearing the flag lets InitWindow past its guard; InitWindow then sees the
                    ' old size and releases the previous buffers.
                    m_bGenUnwarpInit = False
                    InitWindow(CurWidth, CurHeight, CurBpp, Fourcc)
                End If
            End If
            ' If initialization did not finish, nothing is drawn.
            If Not m_bGenUnwarpInit Then Return
            bStatus = PreProcessInputSphereImage(CurImage, CurImageSize, CurWidth, CurHeight)
            ' Refreshes only after preprocessing succeeds; a view mode other than QuadView or
            ' Panorama draws nothing.
            If bStatus Then
                If m_CurViewMode = ViewMode.QuadView Then
                    RefreshQuadViews()
                ElseIf m_CurViewMode = ViewMode.Panorama Then
                    RefreshPanoramaView()
                End If
            End If

        End If

    End Sub
    ''' <summary>
    ''' Works like RefreshOneViewWithPanTilt but hands back the transformed image rather than
    ''' drawing it. The ByRef outputs are written only on success, so on failure the caller keeps
    ''' its own values. CInt rounds to the nearest integer with ties going to even, so 3276.8 is
    ''' sent as 3277.
    ''' </summary>
    Protected Overrides Function GetOneViewWithPanTilt(ByVal iIndex As Integer, ByVal p As Double, ByVal t As Double, ByVal z As Double, _
                                                ByRef CurImageAddr As IntPtr, ByRef CurImageSize As Integer, _
                                                ByRef Width As Integer, ByRef Height As Integer) As Boolean
        If m_VIActi360360Ctrl Is Nothing Then Return False
        Dim bStatus As Boolean = False
        Dim InImagePtr As IntPtr = IntPtr.Zero
        Dim InImageSize As Integer = 0
        Dim CurIn As IntPtr = IntPtr.Zero
        Dim CurInLen As Integer = 0
        Dim CurInBpp As Short = m_InBpp
        ' The lock is held through the transform so the frame pointer and size stay consistent
        ' with the buffer the control reads.
        SyncLock m_CurFrameLock
            CurIn = m_CurImagePtr
            CurInLen = m_CurImageSize

            bStatus = m_VIActi360360Ctrl.GetTransformedImageFromPTZ(iIndex, CInt(p), CInt(t), CInt(z), _
                                                                    CurIn, CurInLen, _
                                                                          m_Width, m_Height, CurInBpp, m_InVideoFcc, _
                                                                          InImagePtr, m_OutFrameSize, _
                                                                         m_OutWidth, m_OutHeight, m_OutBpp, m_OutVideoFcc)

        End SyncLock

        If bStatus Then
            CurImageAddr = InImagePtr
            CurImageSize = m_OutFrameSize
            Width = m_OutWidth
            Height = m_OutHeight
        End If

        Return bStatus

    End Function
    ''' <summary>
    ''' Renders view iIndex into its panel; returns False if the control is gone, the transform
    ''' fails or the panel refresh fails.
    ''' </summary>
    Protected Overrides Function RefreshOneViewWithPanTilt(ByVal iIndex As Integer, ByVal pan As Double, ByVal tilt As Double, ByVal zoom As Double) As Boolean
        If m_VIActi360360Ctrl Is Nothing Then Return False
        Dim bStatus As Boolean = False
        Dim InImagePtr As IntPtr = IntPtr.Zero
        Dim InImageSize As Integer = 0
        Dim CurIn As IntPtr = IntPtr.Zero
        Dim CurInLen As Integer = 0
        Dim CurInBpp As Short = m_InBpp
        SyncLock m_CurFrameLock
            CurIn = m_CurImagePtr
            CurInLen = m_CurImageSize

            bStatus = m_VIActi360360Ctrl.GetTransformedImageFromPTZ(iIndex, CInt(pan), CInt(tilt), CInt(zoom), _
                                                                    CurIn, CurInLen, _
                                                                          m_Width, m_Height, CurInBpp, m_InVideoFcc, _
                                                                          InImagePtr, m_OutFrameSize, _
                                                                         m_OutWidth, m_OutHeight, m_OutBpp, m_OutVideoFcc)
        End SyncLock

        If bStatus Then
            bStatus = RefreshOnePanel(iIndex, InImagePtr)
        End If

        Return bStatus

    End Function

    ''' <summary>
    ''' Draws the whole panorama with no pan offset; TimerPanorama_Tick redraws it with the drag
    ''' offset.
    ''' </summary>
    Protected Overrides Function RefreshPanoramaView() As Boolean

        If m_VIActi360360Ctrl Is Nothing Then Return False

        Dim bStatus As Boolean = False

        Dim InImagePtr As IntPtr = IntPtr.Zero
        Dim CurIn As IntPtr = IntPtr.Zero
        Dim CurInLen As Integer = 0
        Dim CurInBpp As Short = m_InBpp

        ''' Passing 0 to the push.
        SyncLock m_CurFrameLock
            CurIn = m_CurImagePtr
            CurInLen = m_CurImageSize

            bStatus = m_VIActi360360Ctrl.GetPanoramaImage(CurIn, CurInLen, _
                                                           m_Width, m_Height, _
                                                          CurInBpp, m_InVideoFcc, _
                                                           0, _
                                                          InImagePtr, _
                                                          m_PanoramaFrameSize, _
                                                          m_PanoramaWidth, _
                                                          m_PanoramaHeight, _
                                                          m_OutBpp, m_OutVideoFcc)

        End SyncLock

        ''Mirror the UnWarpped image -->
        If bStatus Then
            ' Source and destination sizes are both the panorama size, so the image is copied 1:1
            ' at the origin.
            bStatus = RefreshPanoramaPanel(InImagePtr, _
                                           m_PanoramaFrameSize, _
                                           0, 0, _
                                           m_PanoramaWidth, m_PanoramaHeight, _
                                           m_PanoramaWidth, m_PanoramaHeight, _
                                           m_OutVideoFcc, m_OutBpp)

        End If

        Return bStatus
    End Function

    Protected Overrides Sub SetMouseDown(e As MouseEventArgs, iSelectedView As Integer)
        MyBase.SetMouseDown(e, iSelectedView)
    End Sub

    ''' <summary>
    ''' Stores the pan, tilt and zoom already clamped by the timer tick; nothing is stored once the
    ''' control has been released.
    ''' </summary>
    Private Sub UpdateSelectedViewPTZ(ByVal p As Double, ByVal t As Double, ByVal z As Double)
        If m_iSelectedViewUnit Is Nothing Then Return
        If m_VIActi360360Ctrl Is Nothing Then Return

        m_iSelectedViewUnit.pan = p
        m_iSelectedViewUnit.tilt = t
        m_iSelectedViewUnit.zoom = z
    End Sub

    Protected Overrides Sub SetMouseUp()
        MyBase.SetMouseUp()
    End Sub

    Protected Overrides Sub SetMouseWheel(e As MouseEventArgs)
        If m_iSelectedViewUnit Is Nothing Then Return
        If e Is Nothing Then Return
        If e.Delta = 0 Then Return
        'Scroll up->zoom in--> decrease zoom factor
        m_iSelectedViewUnit.zoom -= (e.Delta * 0.03)
        m_iSelectedViewUnit.zoom = Math.Min(MAXZOOM, Math.Max(MINZOOM, m_iSelectedViewUnit.zoom))
    End Sub

    ''' <summary>
    ''' Wraps value back into range by repeatedly adding or subtracting period, and needs a positive
    ''' period to end. For example, -70000 with a range of ±65536 and a period of 131072 becomes
    ''' 61072. A value that is already in range is left unchanged.
    ''' </summary>
    Private Sub RoundClip(ByRef value As Double, ByVal MinValue As Double, ByVal MaxValue As Double, ByVal period As Double)
        If value < MinValue OrElse value > MaxValue Then
            If value < MinValue Then
                While (value < MinValue)
                    value += period
                End While
            Else
                While (value > MaxValue)
                    value -= period
                End While
            End If
        End If

    End Sub

    ''' <summary>
    ''' Acts only while a local view is held down. Left drag adds m_MoveX and m_MoveY times dPT to
    ''' pan and tilt; right drag adds m_MoveY times deltaZ to zoom and clamps it.
    ''' </summary>
    Protected Overrides Sub TimerSelectedViewPosition_Tick(sender As Object, e As EventArgs) Handles TimerSelectedViewPTZ.Tick

        If m_iSelectedViewUnit Is Nothing Then Return
        If m_VIActi360360Ctrl Is Nothing Then Return
        If Not m_bIsLocalViewWindowMouseDown Then Return
        Dim bStatus As Boolean = False
        Dim iIndex As Integer = m_iSelectedView - 1
        If iIndex < 0 Then Return
        Dim InImagePtr As IntPtr = IntPtr.Zero
        Dim InImageSize As Integer = 1
        Dim OutImageSize As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim Bpp As Int16
        Dim Fourcc As [LIB].MediaShare.FourCCValue

        Dim dP As Double
        Dim dT As Double
        Dim dZ As Double

        Dim pan As Double = m_iSelectedViewUnit.pan
        Dim tilt As Double = m_iSelectedViewUnit.tilt
        Dim zoom As Double = m_iSelectedViewUnit.zoom

        Select Case m_MouseKeyType
            Case MouseKeyType.LeftKeyDown
                dP = m_MoveX * dPT
                dT = m_MoveY * dPT
                pan += dP
                tilt += dT
            Case MouseKeyType.RightKeyDown
                dZ = m_MoveY * deltaZ
                zoom += dZ
                zoom = Math.Max(Math.Min(MAXZOOM, zoom), MINZOOM)
        End Select

        ' The mount-specific limits are applied after both drag kinds, so a right-drag also pulls
        ' any out-of-range pan or tilt back into range.
        Select Case m_CamPosition
            Case CameraOrientation.Wall
                pan = Math.Max(WALL_MINPAN, Math.Min(WALL_MAXPAN, pan))
                tilt = Math.Max(WALL_MINTILT, Math.Min(WALL_MAXTILT, tilt))
            Case Else
                ' Wraps by a single step: 66000 becomes 464 and -66000 becomes -464.
                If pan > CEIL_GROUND_MAXPAN Then pan -= CEIL_GROUND_MAXPAN
                If pan < CEIL_GROUND_MINPAN Then pan += CEIL_GROUND_MAXPAN
                tilt = Math.Max(CEIL_GROUND_MINTILT, Math.Min(CEIL_GROUND_MAXTILT, tilt))
        End Select

        ' The render and the write-back of the new values happen under the same lock, so the
        ' stored pan, tilt and zoom match the image that was produced.
        SyncLock m_CurFrameLock
            bStatus = m_VIActi360360Ctrl.GetTransformedImageFromPTZ(iIndex, CInt(pan), CInt(tilt), CInt(zoom), _
                                                                    m_CurImagePtr, m_CurImageSize, _
                                                                    m_Width, m_Height, m_InBpp, m_InVideoFcc, _
                                                                    InImagePtr, OutImageSize, _
                                                                    Width, Height, Bpp, Fourcc)
            UpdateSelectedViewPTZ(pan, tilt, zoom)
        End SyncLock


        ' The panel is refreshed after the lock is released.
        If bStatus Then
            RefreshOnePanel(iIndex, InImagePtr)
        End If
    End Sub
#End Region


#Region "Events"
    Private Sub PanelLocalView1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseDown
        ' Each panel passes its 1-based index, which the timer tick turns into a 0-based view
        ' index.
        SetMouseDown(e, 1)
        ' Focus lets the panel receive later MouseWheel events.
        PanelLocalView1.Focus()
    End Sub
    Private Sub PanelLocalView1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseMove
        SetMouseMove(e)
    End Sub
    Private Sub PanelLocalView1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseUp
        SetMouseUp()
    End Sub
    Private Sub PanelLocalView1_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseDown
        SetMouseDown(e, 2)
        PanelLocalView2.Focus()
    End Sub
    Private Sub PanelLocalView2_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseMove
        SetMouseMove(e)
    End Sub
    Private Sub PanelLocalView2_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseUp
        SetMouseUp()
    End Sub
    Private Sub PanelLocalView2_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView3_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseDown
        SetMouseDown(e, 3)
        PanelLocalView3.Focus()
    End Sub
    Private Sub PanelLocalView3_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseMove
        SetMouseMove(e)
    End Sub
    Private Sub PanelLocalView3_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseUp
        SetMouseUp()
    End Sub
    Private Sub PanelLocalView3_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView4_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseDown
        SetMouseDown(e, 4)
        PanelLocalView4.Focus()
    End Sub
    Private Sub PanelLocalView4_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseMove
        SetMouseMove(e)
    End Sub
    Private Sub PanelLocalView4_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseUp
        SetMouseUp()
    End Sub
    Private Sub PanelLocalView4_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelPanorama_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseDown
        ' Only the left button starts a panorama drag; a wall mount uses the base wall handlers,
        ' while other mounts record the press X and start the timer.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            m_bPanelPanoramaMouseDown = True
            If m_CamPosition = CameraOrientation.Wall Then
                PanoramaWall_MouseDown(e)
            Else
                m_MouseX = e.X
                m_prevMoveTime = DateTime.Now
                TimerPanorama.Enabled = True
                TimerPanorama.Interval = TimeGap
            End If
        End If
    End Sub
    Private Sub PanelPanorama_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseMove
        If Not m_bPanelPanoramaMouseDown Then Return
        If m_CamPosition = CameraOrientation.Wall Then
            PanoramaWall_MouseMove(e)
        Else
            Dim curTime As DateTime = DateTime.Now
            ' Moves that come less than TimeGap ms after the last accepted one are dropped.
            Dim dMs As Double = curTime.Subtract(m_prevMoveTime).TotalMilliseconds
            If dMs < TimeGap Then Return

            m_prevMoveTime = curTime
            ' The offset is measured from the press point, not the previous move, so holding the
            ' mouse still keeps panning at the same rate on every tick.
            m_MoveX = (e.X - m_MouseX)
        End If

    End Sub
    Private Sub PanelPanorama_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseUp
        ' The state is reset so remaining ticks stop and the next press starts from zero.
        m_bPanelPanoramaMouseDown = False
        m_MouseX = 0
        m_MoveX = 0
        TimerPanorama.Enabled = False
        If m_CamPosition = CameraOrientation.Wall Then
            PanoramaWall_MouseUp(e)
        End If
    End Sub
    Protected Overrides Sub TimerPanorama_Tick(sender As Object, e As EventArgs) Handles TimerPanorama.Tick
        If m_VIActi360360Ctrl Is Nothing Then Return
        If Not m_bPanelPanoramaMouseDown Then Return

        Dim bStatus As Boolean = False
        Dim OutImagePtr As IntPtr = IntPtr.Zero
        Dim OutImageSize As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim dP As Double

        ' The drag is scaled and clamped: m_MoveX = 12 gives 120, 40 gives 400 clamped to 300, and
        ' anything under 5 in magnitude redraws nothing.
        dP = Math.Max(-MAXPanoPan, Math.Min(MAXPanoPan, m_MoveX * PanoramaPanDelta))
        If Math.Abs(dP) < 5 Then Return

        Dim CurIn As IntPtr = IntPtr.Zero
        Dim CurInLen As Integer = 0
        Dim CurInBpp As Short = m_InBpp

        SyncLock m_CurFrameLock
            CurIn = m_CurImagePtr
            CurInLen = m_CurImageSize
            bStatus = m_VIActi360360Ctrl.GetPanoramaImage(CurIn, CurInLen, _
                                                        m_Width, m_Height, _
                                                        CurInBpp, m_InVideoFcc, _
                                                        CInt(dP), _
                                                        OutImagePtr, _
                                                        OutImageSize, _
                                                        Width, Height, _
                                                        m_OutBpp, m_OutVideoFcc)


        End SyncLock
        ''Mirror the UnWarpped image -->
        If bStatus Then
            ' The output size from the control is passed as the source and the panorama panel size
            ' as the destination, because the two may differ.
            bStatus = RefreshPanoramaPanel(OutImagePtr, OutImageSize, _
                                        0, 0, _
                                        Width, Height, _
                                        m_PanoramaWidth, m_PanoramaHeight, _
                                        m_OutVideoFcc, m_OutBpp)
        End If

    End Sub

#End Region



End Class
