' Shows dewarped views from a 360-degree camera through a VIPanogenics360Ctrl that turns the
' current raw frame into four pan/tilt/zoom views and a panorama strip. InitWindow records the
' frame geometry and gives each view a starting pan, tilt and zoom that depend on the camera
' orientation. The render methods read m_CurImagePtr under m_CurFrameLock, pass it to the control
' and hand the result to the base class panels. Mouse handlers on the four local panels and the
' panorama panel record drag state, and two timers turn that state into new view positions. Once
' UnwarpReleaseAll has run, the control is Nothing and every render path returns False or does
' nothing.
Imports Elvivex.LIB

Public Class Panogenics360UnWarpWindow
    Inherits GenUnWarpWindow

    Private Const MAXPAN As Double = 360
    Private Const MINPAN As Double = 0
    Private Const MAXTILT As Double = 180

    Private Const MINTILT As Double = 0
    ''' <summary>
    ''' Zoom limits, in the same units as m_InitZoomFactor, enforced by the wheel handler and by
    ''' right-button drags.
    ''' </summary>
    Private Const MAXZOOM As Double = 120
    Private Const MINZOOM As Double = 5
    ''' <summary>
    ''' Does all image transformation for this window; set to Nothing on release, and every method
    ''' checks it before use.
    ''' </summary>
    Private m_VIPanogenics360Ctrl As VIPanogenics360Ctrl

    Private Const MAXDeltaX As Integer = 1
    Private Const MAXDeltaY As Integer = 1
    Private Const deltaX As Single = 0.01
    Private Const deltaY As Single = 0.005

    ' for panoramic wall camera
    Private Const PanoramaPanDelta As Double = 0.025
    ''' <summary>
    ''' Upper bound on the pan step sent with one panorama timer tick; PanoramaPanDelta scales
    ''' horizontal mouse travel into that step.
    ''' </summary>
    Private Const MAXPanoPan As Integer = 10


    ''' <summary>
    ''' CameraPosition is clamped to 0..2 before it is cast to an orientation, so 5 becomes 2. The
    ''' unclamped value is what reaches the control's constructor.
    ''' </summary>
    Sub New(ByVal CameraPosition As Integer, Optional ByVal Quality As Integer = 1)
        MyBase.New(AxisType.PTZ, CameraPosition, False)

        ' Only the stored quality is clamped to 0..2; the control receives Quality as passed.
        m_OutputQuality = Math.Max(0, Math.Min(2, Quality))
        m_VIPanogenics360Ctrl = New VIPanogenics360Ctrl(CameraPosition, Quality)

        ' to change the initial zoom factor
        m_InitZoomFactor = 60
        m_CamPosition = CType(Math.Max(0, Math.Min(2, CameraPosition)), VITypes.CameraOrientation)

        m_bDisableDownSample = False
    End Sub

    ''' <summary>
    ''' Base resources are released first, then the control is closed. Any exception from Close is
    ''' swallowed, and Finally still clears the field so later calls hit the Nothing guards.
    ''' </summary>
    Public Overrides Sub UnwarpReleaseAll()
        MyBase.UnwarpReleaseAll()

        If (Not m_VIPanogenics360Ctrl Is Nothing) Then
            Try
                m_VIPanogenics360Ctrl.Close()
            Catch ex As Exception

            Finally
                m_VIPanogenics360Ctrl = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs once per initialisation: m_bGenUnwarpInit short-circuits repeat calls until something
    ''' resets it. If an earlier frame had a different size, the old buffers are released before the
    ''' new size is stored.
    ''' </summary>
    Protected Overrides Sub InitWindow(ByVal CurWidth As Integer, ByVal CurHeight As Integer, ByVal Bpp As Short, ByVal Fourcc As MediaShare.FourCCValue)
        If (m_bGenUnwarpInit) Then Return
        If (m_OrigWidth > 0) AndAlso ((m_OrigWidth <> CurWidth) OrElse (m_OrigHeight <> CurHeight)) Then
            UnwarpReleaseBuffersAndHandlers()
        End If
        m_OrigWidth = CurWidth
        m_OrigHeight = CurHeight
        m_InBpp = Bpp

        m_InVideoFcc = Fourcc
        m_Width = CurWidth
        m_Height = CurHeight

        ' The initial position is a quarter of each dimension, so a 1920x1080 frame gives 480 and
        ' 270.
        m_InitPosX = m_Width >> 2
        m_InitPosY = m_Height >> 2

        m_bDisableDownSample = True
        If (Not m_bDisableDownSample) AndAlso ((CurWidth >= 1600) AndAlso (CurHeight >= 1200)) Then
            m_DSRatio = 1

            m_DS = New DownSampler(CurWidth, CurHeight, m_InVideoFcc, m_InBpp, m_InVideoFcc, m_InBpp, m_DSRatio, 0)

            m_Width = CurWidth >> m_DSRatio
            m_Height = CurHeight >> m_DSRatio

            m_Width = (m_Width >> 4) << 4
            m_Height = (m_Height >> 4) << 4

            m_InitPosX = m_InitPosX >> m_DSRatio
            m_InitPosY = m_InitPosY >> m_DSRatio

        End If
        Dim i As Integer
        Dim iSelectedViewUnit As ViewUpdateUnit = Nothing
        ' The arrays have NumViews entries, but indexes 0 to 3 are written directly, so NumViews
        ' must be at least 4 or this throws.
        Dim pArray(Me.NumViews - 1) As Double
        pArray(0) = 45
        pArray(1) = 315
        pArray(2) = 135
        pArray(3) = 225
        Dim tArray(Me.NumViews - 1) As Double
        ' Wall and default orientations spread the four views 90 degrees apart in pan and give
        ' them one shared tilt (115 for wall, 45 otherwise). Ceiling repeats pans 45 and 315 for
        ' the lower and upper pairs with different tilts.
        Select Case m_CamPosition
            Case VITypes.CameraOrientation.Wall
                pArray(0) = 45
                pArray(1) = 315
                pArray(2) = 135
                pArray(3) = 225

                For i = 0 To Me.NumViews - 1
                    tArray(i) = 115
                Next

                'For a Ceiling camera with the ability to flip the image, the start positions will be 
            Case VITypes.CameraOrientation.Ceiling
                pArray(0) = 45
                pArray(1) = 315
                pArray(2) = 45
                pArray(3) = 315
                tArray(0) = MAXZOOM
                tArray(1) = MAXZOOM
                tArray(2) = 60
                tArray(3) = 60
            Case Else
                pArray(0) = 45
                pArray(1) = 315
                pArray(2) = 135
                pArray(3) = 225
                For i = 0 To Me.NumViews - 1
                    tArray(i) = 45
                Next

        End Select
        ' Views whose slot in m_ViewUnitList is Nothing are skipped. Every seeded view starts
        ' unselected.
        For i = 0 To Me.NumViews - 1
            iSelectedViewUnit = m_ViewUnitList(i)
            If (Not (iSelectedViewUnit Is Nothing)) Then
                iSelectedViewUnit.pan = pArray(i)
                iSelectedViewUnit.tilt = tArray(i)
                iSelectedViewUnit.zoom = m_InitZoomFactor
                iSelectedViewUnit.bIsSelected = False
            End If
        Next
        m_bGenUnwarpInit = True

    End Sub

    ''' <summary>
    ''' Renders one view at the given pan/tilt/zoom without drawing it. The output address, size and
    ''' dimensions are written back only when the control reports success; on failure the ByRef
    ''' arguments keep their incoming values.
    ''' </summary>
    Protected Overrides Function GetOneViewWithPanTilt(ByVal iIndex As Integer, ByVal p As Double, ByVal t As Double, ByVal z As Double, ByRef CurImageAddr As System.IntPtr, ByRef CurImageSize As Integer, ByRef Width As Integer, ByRef Height As Integer) As Boolean
        If (m_VIPanogenics360Ctrl Is Nothing) Then Return False

        Dim bRetVal As Boolean = False

        Dim Bpp As Short

        Dim currentImage As System.IntPtr
        Dim currentSize As Integer
        Dim outImageAddr As System.IntPtr = System.IntPtr.Zero
        Dim outImageSize As Integer = 0
        currentImage = System.IntPtr.Zero
        currentSize = 0
        Bpp = m_InBpp

        ' The frame pointer and size are read and used inside the lock so the frame cannot be
        ' swapped while the control reads it. The output geometry is also stored in the shared
        ' m_Out fields.
        SyncLock m_CurFrameLock
            currentImage = m_CurImagePtr
            currentSize = m_CurImageSize

            bRetVal = m_VIPanogenics360Ctrl.GetTransformedImageFromPTZ(iIndex, p, t, z, currentImage, currentSize, m_Width, m_Height, Bpp, m_InVideoFcc, outImageAddr, m_OutFrameSize, m_OutWidth, m_OutHeight, m_OutBpp, m_OutVideoFcc)
        End SyncLock

        If (bRetVal) Then
            CurImageAddr = outImageAddr
            CurImageSize = m_OutFrameSize

            Width = m_OutWidth
            Height = m_OutHeight

        End If
        Return bRetVal
    End Function

    ''' <summary>
    ''' Same transform as GetOneViewWithPanTilt, but the result is drawn straight into panel iIndex.
    ''' It returns False if either the transform or the panel refresh fails.
    ''' </summary>
    Protected Overrides Function RefreshOneViewWithPanTilt(ByVal iIndex As Integer, ByVal pan As Double, ByVal tilt As Double, ByVal zoom As Double) As Boolean
        If (m_VIPanogenics360Ctrl Is Nothing) Then Return False

        Dim bRetVal As Boolean = False

        Dim Bpp As Short

        Dim currentImage As System.IntPtr
        Dim currentSize As Integer
        Dim outImageAddr As System.IntPtr = System.IntPtr.Zero
        Dim outImageSize As Integer = 0
        currentImage = System.IntPtr.Zero
        currentSize = 0
        Bpp = m_InBpp

        SyncLock m_CurFrameLock
            currentImage = m_CurImagePtr
            currentSize = m_CurImageSize

            bRetVal = m_VIPanogenics360Ctrl.GetTransformedImageFromPTZ( _
                iIndex, _
                pan, _
                tilt, _
                zoom, _
                currentImage, _
                currentSize, _
                m_Width, _
                m_Height, _
                Bpp, _
                m_InVideoFcc, _
                outImageAddr, _
                m_OutFrameSize, _
                m_OutWidth, _
                m_OutHeight, _
                m_OutBpp, _
                m_OutVideoFcc)
        End SyncLock

        If (bRetVal) Then
            bRetVal = Me.RefreshOnePanel(iIndex, outImageAddr)
        End If
        Return bRetVal
    End Function

    ''' <summary>
    ''' Renders the whole panorama with a pan offset of zero and stores its frame size and
    ''' dimensions in the m_Panorama fields. Those stored dimensions are both the source and target
    ''' size for the panel refresh.
    ''' </summary>
    Protected Overrides Function RefreshPanoramaView() As Boolean

        If (m_VIPanogenics360Ctrl Is Nothing) Then Return False
        Dim bRetVal As Boolean = False

        Dim outImageAddr As System.IntPtr = System.IntPtr.Zero
        Dim currentImage As System.IntPtr
        Dim currentSize As Integer
        Dim Bpp As Short
        currentImage = System.IntPtr.Zero
        currentSize = 0
        Bpp = m_InBpp

        SyncLock m_CurFrameLock
            currentImage = m_CurImagePtr
            currentSize = m_CurImageSize

            bRetVal = m_VIPanogenics360Ctrl.GetPanoramaImage( _
                currentImage, _
                currentSize, _
                m_Width, _
                m_Height, _
                Bpp, _
                m_InVideoFcc, _
                0, _
                outImageAddr, _
                m_PanoramaFrameSize, _
                m_PanoramaWidth, _
                m_PanoramaHeight, _
                m_OutBpp, _
                m_OutVideoFcc)
        End SyncLock

        If (bRetVal) Then
            bRetVal = Me.RefreshPanoramaPanel( _
                outImageAddr, _
                m_PanoramaFrameSize, _
                0, 0, _
                m_PanoramaWidth, _
                m_PanoramaHeight, _
                m_PanoramaWidth, _
                m_PanoramaHeight, _
                m_OutVideoFcc, _
                m_OutBpp)
        End If

        Return bRetVal
    End Function

    Protected Overrides Sub SetMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal iSelectedView As Integer)
        MyBase.SetMouseDown(e, iSelectedView)
        Return
    End Sub

    ''' <summary>
    ''' Stores the new position on the selected view unit, but only while both that unit and the
    ''' control exist.
    ''' </summary>
    Private Sub UpdateSelectedViewPTZ(ByVal p As Double, ByVal t As Double, ByVal z As Double)
        If (Not m_iSelectedViewUnit Is Nothing) AndAlso (Not m_VIPanogenics360Ctrl Is Nothing) Then

            m_iSelectedViewUnit.pan = p
            m_iSelectedViewUnit.tilt = t
            m_iSelectedViewUnit.zoom = z
        End If
    End Sub

    Protected Overrides Sub SetMouseUp()
        MyBase.SetMouseUp()
        Return
    End Sub

    ''' <summary>
    ''' Wheel delta moves zoom the opposite way: one notch of +120 lowers zoom by 3.6, so 60 becomes
    ''' 56.4. The result is then clamped to MINZOOM..MAXZOOM. A zero delta or missing selection
    ''' leaves zoom unchanged.
    ''' </summary>
    Protected Overrides Sub SetMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        If (m_iSelectedViewUnit Is Nothing) OrElse (e Is Nothing) OrElse (e.Delta = 0) Then Return
        m_iSelectedViewUnit.zoom -= e.Delta * 0.03
        m_iSelectedViewUnit.zoom = Math.Min(MAXZOOM, Math.Max(MINZOOM, m_iSelectedViewUnit.zoom))

    End Sub

    ''' <summary>
    ''' Runs only while a mouse button is held in a local view. The view number 1 to 4 from the
    ''' panel handlers becomes index 0 to 3.
    ''' </summary>
    Protected Overrides Sub TimerSelectedViewPosition_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerSelectedViewPTZ.Tick
        If (m_iSelectedViewUnit Is Nothing) OrElse (m_VIPanogenics360Ctrl Is Nothing) Then Return
        If (Not m_bIsLocalViewWindowMouseDown) Then Return

        Dim bRetVal As Boolean = False

        Dim curIndex As Integer
        Dim iSelectedIndex As Integer
        Dim iDeltaX As Double
        Dim iDeltaY As Double
        Dim iDeltaZ As Double

        Dim p As Double
        Dim t As Double
        Dim z As Double

        Dim outImageAddr As System.IntPtr

        iSelectedIndex = m_iSelectedView - 1
        If (iSelectedIndex < 0) Then Return

        outImageAddr = System.IntPtr.Zero
        curIndex = 1
        p = m_iSelectedViewUnit.pan
        t = m_iSelectedViewUnit.tilt
        z = m_iSelectedViewUnit.zoom
        Select Case m_MouseKeyType
            ' Left drag moves pan and tilt by the recorded movement times deltaPT. These values
            ' are not clamped here, unlike zoom.
            Case MouseKeyType.LeftKeyDown

                iDeltaX = m_MoveX * deltaPT
                iDeltaY = m_MoveY * deltaPT

                p = p + iDeltaX
                t = t + iDeltaY
            ' Right drag changes zoom only, using vertical movement, and keeps it within
            ' MINZOOM..MAXZOOM.
            Case MouseKeyType.RightKeyDown
                iDeltaZ = m_MoveY * deltaZ
                z = z + iDeltaZ
                z = Math.Max(Math.Min(MAXZOOM, z), MINZOOM)

        End Select
        ' The control must accept the new position before anything is rendered. If SetPTZ fails,
        ' the view unit keeps its old pan, tilt and zoom.
        If (m_VIPanogenics360Ctrl.SetPTZ(m_iSelectedView - 1, p, t, z)) Then

            Dim iOutputWidth As Integer
            Dim iOutputHeight As Integer
            Dim iOutputBpp As Short
            Dim iOutputFcc As MediaShare.FourCCValue

            Dim CurSize As Integer

            ' The render and the update of the stored view position happen under the frame lock.
            ' Output geometry goes into locals, so the shared m_Out fields are not changed by a
            ' drag.
            SyncLock m_CurFrameLock
                bRetVal = m_VIPanogenics360Ctrl.GetTransformedImageFromPTZ(iSelectedIndex, p, t, z, m_CurImagePtr, m_CurImageSize, m_Width, m_Height, m_InBpp, m_InVideoFcc, outImageAddr, CurSize, iOutputWidth, iOutputHeight, iOutputBpp, iOutputFcc)
                UpdateSelectedViewPTZ(p, t, z)
            End SyncLock
            If (bRetVal) Then
                RefreshOnePanel(iSelectedIndex, outImageAddr)
            End If

        End If

        Return
    End Sub
    ''' <summary>
    ''' Each local panel passes its own 1-based view number. Focus is taken so the panel receives
    ''' later wheel events.
    ''' </summary>
    Private Sub PanelLocalView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseDown
        SetMouseDown(e, 1)

        PanelLocalView1.Focus()
    End Sub

    Private Sub PanelLocalView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseMove
        MyBase.SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseUp
        Me.SetMouseUp()
    End Sub
    Private Sub PanelLocalView1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseWheel
        Me.SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseDown
        SetMouseDown(e, 2)

        PanelLocalView2.Focus()
    End Sub

    Private Sub PanelLocalView2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseMove
        MyBase.SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseUp
        Me.SetMouseUp()
    End Sub
    Private Sub PanelLocalView2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseWheel
        Me.SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseDown
        SetMouseDown(e, 3)
        PanelLocalView3.Focus()
    End Sub

    Private Sub PanelLocalView3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseMove
        MyBase.SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseUp
        Me.SetMouseUp()
    End Sub
    Private Sub PanelLocalView3_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseWheel
        Me.SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseDown
        SetMouseDown(e, 4)

        PanelLocalView4.Focus()
    End Sub

    Private Sub PanelLocalView4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseMove
        MyBase.SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseUp
        Me.SetMouseUp()
    End Sub
    Private Sub PanelLocalView4_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseWheel
        Me.SetMouseWheel(e)
    End Sub

    ''' <summary>
    ''' Only the left button starts a panorama drag. Ceiling cameras use the base PanoramaWall
    ''' handling; other orientations record the press position and start the panorama timer.
    ''' </summary>
    Private Sub PanelPanorama_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseDown
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' dragging the pan object using the mouse focus
            m_bPanelPanoramaMouseDown = True

            If (m_CamPosition = VITypes.CameraOrientation.Ceiling) Then
                PanoramaWall_MouseDown(e)
            Else
                m_MouseX = e.X
                m_prevMoveTime = Date.Now
                TimerPanorama.Enabled = True
            End If
        End If
    End Sub

    Private Sub PanelPanorama_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseMove
        If (Not m_bPanelPanoramaMouseDown) Then Return
        If (m_CamPosition = VITypes.CameraOrientation.Ceiling) Then
            PanoramaWall_MouseMove(e)
        Else
            ' Moves are sampled at most once every 100 ms. m_MoveX is measured from the press
            ' point, not from the previous move, so holding still after a drag keeps panning at
            ' the same rate.
            Dim curTime As Date = Date.Now
            Dim span As Double = curTime.Subtract(m_prevMoveTime).TotalMilliseconds
            If (span < 100) Then Return

            m_prevMoveTime = curTime


            m_MoveX = e.X - m_MouseX
        End If
    End Sub

    ''' <summary>
    ''' Clears the drag state and stops the timer for every orientation, so a later tick exits
    ''' early. Ceiling cameras also get the base mouse-up handling.
    ''' </summary>
    Private Sub PanelPanorama_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseUp
        m_bPanelPanoramaMouseDown = False
        m_MouseX = 0
        m_MoveX = 0
        Me.TimerPanorama.Enabled = False
        If (m_CamPosition = VITypes.CameraOrientation.Ceiling) Then
            PanoramaWall_MouseUp(e)
        End If
    End Sub
    Protected Overrides Sub TimerPanorama_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPanorama.Tick
        If (m_VIPanogenics360Ctrl Is Nothing) Then Return
        If (Not m_bPanelPanoramaMouseDown) Then Return

        Dim bRetVal As Boolean = False

        ' Pan right Pan 90 Pan 180 Pan 270 
        ' Absolute position 99 0 - 1(1 = 180 degrees from CS(4) 1 - 2 (2 = 180 degrees from CS(4) 2 - 3 0 ( 360 degrees from CS(4)

        Dim outImageAddr As System.IntPtr = System.IntPtr.Zero
        ' Converts drag distance into a pan step clamped to plus or minus MAXPanoPan. For example,
        ' m_MoveX of 200 gives 5, and 600 gives 15, which is clamped to 10. A zero m_MoveX gives
        ' 0, and the tick returns without rendering.
        Dim iDeltaPan As Double = Math.Max(-MAXPanoPan, Math.Min(MAXPanoPan, m_MoveX * PanoramaPanDelta))
        If (Math.Abs(iDeltaPan) < 0.01) Then Return

        Dim currentImage As System.IntPtr
        Dim currentSize As Integer
        Dim Bpp As Short
        Dim outWidth As Integer = 0
        Dim outHeight As Integer = 0
        Dim outFrameSize As Integer = 0
        currentImage = System.IntPtr.Zero
        currentSize = 0
        Bpp = m_InBpp

        SyncLock m_CurFrameLock
            currentImage = m_CurImagePtr
            currentSize = m_CurImageSize

            ' The step is passed as the panorama pan offset. The output size goes into locals, so
            ' the stored panorama dimensions stay as RefreshPanoramaView set them.
            bRetVal = m_VIPanogenics360Ctrl.GetPanoramaImage(currentImage, currentSize, m_Width, m_Height, Bpp, m_InVideoFcc, iDeltaPan, outImageAddr, outFrameSize, outWidth, outHeight, m_OutBpp, m_OutVideoFcc)
        End SyncLock

        If (bRetVal) Then

            ' The panorama panel is always drawn at its stored size, whatever size the control
            ' returned for this step.
            bRetVal = Me.RefreshPanoramaPanel(outImageAddr, outFrameSize, 0, 0, outWidth, outHeight, m_PanoramaWidth, m_PanoramaHeight, m_OutVideoFcc, m_OutBpp)

        End If
    End Sub


End Class
