' Turns fisheye (circular) video frames into four pan/tilt views and one panorama, with every
' transform done by a VISentry360Ctrl that holds the circle's center and radius.
' SphereRefreshImages drives each frame: it finds the circle once, (re)initialises when the
' resolution changes, lets the base class store the frame, then redraws the quad views or the
' panorama. The panorama is either the control's full unwrapped strip or a rectangle cut straight
' from the frame around the center (180-degree mode), and a drag on it scrolls the image by
' rotating every pixel row. A drag on a local view changes that view's pan and tilt and redraws
' it. Reads of the shared frame buffer are done under m_CurFrameLock, and the panorama buffer and
' scroll offset are changed under m_CurPanoramaFrameLock.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports Elvivex.LIB.MediaShare
Imports System.Windows.Forms
Imports Elvivex.LIB

Public Class Sentry360UnWarpWindow
    Inherits GenUnWarpWindow
    ''' <summary>
    ''' Every view and panorama image comes from this control; it is set to Nothing on release, so
    ''' the methods that use it first check for Nothing and then return False.
    ''' </summary>
    Private m_SentryCtrl As VISentry360Ctrl 'Sentry MultiPTZ Control
    Private m_scale As Integer
    ''' <summary>
    ''' Starting zoom factor; ResolutionChange hands it to the replacement control. Nothing in this
    ''' class changes it after construction.
    ''' </summary>
    Private m_zoomfactor As Double
    ''' <summary>
    ''' Center of the fisheye circle in working-frame pixels. If center and radius are all zero, the
    ''' circle is not yet known and SphereRefreshImages detects it; InitWindow halves these values
    ''' when it downsamples.
    ''' </summary>
    Private m_CenterX, m_CenterY As Integer
    Private m_Radius As Integer
    ''' <summary>
    ''' Accumulated horizontal scroll of the panorama in pixels; its sign gives the direction.
    ''' RefreshPanoramaView applies it again to each new frame so the user's scroll survives frame
    ''' updates.
    ''' </summary>
    Private m_CurXOffset As Integer 'scrolling 
    ''' <summary>
    ''' Scratch space for one pixel row while RolloverPanonamaImage rotates it; allocated on first
    ''' use and freed in UnwarpReleaseAll.
    ''' </summary>
    Private m_PanoramaRowBuf As IntPtr 'row buffer
    Private m_CropRowBuf As IntPtr 'row buffer
    ''' <summary>
    ''' True selects the cropped-rectangle panorama, False the control's unwrapped panorama.
    ''' </summary>
    Private m_b180DegreeCrop As Boolean
    ''' <summary>
    ''' Any nonzero value makes RefreshPanoramaPanel show only the middle half of the source width.
    ''' </summary>
    Private m_CameraOrientation As Integer = 1 ' 1 for ceiling mounting
    ''' <summary>
    ''' Initial zoom factor given to every view and to the control.
    ''' </summary>
    Private Const m_dCoeff As Double = 2.0

    ''' <summary>
    ''' Zoom change for each mouse-wheel event on a local view.
    ''' </summary>
    Const ZoomFactorDelta As Double = 0.25 'keyboardzoom
    Private m_curLocalViewWindow As Panel = Nothing
    Private m_PreMoveTime As DateTime
    ''' <summary>
    ''' Panorama drag: 0.1 scroll pixels per pixel of mouse offset, so a 57 px drag gives CInt(5.7)
    ''' = 6 px per timer tick, capped at RollOverThreshold (10).
    ''' </summary>
    Const PanoramaPanDelta As Double = 0.1
    Const RollOverThreshold As Integer = 10

    ''' <summary>
    ''' Top-left corner and size of the 180-degree crop in working-frame pixels, computed once by
    ''' GetCropParameters while width and height are still zero.
    ''' </summary>
    Private m_CropSP_X As Integer
    Private m_CropSP_Y As Integer
    Private m_CropWidth As Integer
    Private m_CropHeight As Integer
    ''' <summary>
    ''' Pi/10 radians (18 degrees); GetCropParameters takes the crop's half-width and half-height as
    ''' the cosine and sine of this angle times the radius.
    ''' </summary>
    Private Const CropAngle As Double = 0.3141592653589793
    ''' <summary>
    ''' Unmanaged 24-bit copy of the cropped region, allocated once by GetCroppedImage; its byte
    ''' count is in m_CroppedImageSize.
    ''' </summary>
    Private m_CroppedImagePtr As IntPtr
    Private m_CroppedImageSize As Integer

    ''' <summary>
    ''' Zero CenterX, CenterY and Radius leave the circle to be detected from the first frame.
    ''' </summary>
    Public Sub New(ByVal CenterX As Integer, ByVal CenterY As Integer, ByVal Radius As Integer, ByVal CameraPosition As Integer, Optional ByVal b180DegreeView As Boolean = False, Optional ByVal Quality As Integer = 1)

        MyBase.New(GenUnWarpWindow.AxisType.PTZ, CameraPosition)
        ' Camera position and quality are clamped to 0..2, so out-of-range arguments become the
        ' nearest end value.
        m_CamPosition = CType(System.Math.Max(0, System.Math.Min(2, CameraPosition)), VITypes.CameraOrientation)
        m_scale = 1
        m_InitZoomFactor = m_dCoeff
        m_zoomfactor = m_InitZoomFactor
        m_CenterX = CenterX
        m_CenterY = CenterY
        m_Radius = Radius
        m_OutputQuality = System.Math.Max(0, System.Math.Min(2, Quality))
        ' The control is made with the constructor's circle values; InitWindow and
        ' ResolutionChange later update or replace it once the real circle and any downsampling
        ' are known.
        m_SentryCtrl = New VISentry360Ctrl(m_CenterX, m_CenterY, m_Radius, m_InitZoomFactor, CameraPosition)
        m_PanoPan = 0.0
        m_PanoTilt = 0.0
        m_PanoZoom = 0.0
        m_CurXOffset = 0
        m_PanoramaRowBuf = IntPtr.Zero
        m_CropRowBuf = IntPtr.Zero
        m_b180DegreeCrop = b180DegreeView
        ' Output images are 24 bpp with a zero FourCC, which is the format RefreshPanoramaPanel
        ' and GetCroppedImage assume (3 bytes per pixel).
        m_OutVideoFcc = CType(0, FourCCValue)
        m_OutBpp = 24
    End Sub
    ''' <summary>
    ''' Base resources are released first, then this class's unmanaged buffers and the control.
    ''' </summary>
    Public Overrides Sub UnwarpReleaseAll()
        MyBase.UnwarpReleaseAll()

        If (IntPtr.Zero <> m_PanoramaRowBuf) Then
            Try
                Marshal.FreeCoTaskMem(m_PanoramaRowBuf)
            Catch ex As Exception

            Finally
                ' The pointer is zeroed in Finally, even if freeing throws, so a second call does
                ' not free the same block again.
                m_PanoramaRowBuf = IntPtr.Zero
            End Try
        End If
        If (IntPtr.Zero <> m_CroppedImagePtr) Then
            Try
                Marshal.FreeCoTaskMem(m_CroppedImagePtr)
            Catch ex As Exception

            Finally
                m_CroppedImagePtr = IntPtr.Zero
            End Try
        End If
        If (IntPtr.Zero <> m_CropRowBuf) Then
            Try
                Marshal.FreeCoTaskMem(m_CropRowBuf)
            Catch ex As Exception

            Finally
                m_CropRowBuf = IntPtr.Zero
            End Try
        End If
        ' Once the control is gone, every view and panorama method that checks m_SentryCtrl
        ' returns False.
        If (m_SentryCtrl IsNot Nothing) Then
            Try
                m_SentryCtrl.Close()
            Catch ex As Exception

            Finally
                m_SentryCtrl = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Finds the fisheye circle in one frame. Before detection it fills the outputs with a
    ''' fallback: the image center, with a radius of half the shorter side. For 1920x1080 that is
    ''' (960, 540) with radius 540. GetSphereParams may overwrite these. Returns True only if
    ''' detection reports success.
    ''' </summary>
    Private Function Set360CameraParams(ByVal onefrm As Object, ByVal onefrmlen As Integer, ByVal w As Integer, ByVal h As Integer, ByRef centerX As Integer, ByRef centerY As Integer, ByRef radius As Integer) As Boolean
        Dim bResult As Boolean = False

        If (onefrm Is Nothing) Then Return False
        If (0 >= onefrmlen) Then Return False

        ' If a circle is already set, the method returns at once and leaves the ByRef outputs
        ' unwritten; SphereRefreshImages calls it only when all three values are zero.
        If ((0 <> m_CenterX) Or (0 <> m_CenterY) Or (0 <> m_Radius)) Then
            Return True
        End If

        Dim pDC As VIDeWarp = Nothing
        centerX = w >> 1
        centerY = h >> 1
        radius = Math.Min(centerX, centerY)
        Try
            If (pDC Is Nothing) Then
                pDC = New VIDeWarp()
            End If
            ' The detector object is closed whatever the result, and any exception leaves bResult
            ' False.
            If (pDC.GetSphereParams(onefrm, onefrmlen, w, h, centerX, centerY, radius)) Then
                bResult = True
            End If
            pDC.Close()
        Catch ex As Exception

        Finally
            pDC = Nothing
        End Try
        Return bResult
    End Function
    ''' <summary>
    ''' Per-frame entry point. Order: detect the circle, handle a size change, initialise,
    ''' preprocess the frame, then redraw the views of the current mode. If initialisation failed it
    ''' returns before any drawing, and a null image does nothing.
    ''' </summary>
    Overrides Sub SphereRefreshImages(ByVal CurImage As Object, ByVal CurImageSize As Integer, ByVal CurBpp As Short, ByVal Fourcc As FourCCValue, ByVal CurWidth As Integer, ByVal CurHeight As Integer)
        If (m_bTerminate) Then Return
        If (CurImage IsNot Nothing) Then
            If (0 >= CurImageSize) Then Return
            If (0 >= CurBpp) Then Return
            If (0 >= CurWidth) Then Return
            If (0 >= CurHeight) Then Return

            Dim bWindowPanelChanged As Boolean = False

            Dim CenterX As Integer
            Dim CenterY As Integer
            Dim Radius As Integer

            ' Runs only while center and radius are all zero. If detection fails, the fallback
            ' circle is stored so this block does not run on later frames.
            If ((0 = m_CenterX) AndAlso (0 = m_CenterY) AndAlso (0 = m_Radius)) Then
                If ((CurImage IsNot Nothing) AndAlso _
                    (Set360CameraParams(CurImage, CurImageSize, CurWidth, CurHeight, CenterX, CenterY, Radius))) Then
                    m_CenterX = CenterX
                    m_CenterY = CenterY
                    m_Radius = Radius
                Else
                    m_CenterX = CurWidth >> 1
                    m_CenterY = CurHeight >> 1
                    m_Radius = Math.Min(m_CenterX, m_CenterY)
                End If
            End If

            ' After initialisation, a frame of a different size first gets a fresh circle
            ' detection through ResolutionChange.
            If ((m_bGenUnwarpInit) AndAlso _
                (0 < m_OrigWidth) AndAlso _
                (0 < m_OrigHeight)) Then
                If ((CurWidth <> m_OrigWidth) OrElse (CurHeight <> m_OrigHeight)) Then
                    ResolutionChange(CurImage, CurImageSize, CurWidth, CurHeight)
                End If
            End If

            If (Not m_bGenUnwarpInit) Then
                InitWindow(CurWidth, CurHeight, CurBpp, Fourcc)
            End If

            ' Catches a size change that ResolutionChange did not handle, for example when
            ' detection there failed: the window is rebuilt with the current circle values.
            If (0 < m_OrigWidth) Then
                If ((m_OrigWidth <> CurWidth) OrElse (m_OrigHeight <> CurHeight)) Then
                    m_bGenUnwarpInit = False
                    InitWindow(CurWidth, CurHeight, CurBpp, Fourcc)
                End If
            End If

            If (Not m_bGenUnwarpInit) Then
                Return
            End If

            ' The base class stores the frame; only when it reports a change are the views for the
            ' current mode redrawn.
            bWindowPanelChanged = PreProcessInputSphereImage(CurImage, CurImageSize, CurWidth, CurHeight)
            If (bWindowPanelChanged) Then
                If (m_CurViewMode = ViewMode.QuadView) Then
                    RefreshQuadViews()
                ElseIf (m_CurViewMode = ViewMode.Panorama) Then
                    RefreshPanoramaView()
                End If
            End If

        End If
    End Sub

    Protected Overrides Sub InitWindow(ByVal CurWidth As Integer, ByVal CurHeight As Integer, ByVal Bpp As Short, ByVal Fourcc As FourCCValue)

        ' Runs once per setup; callers clear m_bGenUnwarpInit to force it to run again.
        If m_bGenUnwarpInit Then Return

        'reset orig width and height in case the resolution was changed
        If (0 < m_OrigWidth) Then
            If ((m_OrigWidth <> CurWidth) OrElse (m_OrigHeight <> CurHeight)) Then
                UnwarpReleaseBuffersAndHandlers()
            End If
        End If

        ' The full incoming size is stored before any downsampling, so later comparisons with
        ' incoming frame sizes still match.
        m_OrigWidth = CurWidth
        m_OrigHeight = CurHeight
        m_InBpp = Bpp
        m_InVideoFcc = Fourcc

        m_Width = CurWidth
        m_Height = CurHeight
        m_InitPosX = m_CenterX
        ' For example, a radius of 400 puts the default view point 300 px above the center.
        m_InitPosY = m_CenterY - CInt(0.75 * m_Radius)  '25% region not usable (downdome and camera mount) - video sample

        ' Frames larger than 1600x1200 are halved (ratio 1 means one right shift) and rounded down
        ' to a multiple of 16. For 2592x1944 that gives 1296x972, which becomes 1296x960. The
        ' start point, center and radius are halved to match.
        If ((CurWidth > 1600) AndAlso (CurHeight > 1200) AndAlso (0 < m_DSRatio)) Then
            m_DSRatio = 1
            m_DS = New DownSampler(CurWidth, CurHeight, m_InVideoFcc, m_InBpp, m_InVideoFcc, m_InBpp, m_DSRatio, 0)
            m_Width = CurWidth >> m_DSRatio
            m_Height = CurHeight >> m_DSRatio
            m_Width = m_Width >> 4 << 4
            m_Height = m_Height >> 4 << 4
            m_InitPosX = m_InitPosX >> m_DSRatio
            m_InitPosY = m_InitPosY >> m_DSRatio
            m_CenterX = m_CenterX >> m_DSRatio
            m_CenterY = m_CenterY >> m_DSRatio
            m_Radius = m_Radius >> m_DSRatio
        End If

        ' The control gets the circle in working (possibly downsampled) coordinates.
        If (m_SentryCtrl IsNot Nothing) Then m_SentryCtrl.UpdateParams(m_CenterX, m_CenterY, m_Radius)

        Dim PosX() As Integer = Nothing
        Dim PosY() As Integer = Nothing
        ' The start point is spread into four view positions, and each view gets that position,
        ' the default zoom and no selection.
        SphereGetQuadViewPositions(m_InitPosX, m_InitPosY, m_Width, m_Height, PosX, PosY)

        If ((PosX IsNot Nothing) AndAlso (PosY IsNot Nothing)) Then
            Dim i As Integer
            Dim obj As ViewUpdateUnit = Nothing
            For i = 0 To GenUnWarpWindow.NumViews - 1
                obj = CType(m_ViewUnitList(i), ViewUpdateUnit)
                If (obj IsNot Nothing) Then
                    obj.posX = PosX(i)
                    obj.posY = PosY(i)
                    obj.zoom = m_InitZoomFactor 'default one
                    obj.bIsSelected = False
                End If
            Next i
            ' Set only when both position arrays exist.
            m_bGenUnwarpInit = True
        End If
    End Sub
    'flatten image layout, quad views in top and bottom rows?
    Protected Overrides Sub SphereGetQuadViewPositions(ByVal CurX As Integer,
                                                       ByVal CurY As Integer,
                                                       ByVal Width As Integer,
                                                       ByVal Height As Integer,
                                                       ByRef PosX() As Integer,
                                                       ByRef PosY() As Integer)
        ' Allocates the output arrays when the caller passes Nothing.
        If (PosX Is Nothing) Then
            ReDim PosX(0 To GenUnWarpWindow.NumViews - 1)
        End If
        If (PosY Is Nothing) Then
            ReDim PosY(0 To GenUnWarpWindow.NumViews - 1)
        End If

        PosX(0) = CurX
        PosY(0) = CurY
        PosX(1) = m_Width - CurX
        PosY(1) = CurY
        PosX(2) = m_Width - CurX
        PosY(2) = m_Height - CurY
        PosX(3) = CurX
        PosY(3) = m_Height - CurY

        Dim i As Integer
        Try
            PosX(0) = CurX
            PosY(0) = CurY
            ' Rotates the start point about the circle center: view 1 by a quarter turn, view 2 by
            ' the opposite quarter turn, view 3 by a half turn. With center (512, 384) and start
            ' (512, 96): view 1 is (800, 384), view 2 is (224, 384), view 3 is (512, 672).
            PosX(1) = m_CenterX + m_CenterY - CurY
            PosY(1) = m_CenterY - m_CenterX + CurX
            PosX(2) = m_CenterX - m_CenterY + CurY
            PosY(2) = m_CenterX + m_CenterY - CurX
            PosX(3) = m_CenterX + m_CenterX - CurX
            PosY(3) = m_CenterY + m_CenterY - CurY

            ' Each point is clamped into the frame, then X is halved and Y becomes half its
            ' distance from the bottom edge. For Height 768, view 0 above becomes (256, 336).
            For i = 0 To GenUnWarpWindow.NumViews - 1
                PosX(i) = Math.Min(Width - 1, Math.Max(0, PosX(i)))
                PosY(i) = Math.Min(Height - 1, Math.Max(0, PosY(i)))
                PosX(i) = CInt(PosX(i) / 2)
                PosY(i) = CInt((Height - PosY(i)) / 2)
            Next i

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs circle detection again on a frame of the new size. Only a success with all three values
    ''' positive replaces the circle, rebuilds the control with the current zoom and camera
    ''' position, and forces InitWindow; otherwise nothing changes.
    ''' </summary>
    Protected Overrides Sub ResolutionChange(ByVal CurImage As Object, ByVal CurImageSize As Integer, ByVal nw As Integer, ByVal nh As Integer)
        Dim bSucceed As Boolean = False
        If (CurImage IsNot Nothing) Then
            If (0 >= CurImageSize) Then Return
            If (0 >= nw) Then Return
            If (0 >= nh) Then Return

            Dim nCenterX As Integer
            Dim nCenterY As Integer
            Dim nRadius As Integer
            Dim pcc As New VIDeWarp()
            bSucceed = pcc.GetSphereParams(CurImage, CurImageSize, nw, nh, nCenterX, nCenterY, nRadius)
            If ((True = bSucceed) AndAlso (0 < nCenterX) AndAlso (0 < nCenterY) AndAlso (0 < nRadius)) Then
                m_CenterX = nCenterX
                m_CenterY = nCenterY
                m_Radius = nRadius

                ' The old control is closed before the new one is made, so only one exists at a
                ' time.
                If (m_SentryCtrl IsNot Nothing) Then
                    m_SentryCtrl.Close()
                    m_SentryCtrl = Nothing
                End If
                m_SentryCtrl = New VISentry360Ctrl(m_CenterX, m_CenterY, m_Radius, m_zoomfactor, CInt(m_CamPosition))

                m_bGenUnwarpInit = False
                InitWindow(nw, nh, m_InBpp, m_InVideoFcc)

            End If
            pcc.Close()
        End If
    End Sub

    ''' <summary>
    ''' Renders one view from pan/tilt/zoom without drawing it. The control writes size and
    ''' dimensions into the shared m_Out* fields, which are copied to the ByRef outputs only on
    ''' success.
    ''' </summary>
    Protected Overrides Function GetOneViewWithPanTilt(ByVal iIndex As Integer,
                                                       ByVal pan As Double,
                                                       ByVal tilt As Double,
                                                       ByVal zoom As Double,
                                                       ByRef CurImageAddr As IntPtr,
                                                       ByRef CurImageSize As Integer,
                                                       ByRef Width As Integer,
                                                       ByRef Height As Integer) As Boolean
        If (m_SentryCtrl Is Nothing) Then Return False
        Dim bSucceed As Boolean = False

        Dim tarImageAddr As IntPtr = IntPtr.Zero
        Dim tarImageSize As Integer = 0
        ' The lock keeps the current frame from being replaced while the control reads it.
        SyncLock m_CurFrameLock
            bSucceed = m_SentryCtrl.GetTransformedImageFromPTZ(m_CurImagePtr,
                                                               m_CurImageSize,
                                                               m_Width,
                                                               m_Height,
                                                               pan,
                                                               tilt,
                                                               zoom,
                                                               tarImageAddr,
                                                               m_OutFrameSize,
                                                               m_OutWidth,
                                                               m_OutHeight,
                                                               m_OutBpp)
        End SyncLock

        If (True = bSucceed) Then
            CurImageAddr = tarImageAddr
            CurImageSize = m_OutFrameSize
            Width = m_OutWidth
            Height = m_OutHeight
        End If
        Return bSucceed
    End Function

    Protected Overrides Function RefreshOneViewWithPanTilt(ByVal iIndex As Integer,
                                                           ByVal pan As Double,
                                                           ByVal tilt As Double,
                                                           ByVal zoom As Double) As Boolean

        If (m_SentryCtrl Is Nothing) Then Return False
        ' While a local view is being dragged, only the dragged view renders. m_iSelectedView
        ' counts from 1 and iIndex from 0, so selected view 2 matches iIndex 1.
        If ((True = m_bIsLocalViewWindowMouseDown) AndAlso (iIndex <> (m_iSelectedView - 1))) Then Return False

        Dim bSucceed As Boolean = False


        Dim tarImageAddr As IntPtr = IntPtr.Zero
        Dim tarImageSize As Integer = 0
        SyncLock m_CurFrameLock
            bSucceed = m_SentryCtrl.GetTransformedImageFromPTZ(m_CurImagePtr, _
                m_CurImageSize, _
                m_Width, _
                m_Height, _
                pan, _
                tilt, _
                zoom, _
                tarImageAddr, _
                m_OutFrameSize, _
                m_OutWidth, _
                m_OutHeight, _
                m_OutBpp)
        End SyncLock

        ' The rendered image goes into panel iIndex only if the transform succeeded.
        If (True = bSucceed) Then
            bSucceed = RefreshOnePanel(iIndex, tarImageAddr)
        End If
        Return bSucceed

    End Function
    ' translate the position from sphere view to PTZ view
    Protected Overrides Function GetOneViewWithSphereXY(ByVal iIndex As Integer,
                                                        ByVal cx As Integer,
                                                        ByVal cy As Integer,
                                                        ByRef pan As Double,
                                                        ByRef tilt As Double,
                                                        ByRef zoom As Double,
                                                        ByRef OutImageAddr As IntPtr,
                                                        ByRef OutImageSize As Integer,
                                                        ByRef OutWidth As Integer,
                                                        ByRef OutHeight As Integer) As Boolean
        If (m_SentryCtrl Is Nothing) Then Return False
        Dim bSucceed As Boolean = False
        Dim tarImageAddr As IntPtr = IntPtr.Zero
        Dim dmppan As Double
        Dim dmptilt As Double
        Dim dmpzoom As Double

        ' False asks for a single view at sphere point (cx, cy); RefreshPanoramaView passes True
        ' here for the panorama. The control also returns the pan, tilt and zoom that match the
        ' point.
        SyncLock m_CurFrameLock
            bSucceed = m_SentryCtrl.GetTransformedImageFromSphere(m_CurImagePtr, _
                                                                  m_CurImageSize, _
                                                                  m_Width, _
                                                                  m_Height, _
                                                                  cx, _
                                                                  cy, _
                                                                  False, _
                                                                  tarImageAddr, _
                                                                  m_OutFrameSize, _
                                                                  m_OutWidth, _
                                                                  m_OutHeight, _
                                                                  m_OutBpp, _
                                                                  dmppan, _
                                                                  dmptilt, _
                                                                  dmpzoom)
        End SyncLock

        ' The ByRef outputs, including the derived pan/tilt/zoom, are written only on success, so
        ' on failure the caller's values stay unchanged.
        If (True = bSucceed) Then
            pan = dmppan
            tilt = dmptilt
            zoom = dmpzoom
            OutImageAddr = tarImageAddr
            OutImageSize = m_OutFrameSize
            OutWidth = m_OutWidth
            OutHeight = m_OutHeight
        End If
        Return bSucceed
    End Function

    Protected Overrides Function RefreshOneViewWithSphereXY(ByVal iIndex As Integer, _
                                                            ByVal cx As Integer, _
                                                            ByVal cy As Integer, _
                                                            ByRef pan As Double, _
                                                            ByRef tilt As Double, _
                                                            ByRef zoom As Double) As Boolean
        If (m_SentryCtrl Is Nothing) Then Return False
        Dim bSucceed As Boolean = False

        Dim tarImageAddr As IntPtr = IntPtr.Zero
        Dim tarImageSize As Integer = 0
        Dim dmppan As Double
        Dim dmptilt As Double
        Dim dmpzoom As Double

        ' Same transform as GetOneViewWithSphereXY, but the result is drawn into panel iIndex
        ' instead of being returned.
        SyncLock m_CurFrameLock
            bSucceed = m_SentryCtrl.GetTransformedImageFromSphere(m_CurImagePtr, _
                                                                  m_CurImageSize, _
                                                                  m_Width, _
                                                                  m_Height, _
                                                                  cx, _
                                                                  cy, _
                                                                  False, _
                                                                  tarImageAddr, _
                                                                  m_OutFrameSize, _
                                                                  m_OutWidth, _
                                                                  m_OutHeight, _
                                                                  m_OutBpp, _
                                                                  dmppan, _
                                                                  dmptilt, _
                                                                  dmpzoom)
        End SyncLock
        If (True = bSucceed) Then
            pan = dmppan
            tilt = dmptilt
            zoom = dmpzoom
            bSucceed = RefreshOnePanel(iIndex, tarImageAddr)
        End If
        Return bSucceed

    End Function

    ''' <summary>
    ''' Rotates every row of the panorama in place by DiffX pixels (3 bytes each) through a row
    ''' buffer. A negative value rotates left: width 100 with DiffX -10 gives pixels 10..99 followed
    ''' by 0..9. A positive value moves the last DiffX pixels to the front. Rotations add up, so one
    ''' call with the accumulated offset equals the sum of single steps.
    ''' </summary>
    Private Function RolloverPanonamaImage(ByVal DiffX As Integer) As Boolean
        If ((IntPtr.Zero = m_PanoramaFramePtr) OrElse (0 = DiffX)) Then Return False

        Dim bSucceed As Boolean = False
        Dim idx As Integer
        Dim dwSizeMain As Integer
        Dim dwSizeSub As Integer
        Dim nWidth As Integer = 3 * m_PanoramaWidth
        Dim spMain As IntPtr
        Dim spSub As IntPtr
        Dim spAll As IntPtr
        ' For DiffX < 0, spSub starts |DiffX| pixels into the row; dwSizeMain is the part that
        ' moves to the front and dwSizeSub the part that wraps to the end.
        If (0 > DiffX) Then
            dwSizeMain = 3 * (m_PanoramaWidth + DiffX)
            dwSizeSub = -3 * DiffX
            spSub = New IntPtr(CType(m_PanoramaFramePtr, Int64) - 3 * DiffX)
        ElseIf (0 < DiffX) Then
            dwSizeMain = 3 * (m_PanoramaWidth - DiffX)
            dwSizeSub = 3 * DiffX
            spSub = m_PanoramaFramePtr
        End If
        spMain = m_PanoramaFramePtr
        ' The scratch row is allocated once with spare room and reused for later rotations.
        If (IntPtr.Zero = m_PanoramaRowBuf) Then
            m_PanoramaRowBuf = Marshal.AllocCoTaskMem(3 * m_PanoramaWidth + 1024)
        End If
        If (IntPtr.Zero = m_PanoramaRowBuf) Then Return False

        Try
            ' Each row is assembled in the scratch buffer and then copied back over itself. Rows
            ' are contiguous with a stride of exactly 3 times the width.
            For idx = 0 To m_PanoramaHeight - 1
                If (0 > DiffX) Then
                    VI.CopyMemory(m_PanoramaRowBuf, spSub, dwSizeMain)
                    spAll = New IntPtr(CType(m_PanoramaRowBuf, Int64) + dwSizeMain)
                    VI.CopyMemory(spAll, spMain, dwSizeSub)
                    VI.CopyMemory(spMain, m_PanoramaRowBuf, nWidth)

                ElseIf (0 < DiffX) Then
                    VI.CopyMemory(m_PanoramaRowBuf, New IntPtr(CType(spMain, Int64) + dwSizeMain), dwSizeSub)
                    spAll = New IntPtr(CType(m_PanoramaRowBuf, Int64) + dwSizeSub)
                    VI.CopyMemory(spAll, spSub, dwSizeMain)
                    VI.CopyMemory(spMain, m_PanoramaRowBuf, nWidth)
                End If
                ' Pointers move on only between rows, so they never point past the last row.
                If (idx < m_PanoramaHeight - 1) Then
                    spSub = New IntPtr(CType(spSub, Int64) + nWidth)
                    spMain = New IntPtr(CType(spMain, Int64) + nWidth)
                End If
            Next idx
            bSucceed = True
        Catch ex As Exception

        End Try

        Return bSucceed
    End Function
    ' CropImage
    Private Function RolloverCropImage(ByVal DiffX As Integer) As Boolean
        If ((IntPtr.Zero = m_CroppedImagePtr) OrElse (0 = DiffX)) Then Return False

        Dim bSucceed As Boolean = False
        Dim idx As Integer
        Dim dwSizeMain As Integer
        Dim dwSizeSub As Integer
        ' Row stride in bytes of the cropped image, which GetCroppedImage packs with no padding.
        Dim nWidth As Integer = 3 * m_CropWidth
        Dim spMain As IntPtr
        Dim spSub As IntPtr
        Dim spAll As IntPtr
        If (0 > DiffX) Then
            dwSizeMain = 3 * (m_CropWidth + DiffX)
            dwSizeSub = -3 * DiffX
            spSub = New IntPtr(CType(m_CroppedImagePtr, Int64) - 3 * DiffX)
        ElseIf (0 < DiffX) Then
            dwSizeMain = 3 * (m_CropWidth - DiffX)
            dwSizeSub = 3 * DiffX
            spSub = m_CroppedImagePtr
        End If
        spMain = m_CroppedImagePtr
        If (IntPtr.Zero = m_CropRowBuf) Then
            m_CropRowBuf = Marshal.AllocCoTaskMem(3 * m_CropWidth + 1024)
        End If
        If (IntPtr.Zero = m_CropRowBuf) Then Return False

        Try
            For idx = 0 To m_CropHeight - 1
                If (0 > DiffX) Then
                    VI.CopyMemory(m_CropRowBuf, spSub, dwSizeMain)
                    spAll = New IntPtr(CType(m_CropRowBuf, Int64) + dwSizeMain)
                    VI.CopyMemory(spAll, spMain, dwSizeSub)
                    VI.CopyMemory(spMain, m_CropRowBuf, nWidth)

                ElseIf (0 < DiffX) Then
                    VI.CopyMemory(m_CropRowBuf, New IntPtr(CType(spMain, Int64) + dwSizeMain), dwSizeSub)
                    spAll = New IntPtr(CType(m_CropRowBuf, Int64) + dwSizeSub)
                    VI.CopyMemory(spAll, spSub, dwSizeMain)
                    VI.CopyMemory(spMain, m_CropRowBuf, nWidth)
                End If
                If (idx < m_CropHeight - 1) Then
                    spSub = New IntPtr(CType(spSub, Int64) + nWidth)
                    spMain = New IntPtr(CType(spMain, Int64) + nWidth)
                End If
            Next idx
            bSucceed = True
        Catch ex As Exception

        End Try

        Return bSucceed
    End Function

    Protected Overrides Function RefreshPanoramaPanel(ByVal ImageAddr As IntPtr,
                                                      ByVal ImageSize As Integer,
                                                      ByVal sx As Integer,
                                                      ByVal sy As Integer,
                                                      ByVal DispRegionWidth As Integer,
                                                      ByVal DispRegionHeight As Integer,
                                                      ByVal SourceWidth As Integer,
                                                      ByVal SourceHeight As Integer,
                                                      ByVal SourceVideoFcc As FourCCValue,
                                                      ByVal SourceBpp As Short) As Boolean
        If (m_bTerminate) Then Return False
        Dim bSucceed As Boolean = False
        If (Not ImageAddr = IntPtr.Zero) Then
            ' With a nonzero orientation, the caller's region is replaced by the middle half of
            ' the source width from the top row, both rounded down to a multiple of 4. For
            ' SourceWidth 1000 the region starts at 248 and is 500 wide; DispRegionHeight is kept.
            If (0 <> m_CameraOrientation) Then
                sx = SourceWidth >> 2
                sy = 0
                DispRegionWidth = SourceWidth >> 1
                sx = (sx >> 2) << 2
                DispRegionWidth = (DispRegionWidth >> 2) << 2
            End If
            ' The panel is resized for the region before drawing, and the drawing fills the
            ' panel's whole client area.
            AdjustPanoramaPanel(DispRegionWidth, DispRegionHeight)
            bSucceed = m_DispP.Draw(ImageAddr, ImageSize, m_GPH, 0, 0, PanelPanorama.Width, PanelPanorama.Height, sx, sy, DispRegionWidth, DispRegionHeight, SourceWidth, SourceHeight, CInt(SourceVideoFcc), SourceBpp, False)
        End If
        Return bSucceed
    End Function

    Protected Overrides Function RefreshPanoramaView() As Boolean

        Dim bSucceed As Boolean = False
        If (m_SentryCtrl Is Nothing) Then Return False
        ' During a panorama drag, TimerPanorama_Tick owns the drawing, so new frames do not redraw
        ' the panorama.
        If (m_bPanelPanoramaMouseDown) Then Return False
        ' Full mode asks the control for an unwrapped strip from the default start point, and the
        ' pan/tilt/zoom it reports are stored in m_PanoPan, m_PanoTilt and m_PanoZoom.
        If (Not m_b180DegreeCrop) Then
            Dim tarImageAddr As IntPtr = IntPtr.Zero

            SyncLock m_CurFrameLock
                bSucceed = m_SentryCtrl.GetTransformedImageFromSphere(m_CurImagePtr, _
                                                                      m_CurImageSize, _
                                                                      m_Width, _
                                                                      m_Height, _
                                                                      m_InitPosX, _
                                                                      m_InitPosY, _
                                                                      True, _
                                                                      tarImageAddr, _
                                                                      m_PanoramaFrameSize, _
                                                                      m_PanoramaWidth, _
                                                                      m_PanoramaHeight, _
                                                                      m_OutBpp, _
                                                                      m_PanoPan, _
                                                                      m_PanoTilt, _
                                                                      m_PanoZoom)
            End SyncLock
            Try
                If ((bSucceed) AndAlso _
                    (tarImageAddr <> IntPtr.Zero) AndAlso _
                    (0 < m_PanoramaFrameSize)) Then
                    ' The panorama buffer is allocated from the first frame's size and then
                    ' reused.
                    If (IntPtr.Zero = m_PanoramaFramePtr) Then
                        m_PanoramaFramePtr = Marshal.AllocCoTaskMem(m_PanoramaFrameSize)
                    End If
                    If (Not IntPtr.Zero = m_PanoramaFramePtr) Then
                        SyncLock m_CurPanoramaFrameLock
                            VI.CopyMemory(m_PanoramaFramePtr, tarImageAddr, m_PanoramaFrameSize)
                            ' The copy and the rotation by the saved offset happen under the
                            ' panorama lock, so the timer never sees a frame that is half
                            ' scrolled.
                            If (0 <> m_CurXOffset) Then
                                RolloverPanonamaImage(m_CurXOffset)
                            End If
                        End SyncLock
                        ' The mouse flag is checked again because a drag may have started while
                        ' the frame was being transformed.
                        If (Not m_bPanelPanoramaMouseDown) Then

                            bSucceed = RefreshPanoramaPanel(m_PanoramaFramePtr, m_PanoramaFrameSize, 0, 0, m_PanoramaWidth, m_PanoramaHeight, m_PanoramaWidth, m_PanoramaHeight, m_OutVideoFcc, m_OutBpp)

                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        ElseIf (Not m_bPanelPanoramaMouseDown) Then
            ' 180-degree mode: the crop rectangle is fixed once, copied from the current frame,
            ' rotated by the saved offset and drawn as is.
            If ((0 = m_CropWidth) AndAlso (0 = m_CropHeight)) Then
                GetCropParameters(m_CropSP_X, m_CropSP_Y, m_CropWidth, m_CropHeight)
            End If
            If (Not m_bPanelPanoramaMouseDown) Then
                If GetCroppedImage() Then
                    If (0 <> m_CurXOffset) Then
                        RolloverCropImage(m_CurXOffset)
                    End If
                    bSucceed = RefreshPanoramaPanel(m_CroppedImagePtr, m_CroppedImageSize, 0, 0, m_CropWidth, m_CropHeight, m_CropWidth, m_CropHeight, m_OutVideoFcc, m_OutBpp)
                End If
            End If
        End If

        Return bSucceed
    End Function

    ''' <summary>
    ''' Pushes the selected view's pan/tilt into the control.
    ''' </summary>
    Private Sub UpdateSelectedViewPTZ()
        Dim bResult As Boolean = False
        If ((m_iSelectedViewUnit IsNot Nothing) AndAlso (m_SentryCtrl IsNot Nothing)) Then
            m_SentryCtrl.UpdatePanTiltParm(m_iSelectedViewUnit.pan, m_iSelectedViewUnit.tilt)
        End If
    End Sub
    ''' <summary>
    ''' The final pan/tilt is pushed before the base handler runs.
    ''' </summary>
    Protected Overrides Sub SetMouseUp()
        UpdateSelectedViewPTZ()
        m_curLocalViewWindow = Nothing
        MyBase.SetMouseUp()
    End Sub

    ''' <summary>
    ''' The base handler runs first; the PTZ timer stays off until the first move, and the move
    ''' throttle starts from the press time.
    ''' </summary>
    Protected Overrides Sub SetMouseDown(ByVal e As MouseEventArgs, ByVal iSelectedView As Integer)
        MyBase.SetMouseDown(e, iSelectedView)
        TimerSelectedViewPTZ.Enabled = False
        m_PreMoveTime = DateTime.Now
    End Sub

    ''' <summary>
    ''' Moves the selected local view in pan and tilt while the mouse is held, at most once every
    ''' 100 ms.
    ''' </summary>
    Protected Overrides Sub SetMouseMove(ByVal e As MouseEventArgs)
        If ((True = m_bIsLocalViewWindowMouseDown)) Then

            If m_SentryCtrl Is Nothing Then Return
            If (0 >= m_iSelectedView) Then Return
            Dim bSucceed As Boolean = False
            Dim dtNow As DateTime = DateTime.Now
            Dim dtSpan As TimeSpan = dtNow.Subtract(m_PreMoveTime)
            If (dtSpan.TotalMilliseconds > 100) Then
                m_PreMoveTime = dtNow
                ' m_iSelectedView counts from 1, so 1 picks panel 0.
                m_curLocalViewWindow = CType((m_LocalPanelList(m_iSelectedView - 1)), Panel)
                If m_curLocalViewWindow Is Nothing Then Return
                If Not (TimerSelectedViewPTZ.Enabled) Then
                    TimerSelectedViewPTZ.Enabled = True
                End If
                ' Offsets are measured from m_MouseX/m_MouseY, which this method does not update,
                ' so holding the mouse away from that point keeps adding the same change on each
                ' throttled move.
                Dim nDeltaX As Integer = (e.X - m_MouseX)
                Dim nDeltaY As Integer = (e.Y - m_MouseY)
                Dim dxfov As Double = 15.0

                ' A drag across the whole panel width changes pan by 15 degrees (300 px wide, 60
                ' px offset gives +3 degrees), wrapped into -180..180. Tilt uses the panel height
                ' and is clamped to 0..90.
                Dim ndPan As Double = m_iSelectedViewUnit.pan + (nDeltaX * dxfov / (m_curLocalViewWindow.Width))
                While (ndPan < -180)
                    ndPan += 360
                End While
                While (ndPan > 180)
                    ndPan -= 360
                End While
                Dim ndTilt As Double = m_iSelectedViewUnit.tilt + (nDeltaY * dxfov / (m_curLocalViewWindow.Height))
                ndTilt = Math.Max(0.0, Math.Min(90, ndTilt))


                Dim tarImageAddr As IntPtr = IntPtr.Zero
                Dim tarImageSize As Integer = 0
                Dim index As Integer = m_iSelectedView - 1
                Try
                    ' The new angles are stored in the view unit before rendering, so the
                    ' transform and UpdateSelectedViewPTZ use them.
                    m_iSelectedViewUnit.pan = ndPan
                    m_iSelectedViewUnit.tilt = ndTilt

                    SyncLock m_CurFrameLock
                        bSucceed = m_SentryCtrl.GetTransformedImageFromPTZ(m_CurImagePtr,
                                                                           m_CurImageSize,
                                                                           m_Width,
                                                                           m_Height,
                                                                           m_iSelectedViewUnit.pan,
                                                                           m_iSelectedViewUnit.tilt,
                                                                           m_iSelectedViewUnit.zoom,
                                                                           tarImageAddr,
                                                                           m_OutFrameSize,
                                                                           m_OutWidth,
                                                                           m_OutHeight,
                                                                           m_OutBpp)
                        ' The control gets the new angles while the frame lock is still held.
                        UpdateSelectedViewPTZ()
                    End SyncLock
                    If (True = bSucceed) Then
                        RefreshOnePanel(index, tarImageAddr)
                    End If

                Catch ex As Exception

                End Try

            End If ' end 100 milliseconds span
        End If
    End Sub

    ''' <summary>
    ''' Each wheel event moves the selected view's zoom by 0.25 (up lowers the factor, down raises
    ''' it), clamped to 0.7..10. It has no effect when no view is selected.
    ''' </summary>
    Protected Overrides Sub SetMouseWheel(ByVal e As MouseEventArgs)
        If (0 <> m_iSelectedView) Then
            If ((m_iSelectedViewUnit Is Nothing)) Then
                Return
            End If
            Dim tmpzoom As Double
            If (e.Delta > 0) Then
                tmpzoom = m_iSelectedViewUnit.zoom - ZoomFactorDelta
            ElseIf (e.Delta < 0) Then
                tmpzoom = m_iSelectedViewUnit.zoom + ZoomFactorDelta
            End If

            m_iSelectedViewUnit.zoom = Math.Min(10.0, Math.Max(0.7, tmpzoom))
        End If
    End Sub

    Private Sub PanelLocalView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseDown
        SetMouseDown(e, 1)
        ' The panel takes focus so the following wheel events, which WinForms sends to the focused
        ' control, reach this panel's MouseWheel handler.
        PanelLocalView1.Focus()
    End Sub

    Private Sub PanelLocalView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseMove
        SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseDown
        SetMouseDown(e, 2)
        PanelLocalView2.Focus()
    End Sub

    Private Sub PanelLocalView2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseMove
        SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView2.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseDown
        SetMouseDown(e, 3)
        PanelLocalView3.Focus()
    End Sub

    Private Sub PanelLocalView3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseMove
        SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView3_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView3.MouseWheel
        SetMouseWheel(e)
    End Sub

    Private Sub PanelLocalView4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseDown
        SetMouseDown(e, 4)
        PanelLocalView4.Focus()
    End Sub

    Private Sub PanelLocalView4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseMove
        SetMouseMove(e)
    End Sub

    Private Sub PanelLocalView4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseUp
        SetMouseUp()
    End Sub

    Private Sub PanelLocalView4_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView4.MouseWheel
        SetMouseWheel(e)
    End Sub

    ''' <summary>
    ''' Only the left button starts a panorama drag. It records the start X and starts the timer
    ''' that does the scrolling.
    ''' </summary>
    Private Sub PanelPanorama_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseDown
        If (MouseButtons.Left = e.Button) Then
            m_bPanelPanoramaMouseDown = True
            m_MouseX = e.X
            m_prevMoveTime = DateTime.Now

            TimerPanorama.Enabled = True
        End If
    End Sub

    Private Sub PanelPanorama_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseMove
        If (m_bPanelPanoramaMouseDown) Then
            Dim dtNow As DateTime = DateTime.Now
            Dim dtSpan As TimeSpan = dtNow.Subtract(m_prevMoveTime)
            If (dtSpan.TotalMilliseconds >= 100) Then
                m_prevMoveTime = dtNow
                ' The scroll step per tick is one tenth of the horizontal offset from the press
                ' point, clamped to -10..10, and is recomputed at most every 100 ms.
                m_MoveX = CInt(PanoramaPanDelta * (e.X - m_MouseX))
                m_MoveX = Math.Max(-10, Math.Min(RollOverThreshold, m_MoveX))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releasing any button ends the drag, clears the step and stops the timer.
    ''' </summary>
    Private Sub PanelPanorama_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseUp
        m_bPanelPanoramaMouseDown = False
        m_MouseX = 0
        m_MoveX = 0
        TimerPanorama.Enabled = False
    End Sub

    ''' <summary>
    ''' On each tick of a drag, the panorama shown on screen scrolls by the current step without
    ''' waiting for a new frame.
    ''' </summary>
    Protected Overloads Overrides Sub TimerPanorama_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerPanorama.Tick
        If (m_SentryCtrl Is Nothing) Then Return
        If Not m_bPanelPanoramaMouseDown Then Return
        Dim bRes As Boolean = False
        If (0 <> m_MoveX) Then
            ' Returns when neither panorama width nor crop width is set yet.
            If ((0 = m_PanoramaWidth) AndAlso (0 = m_CropWidth)) Then Return
            ' The step is read once, so a mouse move during the tick cannot change it halfway.
            Dim tmpMoveX As Integer = m_MoveX
            If (0 <> tmpMoveX) Then
                SyncLock m_CurPanoramaFrameLock
                    If (Not m_b180DegreeCrop) Then
                        ' The offset wraps at the panorama width and keeps the sign of the sum (VB
                        ' Mod): 395 + 10 with width 400 gives 5, while -3 - 10 stays -13, which a
                        ' rollover treats as a left rotation.
                        m_CurXOffset = (m_CurXOffset + tmpMoveX) Mod m_PanoramaWidth
                        If (RolloverPanonamaImage(tmpMoveX)) Then
                            bRes = RefreshPanoramaPanel(m_PanoramaFramePtr, m_PanoramaFrameSize, 0, 0, m_PanoramaWidth, m_PanoramaHeight, m_PanoramaWidth, m_PanoramaHeight, m_OutVideoFcc, m_OutBpp)
                            Return
                        End If
                    Else
                        ' The offset wraps at the crop width here; the crop image is rotated and
                        ' redrawn the same way.
                        m_CurXOffset = (m_CurXOffset + tmpMoveX) Mod m_CropWidth
                        If (RolloverCropImage(tmpMoveX)) Then
                            bRes = RefreshPanoramaPanel(m_CroppedImagePtr, m_CroppedImageSize, 0, 0, m_CropWidth, m_CropHeight, m_CropWidth, m_CropHeight, m_OutVideoFcc, m_OutBpp)
                        End If

                    End If
                End SyncLock

            End If
        End If
    End Sub

    ''' <summary>
    ''' Computes a rectangle centered on the circle. Its half-width and half-height are R*cos(18
    ''' degrees) and R*sin(18 degrees), where R is the radius limited to the distance from the
    ''' center to the nearest frame edge.
    ''' </summary>
    Private Sub GetCropParameters(ByRef cX As Integer, ByRef cY As Integer, ByRef cropW As Integer, ByRef cropH As Integer)
        Dim Width As Integer
        Dim Height As Integer

        Dim R As Integer = m_Radius
        If (m_CenterY < R) Then
            R = m_CenterY
        ElseIf (m_Height - m_CenterY < R) Then
            R = m_Height - m_CenterY
        End If
        If (m_CenterX < R) Then
            R = m_CenterX
        ElseIf (m_Width - m_CenterX < R) Then
            R = m_Width - m_CenterX
        End If
        ' For R = 480: 456.5 rounds to 457 and 148.3 to 148.
        Width = CInt(R * Cos(CropAngle))
        Height = CInt(R * Sin(CropAngle))
        ' Each half-size goes to the next multiple of 8 above it (457 to 464, 148 to 152); a value
        ' that is already a multiple of 8 still gains 8.
        Width = ((Width >> 3) + 1) << 3
        Height = ((Height >> 3) + 1) << 3

        ' Full size is twice each half-size (928x304 for R = 480), and the corner is the center
        ' minus the half-sizes.
        cropW = Width << 1
        cropH = Height << 1
        cX = m_CenterX - Width
        cY = m_CenterY - Height
    End Sub

    ''' <summary>
    ''' Copies the crop rectangle out of the current 24-bit frame row by row into m_CroppedImagePtr.
    ''' It computes the crop parameters the first time and returns True only if every row was
    ''' copied.
    ''' </summary>
    Private Function GetCroppedImage() As Boolean
        Dim bSucceed As Boolean = False

        If ((0 = m_CropWidth) AndAlso (0 = m_CropHeight)) Then
            GetCropParameters(m_CropSP_X, m_CropSP_Y, m_CropWidth, m_CropHeight)
        End If
        ' 3 bytes per pixel: 928x304 needs 846,336 bytes. The buffer is allocated once and reused.
        m_CroppedImageSize = m_CropWidth * m_CropHeight * 3
        If (IntPtr.Zero = m_CroppedImagePtr) Then
            m_CroppedImagePtr = Marshal.AllocCoTaskMem(m_CroppedImageSize)
        End If

        Dim nImageTarget As Long
        Dim nAddLineT As Integer
        Dim nAddLineS As Integer
        Dim nImage As Long
        nAddLineS = m_Width * 3
        nAddLineT = m_CropWidth * 3
        SyncLock m_CurFrameLock
            ' Source offset is (row * frame width + column) * 3, which assumes the frame rows have
            ' no padding.
            nImage = (CType(m_CurImagePtr, Long) + ((m_CropSP_Y * m_Width + m_CropSP_X) * 3))
            nImageTarget = (CType(m_CroppedImagePtr, Long))
            Dim i As Integer = 0

            Try
                ' Each pass copies one crop row and moves the source by a full frame row and the
                ' target by a crop row.
                While (i < m_CropHeight)
                    VI.CopyMemory(New IntPtr(nImageTarget), New IntPtr(nImage), nAddLineT)
                    nImage = nImage + nAddLineS
                    nImageTarget = nImageTarget + nAddLineT
                    i = i + 1
                End While
                bSucceed = True
            Catch ex As Exception

            End Try
        End SyncLock
        Return bSucceed
    End Function


    ' CropImage
    Private Function GetCroppedImageInJpg(ByRef CropImage() As Byte, ByRef CropImageSize As Integer, ByRef CropImageWidth As Integer, ByRef CropImageHeight As Integer) As Boolean
        ' The crop is refreshed from the current frame and then encoded with GetJpgImage. Width
        ' and height are set only when the encoding succeeds.
        Dim bSucceed As Boolean = False
        If (GetCroppedImage()) Then
            bSucceed = GetJpgImage(m_CroppedImagePtr, m_CroppedImageSize, m_CropWidth, m_CropHeight, CropImage, CropImageSize)
            If (bSucceed) Then
                CropImageWidth = m_CropWidth
                CropImageHeight = m_CropHeight
            End If
        End If
        Return bSucceed
    End Function


    Public Sub SetPanoramaViewMode(ByVal bIs180DegreeView As Boolean)
        ' The scroll offset is reset on every call, even when the mode does not change, so the
        ' next redraw starts unscrolled.
        m_CurXOffset = 0
        If (m_b180DegreeCrop) Then
            If bIs180DegreeView Then Return
            m_b180DegreeCrop = False
        Else
            If Not (bIs180DegreeView) Then Return
            m_b180DegreeCrop = True
        End If
        ' Redraws only when the mode actually changed.
        RefreshPanoramaView()
    End Sub
End Class
