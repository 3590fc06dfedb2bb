' Shows four unwarped views and a panorama from one 360-degree camera frame. Each transform is
' handed to a VIVivotek360Ctrl instance, while GenUnWarpWindow supplies the frames, panels, timers
' and mouse state. Every render path picks its source under m_CurFrameLock: YUY2 input reads
' m_InputImageBufRGB32, which PreProcessInputSphereImage fills, and any other input reads the
' current frame pointer. The control's output then goes back to the caller (the Get methods) or to
' a panel (the Refresh methods). The panel mouse handlers only record state, and the two timer
' ticks turn that state into orientation, zoom or pan steps that are rendered and drawn. After
' UnwarpReleaseAll, the render methods return False and the timers do nothing.
Imports System.Runtime.InteropServices
Imports Elvivex.LIB

Public Class Vivotek360UnWarpWindow
    Inherits GenUnWarpWindow

    ''' <summary>
    ''' Performs every geometric transform. UnwarpReleaseAll sets it to Nothing, and each method
    ''' below checks it first, so calls made after release have no effect.
    ''' </summary>
    Private m_Vivotek360Ctrl As VIVivotek360Ctrl
    ''' <summary>
    ''' Zoom range enforced by wheel and right-drag clamping; for example, 90 becomes 100 and 6000
    ''' becomes 5000. TimerSelectedViewPosition_Tick also uses MINZOOM as the least timer interval.
    ''' </summary>
    Private Const MINZOOM As Integer = 100
    Private Const MAXZOOM As Integer = 5000
    ''' <summary>
    ''' Caps each left-drag step at ±1 before rounding, so one tick moves an angle by at most one
    ''' unit however far the mouse has moved.
    ''' </summary>
    Private Const MAXDeltaX As Integer = 1
    Private Const MAXDeltaY As Integer = 1
    ''' <summary>
    ''' Scale factors from mouse movement to angle; each left-drag tick sets them to 0.1 and 0.05,
    ''' so these starting values do not persist.
    ''' </summary>
    Private deltaX As Single = 0.1
    Private deltaY As Single = 0.1
    Private WALL_HorVerMAX As Integer = 180
    Private WALL_HorVerMIN As Integer = -180
    Private Const CeilFloor_HorMAX As Integer = 360
    Private Const CeilFloor_HorMIN As Integer = 0
    Private Const CeilFloor_VerMAX As Integer = 90
    Private Const CeilFloor_VerMIN As Integer = 0
    Private Const PanoramaPanDelta As Double = 0.025
    ''' <summary>
    ''' Bound on the pan offset sent to GetPanoramaImage per tick; a drag of 75 pixels still yields
    ''' 20.
    ''' </summary>
    Private Const MAXPanoPan As Integer = 20
    ''' <summary>
    ''' CoTaskMem buffer owned by this window that holds a 32-bit, row-reversed copy of the 24-bit
    ''' input. It is allocated or resized in PreProcessInputSphereImage and freed there or in
    ''' UnwarpReleaseAll.
    ''' </summary>
    Private m_InputImageBufRGB32 As IntPtr
    ''' <summary>
    ''' Byte size of that buffer, width × height × 4; it is compared on every frame to detect a
    ''' change of dimensions.
    ''' </summary>
    Private m_InputImageBufRGB32Size As Integer

    Public Sub New(ByVal CameraPosition As Integer, Optional ByVal Quality As Integer = 1)
        MyBase.New(AxisType.YPR, CameraPosition, False)

        ' Clamps quality into 0..2, so 5 gives 2 and -1 gives 0; the control constructed below
        ' receives Quality as passed in.
        m_OutputQuality = System.Math.Max(0, System.Math.Min(2, Quality))

        m_Vivotek360Ctrl = New VIVivotek360Ctrl(CameraPosition, Quality)

        m_InitZoomFactor = 110.0
        m_PanoPan = 0.0
        m_PanoTilt = 0.0
        m_PanoZoom = 85.0

        ' This later assignment replaces the 110 above, so the window starts with an initial zoom
        ' factor of 125.
        m_InitZoomFactor = 125.0

        m_bDisableDownSample = True

    End Sub

    Public Overrides Sub UnwarpReleaseAll()
        ' The base releases its resources first; this window's own buffer and control follow.
        MyBase.UnwarpReleaseAll()

        If System.IntPtr.Zero <> m_InputImageBufRGB32 Then
            Try
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(m_InputImageBufRGB32)
            Catch ex As Exception
            Finally
                ' Zeroing in Finally means a repeated call, or a free that threw, never frees the
                ' same pointer twice, and the render paths no longer see the old address.
                m_InputImageBufRGB32 = System.IntPtr.Zero
            End Try
        End If

        If Not m_Vivotek360Ctrl Is Nothing Then
            Try
                m_Vivotek360Ctrl.Close()
            Catch ex As Exception
            Finally
                ' Cleared even when Close throws, so every later render call returns False instead
                ' of using a closed control.
                m_Vivotek360Ctrl = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Mirrors one point into four positions using the frame size m_Width/m_Height. With a
    ''' 1920×1080 frame and a point at (500,300), views 1, 2 and 3 get (1420,300), (500,780) and
    ''' (1420,780).
    ''' </summary>
    Protected Overrides Sub SphereGetQuadViewPositions(ByVal CurX As Integer, ByVal CurY As Integer, ByVal Width As Integer, ByVal Height As Integer, ByRef PosX() As Integer, ByRef PosY() As Integer)
        ' Arrays are allocated only when the caller passes Nothing. A supplied array is reused and
        ' must hold at least four elements, since indices 0 to 3 are written.
        If PosX Is Nothing Then
            ReDim PosX(GenUnWarpWindow.NumViews - 1)
        End If
        If PosY Is Nothing Then
            ReDim PosY(GenUnWarpWindow.NumViews - 1)
        End If
        PosX(0) = CurX
        PosY(0) = CurY
        PosX(1) = m_Width - CurX
        PosY(1) = CurY
        PosX(3) = m_Width - CurX
        PosY(3) = m_Height - CurY
        PosX(2) = CurX
        PosY(2) = m_Height - CurY
    End Sub

    ''' <summary>
    ''' Renders view iIndex at the given orientation and returns the control's output pointer
    ''' without drawing it. The ByRef image outputs change only on success, so on False they keep
    ''' their earlier values.
    ''' </summary>
    Protected Overrides Function GetOneViewWithYPRZ(ByVal iIndex As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Integer, ByRef CurImageAddr As IntPtr, ByRef CurImageSize As Integer, ByRef Width As Integer, ByRef Height As Integer) As Boolean
        If Not (Not m_Vivotek360Ctrl Is Nothing) Then Return False
        Dim bRes As Boolean = False
        Dim CurBpp As Short
        Dim InputImagePtr As IntPtr
        Dim InputImageBufSize As Integer
        Dim RetImagePtr As IntPtr = IntPtr.Zero
        Dim retrealsize As Integer = 0

        InputImagePtr = IntPtr.Zero
        InputImageBufSize = 0

        ' Starts from the input depth; it is replaced by 32 when the converted buffer is read.
        CurBpp = m_InBpp
        ' The source is chosen and transformed under the same lock that PreProcessInputSphereImage
        ' holds while reallocating the 32-bit buffer, so that buffer is not freed or swapped
        ' during the transform.
        SyncLock (m_CurFrameLock)
            ' YUY2 input reads the converted 32-bit buffer with depth forced to 32; every other
            ' FourCC reads the current frame unchanged.
            Select Case m_InVideoFcc
                Case CType([LIB].MediaShare.FourCCValue.YUY2, [LIB].MediaShare.FourCCValue)
                    InputImagePtr = m_InputImageBufRGB32
                    InputImageBufSize = m_InputImageBufRGB32Size
                    CurBpp = 32

                Case Else
                    InputImagePtr = m_CurImagePtr
                    InputImageBufSize = m_CurImageSize
            End Select
            ' Output size, dimensions, depth and FourCC come back through the shared m_Out*
            ' fields, which the next lines copy to the caller.
            bRes = m_Vivotek360Ctrl.GetTransformedImageFromYPRZ(iIndex, yaw, pitch, roll, zoom, InputImagePtr, InputImageBufSize, m_Width, m_Height, CurBpp, m_InVideoFcc, RetImagePtr, m_OutFrameSize, m_OutWidth, m_OutHeight, m_OutBpp, m_OutVideoFcc)
        End SyncLock

        If bRes Then
            CurImageAddr = RetImagePtr
            CurImageSize = m_OutFrameSize
            Width = m_OutWidth
            Height = m_OutHeight
        End If

        Return bRes
    End Function

    ''' <summary>
    ''' Same transform as GetOneViewWithYPRZ, but the result is drawn into panel iIndex. The return
    ''' value is False if either the transform or the drawing fails.
    ''' </summary>
    Protected Overrides Function RefreshOneViewWithYPRZ(ByVal iIndex As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Integer) As Boolean
        If Not (Not m_Vivotek360Ctrl Is Nothing) Then Return False
        Dim bRes As Boolean = False

        Dim CurBpp As Short
        Dim InputImagePtr As IntPtr
        Dim InputImageBufSize As Integer
        Dim RetImagePtr As IntPtr = IntPtr.Zero
        Dim retrealsize As Integer = 0

        InputImagePtr = IntPtr.Zero
        InputImageBufSize = 0

        CurBpp = m_InBpp
        SyncLock (m_CurFrameLock)
            Select Case m_InVideoFcc
                Case CType([LIB].MediaShare.FourCCValue.YUY2, [LIB].MediaShare.FourCCValue)
                    InputImagePtr = m_InputImageBufRGB32
                    InputImageBufSize = m_InputImageBufRGB32Size
                    CurBpp = 32

                Case Else
                    InputImagePtr = m_CurImagePtr
                    InputImageBufSize = m_CurImageSize
            End Select
            bRes = m_Vivotek360Ctrl.GetTransformedImageFromYPRZ(iIndex, yaw, pitch, roll, zoom, InputImagePtr, InputImageBufSize, m_Width, m_Height, CurBpp, m_InVideoFcc, RetImagePtr, m_OutFrameSize, m_OutWidth, m_OutHeight, m_OutBpp, m_OutVideoFcc)
        End SyncLock

        If bRes Then
            bRes = RefreshOnePanel(iIndex, RetImagePtr)
        End If

        Return bRes
    End Function

    ''' <summary>
    ''' Orientation here is an output: the control derives yaw, pitch and roll from the sphere point
    ''' (cx, cy), and they are copied into the ByRef arguments only when it succeeds.
    ''' </summary>
    Protected Overrides Function GetOneViewWithSphereXY_YPRZ(ByVal iIndex As Integer, ByVal cx As Integer, ByVal cy As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer) As Boolean
        If Not (Not m_Vivotek360Ctrl Is Nothing) Then Return False
        Dim bRes As Boolean = False

        Dim CurBpp As Short
        Dim InputImagePtr As IntPtr
        Dim InputImageBufSize As Integer
        Dim RetImagePtr As IntPtr = IntPtr.Zero
        Dim retrealsize As Integer = 0
        Dim newYaw As Integer
        Dim newPitch As Integer
        Dim newRoll As Integer

        InputImagePtr = IntPtr.Zero
        InputImageBufSize = 0

        CurBpp = m_InBpp
        SyncLock (m_CurFrameLock)
            Select Case m_InVideoFcc
                Case CType([LIB].MediaShare.FourCCValue.YUY2, [LIB].MediaShare.FourCCValue)
                    InputImagePtr = m_InputImageBufRGB32
                    InputImageBufSize = m_InputImageBufRGB32Size
                    CurBpp = 32

                Case Else
                    InputImagePtr = m_CurImagePtr
                    InputImageBufSize = m_CurImageSize
            End Select
            ' zoom is passed straight through, while the derived angles land in locals first so
            ' that a failed call leaves the caller's angles untouched.
            bRes = m_Vivotek360Ctrl.GetTransformedImageFromSphereXY(iIndex, cx, cy, InputImagePtr, InputImageBufSize, m_Width, m_Height, CurBpp, m_InVideoFcc, RetImagePtr, m_OutFrameSize, m_OutWidth, m_OutHeight, m_OutBpp, m_OutVideoFcc, newYaw, newPitch, newRoll, zoom)
        End SyncLock

        If bRes Then
            yaw = newYaw
            pitch = newPitch
            roll = newRoll
            OutImageAddr = RetImagePtr
            OutImageSize = m_OutFrameSize
            OutWidth = m_OutWidth
            OutHeight = m_OutHeight
        End If

        Return bRes
    End Function

    ''' <summary>
    ''' Point-driven variant that draws into panel iIndex and also returns the orientation the
    ''' control derived from (cx, cy).
    ''' </summary>
    Protected Overrides Function RefreshOneViewWithSphereXY_YPRZ(ByVal iIndex As Integer, ByVal cx As Integer, ByVal cy As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Integer) As Boolean
        If Not (Not m_Vivotek360Ctrl Is Nothing) Then Return False
        Dim bRes As Boolean = False

        Dim CurBpp As Short
        Dim InputImagePtr As IntPtr
        Dim InputImageBufSize As Integer
        Dim RetImagePtr As IntPtr = IntPtr.Zero
        Dim retrealsize As Integer = 0
        Dim newYaw As Integer
        Dim newPitch As Integer
        Dim newRoll As Integer

        InputImagePtr = IntPtr.Zero
        InputImageBufSize = 0

        CurBpp = m_InBpp
        SyncLock (m_CurFrameLock)
            Select Case m_InVideoFcc
                Case CType([LIB].MediaShare.FourCCValue.YUY2, [LIB].MediaShare.FourCCValue)
                    InputImagePtr = m_InputImageBufRGB32
                    InputImageBufSize = m_InputImageBufRGB32Size
                    CurBpp = 32

                Case Else
                    InputImagePtr = m_CurImagePtr
                    InputImageBufSize = m_CurImageSize
            End Select
            bRes = m_Vivotek360Ctrl.GetTransformedImageFromSphereXY(iIndex, cx, cy, InputImagePtr, InputImageBufSize, m_Width, m_Height, CurBpp, m_InVideoFcc, RetImagePtr, m_OutFrameSize, m_OutWidth, m_OutHeight, m_OutBpp, m_OutVideoFcc, newYaw, newPitch, newRoll, zoom)
        End SyncLock

        If bRes Then
            ' Handing back the derived angles lets the caller store the orientation that produced
            ' the drawn panel.
            yaw = newYaw
            pitch = newPitch
            roll = newRoll
            bRes = RefreshOnePanel(iIndex, RetImagePtr)
        End If

        Return bRes
    End Function

    ''' <summary>
    ''' Renders the whole panorama with a pan offset of 0 and draws it at its native size. The size
    ''' lands in m_PanoramaWidth/m_PanoramaHeight, which TimerPanorama_Tick later uses as the panel
    ''' size.
    ''' </summary>
    Protected Overrides Function RefreshPanoramaView() As Boolean
        If Not (Not m_Vivotek360Ctrl Is Nothing) Then Return False
        Dim bRes As Boolean = False

        Dim CurBpp As Short
        Dim InputImagePtr As IntPtr
        Dim InputImageBufSize As Integer
        Dim RetImagePtr As IntPtr = IntPtr.Zero

        InputImagePtr = IntPtr.Zero
        InputImageBufSize = 0

        CurBpp = m_InBpp
        SyncLock (m_CurFrameLock)
            Select Case m_InVideoFcc
                Case CType([LIB].MediaShare.FourCCValue.YUY2, [LIB].MediaShare.FourCCValue)
                    InputImagePtr = m_InputImageBufRGB32
                    InputImageBufSize = m_InputImageBufRGB32Size
                    CurBpp = 32

                Case Else
                    InputImagePtr = m_CurImagePtr
                    InputImageBufSize = m_CurImageSize
            End Select
            bRes = m_Vivotek360Ctrl.GetPanoramaImage(InputImagePtr, InputImageBufSize, m_Width, m_Height, CurBpp, m_InVideoFcc, 0, RetImagePtr, m_PanoramaFrameSize, m_PanoramaWidth, m_PanoramaHeight, m_OutBpp, m_OutVideoFcc)
        End SyncLock

        If bRes Then
            bRes = RefreshPanoramaPanel(RetImagePtr, m_PanoramaFrameSize, 0, 0, m_PanoramaWidth, m_PanoramaHeight, m_PanoramaWidth, m_PanoramaHeight, m_OutVideoFcc, m_OutBpp)
        End If

        Return bRes
    End Function

    Protected Overrides Sub SetMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal iSelectedView As Integer)
        MyBase.SetMouseDown(e, iSelectedView)
    End Sub

    ''' <summary>
    ''' Stores the final orientation in the selected view unit. It is called inside the frame lock
    ''' after the transform, so the next tick starts from these values.
    ''' </summary>
    Private Sub UpdateSelectedViewYPRZ(ByVal y As Integer, ByVal p As Integer, ByVal r As Integer, ByVal z As Integer)
        If Not (Not m_iSelectedViewUnit Is Nothing) Then Return
        If Not (Not m_Vivotek360Ctrl Is Nothing) Then Return

        m_iSelectedViewUnit.yaw = y
        m_iSelectedViewUnit.pitch = p
        m_iSelectedViewUnit.roll = r
        m_iSelectedViewUnit.zoom = z
    End Sub

    Protected Overrides Sub SetMouseUp()
        MyBase.SetMouseUp()
    End Sub

    ''' <summary>
    ''' Only the stored zoom changes here and nothing is rendered. A wheel delta of 120 subtracts
    ''' 120 × 0.03 = 3.6, and the result is then clamped into MINZOOM..MAXZOOM.
    ''' </summary>
    Protected Overrides Sub SetMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A missing selection, a missing event or a zero delta leaves zoom as it is.
        If m_iSelectedViewUnit Is Nothing OrElse e Is Nothing OrElse e.Delta = 0 Then Return

        Dim delta As Integer
        Dim data As Double

        delta = e.Delta
        data = delta * 0.03
        m_iSelectedViewUnit.zoom -= data
        m_iSelectedViewUnit.zoom = System.Math.Min(MAXZOOM, System.Math.Max(MINZOOM, m_iSelectedViewUnit.zoom))
    End Sub

    ''' <summary>
    ''' Runs while the mouse is held on a local view and turns the base's m_MoveX/m_MoveY into one
    ''' orientation or zoom step per tick. The view is re-rendered only when a value actually
    ''' changes.
    ''' </summary>
    Protected Overrides Sub TimerSelectedViewPosition_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSelectedViewPTZ.Tick
        If Not (Not m_iSelectedViewUnit Is Nothing) Then Return
        If Not (Not m_Vivotek360Ctrl Is Nothing) Then Return
        If Not m_bIsLocalViewWindowMouseDown Then Return
        If TimerSelectedViewPTZ.Interval < MINZOOM Then
            TimerSelectedViewPTZ.Interval = MINZOOM
        End If

        Dim bRes As Boolean = False
        ' m_iSelectedView is 1-based, since the panel handlers pass 1 to 4; 0 means no selection,
        ' and the method stops.
        Dim iSelectedView As Integer = m_iSelectedView - 1
        If (iSelectedView < 0) Then Return

        Dim OutputImagePtr As IntPtr = IntPtr.Zero
        Dim SelectedViewOutputImageSize As Integer
        Dim SelectedViewOutputWidth As Integer
        Dim SelectedViewOutputHeight As Integer
        Dim CurBpp As Short
        Dim yaw As Integer
        Dim pitch As Integer
        Dim roll As Integer
        Dim zoom As Integer
        Dim PrevSelectedRoll As Integer
        Dim InputImagePtr As IntPtr
        Dim InputImageBufSize As Integer
        Dim curViewZoomRatio As Integer = 1

        yaw = m_iSelectedViewUnit.yaw
        pitch = m_iSelectedViewUnit.pitch
        roll = m_iSelectedViewUnit.roll
        zoom = CInt(m_iSelectedViewUnit.zoom)
        Select Case m_MouseKeyType
            Case GenUnWarpWindow.MouseKeyType.LeftKeyDown
                ' Worked case: m_MoveX = 30 gives 3.0, clamped to 1, and m_MoveY = -10 gives 0.5.
                ' CInt rounds half to even, so CInt(0.5) is 0 and a vertical component of exactly
                ' 0.5 never moves pitch.
                deltaX = 0.1
                deltaY = 0.05
                Dim dx As Double = System.Math.Max(-MAXDeltaX, System.Math.Min(MAXDeltaX, m_MoveX * deltaX))
                Dim dy As Double = System.Math.Max(-MAXDeltaY, System.Math.Min(MAXDeltaY, -m_MoveY * deltaY))
                ' On wall cameras a vertical component up to 0.8 in size is discarded, so a mostly
                ' horizontal drag does not drift pitch.
                If m_CamPosition = CameraOrientation.Wall AndAlso System.Math.Abs(dy) <= 0.8 Then
                    dy = 0
                End If
                pitch = pitch + CInt(dy)
                ' Horizontal drag turns yaw on wall cameras and roll on every other orientation.
                If m_CamPosition = CameraOrientation.Wall Then
                    yaw = yaw + CInt(dx)
                Else
                    roll = roll + CInt(dx)
                End If
                ' No angle changed after rounding, so the control is not called and nothing is
                ' redrawn.
                If (yaw = m_iSelectedViewUnit.yaw) AndAlso (pitch = m_iSelectedViewUnit.pitch) AndAlso (roll = m_iSelectedViewUnit.roll) Then
                    Return
                End If
            Case GenUnWarpWindow.MouseKeyType.RightKeyDown
                ' deltaZ comes from the base class. The step is rounded to an integer and the zoom
                ' is clamped into 100..5000.
                Dim dz As Double = m_MoveY * deltaZ
                zoom = zoom + CInt(dz)
                zoom = System.Math.Max(MINZOOM, System.Math.Min(MAXZOOM, zoom))
        End Select

        InputImagePtr = IntPtr.Zero
        InputImageBufSize = 0
        CurBpp = m_InBpp
        PrevSelectedRoll = yaw

        ' Pushes the new orientation to the control before rendering; if the control rejects it,
        ' the stored values stay unchanged.
        If Not m_Vivotek360Ctrl.SetYPRZ(m_iSelectedView - 1, yaw, pitch, roll, zoom) Then Return
        ' Catches right-drag ticks whose zoom was already at a clamp limit, which would otherwise
        ' redraw an identical view.
        If (yaw = m_iSelectedViewUnit.yaw) AndAlso (pitch = m_iSelectedViewUnit.pitch) AndAlso (roll = m_iSelectedViewUnit.roll) AndAlso (zoom = CInt(m_iSelectedViewUnit.zoom)) Then
            Return
        End If

        SyncLock (m_CurFrameLock)
            Select Case m_InVideoFcc
                Case CType([LIB].MediaShare.FourCCValue.YUY2, [LIB].MediaShare.FourCCValue)
                    InputImagePtr = m_InputImageBufRGB32
                    InputImageBufSize = m_InputImageBufRGB32Size
                    CurBpp = 32
                Case Else
                    InputImagePtr = m_CurImagePtr
                    InputImageBufSize = m_CurImageSize
            End Select
            Dim tmpyaw As Integer = yaw
            bRes = m_Vivotek360Ctrl.GetTransformedImageFromYPRZ(m_iSelectedView - 1, yaw, pitch, roll, zoom, InputImagePtr, InputImageBufSize, m_Width, m_Height, CurBpp, m_InVideoFcc, OutputImagePtr, SelectedViewOutputImageSize, SelectedViewOutputWidth, SelectedViewOutputHeight, m_OutBpp, m_OutVideoFcc)
            ' Saved under the lock right after the transform, so the stored state matches the
            ' image being drawn.
            UpdateSelectedViewYPRZ(yaw, pitch, roll, zoom)
        End SyncLock

        If bRes Then
            ' RefreshOnePanel takes the 0-based index, unlike m_iSelectedView.
            RefreshOnePanel(iSelectedView, OutputImagePtr)
        End If
    End Sub

    ''' <summary>
    ''' Each panel passes its 1-based number. Taking focus lets the panel receive the MouseWheel
    ''' events handled further down.
    ''' </summary>
    Private Sub PanelLocalView1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PanelLocalView1.MouseDown
        SetMouseDown(e, 1)
        Me.PanelLocalView1.Focus()
    End Sub

    Private Sub PanelLocalView1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseMove
        SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView1_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseDown
        SetMouseDown(e, 2)
        Me.PanelLocalView2.Focus()
    End Sub

    Private Sub PanelLocalView2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseMove
        SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView2_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView2_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseDown
        SetMouseDown(e, 3)
        Me.PanelLocalView3.Focus()
    End Sub

    Private Sub PanelLocalView3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseMove
        SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView3_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView3_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseWheel
        SetMouseWheel(e)
    End Sub
    Private Sub PanelLocalView4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseDown
        SetMouseDown(e, 4)
        Me.PanelLocalView4.Focus()
    End Sub

    Private Sub PanelLocalView4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseMove
        SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView4_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView4_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelPanorama_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseDown
        ' Only the left button starts a panorama drag.
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then Return

        m_bPanelPanoramaMouseDown = True

        ' Wall cameras use the base's wall drag handlers. Otherwise the press position and time
        ' are recorded and TimerPanorama starts producing pan steps.
        If m_CamPosition = CameraOrientation.Wall Then
            PanoramaWall_MouseDown(e)
        Else
            m_prevMoveTime = System.DateTime.Now
            m_MouseX = e.X
            TimerPanorama.Enabled = True
        End If
    End Sub

    Private Sub PanelPanorama_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseMove
        If Not m_bPanelPanoramaMouseDown Then Return

        If m_CamPosition = CameraOrientation.Wall Then
            PanoramaWall_MouseMove(e)
        Else
            Dim CurTime As System.DateTime = System.DateTime.Now
            Dim Delta As Double = CurTime.Subtract(m_prevMoveTime).TotalMilliseconds()
            ' Movement is sampled at most once every 100 ms. m_MoveX is measured from the press
            ' point, not from the previous move, so holding the mouse 30 px right keeps panning by
            ' the same amount on every tick.
            If Delta < 100 Then Return
            m_prevMoveTime = CurTime
            m_MoveX = e.X - m_MouseX
        End If
    End Sub

    Private Sub PanelPanorama_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseUp
        ' Any button release ends the drag and resets the offset, so the next press starts from
        ' zero.
        m_bPanelPanoramaMouseDown = False
        m_MouseX = 0
        m_MoveX = 0
        TimerPanorama.Enabled = False
        If m_CamPosition = CameraOrientation.Wall Then
            PanoramaWall_MouseUp(e)
        End If
    End Sub

    ''' <summary>
    ''' Pans the panorama by the drag offset on each tick while the button is held; an offset of -45
    ''' is clamped to -20.
    ''' </summary>
    Protected Overrides Sub TimerPanorama_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPanorama.Tick
        If Not (Not m_Vivotek360Ctrl Is Nothing) Then Return
        If Not m_bPanelPanoramaMouseDown Then Return

        Dim bRes As Boolean = False
        Dim OutputImagePtr As IntPtr = IntPtr.Zero
        Dim dx As Integer
        Dim OutputImageSize As Integer
        Dim OutputWidth As Integer
        Dim OutputHeight As Integer
        Dim CurBpp As Short
        Dim InputImagePtr As IntPtr
        Dim InputImageBufSize As Integer

        dx = System.Math.Max(-MAXPanoPan, System.Math.Min(MAXPanoPan, m_MoveX))
        InputImagePtr = IntPtr.Zero
        InputImageBufSize = 0

        CurBpp = m_InBpp
        SyncLock (m_CurFrameLock)
            Select Case m_InVideoFcc
                Case CType([LIB].MediaShare.FourCCValue.YUY2, [LIB].MediaShare.FourCCValue)
                    InputImagePtr = m_InputImageBufRGB32
                    InputImageBufSize = m_InputImageBufRGB32Size
                    CurBpp = 32
                Case Else
                    InputImagePtr = m_CurImagePtr
                    InputImageBufSize = m_CurImageSize
            End Select
            bRes = m_Vivotek360Ctrl.GetPanoramaImage(InputImagePtr, InputImageBufSize, m_Width, m_Height, CurBpp, m_InVideoFcc, dx, OutputImagePtr, OutputImageSize, OutputWidth, OutputHeight, m_OutBpp, m_OutVideoFcc)
        End SyncLock

        If bRes Then
            ' The output is drawn into a panel sized by the last RefreshPanoramaView, whatever
            ' size this call returned.
            bRes = RefreshPanoramaPanel(OutputImagePtr, OutputImageSize, 0, 0, OutputWidth, OutputHeight, m_PanoramaWidth, m_PanoramaHeight, m_OutVideoFcc, m_OutBpp)
        End If
    End Sub

    ''' <summary>
    ''' After the base's preprocessing succeeds, a 24-bit frame may be copied into the 32-bit buffer
    ''' that the render paths read. The method returns True when no copy is needed, and False when
    ''' the base fails, the frame pointer is zero or the copy throws.
    ''' </summary>
    Protected Overrides Function PreProcessInputSphereImage(ByVal CurImage As Object, ByVal CurImageSize As Integer, ByVal CurWidth As Integer, ByVal CurHeight As Integer) As Boolean
        Dim bRes As Boolean = False

        If (MyBase.PreProcessInputSphereImage(CurImage, CurImageSize, CurWidth, CurHeight)) Then
            bRes = True
            ' Input at any depth other than 24 bits is left untouched and counts as success.
            If m_InBpp <> 24 Then
                Return bRes
            End If

            Select Case m_OutVideoFcc
                Case CType([LIB].MediaShare.FourCCValue.YUY2, [LIB].MediaShare.FourCCValue)
                    ' Convert rgb24 to rgb32, so that movie player player can handle rgb32
                    Dim NeededRGB32Size As Integer = CInt(m_Width * m_Height) << 2
                    ' The buffer is reallocated only when it is missing or the frame size has
                    ' changed; for a 640×480 frame it needs 640 × 480 × 4 = 1,228,800 bytes.
                    If IntPtr.Zero = m_InputImageBufRGB32 OrElse m_InputImageBufRGB32Size <> NeededRGB32Size Then
                        ' Four bytes per pixel, sized from the current frame dimensions; the
                        ' buffer is kept across frames, reallocated when the frame size changes,
                        ' and otherwise only freed in UnwarpReleaseAll.
                        SyncLock (m_CurFrameLock)
                            If IntPtr.Zero <> m_InputImageBufRGB32 Then
                                Marshal.FreeCoTaskMem(m_InputImageBufRGB32)
                                m_InputImageBufRGB32 = IntPtr.Zero
                            End If
                            m_InputImageBufRGB32Size = NeededRGB32Size
                            m_InputImageBufRGB32 = Marshal.AllocCoTaskMem(m_InputImageBufRGB32Size)
                        End SyncLock
                    End If
                    ' Row strides of 3 and 4 bytes per pixel; the source is read as tightly packed
                    ' rows with no padding.
                    Dim LineWid As Integer = m_Width * 3
                    Dim LineWidRGB32 As Integer = m_Width << 2
                    ' Without a current frame there is nothing to copy; False is returned even
                    ' though the buffer may already be allocated.
                    If (IntPtr.Zero = m_CurImagePtr) Then
                        Return False
                    End If
                    Dim ptrSrc As IntPtr = m_CurImagePtr
                    Dim ptrDst As IntPtr = m_InputImageBufRGB32
                    Dim iSrcIndex As Integer = 0
                    ' Writing starts at the last destination row and moves up one row per source
                    ' row, so the image ends up vertically flipped. For a 4×2 frame the buffer is
                    ' 32 bytes and the stride is 16; source row 0 goes to offset 16 and row 1 to
                    ' offset 0.
                    Dim iDestRGB32Index As Integer = (m_Width * m_Height << 2) - LineWidRGB32
                    Dim iDestIndex As Integer
                    Dim y, x As Integer

                    bRes = False
                    Try
                        For y = 0 To m_Height - 1
                            iDestIndex = iDestRGB32Index
                            For x = 0 To m_Width - 1
                                ' The three colour bytes keep their order; the fourth byte of each
                                ' destination pixel is not written here.
                                Marshal.WriteByte(ptrDst, iDestIndex, Marshal.ReadByte(ptrSrc, iSrcIndex))
                                Marshal.WriteByte(ptrDst, iDestIndex + 1, Marshal.ReadByte(ptrSrc, iSrcIndex + 1))
                                Marshal.WriteByte(ptrDst, iDestIndex + 2, Marshal.ReadByte(ptrSrc, iSrcIndex + 2))
                                iSrcIndex = iSrcIndex + 3
                                iDestIndex = iDestIndex + 4
                            Next
                            iDestRGB32Index = iDestRGB32Index - LineWidRGB32
                        Next
                        ' Reached only if every pixel was copied; an exception in the loop leaves
                        ' bRes False.
                        bRes = True
                    Catch ex As Exception
                    End Try

            End Select
        End If

        Return bRes
    End Function
End Class
