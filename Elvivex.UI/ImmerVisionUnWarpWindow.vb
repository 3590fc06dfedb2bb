' Turns the camera's current warped frame into dewarped pictures: four local views driven by pan,
' tilt and zoom, plus one panorama strip. Every picture comes from the VIImmerVisionCtrl held in
' m_IVCtrl, which reads the shared frame at m_CurImagePtr while m_CurFrameLock is held. The
' resulting image address is then handed to the base window's RefreshOnePanel or
' RefreshPanoramaPanel outside the lock. Mouse handlers on the view panels record which view is
' selected and how far the pointer moved. The two timers turn that movement into new pan, tilt and
' zoom values and repaint. UnwarpReleaseAll closes the control, after which every rendering method
' returns False because each one checks m_IVCtrl for Nothing first.
#Region "Imports"

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Imports Elvivex.LIB.PlayerUtility
Imports Elvivex.LIB.VITypes
Imports Elvivex.LIB.Trace
Imports Elvivex.LIB.APIHelper

Imports VITimePickerCtl

#End Region

#Region "Namespace"
#End Region

''' <summary>
''' A PTZ-style unwarp window whose image math is done entirely by VIImmerVisionCtrl, while the
''' inherited GenUnWarpWindow supplies the frame buffer, panels, timers and mouse state.
''' </summary>
Public Class ImmerVisionUnWarpWindow
    Inherits GenUnWarpWindow

    ''' <summary>
    ''' Owns the dewarping engine. It stays Nothing once UnwarpReleaseAll has run, and every method
    ''' here tests for that before touching it.
    ''' </summary>
    Private m_IVCtrl As VIImmerVisionCtrl
    Private m_bIsZoomFactorLimitSet As Boolean
    ''' <summary>
    ''' The lower zoom bound (10). The wheel handler and the drag timer both clamp zoom into m_ZMin
    ''' to m_ZMax.
    ''' </summary>
    Private m_ZMin As Double
    Private m_ZMax As Double

    ''' <summary>
    ''' Quality is passed unchanged to the control, but only its clamped copy (0 to 2) is stored in
    ''' m_OutputQuality. For example, Quality 5 gives the control 5 and stores 2.
    ''' </summary>
    Public Sub New(CameraType As Integer,
                   CameraPosition As Integer,
                   Optional Quality As Integer = 1) 'Quality: 0= Low 1= Medium, 2= High


        ' The base is always built with the PTZ axis type, whatever CameraType says. CameraType
        ' goes only to the control.
        MyBase.New(GenUnWarpWindow.AxisType.PTZ, CameraPosition, False)

        m_bIsZoomFactorLimitSet = False
        ' Clamping maps a value such as -1 to 0 and a value such as 7 to 2, keeping the field
        ' inside the three documented levels.
        m_OutputQuality = Math.Max(0, Math.Min(2, Quality))

        m_IVCtrl = New VIImmerVisionCtrl(CameraPosition, CameraType, Quality)

        ' These are the starting panorama settings that GetPanoramaImage receives until
        ' TimerPanorama_Tick changes m_PanoPan.
        m_InitZoomFactor = 110.0
        m_PanoPan = 0
        m_PanoTilt = 0
        m_PanoZoom = 85

        ' CameraPosition is clamped to 0 to 2 before the cast, so the orientation is always one of
        ' three values. The panorama mouse handlers only test it against Wall.
        m_CamPosition = CType(Math.Max(0, Math.Min(2, CameraPosition)), CameraOrientation)
        m_OutVideoFcc = Elvivex.LIB.MediaShare.FourCCValue.None
        ' 24 bits per pixel is the format requested from the control for the views and the
        ' panorama.
        m_OutBpp = 24

        m_ZMin = 10
        m_ZMax = 115

    End Sub


    Public Overrides Sub UnwarpReleaseAll()
        ' The base releases its resources first. The control is closed afterwards.
        MyBase.UnwarpReleaseAll()
        If m_IVCtrl IsNot Nothing Then
            Try
                ' Any exception from Close is swallowed, and Finally still clears the reference,
                ' so a second call does nothing.
                m_IVCtrl.Close()
            Catch ex As Exception

            Finally
                m_IVCtrl = Nothing
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Mirrors one point into the four quadrants of the source frame, using m_Width and m_Height
    ''' rather than the Width and Height parameters. For example, with m_Width 1000, m_Height 800
    ''' and the point (300,200), the positions are (300,200), (700,200), (700,600) and (300,600).
    ''' </summary>
    Protected Overrides Sub SphereGetQuadViewPositions(CurX As Integer, CurY As Integer, Width As Integer, Height As Integer, ByRef PosX() As Integer, ByRef PosY() As Integer)

        ' Arrays are created with NumViews elements only when the caller passed Nothing. Indices 0
        ' to 3 are written below, so NumViews, or a caller's array, must hold at least four
        ' entries.
        If IsNothing(PosX) Then
            ReDim PosX(NumViews - 1)
        End If

        If IsNothing(PosY) Then
            ReDim PosY(NumViews - 1)
        End If

        PosX(0) = CurX
        PosY(0) = CurY

        PosX(1) = (m_Width - CurX)
        PosY(1) = CurY

        PosX(2) = (m_Width - CurX)
        PosY(2) = (m_Height - CurY)

        PosX(3) = CurX
        PosY(3) = (m_Height - CurY)

    End Sub

    ''' <summary>
    ''' Renders view iIndex for an explicit pan, tilt and zoom and returns its buffer without
    ''' painting it. The ByRef outputs are written only on success, so on failure the caller's
    ''' values stay as they were.
    ''' </summary>
    Protected Overrides Function GetOneViewWithPanTilt(iIndex As Integer,
                                                       pan As Double,
                                                       tilt As Double,
                                                       zoom As Double,
                                                       ByRef CurImageAddr As IntPtr,
                                                       ByRef CurImageSize As Integer,
                                                       ByRef Width As Integer,
                                                       ByRef Height As Integer) As Boolean


        If m_IVCtrl Is Nothing Then
            Return False
        End If

        Dim bRet As Boolean = False
        Dim pImageAddr As IntPtr = IntPtr.Zero
        Dim ImageSize As Integer = 0

        ' The control reads the shared source frame, so the lock keeps the frame from being
        ' replaced in the middle of a transform.
        SyncLock m_CurFrameLock

            bRet = m_IVCtrl.GetTransformedImageFromPTZ(iIndex, pan, tilt, zoom,
                                                   m_CurImagePtr, m_CurImageSize,
                                                   m_Width,
                                                   m_Height,
                                                  pImageAddr, m_OutFrameSize,
                                                   m_OutWidth,
                                                   m_OutHeight,
                                                   m_OutBpp,
                                                   ImageSize)
        End SyncLock

        If bRet Then
            ' The size and dimensions reported are those held in m_OutFrameSize, m_OutWidth and
            ' m_OutHeight after the transform call.
            CurImageAddr = pImageAddr
            CurImageSize = m_OutFrameSize
            Width = m_OutWidth
            Height = m_OutHeight
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Does the same transform as GetOneViewWithPanTilt, but paints the result straight into panel
    ''' iIndex. It returns False if either the transform or the repaint fails.
    ''' </summary>
    Protected Overrides Function RefreshOneViewWithPanTilt(iIndex As Integer,
                                                       pan As Double,
                                                       tilt As Double,
                                                       zoom As Double) As Boolean


        If m_IVCtrl Is Nothing Then
            Return False
        End If

        Dim bRet As Boolean = False
        Dim pImageAddr As IntPtr = IntPtr.Zero
        Dim ImageSize As Integer = 0

        SyncLock m_CurFrameLock

            bRet = m_IVCtrl.GetTransformedImageFromPTZ(iIndex, pan, tilt, zoom,
                                                   m_CurImagePtr, m_CurImageSize,
                                                   m_Width,
                                                   m_Height,
                                                  pImageAddr, m_OutFrameSize,
                                                   m_OutWidth,
                                                   m_OutHeight,
                                                   m_OutBpp,
                                                   ImageSize)
        End SyncLock

        If bRet Then
            ' Painting happens after the lock is released, so a slow repaint does not hold up
            ' whoever writes the next frame.
            bRet = RefreshOnePanel(iIndex, pImageAddr)
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Renders a view aimed at the point (cx, cy) in the source frame. The control also reports the
    ''' pan, tilt and zoom it chose for that point, and these are copied out together with the image
    ''' details only when it succeeds.
    ''' </summary>
    Protected Overrides Function GetOneViewWithSphereXY(iIndex As Integer,
                                                      cx As Integer, cy As Integer,
                                                      ByRef pan As Double,
                                                      ByRef tilt As Double,
                                                      ByRef zoom As Double,
                                                      ByRef OutImageAddr As IntPtr,
                                                      ByRef OutImageSize As Integer,
                                                      ByRef OutWidth As Integer,
                                                      ByRef OutHeight As Integer) As Boolean

        If m_IVCtrl Is Nothing Then
            Return False
        End If

        Dim bRet As Boolean = False
        Dim pImageAddr As IntPtr = IntPtr.Zero
        Dim ImageSize As Integer = 0

        Dim o1 As Double
        Dim o2 As Double
        Dim o3 As Double

        SyncLock m_CurFrameLock

            bRet = m_IVCtrl.GetTransformedImageFromSphere(iIndex, cx, cy,
                                                   m_CurImagePtr, m_CurImageSize,
                                                   m_Width,
                                                   m_Height,
                                                   pImageAddr, m_OutFrameSize,
                                                   m_OutWidth,
                                                   m_OutHeight,
                                                   m_OutBpp,
                                                   o1, o2, o3,
                                                   ImageSize)
        End SyncLock

        If bRet Then
            ' The three angles from the control become the caller's pan, tilt and zoom, in that
            ' order.
            pan = o1
            tilt = o2
            zoom = o3
            OutImageAddr = pImageAddr
            OutImageSize = m_OutFrameSize
            OutWidth = m_OutWidth
            OutHeight = m_OutHeight
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' This is the painting form of GetOneViewWithSphereXY. The angles are still returned so the
    ''' caller can store them for later PTZ calls.
    ''' </summary>
    Protected Overrides Function RefreshOneViewWithSphereXY(iIndex As Integer,
                                                      cx As Integer, cy As Integer,
                                                      ByRef pan As Double,
                                                      ByRef tilt As Double,
                                                      ByRef zoom As Double) As Boolean

        If m_IVCtrl Is Nothing Then
            Return False
        End If

        Dim bRet As Boolean = False
        Dim pImageAddr As IntPtr = IntPtr.Zero
        Dim ImageSize As Integer = 0
        Dim o1 As Double
        Dim o2 As Double
        Dim o3 As Double

        SyncLock m_CurFrameLock

            bRet = m_IVCtrl.GetTransformedImageFromSphere(iIndex, cx, cy,
                                                   m_CurImagePtr, m_CurImageSize,
                                                   m_Width,
                                                   m_Height,
                                                   pImageAddr, m_OutFrameSize,
                                                   m_OutWidth,
                                                   m_OutHeight,
                                                   m_OutBpp,
                                                   o1, o2, o3,
                                                   ImageSize)
        End SyncLock

        If bRet Then
            pan = o1
            tilt = o2
            zoom = o3
            bRet = RefreshOnePanel(iIndex, pImageAddr)
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Redraws the panorama from the stored m_PanoPan, m_PanoTilt and m_PanoZoom, and returns False
    ''' without drawing if the control is gone.
    ''' </summary>
    Protected Overrides Function RefreshPanoramaView() As Boolean

        If m_IVCtrl Is Nothing Then
            Return False
        End If

        ' While the panorama is being dragged, TimerPanorama_Tick does the drawing, so this path
        ' stands aside.
        If m_bPanelPanoramaMouseDown Then
            Return False
        End If

        Dim bRet As Boolean = False
        Dim pImageAddr As IntPtr = IntPtr.Zero

        SyncLock m_CurFrameLock

            bRet = m_IVCtrl.GetPanoramaImage(m_CurImagePtr, m_CurImageSize,
                                                                        m_Width,
                                                                        m_Height,
                                                                       m_PanoPan, m_PanoTilt, m_PanoZoom,
                                                        pImageAddr, m_PanoramaFrameSize,
                                                                         m_PanoramaWidth,
                                                                         m_PanoramaHeight,
                                                                         m_OutBpp)
        End SyncLock

        If bRet Then
            ' The same width and height are passed for both size pairs, so the whole panorama
            ' image fills the panel.
            bRet = RefreshPanoramaPanel(pImageAddr, m_PanoramaFrameSize,
                                                         0, 0, m_PanoramaWidth, m_PanoramaHeight,
                                                         m_PanoramaWidth, m_PanoramaHeight,
                                                         m_OutVideoFcc, m_OutBpp)
        End If

        Return bRet
    End Function


#Region "ImmerVision handlers"

    ''' <summary>
    ''' The base runs first. After it, m_iSelectedViewUnit is tested and its angles are pushed to
    ''' the control. Views are numbered 1 to 4 on screen, while the control is zero-based, hence the
    ''' minus one.
    ''' </summary>
    Protected Overrides Sub SetMouseDown(e As MouseEventArgs, iSelectedView As Integer)

        MyBase.SetMouseDown(e, iSelectedView)

        Dim bRet As Boolean = False

        If m_iSelectedViewUnit IsNot Nothing AndAlso m_IVCtrl IsNot Nothing Then
            bRet = m_IVCtrl.SetPTZ(iSelectedView - 1,
                                   m_iSelectedViewUnit.pan, m_iSelectedViewUnit.tilt, m_iSelectedViewUnit.zoom, 0)
        End If

    End Sub

    ''' <summary>
    ''' Copies the control's current pan, tilt and zoom for the selected view back into
    ''' m_iSelectedViewUnit. The unit keeps its old values if the query fails.
    ''' </summary>
    Private Sub UpdateSelectedViewPTZ()
        Dim bRet As Boolean = False

        If m_iSelectedViewUnit IsNot Nothing AndAlso m_IVCtrl IsNot Nothing Then
            Dim pan As Double
            Dim tilt As Double
            Dim zoom As Double
            bRet = m_IVCtrl.GetPTZ(m_iSelectedView - 1, pan, tilt, zoom)
            If bRet Then
                m_iSelectedViewUnit.pan = pan
                m_iSelectedViewUnit.tilt = tilt
                m_iSelectedViewUnit.zoom = zoom
            End If
        End If
    End Sub

    Protected Overrides Sub SetMouseUp()
        ' The selected unit is brought up to date from the control before the base mouse-up
        ' handling runs.
        UpdateSelectedViewPTZ()
        MyBase.SetMouseUp()
    End Sub

    ''' <summary>
    ''' Changes only the stored zoom of the selected view; nothing is sent to the control here. A
    ''' later SetMouseDown or drag tick starts from this value.
    ''' </summary>
    Protected Overrides Sub SetMouseWheel(e As MouseEventArgs)

        If m_iSelectedViewUnit IsNot Nothing AndAlso e IsNot Nothing Then
            If e.Delta <> 0 Then
                ' One standard wheel notch (Delta 120) lowers zoom by 3.6. If zoom is 12, one
                ' notch forward gives 8.4, which the next line raises to m_ZMin, 10.
                m_iSelectedViewUnit.zoom -= e.Delta * 0.03
                m_iSelectedViewUnit.zoom = Math.Min(m_ZMax, Math.Max(m_ZMin, m_iSelectedViewUnit.zoom))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fires repeatedly while a local view is held down. It moves the selected view by the pointer
    ''' offset that the base mouse handling stores, applies the new angles to the control and
    ''' repaints that single panel.
    ''' </summary>
    Protected Overrides Sub TimerSelectedViewPosition_Tick(sender As Object, e As EventArgs) Handles TimerSelectedViewPTZ.Tick

        If Not (m_iSelectedViewUnit IsNot Nothing) Then Return
        If m_IVCtrl Is Nothing Then Return
        If Not m_bIsLocalViewWindowMouseDown Then Return

        Dim bRet As Boolean = False

        ' m_iSelectedView is 1-based, so a value of 0 means no view is selected and the tick does
        ' nothing.
        Dim iSelectedView As Integer = m_iSelectedView - 1
        If iSelectedView < 0 Then Return

        Dim pImageAddr As IntPtr = IntPtr.Zero

        Dim iUpdateStep As Integer = 1

        Dim newpan As Double = m_iSelectedViewUnit.pan
        Dim newtilt As Double = m_iSelectedViewUnit.tilt
        Dim newzoom As Double = m_iSelectedViewUnit.zoom

        Dim outFrameSize As Integer = 0
        Dim outWidth As Integer = 0
        Dim outHeight As Integer = 0
        Dim outBpp As Short = 0

        Select Case m_MouseKeyType
            Case MouseKeyType.LeftKeyDown
                ' A left drag pans by m_MoveX and tilts by the negated m_MoveY, because screen Y
                ' grows downward. Pan and tilt are not clamped here.
                Dim diffX As Double = (m_MoveX * deltaPT)
                Dim diffY As Double = (-m_MoveY * deltaPT)
                newpan += diffX

                newtilt += diffY

            Case MouseKeyType.RightKeyDown
                ' A right drag changes only zoom. Moving down by m_MoveY raises zoom by m_MoveY *
                ' deltaZ before the clamp below.
                Dim diffZ As Double = m_MoveY * deltaZ
                newzoom += diffZ
        End Select

        ' Only zoom is kept inside m_ZMin to m_ZMax here. For example, a computed 130 becomes 115.
        newzoom = Math.Max(m_ZMin, Math.Min(m_ZMax, newzoom))

        If m_IVCtrl.SetPTZ(m_iSelectedView - 1, newpan, newtilt, newzoom, 0) Then

            SyncLock m_CurFrameLock
                ' Outputs go into local variables, so m_OutWidth, m_OutHeight and m_OutFrameSize
                ' from the other paths are left untouched. Here iUpdateStep sits where the other
                ' calls pass ImageSize.
                bRet = m_IVCtrl.GetTransformedImageFromPTZ(m_iSelectedView - 1, newpan, newtilt, newzoom,
                                                                     m_CurImagePtr, m_CurImageSize,
                                                                      m_Width,
                                                                      m_Height,
                                                                     pImageAddr, outFrameSize,
                                                                     outWidth,
                                                                     outHeight,
                                                                     outBpp,
                                                                     iUpdateStep)
                ' The selected unit is refreshed from the control while the lock is still held, so
                ' the next tick starts from the angles the control actually holds.
                UpdateSelectedViewPTZ()
            End SyncLock

            If bRet Then
                RefreshOnePanel(iSelectedView, pImageAddr)
            End If
        End If


    End Sub


#End Region

#Region "VI Code"

    ''' <summary>
    ''' Each local panel passes its own 1-based number. Taking focus lets the panel receive
    ''' MouseWheel events, which Windows Forms delivers to the focused control.
    ''' </summary>
    Private Sub PanelLocalView1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseDown
        SetMouseDown(e, 1)
        Me.PanelLocalView1.Focus()
    End Sub

    Private Sub PanelLocalView1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseMove
        ' Pointer movement is handled entirely by the base, which maintains the offsets read by
        ' the drag timer.
        MyBase.SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView1_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseDown
        SetMouseDown(e, 2)
        Me.PanelLocalView2.Focus()
    End Sub

    Private Sub PanelLocalView2_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseMove
        MyBase.SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView2_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView2_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView3_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseDown
        SetMouseDown(e, 3)
        Me.PanelLocalView3.Focus()
    End Sub

    Private Sub PanelLocalView3_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseMove
        MyBase.SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView3_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView3_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView4_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseDown
        SetMouseDown(e, 4)
        Me.PanelLocalView4.Focus()
    End Sub

    Private Sub PanelLocalView4_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseMove
        MyBase.SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView4_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView4_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseWheel
        SetMouseWheel(e)
    End Sub

    ''' <summary>
    ''' Only the left button starts a panorama drag. A wall-mounted camera uses the base wall
    ''' handlers; any other orientation records the press X and time and starts TimerPanorama.
    ''' </summary>
    Private Sub PanelPanorama_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            m_bPanelPanoramaMouseDown = True
            If m_CamPosition = CameraOrientation.Wall Then
                PanoramaWall_MouseDown(e)
            Else
                m_MouseX = e.X
                m_prevMoveTime = Date.Now
                TimerPanorama.Enabled = True
            End If
        End If
    End Sub

    Private Sub PanelPanorama_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseMove
        ' Ignores moves unless a left-button drag began on this panel.
        If Not m_bPanelPanoramaMouseDown Then Return
        If m_CamPosition = CameraOrientation.Wall Then
            PanoramaWall_MouseMove(e)
        Else
            Dim curMoveTime As Date = Date.Now
            Dim timeSpan As TimeSpan = curMoveTime.Subtract(m_prevMoveTime)
            Dim totalMilliseconds As Double = timeSpan.TotalMilliseconds
            ' Updates are throttled to at most one every 100 ms, and skipped moves are simply
            ' dropped.
            If totalMilliseconds < 100 Then
                Exit Sub
            End If
            m_prevMoveTime = curMoveTime
            ' The offset is measured from the press point, not from the last move. Holding the
            ' pointer 60 pixels right of the press keeps panning on every tick at 60 * 0.025 = 1.5
            ' per tick.
            m_MoveX = e.X - m_MouseX
        End If
    End Sub

    Private Sub PanelPanorama_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseUp
        ' Clearing the flag and the offsets stops the panorama timer's work. For wall cameras the
        ' base wall handler also sees the release.
        m_bPanelPanoramaMouseDown = False
        m_MouseX = 0
        m_MoveX = 0
        TimerPanorama.Enabled = False

        If m_CamPosition = CameraOrientation.Wall Then
            PanoramaWall_MouseUp(e)
        End If
    End Sub

    'Video position change handler
    Private Const PanoramaPanDelta As Double = 0.025

    ''' <summary>
    ''' While the panorama is dragged, this adds the current offset to m_PanoPan on every tick and
    ''' redraws. Pan accumulates without being wrapped or clamped.
    ''' </summary>
    Protected Overrides Sub TimerPanorama_Tick(sender As Object, e As System.EventArgs) Handles TimerPanorama.Tick
        If m_IVCtrl Is Nothing Then Return
        If Not m_bPanelPanoramaMouseDown Then Return

        Dim bRet As Boolean = False
        Dim pImageAddr As IntPtr = IntPtr.Zero

        Dim panoFrameSize As Integer = 0
        Dim panoWidth As Integer = 0
        Dim panoHeight As Integer = 0
        Dim panoBpp As Short = 0

        ' With m_MoveX at -40, each tick lowers m_PanoPan by 1.0, so the strip scrolls the other
        ' way.
        m_PanoPan += m_MoveX * PanoramaPanDelta

        SyncLock m_CurFrameLock

            bRet = m_IVCtrl.GetPanoramaImage(m_CurImagePtr, m_CurImageSize,
                                                                        m_Width,
                                                                        m_Height,
                                                                       m_PanoPan, m_PanoTilt, m_PanoZoom,
                                                        pImageAddr, panoFrameSize,
                                                                         panoWidth,
                                                                         panoHeight,
                                                                         panoBpp)
        End SyncLock

        If bRet Then
            ' The freshly returned width and height go in the first size pair and the stored
            ' m_PanoramaWidth and m_PanoramaHeight in the second. The bit depth passed is
            ' m_OutBpp, not panoBpp.
            bRet = RefreshPanoramaPanel(pImageAddr, panoFrameSize,
                                                             0, 0, panoWidth, panoHeight,
                                                             m_PanoramaWidth, m_PanoramaHeight,
                                                             m_OutVideoFcc, m_OutBpp)

        End If

    End Sub

#End Region


#Region "namespace"
End Class
#End Region
