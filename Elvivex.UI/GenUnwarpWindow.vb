' Shows camera frames as four unwarped local views or as one panorama, drawing them on panels
' through either a DrawDib display or Direct3D display objects, chosen once in the constructor.
' Each frame enters through SphereRefreshImages, which sizes buffers and an optional down sampler
' in InitWindow, puts the pixels in m_CurImagePtr under m_CurFrameLock, and then calls
' RefreshQuadViews or RefreshPanoramaView depending on m_CurViewMode. The view geometry comes from
' Overridable hooks that return False or do nothing in this class, so an override must supply them
' before anything is drawn. Mouse, wheel and double-click handlers change per-view and panorama
' zoom state that the next refresh reads. The Bmp region turns a raw 24-bit frame into BMP bytes
' and then JPEG, and UnwarpReleaseAll frees the unmanaged buffers, device contexts and display
' objects.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports Elvivex.LIB.MediaShare

Public Class GenUnWarpWindow

    ''' <summary>
    ''' ViewMode is the runtime switch flipped by QuadPanoramaViewSwitch and read by
    ''' SphereRefreshImages; DisplayViewType further down controls only how UpdatePanelViews lays
    ''' out the four panels.
    ''' </summary>
    Public Enum ViewMode
        QuadView = 1
        Panorama = 2
    End Enum
    ''' <summary>
    ''' Chosen once in the constructor for all four views; RefreshQuadViews reads the Double pan,
    ''' tilt and zoom for PTZ, and the Integer yaw, pitch and roll for YPR.
    ''' </summary>
    Public Enum AxisType
        PTZ = 0
        YPR = 1
    End Enum

#Region " Memeber variables "

    ''' <summary>
    ''' In QuadView the four panels fill the form; in Standard they share the top-right quarter (see
    ''' UpdatePanelViews). Nothing in this class changes it after construction.
    ''' </summary>
    Protected m_DisplayMode As DisplayViewType = DisplayViewType.QuadView  'display mode
    Protected m_CurViewMode As ViewMode = ViewMode.QuadView  'current viewer status - either quad view or panorama mode
    Protected m_DispV As [LIB].VIDisplay
    ''' <summary>
    ''' One Direct3D display per local panel, created only on the Direct3D path; on the DrawDib path
    ''' it stays Nothing and the single m_DispV draws all four panels through the device contexts in
    ''' m_GVH.
    ''' </summary>
    Protected m_DispDx3d() As [LIB].VIDisplay
    Protected m_bGenUnwarpInit As Boolean = False

    Protected m_CamName As String = ""

    ''' <summary>
    ''' Current source frame after preprocessing. It is either a buffer allocated by
    ''' PreProcessInputSphereImage or an address handed back by m_DS, and that difference decides
    ''' whether UnwarpReleaseBuffersAndHandlers frees it.
    ''' </summary>
    Protected m_CurImagePtr As IntPtr
    ''' <summary>
    ''' Per-view copies of the last unwarped image. RefreshOnePanel allocates each slot lazily with
    ''' m_OutFrameSize bytes, and GetSelectViewImage hands them out.
    ''' </summary>
    Protected m_OutFrameAddr() As IntPtr
    ''' <summary>
    ''' m_OrigWidth and m_OrigHeight keep the camera frame size for change detection. m_Width and
    ''' m_Height hold the size actually processed, which is smaller when down sampling is on.
    ''' </summary>
    Protected m_OrigWidth As Integer
    Protected m_OrigHeight As Integer
    Protected m_Width As Integer
    Protected m_Height As Integer
    Protected m_OutWidth As Integer
    Protected m_OutHeight As Integer

    Protected m_GP As Graphics
    Protected m_GPH As IntPtr   'graphic handle  for panorama panel
    Protected m_DispP As [LIB].VIDisplay     'Panorama display class
    Protected m_PanoramaFramePtr As IntPtr = IntPtr.Zero
    Protected m_PanoramaFrameSize As Integer
    Protected m_PanoramaWidth As Integer
    Protected m_PanoramaHeight As Integer
    Protected m_PanoPan As Double
    Protected m_PanoTilt As Double
    Protected m_PanoZoom As Double
    Protected m_InBpp As Short    'camera input/source
    Protected m_OutBpp As Short   'video output format
    Protected m_CurImageSize As Integer
    Protected m_OutFrameSize As Integer
    Protected m_InVideoFcc As [LIB].MediaShare.FourCCValue
    Protected m_OutVideoFcc As [LIB].MediaShare.FourCCValue

    ''' <summary>
    ''' Only filled on the DrawDib path, where each Graphics must stay alive as long as the HDC
    ''' taken from it is used for drawing.
    ''' </summary>
    Protected m_GV() As Graphics 'graphics for 4 local panels
    Protected m_GVH() As IntPtr  'graphic handle array
    Protected m_LocalPanelList As ArrayList 'panel list
    Protected m_pnlSelected As Panel 'selected view panel background
    Protected m_ViewUnitList As ArrayList 'View Unit list
    Protected m_TitleTop As Integer = 0

    ''' <summary>
    ''' Held while m_CurImagePtr is filled or replaced, so a frame is never swapped halfway through
    ''' a copy.
    ''' </summary>
    Protected m_CurFrameLock As New Object
    Protected m_CurPanoramaFrameLock As New Object

    Protected m_bSphereControl As Boolean = True

    ''' <summary>
    ''' Right shift applied to width and height by the down sampler: 0 means none and 1 halves each
    ''' side. The property clamps it to 0..2, and InitWindow sets 1 for large frames.
    ''' </summary>
    Protected m_DSRatio As Integer = 0
    Protected m_DS As [LIB].DownSampler = Nothing
    Protected m_OutputQuality As Integer = 1
    Public Enum OutputQuality
        LOW = 0
        NORMAL = 1
        HIGH = 2
    End Enum
    ''' <summary>
    ''' True selects the DrawDib path. The constructor also forces it when Direct3D is not
    ''' supported, and every draw and release branch tests it.
    ''' </summary>
    Protected m_bForceDrawDib As Boolean = False		 'flag to indicate to use DX 3D or drawdib


    Public Enum DisplayViewType
        Standard = 0    'normal display mode
        QuadView = 1
    End Enum

    Protected m_InitPosX As Integer
    Protected m_InitPosY As Integer
    Protected m_InitZoomFactor As Double = 1
    ''' <summary>
    ''' 1-based number of the selected local panel, or 0 when none is selected; GetSelectedViewUnit
    ''' and the m_LocalPanelList lookups subtract 1.
    ''' </summary>
    Protected m_iSelectedView As Integer = 0
    Protected m_bPanelPanoramaMouseDown As Boolean = False

    Protected m_CamPosition As [LIB].VITypes.CameraOrientation = 1

    ''' <summary>
    ''' Arrays and loops are sized from NumViews, but the constructor and UpdatePanelViews wire
    ''' exactly four panels, so the value has to stay 4 for the indexes to line up.
    ''' </summary>
    Public Shared NumViews As Integer = 4	 'number of views
    ''' <summary>
    ''' Shared by all instances: the constructor sets it True and UnwarpReleaseAll sets it back to
    ''' False.
    ''' </summary>
    Public Shared SingleInstanceRunning As Boolean = False	'instance flag
    Protected m_bDisableDownSample As Boolean = False   'down sampling flag

    Protected m_bSupportDX3D As Boolean = False	'Direct 3D flag
    Public Event PtzMouseUp(ByVal sender As Object, ByVal e As EventArgs)
    Private m_b1stDisp As Boolean = True
    Protected m_bTerminate As Boolean = False
    Protected Const deltaPT As Single = 0.03F
    Protected Const deltaZ As Single = 0.025F

    ''' <summary>
    ''' SetMouseMove stores the drag offset from the press point here and enables
    ''' TimerSelectedViewPTZ, whose Overridable tick handler does nothing in this class.
    ''' </summary>
    Protected m_MoveX As Integer
    Protected m_MoveY As Integer
    Protected m_MouseX As Integer
    Protected m_MouseY As Integer
    Protected m_bIsLocalViewWindowMouseDown As Boolean
    Protected m_MouseKeyType As MouseKeyType = MouseKeyType.Unknown
    ''' <summary>
    ''' Set by SetMouseDown to the unit of the panel that was pressed.
    ''' </summary>
    Protected m_iSelectedViewUnit As ViewUpdateUnit = Nothing
    ''' <summary>
    ''' Time of the press or of the last accepted move; SetMouseMove drops moves less than 100 ms
    ''' after it.
    ''' </summary>
    Protected m_prevMoveTime As DateTime
    Protected m_bFullView As Boolean = False

    'Panorama
    Protected m_Zoomtype As Integer
    ''' <summary>
    ''' The four zoom factors are fractions 0..1 of the panorama: (X, Y) is the top-left and (X2,
    ''' Y2) the bottom-right of the region shown, and 0,0,1,1 is the whole picture. m_Zoomtype picks
    ''' the display action (1 zoom in, 2 zoom out, 3 zoom to region) and is reset to 0 after each
    ''' apply.
    ''' </summary>
    Protected m_ZoomFactorX As Double
    Protected m_ZoomFactorY As Double
    Protected m_ZoomFactorX2 As Double
    Protected m_ZoomFactorY2 As Double
    Protected m_bZoomRegion As Boolean = False
    Protected m_bHighLight As Boolean = False

    Protected m_RegionX As Integer
    Protected m_RegionY As Integer
    ''' <summary>
    ''' Source rectangle, in panorama pixels, drawn for a ceiling camera. A zero width or height
    ''' means not yet set, and RefreshPanoramaPanel then fills it with the whole source.
    ''' </summary>
    Protected m_CurSrcRect As Rectangle
    ''' <summary>
    ''' Thumbnail control inside PanelPanorama that holds the zoom region in percent (X1..X2 and
    ''' Y1..Y2 in 0..100). Its ZoomChanged event calls ZoomChange, and it exists only while the view
    ''' is zoomed.
    ''' </summary>
    Protected m_WindowOverview As WindowOverview = Nothing
    Protected m_bIsZoomChangeSet As Boolean = False

    'Variables for Bmp Header - optimization codes
    Protected m_fhSize As Int32 = 14              ' Fixed size of BITMAPFILEHEADER
    Protected m_dibSize As Int32                  ' size of all the structures after fh (must be same because no palletes are used)
    ''' <summary>
    ''' Header structures and output buffer are built once by GetBmpData and then reused, so the
    ''' first frame's width and height fix the BMP layout for all later calls.
    ''' </summary>
    Protected fh As New [LIB].MediaShare.BITMAPFILEHEADER
    Protected bih As New [LIB].MediaShare.BITMAPINFOHEADER
    Protected m_BmpData As Byte()
    Protected m_isBmpHeaderInit As Boolean = False

#End Region


    ''' <summary>
    ''' State of one local view: the sphere position it looks at, its last PTZ or YPR angles and
    ''' zoom, and the address, size and dimensions of its last unwarped image. RefreshQuadViews
    ''' reads and updates it on every frame.
    ''' </summary>
    Protected Class ViewUpdateUnit
        Private m_bIsSelected As Boolean
        Private m_X As Integer
        Private m_Y As Integer

        Private m_AxisType As AxisType = AxisType.PTZ
        Private m_pan As Double
        Private m_tilt As Double
        Private m_Zoom As Double

        Private m_yaw As Integer
        Private m_pitch As Integer
        Private m_roll As Integer

        Private m_CurImageAddr As IntPtr
        Private m_CurImageSize As Integer

        Private m_Width As Integer
        Private m_Height As Integer

        Public Property bIsSelected() As Boolean
            Get
                Return m_bIsSelected
            End Get
            Set(ByVal value As Boolean)
                m_bIsSelected = value
            End Set
        End Property

        Public Property pan() As Double
            Get
                Return m_pan
            End Get
            Set(ByVal value As Double)
                m_pan = value
            End Set
        End Property
        Public Property tilt() As Double
            Get
                Return m_tilt
            End Get
            Set(ByVal value As Double)
                m_tilt = value
            End Set
        End Property
        Public Property zoom() As Double
            Get
                Return m_Zoom
            End Get
            Set(ByVal value As Double)
                m_Zoom = value
            End Set
        End Property

        Public Property yaw() As Integer
            Get
                Return m_yaw
            End Get
            Set(ByVal value As Integer)
                m_yaw = value
            End Set
        End Property
        Public Property pitch() As Integer
            Get
                Return m_pitch
            End Get
            Set(ByVal value As Integer)
                m_pitch = value
            End Set
        End Property
        Public Property roll() As Integer
            Get
                Return m_roll
            End Get
            Set(ByVal value As Integer)
                m_roll = value
            End Set
        End Property

        Public Property AxisModelType() As AxisType
            Get
                Return m_AxisType
            End Get
            Set(ByVal value As AxisType)
                m_AxisType = value
            End Set
        End Property

        Public Property posX() As Integer
            Get
                Return m_X
            End Get
            Set(ByVal value As Integer)
                m_X = value
            End Set
        End Property
        Public Property posY() As Integer
            Get
                Return m_Y
            End Get
            Set(ByVal value As Integer)
                m_Y = value
            End Set
        End Property
        Public Property CurImageAddr() As IntPtr
            Get
                Return m_CurImageAddr
            End Get
            Set(ByVal value As IntPtr)
                m_CurImageAddr = value
            End Set
        End Property
        Public Property Width() As Integer
            Get
                Return m_Width
            End Get
            Set(ByVal value As Integer)
                m_Width = value
            End Set
        End Property
        Public Property Height() As Integer
            Get
                Return m_Height
            End Get
            Set(ByVal value As Integer)
                m_Height = value
            End Set
        End Property
        Public Property CurImageSize() As Integer
            Get
                Return m_CurImageSize
            End Get
            Set(ByVal value As Integer)
                m_CurImageSize = value
            End Set
        End Property
        ''' <summary>
        ''' -10000 marks the angles and zoom as unknown. RefreshQuadViews tests against -1000,
        ''' -10000 and -180 to decide whether to derive them from posX and posY first.
        ''' </summary>
        Public Sub New(ByVal lAxisType As AxisType)
            m_bIsSelected = False
            m_X = 0
            m_Y = 0
            m_pan = -10000
            m_tilt = -10000
            m_Zoom = -10000
            m_yaw = -10000
            m_pitch = -10000
            m_roll = -10000
            m_AxisType = lAxisType

            m_CurImageAddr = IntPtr.Zero
            m_CurImageSize = 0
            m_Width = 0
            m_Height = 0
        End Sub
    End Class

    Public ReadOnly Property GetCurrentMode() As ViewMode
        Get
            Return m_CurViewMode
        End Get
    End Property

    ''' <summary>
    ''' Setting is ignored while down sampling is disabled; other values are clamped to 0..2, so 5
    ''' becomes 2. InitWindow overrides it with 1 for frames of 1600x1200 or more, and the release
    ''' code resets it to 0.
    ''' </summary>
    Public Property DownSampleRatio() As Integer
        Get
            Return m_DSRatio
        End Get
        Set(ByVal value As Integer)
            If Not m_bDisableDownSample Then
                m_DSRatio = Math.Max(0, Math.Min(2, value))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored clamped to 0..2 to match OutputQuality, so -1 becomes 0; this class only stores and
    ''' returns it.
    ''' </summary>
    Public Property Quality() As Integer
        Get
            Return m_OutputQuality
        End Get
        Set(ByVal value As Integer)
            m_OutputQuality = Math.Max(0, Math.Min(2, value))
        End Set
    End Property

    ''' <summary>
    ''' CamPos is clamped to 0..2 before it is stored as the orientation. Direct3D is used only if
    ''' the library reports support and the caller did not force DrawDib; a support check that
    ''' throws counts as no support.
    ''' </summary>
    Public Sub New(ByVal lAxisType As AxisType, ByVal CamPos As Integer, Optional ByVal bForceDrawDib As Boolean = False)

        InitializeComponent()
        m_CamPosition = CInt(Math.Max(0, Math.Min(2, CamPos)))
        SingleInstanceRunning = True

        ReDim m_GV(NumViews - 1)
        ReDim m_GVH(NumViews - 1)
        Dim i As Integer

        Dim lRenderer As [LIB].VITypes.VideoRenderer = [LIB].VITypes.VideoRenderer.Dx3dWithTripleBuffer

        m_bForceDrawDib = bForceDrawDib
        Try
            m_bSupportDX3D = [LIB].VIDisplayDX3D.bSupportDx3d
        Catch ex As Exception
        End Try
        If (Not m_bSupportDX3D) Then m_bForceDrawDib = True

        ' DrawDib draws into device contexts, so the Graphics of each panel is kept and its HDC
        ' taken now. UnwarpReleaseAll releases each HDC before disposing its Graphics.
        If m_bForceDrawDib Then
            m_DispV = New [LIB].VIDisplayDrawDib
            ' create graphics and handles
            m_GV(0) = PanelLocalView1.CreateGraphics
            m_GVH(0) = m_GV(0).GetHdc
            m_GV(1) = PanelLocalView2.CreateGraphics
            m_GVH(1) = m_GV(1).GetHdc
            m_GV(2) = PanelLocalView3.CreateGraphics
            m_GVH(2) = m_GV(2).GetHdc
            m_GV(3) = PanelLocalView4.CreateGraphics
            m_GVH(3) = m_GV(3).GetHdc

            m_GP = PanelPanorama.CreateGraphics
            m_GPH = m_GP.GetHdc

            'create display classes
            m_DispP = New [LIB].VIDisplayDrawDib
        Else
            ' Direct3D draws to window handles, so no Graphics objects are created. Each panel
            ' gets its own display object, which RefreshOnePanel picks by view index.
            ReDim m_DispDx3d(NumViews - 1)
            For i = 0 To NumViews - 1
                m_DispDx3d(i) = New [LIB].VIDisplayDX3D(10)
            Next

            m_GVH(0) = PanelLocalView1.Handle
            m_GVH(1) = PanelLocalView2.Handle
            m_GVH(2) = PanelLocalView3.Handle
            m_GVH(3) = PanelLocalView4.Handle

            m_GPH = PanelPanorama.Handle
            'create display classes
            m_DispP = New [LIB].VIDisplayDX3D(10)
        End If


        ' One output buffer slot per view, all IntPtr.Zero until RefreshOnePanel allocates them.
        ReDim m_OutFrameAddr(NumViews - 1)
        Dim lViewUnit As ViewUpdateUnit
        m_ViewUnitList = New ArrayList
        ' Every view starts with the unknown-angle sentinels and the same axis type; InitWindow
        ' later gives each its sphere position and starting zoom.
        For i = 0 To NumViews - 1
            lViewUnit = New ViewUpdateUnit(lAxisType)
            Me.m_ViewUnitList.Add(lViewUnit)
        Next

        m_LocalPanelList = New ArrayList
        m_LocalPanelList.Add(Me.PanelLocalView1)
        m_LocalPanelList.Add(Me.PanelLocalView2)
        m_LocalPanelList.Add(Me.PanelLocalView3)
        m_LocalPanelList.Add(Me.PanelLocalView4)

        ' Both timers stay off until mouse activity enables them.
        TimerSelectedViewPTZ.Enabled = False
        TimerPanorama.Enabled = False

        m_bPanelPanoramaMouseDown = False
    End Sub

    ''' <summary>
    ''' Sets up sizes and the optional down sampler for a frame size and places the four views. It
    ''' returns at once while initialised, so SphereRefreshImages clears m_bGenUnwarpInit before
    ''' calling it again for a new resolution.
    ''' </summary>
    Protected Overridable Sub InitWindow(ByVal CurWidth As Integer, ByVal CurHeight As Integer, ByVal Bpp As Short, ByVal Fourcc As [LIB].MediaShare.FourCCValue)
        If m_bGenUnwarpInit Then Return

        ' A size different from the previous one frees the old frame buffers and the down sampler,
        ' so they are recreated at the new size.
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
        ' Initial view position is a quarter of the width and height; for example, 1920x1200 gives
        ' (480, 300).
        m_InitPosX = CInt(m_Width >> 2)
        m_InitPosY = CInt(m_Height >> 2)

        ' Frames of at least 1600x1200 are halved and then rounded down to a multiple of 16. For
        ' example, 1920x1200 becomes 960x600 and then 960x592, and the start position (480, 300)
        ' becomes (240, 150).
        If Not m_bDisableDownSample AndAlso CurWidth >= 1600 AndAlso CurHeight >= 1200 Then
            m_DSRatio = 1
            m_DS = New [LIB].DownSampler(CurWidth, CurHeight, m_InVideoFcc, m_InBpp, m_InVideoFcc, m_InBpp, m_DSRatio, 0)
            m_Width = CurWidth >> m_DSRatio
            m_Height = CurHeight >> m_DSRatio
            m_Width = (m_Width >> 4) << 4
            m_Height = (m_Height >> 4) << 4
            m_InitPosX = CInt(m_InitPosX >> m_DSRatio)
            m_InitPosY = CInt(m_InitPosY >> m_DSRatio)
        End If

        Dim PosX() As Integer = Nothing
        Dim PosY() As Integer = Nothing
        ' The base hook leaves PosX and PosY as Nothing, so initialisation completes only when an
        ' override fills them. Until then m_bGenUnwarpInit stays False and SphereRefreshImages
        ' returns before drawing.
        SphereGetQuadViewPositions(m_InitPosX, m_InitPosY, m_Width, m_Height, PosX, PosY)
        If PosX IsNot Nothing AndAlso PosY IsNot Nothing Then
            Dim i As Integer
            Dim lViewInfo As ViewUpdateUnit = Nothing
            For i = 0 To NumViews - 1
                lViewInfo = CType(m_ViewUnitList.Item(i), ViewUpdateUnit)
                If lViewInfo IsNot Nothing Then
                    lViewInfo.posX = PosX(i)
                    lViewInfo.posY = PosY(i)
                    lViewInfo.zoom = m_InitZoomFactor
                    lViewInfo.bIsSelected = False
                End If
            Next
            m_bGenUnwarpInit = True
        End If
    End Sub

    ''' <summary>
    ''' Puts the current frame in m_CurImagePtr, either by copying it or by letting the down sampler
    ''' make a smaller version, and reports whether a usable frame is ready.
    ''' </summary>
    Protected Overridable Function PreProcessInputSphereImage(ByVal CurImage As [Object], ByVal CurImageSize As Integer, ByVal CurWidth As Integer, ByVal CurHeight As Integer) As Boolean
        Dim bInitFlag As Boolean = False
        Dim OutImageSize As Integer
        Dim OutWidth As Integer
        Dim OutHeight As Integer
        If CurImage Is Nothing OrElse CurImageSize <= 0 Then
            Return False
        End If
        Dim CurImageAddr As IntPtr
        If m_DSRatio <= 0 OrElse m_DS Is Nothing Then
            ' The buffer is allocated once with width*height*bpp/8 bytes; for example, 640x480 at
            ' 24 bpp gives 921,600. It is reused for later frames and is only freed and recreated
            ' through UnwarpReleaseBuffersAndHandlers when the resolution changes.
            If m_CurImagePtr = IntPtr.Zero Then
                m_CurImageSize = CInt(CurWidth * CurHeight * m_InBpp / 8)
                m_CurImagePtr = Marshal.AllocCoTaskMem(m_CurImageSize)
            End If
            SyncLock m_CurFrameLock
                ' Only Byte() and IntPtr inputs are copied; for any other type the buffer is left
                ' unchanged and True is still returned. The copy length is the buffer size, not
                ' CurImageSize, so the input must hold at least that many bytes.
                If TypeOf CurImage Is Byte() Then
                    Marshal.Copy(CType(CurImage, Byte()), 0, m_CurImagePtr, m_CurImageSize)
                ElseIf TypeOf CurImage Is IntPtr Then
                    [LIB].VI.CopyMemory(m_CurImagePtr, CType(CurImage, IntPtr), m_CurImageSize)
                End If
            End SyncLock
            bInitFlag = True
        Else

            CurImageAddr = IntPtr.Zero
            SyncLock m_CurFrameLock
                ' With down sampling, m_CurImagePtr is set to the address the down sampler hands
                ' back instead of to a buffer allocated here. That is why the release code frees
                ' it only when no down sampler is in use.
                If m_DS.GetThumbNailImage(CurImage, CurImageSize, m_Width, m_Height, CurImageAddr, OutImageSize, OutWidth, OutHeight) Then
                    If CurImageAddr <> IntPtr.Zero AndAlso OutImageSize > 0 Then
                        ' The down sampler may report a different output size; m_Width and
                        ' m_Height follow it so that the size computed next matches the returned
                        ' image.
                        If OutWidth > 0 AndAlso OutHeight > 0 AndAlso (m_Width <> OutWidth OrElse m_Height <> OutHeight) Then
                            m_Width = OutWidth
                            m_Height = OutHeight
                        End If
                        m_CurImagePtr = CurImageAddr
                        m_CurImageSize = CInt(m_Width * m_Height * m_InBpp / 8)
                        bInitFlag = True
                    End If
                End If
            End SyncLock
        End If
        Return bInitFlag
    End Function

    ''' <summary>
    ''' SphereRefreshImages calls this when an initialised window receives a frame of a new size,
    ''' before any re-initialisation. It does nothing in this class.
    ''' </summary>
    Protected Overridable Sub ResolutionChange(ByVal CurImage As [Object], ByVal CurImageSize As Integer, ByVal nw As Integer, ByVal nh As Integer)

    End Sub

    ''' <summary>
    ''' Entry point for each new camera frame. A terminated window, or any null or non-positive
    ''' argument, ends it silently.
    ''' </summary>
    Public Overridable Sub SphereRefreshImages(ByVal CurImage As [Object], ByVal CurImageSize As Integer, ByVal CurBpp As Short, ByVal Fourcc As [LIB].MediaShare.FourCCValue, ByVal CurWidth As Integer, ByVal CurHeight As Integer)
        If m_bTerminate Then Return
        If CurImage Is Nothing Then Return
        If CurImageSize <= 0 Then Return
        If CurBpp <= 0 Then Return
        If CurWidth <= 0 Then Return
        If CurHeight <= 0 Then Return

        Dim bSuccess As Boolean = False

        ' The hook runs first so that it still sees the old m_OrigWidth and m_OrigHeight before
        ' InitWindow overwrites them.
        If m_bGenUnwarpInit AndAlso m_OrigWidth > 0 AndAlso m_OrigHeight > 0 Then
            If CurWidth <> m_OrigWidth OrElse CurHeight <> m_OrigHeight Then
                ResolutionChange(CurImage, CurImageSize, CurWidth, CurHeight)
            End If
        End If

        If Not m_bGenUnwarpInit Then
            InitWindow(CurWidth, CurHeight, CurBpp, Fourcc)
        End If

        ' After a size change the init flag is cleared so that InitWindow runs again. Because
        ' m_OrigWidth still holds the previous size at that point, InitWindow also frees the old
        ' buffers.
        If m_OrigWidth > 0 Then
            If m_OrigWidth <> CurWidth OrElse m_OrigHeight <> CurHeight Then
                m_bGenUnwarpInit = False
                InitWindow(CurWidth, CurHeight, CurBpp, Fourcc)
            End If
        End If

        If Not m_bGenUnwarpInit Then Return

        bSuccess = PreProcessInputSphereImage(CurImage, CurImageSize, CurWidth, CurHeight)

        ' m_CurViewMode alone decides which view is refreshed; a frame that failed preprocessing
        ' draws nothing.
        If bSuccess Then
            If m_CurViewMode = ViewMode.QuadView Then
                'refresh images
                RefreshQuadViews()
            ElseIf m_CurViewMode = ViewMode.Panorama Then
                RefreshPanoramaView()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Must return one X and one Y per view in PosX and PosY. Leaving them Nothing, as this class
    ''' does, keeps InitWindow from completing.
    ''' </summary>
    Protected Overridable Sub SphereGetQuadViewPositions(ByVal CurX As Integer, ByVal CurY As Integer, ByVal Width As Integer, ByVal Height As Integer, ByRef PosX As Integer(), ByRef PosY As Integer())

    End Sub
    ''' <summary>
    ''' Returns False in this class, so panorama mode draws nothing until it is overridden.
    ''' </summary>
    Protected Overridable Function RefreshPanoramaView() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' RefreshQuadViews calls this hook when a PTZ view's angles are known, and also calls
    ''' GetOneViewWithSphereXY, RefreshOneViewWithYPRZ and GetOneViewWithSphereXY_YPRZ. Every view
    ''' hook here returns False, which RefreshQuadViews treats as a view that failed for this frame.
    ''' </summary>
    Protected Overridable Function RefreshOneViewWithPanTilt(ByVal iIndex As Integer, ByVal pan As Double, ByVal tilt As Double, ByVal zoom As Double) As Boolean
        Return False
    End Function
    Protected Overridable Function GetOneViewWithPanTilt(ByVal iIndex As Integer, ByVal pan As Double, ByVal tilt As Double, ByVal zoom As Double, ByRef CurImageAddr As IntPtr, ByRef CurImageSize As Integer, ByRef Width As Integer, ByRef Height As Integer) As Boolean
        Return False
    End Function

    Protected Overridable Function RefreshOneViewWithSphereXY(ByVal iIndex As Integer, ByVal cx As Integer, ByVal cy As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' On success RefreshQuadViews stores the ByRef pan, tilt and zoom in the view unit, and draws
    ''' the returned image itself through RefreshOnePanel when its address and size are valid.
    ''' </summary>
    Protected Overridable Function GetOneViewWithSphereXY(ByVal iIndex As Integer, ByVal cx As Integer, ByVal cy As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Angles and zoom are ByRef so that an override may adjust them; RefreshQuadViews writes them
    ''' back into the view unit only when True is returned.
    ''' </summary>
    Protected Overridable Function RefreshOneViewWithYPRZ(ByVal iIndex As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Integer) As Boolean
        Return False
    End Function
    Protected Overridable Function GetOneViewWithYPRZ(ByVal iIndex As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer) As Boolean
        Return False
    End Function

    Protected Overridable Function RefreshOneViewWithSphereXY_YPRZ(ByVal iIndex As Integer, ByVal cx As Integer, ByVal cy As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Integer) As Boolean
        Return False
    End Function
    Protected Overridable Function GetOneViewWithSphereXY_YPRZ(ByVal iIndex As Integer, ByVal cx As Integer, ByVal cy As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Integer, ByRef OutImageAddr As IntPtr, ByRef OutImageSize As Integer, ByRef OutWidth As Integer, ByRef OutHeight As Integer) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Copies an unwarped image into the view's own buffer and draws it stretched over the whole
    ''' panel. The copy keeps the last image available to GetSelectViewImage and ToggleLocalView.
    ''' Returns False for a terminated window, a zero address, an index with no panel (the lookup
    ''' exception is caught), or a failed draw.
    ''' </summary>
    Protected Function RefreshOnePanel(ByVal iIndex As Integer, ByVal ImageAddr As IntPtr) As Boolean
        If m_bTerminate Then Return False
        Dim BRefreshSuccess As Boolean = False

        If IntPtr.Zero = ImageAddr Then Return BRefreshSuccess

        Dim lPanel As Panel = Nothing
        Try
            lPanel = CType(m_LocalPanelList.Item(iIndex), Panel)
        Catch ex As Exception
            Return BRefreshSuccess
        End Try

        If lPanel IsNot Nothing Then
            ' Allocation and copy both use m_OutFrameSize, so that field and m_OutWidth,
            ' m_OutHeight, m_OutVideoFcc and m_OutBpp must describe the images passed in before
            ' the first call.
            If IntPtr.Zero = m_OutFrameAddr(iIndex) Then
                m_OutFrameAddr(iIndex) = Marshal.AllocCoTaskMem(m_OutFrameSize)
            End If
            If IntPtr.Zero <> m_OutFrameAddr(iIndex) Then
                [LIB].VI.CopyMemory(m_OutFrameAddr(iIndex), ImageAddr, m_OutFrameSize)
            End If
            ' The whole output frame goes to the whole panel: DrawDib draws through the stored
            ' HDC, and Direct3D through the panel's window handle.
            If m_bForceDrawDib Then
                BRefreshSuccess = m_DispV.Draw(m_OutFrameAddr(iIndex), m_OutFrameSize, m_GVH(iIndex), 0, 0, lPanel.Width, lPanel.Height, 0, 0, _
                    m_OutWidth, m_OutHeight, m_OutWidth, m_OutHeight, m_OutVideoFcc, m_OutBpp, False)
            Else
                BRefreshSuccess = m_DispDx3d(iIndex).Draw(m_OutFrameAddr(iIndex), m_OutFrameSize, lPanel.Handle, 0, 0, lPanel.Width, lPanel.Height, 0, 0, _
                    m_OutWidth, m_OutHeight, m_OutWidth, m_OutHeight, m_OutVideoFcc, m_OutBpp, False)
            End If
        End If
        Return BRefreshSuccess
    End Function

    ''' <summary>
    ''' Sizes the panorama panel to the form width minus 5 pixels on each side, with its height
    ''' taken from the region's aspect ratio; a form 810 wide and a 1600x400 region give an 800x200
    ''' panel. If that is taller than the form, the panel is clamped to the form height minus 10 at
    ''' top 5; otherwise it is centred vertically. It returns early when the width already matches,
    ''' so the layout only changes when the form width does.
    ''' </summary>
    Protected Sub AdjustPanoramaPanel(ByVal width As Integer, ByVal height As Integer)
        If height = 0 Then Return
        If PanelPanorama.Width = Me.Width - 10 Then Return
        PanelPanorama.Width = Me.Width - 10
        PanelPanorama.Left = 5
        PanelPanorama.Height = CInt(PanelPanorama.Width * CDbl(height) / width)
        If Me.Height < PanelPanorama.Height Then
            PanelPanorama.Top = 5
            PanelPanorama.Height = Me.Height - 10
        Else
            PanelPanorama.Top = CInt((Me.Height - PanelPanorama.Height) / 2)
        End If
    End Sub

    Protected Overridable Function RefreshPanoramaPanel(ByVal ImageAddr As IntPtr, ByVal ImageSize As Integer, _
                ByVal sx As Integer, ByVal sy As Integer, ByVal DispRegionWidth As Integer, ByVal DispRegionHeight As Integer, _
                ByVal SourceWidth As Integer, ByVal SourceHeight As Integer, ByVal SourceVideoFcc As [LIB].MediaShare.FourCCValue, ByVal SourceBpp As Short) As Boolean
        If m_bTerminate Then Return False
        Dim BRefreshSuccess As Boolean = False

        If IntPtr.Zero = ImageAddr Then Return BRefreshSuccess

        AdjustPanoramaPanel(DispRegionWidth, DispRegionHeight)

        ' First use, or a reset to zero size, shows the whole source image.
        If (0 = m_CurSrcRect.Width OrElse 0 = m_CurSrcRect.Height) Then
            m_CurSrcRect.X = 0
            m_CurSrcRect.Y = 0
            m_CurSrcRect.Width = SourceWidth
            m_CurSrcRect.Height = SourceHeight
        End If

        If PanelPanorama.Width > 0 AndAlso PanelPanorama.Height > 0 Then
            ' For a ceiling camera the zoomable m_CurSrcRect chooses the part of the source to
            ' show, and the overview thumbnail is refreshed with the whole image. Otherwise the
            ' caller's region at sx, sy of DispRegionWidth by DispRegionHeight is drawn and
            ' m_CurSrcRect is not used.
            If m_CamPosition = [LIB].VITypes.CameraOrientation.Ceiling Then
                BRefreshSuccess = m_DispP.Draw(ImageAddr, ImageSize, m_GPH, 0, 0, _
               PanelPanorama.Width, PanelPanorama.Height, m_CurSrcRect.X, m_CurSrcRect.Y, m_CurSrcRect.Width, m_CurSrcRect.Height, _
               SourceWidth, SourceHeight, SourceVideoFcc, SourceBpp, False)
                If Me.m_WindowOverview IsNot Nothing Then
                    DrawWindowOverviewImage(ImageAddr, ImageSize, 0, 0, _
                                              SourceWidth, SourceHeight, SourceWidth, SourceHeight, _
                                              SourceVideoFcc, SourceBpp)
                End If

            Else
                BRefreshSuccess = m_DispP.Draw(ImageAddr, ImageSize, m_GPH, 0, 0, _
                PanelPanorama.Width, PanelPanorama.Height, sx, sy, DispRegionWidth, DispRegionHeight, _
                SourceWidth, SourceHeight, SourceVideoFcc, SourceBpp, False)
            End If

        End If
        Return BRefreshSuccess
    End Function

    ''' <summary>
    ''' Updates each of the four views for the current frame, using stored angles when they are
    ''' known and otherwise deriving them from the view's sphere position.
    ''' </summary>
    Public Overridable Sub RefreshQuadViews()
        If m_bTerminate Then Return
        Dim i As Integer
        Dim cx As Integer
        Dim cy As Integer
        Dim bSuccess As Boolean = False
        Dim CurImageAddr As IntPtr = IntPtr.Zero
        Dim lPanel As Panel = Nothing
        Dim lViewInfo As ViewUpdateUnit = Nothing
        For i = 0 To NumViews - 1
            ' While the mouse is held on a view this loop does not redraw it; m_iSelectedView is
            ' 1-based, hence i + 1.
            If m_iSelectedView = i + 1 AndAlso m_bIsLocalViewWindowMouseDown Then Continue For
            lViewInfo = CType(m_ViewUnitList.Item(i), ViewUpdateUnit)

            If lViewInfo Is Nothing Then Continue For

            Select Case lViewInfo.AxisModelType
                Case AxisType.PTZ
                    Dim pan As Double = lViewInfo.pan
                    Dim tilt As Double = lViewInfo.tilt
                    Dim Lzoom As Double = lViewInfo.zoom
                    ' Pan and tilt start at -10000, so on the first frame this test fails and the
                    ' position path runs. Once it succeeds the angles are stored, and later frames
                    ' take RefreshOneViewWithPanTilt with the remembered values.
                    If pan >= -1000 AndAlso tilt >= -1000 AndAlso Lzoom >= -180 Then
                        bSuccess = RefreshOneViewWithPanTilt(i, pan, tilt, Lzoom)
                    Else
                        cx = lViewInfo.posX
                        cy = lViewInfo.posY
                        Lzoom = lViewInfo.zoom
                        bSuccess = GetOneViewWithSphereXY(i, cx, cy, pan, tilt, Lzoom, _
                            lViewInfo.CurImageAddr, lViewInfo.CurImageSize, lViewInfo.Width, lViewInfo.Height)
                        If bSuccess Then
                            lViewInfo.pan = pan
                            lViewInfo.tilt = tilt
                            lViewInfo.zoom = Lzoom
                            ' A ceiling camera always stores tilt as 0, so later frames redraw
                            ' with zero tilt whatever the hook returned.
                            If m_CamPosition = [LIB].VITypes.CameraOrientation.Ceiling Then lViewInfo.tilt = 0
                            If (lViewInfo.CurImageAddr <> IntPtr.Zero AndAlso lViewInfo.CurImageSize > 0) Then
                                RefreshOnePanel(i, lViewInfo.CurImageAddr)
                            End If
                        End If
                    End If
                Case AxisType.YPR
                    Dim yaw As Integer = lViewInfo.yaw
                    Dim pitch As Integer = lViewInfo.pitch
                    Dim roll As Integer = lViewInfo.roll
                    Dim zoomD As Double = lViewInfo.zoom
                    If yaw > -10000 AndAlso pitch > -10000 AndAlso roll > -10000 AndAlso zoomD >= -180 Then
                        ' CInt rounds to the nearest integer, with halves going to the even
                        ' neighbour, so a zoom of 1.5 becomes 2 and 2.5 becomes 2; the rounded
                        ' value is what is stored back.
                        Dim zoom As Integer = CInt(zoomD)
                        bSuccess = RefreshOneViewWithYPRZ(i, yaw, pitch, roll, zoom)
                        If bSuccess Then
                            lViewInfo.yaw = yaw
                            lViewInfo.pitch = pitch
                            lViewInfo.roll = roll
                            lViewInfo.zoom = zoom
                        End If
                    Else
                        cx = lViewInfo.posX
                        cy = lViewInfo.posY
                        zoomD = lViewInfo.zoom
                        Dim iZoom As Integer = CInt(zoomD)
                        ' For a ceiling camera no image is fetched on this pass. The view gets
                        ' fixed angles, with yaw -40, -13, 14 and 41 for views 0 to 3, and the
                        ' next frame draws it through RefreshOneViewWithYPRZ because the values
                        ' are now above the sentinels.
                        If m_CamPosition = [LIB].VITypes.CameraOrientation.Ceiling Then
                            lViewInfo.roll = 0
                            lViewInfo.pitch = 0
                            lViewInfo.yaw = CInt(-40 + (27 * i))
                        Else
                            bSuccess = GetOneViewWithSphereXY_YPRZ(i, cx, cy, yaw, pitch, roll, iZoom, _
                                                            lViewInfo.CurImageAddr, lViewInfo.CurImageSize, lViewInfo.Width, lViewInfo.Height)
                            If bSuccess Then
                                lViewInfo.yaw = yaw
                                lViewInfo.pitch = pitch
                                lViewInfo.roll = roll
                                lViewInfo.zoom = iZoom
                                If lViewInfo.CurImageAddr <> IntPtr.Zero AndAlso lViewInfo.CurImageSize > 0 Then
                                    RefreshOnePanel(i, lViewInfo.CurImageAddr)
                                End If
                            End If
                        End If

                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Returns the last drawn image of the selected view, or of view 0 when none is selected. The
    ''' result is a pointer into the window's own buffer, not a copy, so its contents change on the
    ''' next RefreshOnePanel for that view and it is freed by the release methods. bpp is reported
    ''' as 24 and Fourcc as NONE on every path.
    ''' </summary>
    Public Function GetSelectViewImage(ByRef sImageAddr As IntPtr, ByRef sImageLen As Integer, ByRef Fourcc As [LIB].MediaShare.FourCCValue, ByRef bpp As Short, ByRef sWidth As Integer, ByRef sHeight As Integer) As Boolean
        If m_bTerminate Then Return False

        Dim bSuccess As Boolean = False

        sImageAddr = IntPtr.Zero
        sImageLen = 0
        bpp = 24
        Fourcc = [LIB].MediaShare.FourCCValue.NONE
        ' On failure the address and length are zeroed but sWidth and sHeight are left as the
        ' caller passed them.
        If m_OutFrameAddr Is Nothing OrElse m_OutFrameAddr.Length < 4 Then Return bSuccess

        Dim viewIndex As Integer = 0
        If 0 = m_iSelectedView Then
            viewIndex = 0
        Else
            viewIndex = m_iSelectedView - 1
        End If
        If m_OutFrameAddr(viewIndex) <> IntPtr.Zero AndAlso m_OutFrameSize > 0 Then
            sImageAddr = m_OutFrameAddr(viewIndex)
            sImageLen = m_OutFrameSize
            sWidth = m_OutWidth
            sHeight = m_OutHeight
            bSuccess = True
        End If
        Return bSuccess

    End Function

    ''' <summary>
    ''' An out-of-range index returns without touching the ByRef arguments, so callers should preset
    ''' them.
    ''' </summary>
    Public Sub GetCurViewSet(ByVal viewindex As Integer, ByRef pan As Double, ByRef tilt As Double, ByRef zoom As Double)
        Dim lViewInfo As ViewUpdateUnit = Nothing
        If viewindex < 0 OrElse viewindex >= NumViews Then Return
        lViewInfo = CType(m_ViewUnitList.Item(viewindex), ViewUpdateUnit)
        If lViewInfo IsNot Nothing Then
            pan = lViewInfo.pan
            tilt = lViewInfo.tilt
            zoom = lViewInfo.zoom
        End If
    End Sub
    ''' <summary>
    ''' Values at or above the -1000, -1000 and -180 thresholds make RefreshQuadViews draw from
    ''' these angles directly on the next frame instead of starting from the sphere position.
    ''' </summary>
    Public Sub SetCurViewSet(ByVal viewindex As Integer, ByVal pan As Double, ByVal tilt As Double, ByVal zoom As Double)
        Dim lViewInfo As ViewUpdateUnit = Nothing
        If viewindex < 0 OrElse viewindex >= NumViews Then Return
        lViewInfo = CType(m_ViewUnitList.Item(viewindex), ViewUpdateUnit)
        If lViewInfo IsNot Nothing Then
            lViewInfo.pan = pan
            lViewInfo.tilt = tilt
            lViewInfo.zoom = zoom
        End If
    End Sub

    ''' <summary>
    ''' zoom is returned as Double, but on the YPR path RefreshQuadViews rounds it to an Integer
    ''' before using and storing it.
    ''' </summary>
    Public Sub GetCurViewSet(ByVal viewindex As Integer, ByRef yaw As Integer, ByRef pitch As Integer, ByRef roll As Integer, ByRef zoom As Double)
        Dim lViewInfo As ViewUpdateUnit = Nothing
        If viewindex < 0 OrElse viewindex >= NumViews Then Return
        lViewInfo = CType(m_ViewUnitList.Item(viewindex), ViewUpdateUnit)
        If lViewInfo IsNot Nothing Then
            yaw = lViewInfo.yaw
            pitch = lViewInfo.pitch
            roll = lViewInfo.roll
            zoom = lViewInfo.zoom
        End If
    End Sub
    ''' <summary>
    ''' Yaw, pitch and roll above -10000, together with a zoom of at least -180, send the next frame
    ''' through RefreshOneViewWithYPRZ with these values.
    ''' </summary>
    Public Sub SetCurViewSet(ByVal viewindex As Integer, ByVal yaw As Integer, ByVal pitch As Integer, ByVal roll As Integer, ByVal zoom As Double)
        Dim lViewInfo As ViewUpdateUnit = Nothing
        If viewindex < 0 OrElse viewindex >= NumViews Then Return
        lViewInfo = CType(m_ViewUnitList.Item(viewindex), ViewUpdateUnit)
        If lViewInfo IsNot Nothing Then
            lViewInfo.yaw = yaw
            lViewInfo.pitch = pitch
            lViewInfo.roll = roll
            lViewInfo.zoom = zoom
        End If
    End Sub

    ''' <summary>
    ''' Frees the memory tied to one resolution: frame buffer, per-view output buffers, panorama
    ''' buffer and down sampler. Displays and device contexts are left alone, which lets it run on
    ''' every resolution change.
    ''' </summary>
    Protected Overridable Sub UnwarpReleaseBuffersAndHandlers()
        Dim i As Integer
        ' This test has to come before the down sampler is closed further down, because closing it
        ' clears m_DS and m_DSRatio and would make a down sampler's address look freeable.
        If (0 = m_DSRatio OrElse m_DS Is Nothing) AndAlso m_CurImagePtr <> IntPtr.Zero Then
            Try
                Marshal.FreeCoTaskMem(m_CurImagePtr)
            Catch ex As Exception
            End Try
        End If
        ' Zeroed on both paths, so PreProcessInputSphereImage allocates a fresh buffer on the next
        ' frame without down sampling.
        m_CurImagePtr = IntPtr.Zero
        m_CurImageSize = 0
        If m_OutFrameAddr IsNot Nothing Then
            'release memory buffers
            Try

                For i = 0 To NumViews - 1
                    ' Zeroing each slot lets RefreshOnePanel allocate again at the current
                    ' m_OutFrameSize.
                    If IntPtr.Zero <> m_OutFrameAddr(i) Then
                        Marshal.FreeCoTaskMem(m_OutFrameAddr(i))
                        m_OutFrameAddr(i) = IntPtr.Zero
                    End If
                Next
            Catch ex As Exception
            End Try
        End If
        If IntPtr.Zero <> m_PanoramaFramePtr Then
            Try
                Marshal.FreeCoTaskMem(m_PanoramaFramePtr)
            Catch ex As Exception
            Finally
                m_PanoramaFramePtr = IntPtr.Zero
            End Try
        End If
        If m_DS IsNot Nothing Then
            Try
                m_DS.Close()
            Catch ex As Exception
            Finally
                ' With the ratio back at 0, the next InitWindow creates a down sampler only if the
                ' new size qualifies.
                m_DS = Nothing
                m_DSRatio = 0
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only sets a flag. The refresh methods and GetSelectViewImage check it and return early, but
    ''' nothing is freed until UnwarpReleaseAll.
    ''' </summary>
    Public Sub Terminate()
        m_bTerminate = True
    End Sub

    ''' <summary>
    ''' Full teardown. After it the display objects and both lists are Nothing, so the window cannot
    ''' draw again and the shared instance flag is cleared.
    ''' </summary>
    Public Overridable Sub UnwarpReleaseAll()
        Dim i As Integer
        UnwarpReleaseBuffersAndHandlers()

        If m_bForceDrawDib Then
            ' Each HDC from GetHdc is released before its Graphics is disposed; slots whose handle
            ' is already zero are skipped.
            If m_GV IsNot Nothing AndAlso m_GV.Count = NumViews AndAlso m_GVH IsNot Nothing AndAlso m_GVH.Count = NumViews Then
                For i = 0 To NumViews - 1
                    Try
                        If m_GVH(i) <> IntPtr.Zero Then
                            m_GV(i).ReleaseHdc(m_GVH(i))
                            m_GV(i).Dispose()
                        End If
                    Catch ex As Exception
                    Finally
                        m_GVH(i) = IntPtr.Zero
                        m_GV(i) = Nothing
                    End Try
                Next
                m_GV = Nothing
            End If

            If m_DispV IsNot Nothing Then
                Try
                    m_DispV.Close()
                Catch ex As Exception
                Finally
                    m_DispV = Nothing
                End Try
            End If

            If m_GP IsNot Nothing Then
                Try
                    m_GP.ReleaseHdc(m_GPH)
                    m_GP.Dispose()
                Catch ex As Exception
                Finally
                    m_GP = Nothing
                    m_GPH = IntPtr.Zero
                End Try
            End If
        Else
            ' On the Direct3D path each per-panel display is closed; an exception from one does
            ' not stop the others.
            For i = 0 To NumViews - 1
                Try
                    m_DispDx3d(i).Close()
                Catch ex As Exception
                Finally
                    m_DispDx3d(i) = Nothing
                End Try
            Next
        End If
        If m_DispP IsNot Nothing Then
            Try
                m_DispP.Close()
            Catch ex As Exception
            Finally
                m_DispP = Nothing
            End Try
        End If

        If m_ViewUnitList IsNot Nothing Then
            m_ViewUnitList.Clear()
            m_ViewUnitList = Nothing
        End If
        If m_LocalPanelList IsNot Nothing Then
            m_LocalPanelList.Clear()
            m_LocalPanelList = Nothing
        End If

        SingleInstanceRunning = False
    End Sub

    ''' <summary>
    ''' Lays the four panels out in a 2x2 grid with 1-pixel margins. For an 800x600 form, QuadView
    ''' gives 397x297 panels at (1,1), (402,1), (1,301) and (402,301), and Standard gives 197x147
    ''' panels at (401,1), (601,1), (401,151) and (601,151), the top-right quarter.
    ''' </summary>
    Protected Sub UpdatePanelViews()
        Dim w As Integer
        Dim h As Integer
        Dim L As Integer = 1
        Dim Gap As Integer = L + L
        Dim SpanX As Integer = Me.Width \ 2
        Dim SpanY As Integer = Me.Height \ 2
        Select Case m_DisplayMode
            Case DisplayViewType.Standard
                w = SpanX \ 2 - 1
                h = SpanY \ 2 - 1
                PanelLocalView1.Location = New Point(SpanX + L, L)
                PanelLocalView1.Size = New Size(w - Gap, h - Gap)

                PanelLocalView2.Location = New Point(SpanX + w + Gap, L)
                PanelLocalView2.Size = New Size(w - Gap, h - Gap)

                PanelLocalView3.Location = New Point(SpanX + L, h + Gap)
                PanelLocalView3.Size = New Size(w - Gap, h - Gap)

                PanelLocalView4.Location = New Point(SpanX + w + Gap, h + Gap)
                PanelLocalView4.Size = New Size(w - Gap, h - Gap)
            Case DisplayViewType.QuadView
                w = SpanX - 1
                h = SpanY - 1
                PanelLocalView1.Location = New Point(L, L)
                PanelLocalView1.Size = New Size(w - Gap, h - Gap)

                PanelLocalView2.Location = New Point(SpanX + Gap, L)
                PanelLocalView2.Size = New Size(w - Gap, h - Gap)

                PanelLocalView3.Location = New Point(L, h + Gap)
                PanelLocalView3.Size = New Size(w - Gap, h - Gap)

                PanelLocalView4.Location = New Point(SpanX + Gap, h + Gap)
                PanelLocalView4.Size = New Size(w - Gap, h - Gap)
        End Select
        ' The red panel is a full w-by-h cell placed behind the selected view, so its uncovered
        ' edges show as a frame around it. It is created on the first selection and kept
        ' afterwards.
        If m_iSelectedView > 0 Then 'Selected Panel
            If m_pnlSelected Is Nothing Then
                m_pnlSelected = New Panel
                m_pnlSelected.BackColor = Color.Red
                Me.Controls.Add(m_pnlSelected)
                m_pnlSelected.SendToBack()
            End If
            m_pnlSelected.Width = w
            m_pnlSelected.Height = h
            Select Case m_iSelectedView
                Case 1
                    If m_DisplayMode = DisplayViewType.QuadView Then
                        m_pnlSelected.Location = New Point(0, 0)
                    Else
                        m_pnlSelected.Location = New Point(SpanX, 0)
                    End If
                Case 2
                    If m_DisplayMode = DisplayViewType.QuadView Then
                        m_pnlSelected.Location = New Point(SpanX + L, 0)
                    Else
                        m_pnlSelected.Location = New Point(SpanX + w + L, 0)
                    End If
                Case 3
                    If m_DisplayMode = DisplayViewType.QuadView Then
                        m_pnlSelected.Location = New Point(0, h + L)
                    Else
                        m_pnlSelected.Location = New Point(SpanX, h + L)
                    End If
                Case 4
                    If m_DisplayMode = DisplayViewType.QuadView Then
                        m_pnlSelected.Location = New Point(SpanX + L, h + L)
                    Else
                        m_pnlSelected.Location = New Point(SpanX + w + L, h + L)
                    End If
            End Select
        End If
        ' In QuadView the panorama panel is shrunk to 1x1; AdjustPanoramaPanel enlarges it again
        ' on the next panorama draw because its width no longer matches the form.
        Select Case m_DisplayMode
            Case DisplayViewType.Standard
            Case DisplayViewType.QuadView
                PanelPanorama.Location = New Point(0, SpanY + L)
                PanelPanorama.Size = New Size(1, 1)
        End Select
    End Sub
    Private Sub GenUnWarpWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdatePanelViews()
    End Sub

    ''' <summary>
    ''' In full view the enlarged panel is kept filling the form; otherwise the grid is recomputed,
    ''' which also moves the red selection frame.
    ''' </summary>
    Private Sub GenUnWarpWindow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim lPanel As Panel = Nothing
        If m_bFullView AndAlso m_iSelectedView > 0 Then
            lPanel = CType(m_LocalPanelList.Item(m_iSelectedView - 1), Panel)
            If lPanel IsNot Nothing Then
                lPanel.Width = Me.Width - 2
                lPanel.Height = Me.Height - 2
                lPanel.Left = 1
                lPanel.Top = 1
            End If
        Else
            UpdatePanelViews()
        End If
    End Sub
    ''' <summary>
    ''' Expects the 1-based view number: 0 gives index -1, and the ArrayList then throws.
    ''' </summary>
    Protected Function GetSelectedViewUnit(ByVal iSelectedView As Integer) As ViewUpdateUnit
        Dim index As Integer = iSelectedView - 1
        Dim lViewInfo As ViewUpdateUnit = Nothing
        lViewInfo = CType(m_ViewUnitList.Item(index), ViewUpdateUnit)
        Return lViewInfo
    End Function

    ''' <summary>
    ''' Records the press point and time that SetMouseMove measures against and which button drives
    ''' the drag. The layout is recomputed only when the selection changes, so that the red frame
    ''' moves.
    ''' </summary>
    Protected Overridable Sub SetMouseDown(ByVal e As MouseEventArgs, ByVal iSelectedView As Integer)
        m_bIsLocalViewWindowMouseDown = True
        m_prevMoveTime = DateTime.Now

        If e.Button = Windows.Forms.MouseButtons.Left Then
            m_MouseKeyType = MouseKeyType.LeftKeyDown
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            m_MouseKeyType = MouseKeyType.RightKeyDown
        End If
        m_MouseX = e.X
        m_MouseY = e.Y

        If iSelectedView <> m_iSelectedView Then
            m_iSelectedView = iSelectedView
            UpdatePanelViews()
        End If
        m_iSelectedViewUnit = GetSelectedViewUnit(iSelectedView)
    End Sub

    ''' <summary>
    ''' Stops the drag timer and clears the press state, which lets RefreshQuadViews resume updating
    ''' the selected view. PtzMouseUp tells the owner that a drag has ended.
    ''' </summary>
    Protected Overridable Sub SetMouseUp()
        m_MouseX = 0
        m_MouseY = 0
        m_MouseKeyType = MouseKeyType.Unknown
        m_bIsLocalViewWindowMouseDown = False
        Me.TimerSelectedViewPTZ.Enabled = False

        RaiseEvent PtzMouseUp(Me, New EventArgs)
    End Sub
    Protected Enum MouseKeyType
        Unknown = 0
        LeftKeyDown = 1
        RightKeyDown = 2
    End Enum

    ''' <summary>
    ''' Moves of 2 pixels or less on both axes are ignored, and so are moves less than 100 ms after
    ''' the press or the last accepted move. Offsets are measured from the press point, because
    ''' m_MouseX and m_MouseY are not updated here. A press at (100,100) and a move to (130,90) give
    ''' m_MoveX 30 and m_MoveY -10 with the left button, or only m_MoveY -10 with the right button.
    ''' </summary>
    Protected Overridable Sub SetMouseMove(ByVal e As MouseEventArgs)


        If Not m_bIsLocalViewWindowMouseDown Then Return
        If Math.Abs(e.X - m_MouseX) <= 2 AndAlso Math.Abs(e.Y - m_MouseY) <= 2 Then Return

        Dim CurrtTime As DateTime = DateTime.Now
        Dim ElapsedMS As Double = CurrtTime.Subtract(m_prevMoveTime).TotalMilliseconds
        If ElapsedMS < 100 Then Return
        m_prevMoveTime = CurrtTime
        Select Case m_MouseKeyType
            Case MouseKeyType.LeftKeyDown
                m_MoveX = e.X - m_MouseX
                m_MoveY = e.Y - m_MouseY
            Case MouseKeyType.RightKeyDown
                m_MoveY = e.Y - m_MouseY
        End Select

        If Not Me.TimerSelectedViewPTZ.Enabled Then
            Me.TimerSelectedViewPTZ.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Overridable hook; it does nothing in this class.
    ''' </summary>
    Protected Overridable Sub SetMouseWheel(ByVal e As MouseEventArgs)

    End Sub


    ''' <summary>
    ''' A double-click switches between the 2x2 layout and a single panel filling the form. Only a
    ''' left-button double-click switches; if e is not a MouseEventArgs the cast throws, the
    ''' exception is swallowed, and the switch still happens.
    ''' </summary>
    Protected Sub ToggleLocalView(ByVal index As Integer, ByVal e As EventArgs)
        If 0 > index OrElse index >= NumViews Then Return

        Try
            Dim t As MouseEventArgs = CType(e, MouseEventArgs)
            If t.Button <> Windows.Forms.MouseButtons.Left Then Return
        Catch ex As Exception
        End Try

        Dim i As Integer
        Dim lPanel As Panel = Nothing
        Dim lViewUnit As ViewUpdateUnit = Nothing
        Try
            ' The other panels are hidden and the chosen one fills the form. It is redrawn from
            ' its last image at once, so it does not stay stretched or blank until the next frame.
            If Not m_bFullView Then
                For i = 0 To NumViews - 1
                    Try
                        lPanel = CType(m_LocalPanelList.Item(i), Panel)
                        If lPanel IsNot Nothing AndAlso i <> index Then
                            lPanel.Visible = False
                        End If
                    Catch ex As Exception
                    End Try
                Next
                lPanel = CType(m_LocalPanelList.Item(index), Panel)
                If lPanel IsNot Nothing Then
                    lPanel.Width = Me.Width - 2
                    lPanel.Height = Me.Height - 2
                    lPanel.Left = 1
                    lPanel.Top = 1

                    lViewUnit = CType(m_ViewUnitList.Item(index), ViewUpdateUnit)
                    If lViewUnit IsNot Nothing Then
                        RefreshOnePanel(index, lViewUnit.CurImageAddr)
                    End If
                End If
            Else
                ' The grid is restored first, so each panel is redrawn at its normal size after
                ' being shown.
                UpdatePanelViews()
                For i = 0 To NumViews - 1
                    Try
                        lPanel = CType(m_LocalPanelList.Item(i), Panel)
                        If lPanel IsNot Nothing Then
                            lPanel.Visible = True

                            lViewUnit = CType(m_ViewUnitList.Item(i), ViewUpdateUnit)
                            If lViewUnit IsNot Nothing Then
                                RefreshOnePanel(i, lViewUnit.CurImageAddr)
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next
            End If
            ' The flag flips only after the panels have changed; an exception earlier in the block
            ' leaves it as it was.
            m_bFullView = Not m_bFullView
        Catch ex As Exception
        End Try

    End Sub

    Protected Sub PanelLocalView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelLocalView1.DoubleClick
        ToggleLocalView(0, e)
    End Sub
    Protected Sub PanelLocalView2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelLocalView2.DoubleClick
        ToggleLocalView(1, e)
    End Sub
    Protected Sub PanelLocalView3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelLocalView3.DoubleClick
        ToggleLocalView(2, e)
    End Sub
    Protected Sub PanelLocalView4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelLocalView4.DoubleClick
        ToggleLocalView(3, e)
    End Sub

    ''' <summary>
    ''' Both timer handlers are Overridable and empty in this class; SetMouseMove enables the
    ''' selected-view timer and SetMouseUp disables it.
    ''' </summary>
    Protected Overridable Sub TimerSelectedViewPosition_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSelectedViewPTZ.Tick
    End Sub

    Protected Overridable Sub TimerPanorama_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerPanorama.Tick
    End Sub

    ''' <summary>
    ''' Flips m_CurViewMode, which SphereRefreshImages uses to pick what to refresh, and swaps panel
    ''' visibility. Returning to quad view while in full view shows only the enlarged panel,
    ''' matching ToggleLocalView.
    ''' </summary>
    Public Sub QuadPanoramaViewSwitch()
        If m_CurViewMode = ViewMode.QuadView Then
            m_CurViewMode = ViewMode.Panorama
            PanelLocalView1.Visible = False
            PanelLocalView2.Visible = False
            PanelLocalView3.Visible = False
            PanelLocalView4.Visible = False
            PanelPanorama.Visible = True
            If m_pnlSelected IsNot Nothing Then m_pnlSelected.Visible = False
        ElseIf m_CurViewMode = ViewMode.Panorama Then
            m_CurViewMode = ViewMode.QuadView
            PanelPanorama.Visible = False
            If m_pnlSelected IsNot Nothing Then m_pnlSelected.Visible = True
            If Not m_bFullView Then
                PanelLocalView1.Visible = True
                PanelLocalView2.Visible = True
                PanelLocalView3.Visible = True
                PanelLocalView4.Visible = True
            Else
                Dim lPanel As Panel = Nothing
                If m_iSelectedView > 0 Then
                    lPanel = CType(m_LocalPanelList.Item(m_iSelectedView - 1), Panel)
                    If lPanel IsNot Nothing Then lPanel.Visible = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' These cursor handlers change only the cursor; drag and zoom state is kept by the SetMouse*
    ''' and PanoramaWall_* methods.
    ''' </summary>
    Private Sub PanelLocalView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseDown, PanelLocalView2.MouseDown, PanelLocalView3.MouseDown, PanelLocalView4.MouseDown, _
      PanelPanorama.MouseDown

        Me.Cursor = RES.ImageManagement.GetCursor(RES.ImageManagement.CursorName.ArrowToMove)
    End Sub

    Private Sub PanelLocalView_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelLocalView1.MouseEnter, PanelLocalView2.MouseEnter, PanelLocalView3.MouseEnter, PanelLocalView4.MouseEnter, _
       PanelPanorama.MouseEnter

        Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub PanelLocalView_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelLocalView1.MouseLeave, PanelLocalView2.MouseLeave, PanelLocalView3.MouseLeave, PanelLocalView4.MouseLeave, _
      PanelPanorama.MouseLeave
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub PanelLocalView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelLocalView1.MouseUp, PanelLocalView2.MouseUp, PanelLocalView3.MouseUp, PanelLocalView4.MouseUp, _
      PanelPanorama.MouseUp

        Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub
    'Panorama events--------------------------
    Protected Sub PanoramaWall_MouseDown(ByVal E As System.Windows.Forms.MouseEventArgs)
        ' Only the left button starts a region selection, but the press point is stored for any
        ' button so that PanoramaWall_MouseUp can tell a click from a drag.
        If E.Button = System.Windows.Forms.MouseButtons.Left Then
            m_bZoomRegion = True
        End If

        m_RegionX = E.X
        m_RegionY = E.Y
    End Sub

    ''' <summary>
    ''' While the left button is held, the box is kept as fractions of the panel: a press at
    ''' (200,100) and a move to (600,300) on an 800x400 panel give 0.25, 0.25, 0.75 and 0.75. The
    ''' end point is capped at 1 but not floored at 0.
    ''' </summary>
    Protected Sub PanoramaWall_MouseMove(ByVal E As System.Windows.Forms.MouseEventArgs)
        If m_bZoomRegion Then
            m_bHighLight = True
            m_ZoomFactorX = CDbl(m_RegionX / PanelPanorama.Width)
            m_ZoomFactorY = CDbl(m_RegionY / PanelPanorama.Height)
            m_ZoomFactorX2 = CDbl(Math.Min(1, CDbl(E.X / PanelPanorama.Width)))
            m_ZoomFactorY2 = CDbl(Math.Min(1, CDbl(E.Y / PanelPanorama.Height)))
        Else
            m_bHighLight = False
        End If
        ' The highlight is drawn only for a drag down and to the right, and only by the Direct3D
        ' display; on the DrawDib path no box is shown.
        If m_ZoomFactorX < m_ZoomFactorX2 And m_ZoomFactorY < m_ZoomFactorY2 And Me.m_bHighLight Then
            If m_DispP IsNot Nothing Then
                If TypeOf m_DispP Is [LIB].VIDisplayDX3D Then
                    CType(m_DispP, [LIB].VIDisplayDX3D).SetHighLightRegion(m_GPH, True, m_ZoomFactorX, m_ZoomFactorY, _
                                                         m_ZoomFactorX2, m_ZoomFactorY2)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Width and height are capped to the panorama size, while the position is taken as given.
    ''' </summary>
    Protected Sub SetSrcRect(ByVal x1 As Integer, ByVal y1 As Integer, ByVal w As Integer, ByVal h As Integer)
        m_CurSrcRect.X = x1
        m_CurSrcRect.Y = y1
        m_CurSrcRect.Width = Math.Min(w, m_PanoramaWidth)
        m_CurSrcRect.Height = Math.Min(h, m_PanoramaHeight)
    End Sub
    ''' <summary>
    ''' Converts a box given in fractions into panorama pixels and into overview percentages. With a
    ''' 2000x500 panorama and 0.25, 0.2, 0.75, 0.8 the source rectangle is x 500, y 100, 1000 by
    ''' 300, and the overview becomes 25..75 by 20..80.
    ''' </summary>
    Protected Sub SetZoomRegionParams(ByVal FX1 As Double, ByVal FY1 As Double, ByVal FX2 As Double, ByVal FY2 As Double)
        m_ZoomFactorX = FX1
        m_ZoomFactorX2 = FX2
        m_ZoomFactorY = FY1
        m_ZoomFactorY2 = FY2

        Dim x1 As Integer
        Dim x2 As Integer
        Dim y1 As Integer
        Dim y2 As Integer

        x1 = CInt(FX1 * m_PanoramaWidth)
        y1 = CInt(FY1 * m_PanoramaHeight)

        x2 = CInt((FX2 - FX1) * m_PanoramaWidth)
        y2 = CInt((FY2 - FY1) * m_PanoramaHeight)


        SetSrcRect(x1, y1, x2, y2)

        If (m_WindowOverview IsNot Nothing) Then
            m_WindowOverview.X1 = CInt(Me.m_ZoomFactorX * 100)
            m_WindowOverview.X2 = CInt(Me.m_ZoomFactorX2 * 100)
            m_WindowOverview.Y1 = CInt(Me.m_ZoomFactorY * 100)
            m_WindowOverview.Y2 = CInt(Me.m_ZoomFactorY2 * 100)
        End If
    End Sub

    ''' <summary>
    ''' Applies the overview's percentages to the display. It runs when the overview raises
    ''' ZoomChanged and after each wheel step.
    ''' </summary>
    Protected Sub ZoomChange()
        Try
            If (m_WindowOverview IsNot Nothing) Then


                ' An overview covering 0..100 on both axes means fully zoomed out, so the
                ' thumbnail is removed; no zoom call is sent to the display in that case.
                If (m_WindowOverview.X1 = 0 And m_WindowOverview.X2 = 100 And m_WindowOverview.Y1 = 0 And m_WindowOverview.Y2 = 100) Then
                    PanelPanorama.Controls.Remove(m_WindowOverview)
                    m_WindowOverview.Dispose()
                    m_WindowOverview = Nothing
                Else
                    m_bIsZoomChangeSet = True
                    Me.SetZoomRegionParams(m_WindowOverview.X1 / 100, m_WindowOverview.Y1 / 100, m_WindowOverview.X2 / 100, m_WindowOverview.Y2 / 100)
                    m_Zoomtype = 3
                    Try
                        Dim Dispx3d As [LIB].VIDisplayDX3D = Nothing
                        If (m_Zoomtype > 0) Then
                            If (Not (Me.m_DispP Is Nothing)) Then
                                If (TypeOf (m_DispP) Is [LIB].VIDisplayDX3D) Then
                                    Dispx3d = CType(m_DispP, [LIB].VIDisplayDX3D)
                                    ' The overview holds absolute percentages, so the display is
                                    ' zoomed out before the region is applied. The DrawDib branch
                                    ' does the same by resetting m_CurSrcRect to the whole
                                    ' panorama before SetDrawdibZoomParam maps the fractions into
                                    ' it.
                                    Dispx3d.ProcessZoomOut(m_GPH, 0, 0, True)
                                    Dispx3d.ProcessZoomRegion(m_GPH, m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                                ElseIf (TypeOf Me.m_DispP Is [LIB].VIDisplayDrawDib) Then
                                    SetSrcRect(0, 0, m_PanoramaWidth, m_PanoramaHeight)
                                    SetDrawdibZoomParam()
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                    If (m_Zoomtype > 0) Then
                        m_Zoomtype = 0
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the whole frame to the overview thumbnail when one exists; nothing is drawn
    ''' otherwise.
    ''' </summary>
    Protected Function DrawWindowOverviewImage(ByVal lpBits As [Object], ByVal biSizeImage As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dxSrc As Integer, ByVal dySrc As Integer, ByVal w As Integer, ByVal h As Integer, ByVal fourCC As Integer, ByVal biBitCount As Short) As Boolean
        If (m_WindowOverview IsNot Nothing) Then
            m_WindowOverview.Draw(lpBits, biSizeImage, _
                                   xSrc, ySrc, _
                                    dxSrc, dySrc, w, h, fourCC, biBitCount)
        End If
    End Function
    ''' <summary>
    ''' Ends a panorama drag and decides the zoom. A left drag to the right zooms into the dragged
    ''' box. A left drag to the left, or straight up or down, zooms back to the whole panorama. A
    ''' release at the press point, or a drag with another button, changes nothing.
    ''' </summary>
    Protected Sub PanoramaWall_MouseUp(ByVal E As System.Windows.Forms.MouseEventArgs)
        m_bZoomRegion = False
        m_bHighLight = False
        Dim lX As Integer
        Dim lY As Integer
        Dim DispDrawDib As [LIB].VIDisplayDrawDib = Nothing
        Dim DispDX3d As [LIB].VIDisplayDX3D = Nothing

        m_Zoomtype = 0
        lX = E.X
        lY = E.Y
        DispDrawDib = Nothing

        If ((lX <> m_RegionX) OrElse (lY <> m_RegionY)) Then
            If E.Button = System.Windows.Forms.MouseButtons.Left Then

                If (m_RegionX < lX) Then
                    ' A box under 1% of the panel in both directions counts as a click and ends
                    ' the method without zooming; for example, 5 pixels on an 800-pixel panel is
                    ' about 0.6%.
                    If (Math.Abs((CDbl(m_RegionX / PanelPanorama.Width) - CDbl(lX / PanelPanorama.Width))) <= 0.01 And Math.Abs((CDbl(m_RegionY / PanelPanorama.Height) - CDbl(lY / PanelPanorama.Height))) <= 0.01) Then
                        Return
                    Else
                        m_Zoomtype = 3
                        '3 is zoom to selected window
                        m_ZoomFactorX = CDbl(m_RegionX / PanelPanorama.Width)
                        m_ZoomFactorY = CDbl(m_RegionY / PanelPanorama.Height)
                        m_ZoomFactorX2 = CDbl(Math.Min(1, (CDbl(lX) / PanelPanorama.Width)))
                        m_ZoomFactorY2 = CDbl(Math.Min(1, (CDbl(lY) / PanelPanorama.Height)))
                        If (m_WindowOverview Is Nothing) Then
                            m_WindowOverview = New WindowOverview
                            m_WindowOverview.Left = 0
                            m_WindowOverview.Top = Me.PanelPanorama.Height - m_WindowOverview.Height
                            m_WindowOverview.BringToFront()
                            m_WindowOverview.Show()
                            AddHandler m_WindowOverview.ZoomChanged, AddressOf ZoomChange
                            PanelPanorama.Controls.Add(m_WindowOverview)
                        End If
                        If (Not (m_WindowOverview Is Nothing)) Then
                            ' An overview still at 0,0,0,0 was just created, so the box fractions
                            ' are stored as absolute percentages; 0.25..0.75 becomes 25..75.
                            If (0 = m_WindowOverview.X1 AndAlso 0 = m_WindowOverview.Y1 AndAlso 0 = m_WindowOverview.X2 AndAlso 0 = m_WindowOverview.Y2) Then
                                m_WindowOverview.X1 = CInt(m_ZoomFactorX * 100)
                                m_WindowOverview.Y1 = CInt(m_ZoomFactorY * 100)
                                m_WindowOverview.X2 = CInt(m_ZoomFactorX2 * 100)
                                m_WindowOverview.Y2 = CInt(m_ZoomFactorY2 * 100)
                            Else
                                ' Otherwise the box is relative to the region already shown and is
                                ' mapped into the overview's range. With the overview at 0..49,
                                ' the span is (49 - 0 + 1) / 100 = 0.5, and a box from 0.2 to 0.6
                                ' becomes 0.1 to 0.3, stored as 10..30. The m_ZoomFactor fields
                                ' keep the relative box for the display call below.
                                Dim fx1 As Double = m_WindowOverview.X1 / 100
                                Dim fy1 As Double = m_WindowOverview.Y1 / 100
                                Dim span_x As Double = CDbl(m_WindowOverview.X2 - m_WindowOverview.X1 + 1) / 100
                                Dim span_y As Double = CDbl(m_WindowOverview.Y2 - m_WindowOverview.Y1 + 1) / 100
                                Dim newfx1 As Double = fx1 + span_x * m_ZoomFactorX
                                Dim newfy1 As Double = fy1 + span_y * m_ZoomFactorY
                                Dim newfx2 As Double = fx1 + span_x * m_ZoomFactorX2
                                Dim newfy2 As Double = fy1 + span_y * m_ZoomFactorY2
                                m_WindowOverview.X1 = CInt(newfx1 * 100)
                                m_WindowOverview.Y1 = CInt(newfy1 * 100)
                                m_WindowOverview.X2 = CInt(newfx2 * 100)
                                m_WindowOverview.Y2 = CInt(newfy2 * 100)
                            End If
                        Else
                            m_Zoomtype = 0
                            m_ZoomFactorX = 0
                            m_ZoomFactorY = 0
                            m_ZoomFactorX2 = 1
                            m_ZoomFactorY2 = 1
                        End If
                    End If
                Else
                    ' A left drag toward the left resets the zoom to the whole panorama and
                    ' removes the thumbnail.
                    m_Zoomtype = 2
                    m_ZoomFactorX = 0
                    m_ZoomFactorY = 0
                    m_ZoomFactorX2 = 1
                    m_ZoomFactorY2 = 1
                    m_bHighLight = False
                    If (Not (m_WindowOverview Is Nothing)) Then
                        PanelPanorama.Controls.Remove(m_WindowOverview)
                        m_WindowOverview.Dispose()
                        m_WindowOverview = Nothing
                    End If
                End If
            End If
        End If

        Try
            If (m_Zoomtype > 0) Then
                If (Not (Me.m_DispP Is Nothing)) Then
                    If (TypeOf m_DispP Is [LIB].VIDisplayDX3D) Then
                        DispDX3d = CType(m_DispP, [LIB].VIDisplayDX3D)
                        ' Any pending highlight box is cleared before the zoom is applied, so it
                        ' does not stay drawn over the zoomed picture.
                        DispDX3d.SetHighLightRegion(m_GPH, False, 0, 0, 1, 1)
                        If (m_Zoomtype = 1) Then
                            DispDX3d.ProcessZoomIn(m_GPH, m_ZoomFactorX, m_ZoomFactorY)
                        ElseIf (m_Zoomtype = 2) Then
                            DispDX3d.ProcessZoomOut(m_GPH, m_ZoomFactorX, m_ZoomFactorY, True)
                        ElseIf (m_Zoomtype = 3) Then
                            DispDX3d.ProcessZoomRegion(m_GPH, m_ZoomFactorX, m_ZoomFactorY, m_ZoomFactorX2, m_ZoomFactorY2)
                        End If
                    ElseIf (TypeOf m_DispP Is [LIB].VIDisplayDrawDib) Then
                        ' The DrawDib display only changes m_CurSrcRect here, and
                        ' RefreshPanoramaPanel uses it on the next frame.
                        SetDrawdibZoomParam()
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
        ' Reset so that a later call starts from no pending zoom action.
        If (m_Zoomtype > 0) Then
            m_Zoomtype = 0
        End If
    End Sub

    ''' <summary>
    ''' Wheel up shrinks the zoom box by 10% of its width and height on each side, so 0..1 becomes
    ''' 0.1..0.9. Wheel down grows it by the same share, at least 0.01 per side, and clamps it to
    ''' 0..1, so 0.1..0.9 becomes 0.02..0.98. The new box is absolute; SetZoomRegionParams writes it
    ''' to the overview and ZoomChange sends it to the display.
    ''' </summary>
    Private Sub PanelPanorama_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelPanorama.MouseWheel
        Dim temp As Double
        Dim zoom_step As Double
        zoom_step = 0.1
        Dim fx1 As Double
        Dim fy1 As Double
        Dim fx2 As Double
        Dim fy2 As Double
        fx1 = m_ZoomFactorX
        fx2 = m_ZoomFactorX2
        fy1 = m_ZoomFactorY
        fy2 = m_ZoomFactorY2
        If (e.Delta > 0) Then
            temp = zoom_step * Math.Abs(fx1 - fx2)
            fx1 += temp
            fx2 -= temp
            temp = zoom_step * Math.Abs(fy1 - fy2)
            fy1 += temp
            fy2 -= temp

            If (m_WindowOverview Is Nothing) Then
                m_WindowOverview = New WindowOverview
                m_WindowOverview.Left = 0
                m_WindowOverview.Top = Me.PanelPanorama.Height - m_WindowOverview.Height
                m_WindowOverview.BringToFront()
                m_WindowOverview.Show()
                AddHandler m_WindowOverview.ZoomChanged, AddressOf ZoomChange
                PanelPanorama.Controls.Add(m_WindowOverview)
            End If
            ' The thumbnail is created on the first wheel-up so ZoomChange has percentages to
            ' apply. ZoomChange sets m_Zoomtype to 3 itself whenever the thumbnail remains, so the
            ' 4 and 2 set here do not reach the display.
            m_Zoomtype = 4
            SetZoomRegionParams(fx1, fy1, fx2, fy2)
            ZoomChange()
        ElseIf (e.Delta < 0) Then
            temp = zoom_step * Math.Abs(fx1 - fx2)
            If (temp < 0.01) Then
                temp = 0.01
            End If
            fx1 -= temp
            If (fx1 < 0.0) Then
                fx1 = 0
            End If
            fx2 += temp
            If (fx2 > 1) Then
                fx2 = 1
            End If
            temp = zoom_step * Math.Abs(fy1 - fy2)
            If (temp < 0.01) Then
                temp = 0.01
            End If
            fy1 -= temp
            If (fy1 < 0.0) Then
                fy1 = 0
            End If
            fy2 += temp

            If (fy2 > 1) Then
                fy2 = 1
            End If
            m_Zoomtype = 2
            SetZoomRegionParams(fx1, fy1, fx2, fy2)
            ZoomChange()
        End If
    End Sub
    ''' <summary>
    ''' Applies m_Zoomtype to m_CurSrcRect for the DrawDib display: 2 shows the whole panorama, and
    ''' 3 maps the zoom fractions into the current rectangle so that zooms nest. With X 0, width
    ''' 2000 and fractions 0.25..0.75, the result is x 500 to 1500, a width of 1001, capped at the
    ''' last pixel column.
    ''' </summary>
    Protected Sub SetDrawdibZoomParam()
        Dim lWidth As Integer = m_PanoramaWidth
        Dim lHeight As Integer = m_PanoramaHeight
        If (Me.m_Zoomtype = 2) Then
            m_CurSrcRect.X = 0
            m_CurSrcRect.Y = 0
            m_CurSrcRect.Width = lWidth
            m_CurSrcRect.Height = lHeight
        ElseIf (Me.m_Zoomtype = 3) Then
            Dim xs As Integer = CInt(m_CurSrcRect.X + m_ZoomFactorX * m_CurSrcRect.Width)
            Dim xe As Integer
            Dim ys As Integer = CInt(m_CurSrcRect.Y + m_ZoomFactorY * m_CurSrcRect.Height)
            xe = CInt(Math.Min(lWidth - 1, (m_CurSrcRect.X + m_ZoomFactorX2 * m_CurSrcRect.Width)))
            Dim ye As Integer = CInt(Math.Min(lHeight - 1, (m_CurSrcRect.Y + m_ZoomFactorY2 * m_CurSrcRect.Height)))

            m_CurSrcRect.X = CInt(Math.Max(0, xs))
            m_CurSrcRect.Y = CInt(Math.Max(0, ys))
            m_CurSrcRect.Width = CInt(xe - xs + 1)
            m_CurSrcRect.Height = CInt(ye - ys + 1)
        End If
    End Sub

#Region "Bmp Functions - optimization codes"
    ''' <summary>
    ''' Builds a 24-bit BMP file image of a frame in the reusable m_BmpData array and returns that
    ''' same array through aDib, so the caller's bytes change on the next call. It returns False for
    ''' a zero address or a non-positive length.
    ''' </summary>
    Protected Function GetBmpData(ByVal DataAddr As IntPtr, ByVal DataLength As Integer, ByVal FrameWidth As Integer, ByVal FrameHeight As Integer, ByRef aDib As Byte()) As Boolean
        If DataAddr <> IntPtr.Zero AndAlso DataLength > 0 Then

            If Not m_isBmpHeaderInit Then
                Try
                    ' Assign Values to Bitmap Information Header
                    bih.biBitCount = 24
                    bih.biClrImportant = 0
                    bih.biClrUsed = 0
                    bih.biCompression = 0
                    bih.biHeight = FrameHeight
                    bih.biPlanes = 1
                    bih.biSize = 40
                    bih.biWidth = FrameWidth
                    bih.biXPelsPerMeter = 0
                    bih.biYPelsPerMeter = 0

                    ' Each row is padded to a multiple of 4 bytes: width 641 gives 641*3 + 3 =
                    ' 1926, which the mask cuts to 1924, and that is multiplied by the height.
                    bih.biSizeImage = ((bih.biWidth * 3 + 3) And &HFFFC) * bih.biHeight
                    m_fhSize = 14
                    ' With no palette, the pixels start after 14 + 40 = 54 header bytes; a 640x480
                    ' frame gives an image of 921,600 bytes and a file of 921,654.
                    m_dibSize = bih.biSize + (bih.biClrUsed * 4) + bih.biSizeImage

                    ' Create and Write the Bitmap File Header
                    fh.bfType = 19778    ' 'BM'
                    fh.bfSize = m_fhSize + m_dibSize
                    fh.bfOffBits = m_fhSize + bih.biSize + (bih.biClrUsed * 4)

                    ' The array is allocated only when Nothing, so it keeps the size of the first
                    ' frame.
                    If m_BmpData Is Nothing Then
                        ReDim m_BmpData(fh.bfSize - 1)
                    End If


                    'Marshal the fh structure to byte array(m_BmpData)
                    Dim hlocal As GCHandle
                    Dim h1 As IntPtr
                    ' The array is pinned so that StructureToPtr can write the file header
                    ' straight into its first 14 bytes.
                    hlocal = GCHandle.Alloc(m_BmpData, System.Runtime.InteropServices.GCHandleType.Pinned)
                    h1 = hlocal.AddrOfPinnedObject
                    Marshal.StructureToPtr(fh, h1, False)
                    hlocal.Free()


                    ' Write the Bitmap Information Header
                    Dim ptrFh As IntPtr = Marshal.AllocCoTaskMem(bih.biSize)
                    Marshal.StructureToPtr(bih, ptrFh, False)
                    Marshal.Copy(ptrFh, m_BmpData, m_fhSize, bih.biSize)
                    Marshal.FreeCoTaskMem(ptrFh)

                    m_isBmpHeaderInit = True

                Catch ex As Exception
                    ' A failed build leaves the flag False, so the next call tries again.
                    m_isBmpHeaderInit = False
                End Try
            End If

            Try
                If m_isBmpHeaderInit Then
                    ' Copies biSizeImage bytes from DataAddr, so the source must hold rows padded
                    ' as the header describes; DataLength is only checked for being positive. A
                    ' positive biHeight makes BMP readers treat the first row as the bottom one.
                    Marshal.Copy(DataAddr, m_BmpData, fh.bfOffBits, bih.biSizeImage)
                    aDib = m_BmpData

                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                Return False
            End Try


        End If

    End Function

    ''' <summary>
    ''' Decodes the BMP bytes with a GDI+ Bitmap and re-encodes them as JPEG with default encoder
    ''' settings. Input shorter than 40 bytes, or any decode or encode error, returns Nothing.
    ''' </summary>
    Protected Function GetJPGFromDIB(ByVal aDib As Byte()) As Byte()
        If aDib Is Nothing OrElse aDib.Length < 40 Then Return Nothing
        Dim aJpg As Byte() = Nothing
        Dim aDoubleJpg As Byte()
        Dim mebitmap As System.Drawing.Bitmap = Nothing
        Dim msMemoOut As MemoryStream = Nothing
        Dim msMemoIn As MemoryStream = Nothing
        Try
            msMemoIn = New MemoryStream(aDib)
            mebitmap = New Bitmap(msMemoIn)

            msMemoOut = New MemoryStream()
            mebitmap.Save(msMemoOut, ImageFormat.Jpeg)

            aDoubleJpg = msMemoOut.ToArray()
            aJpg = aDoubleJpg

            Return aJpg


        Catch ex As Exception
            Return Nothing
        Finally
            If msMemoIn IsNot Nothing Then msMemoIn.Close()
            If mebitmap IsNot Nothing Then mebitmap.Dispose()

            msMemoIn = Nothing
            msMemoOut = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Chains GetBmpData and GetJPGFromDIB. The outputs are reset first, so any failure leaves
    ''' Nothing and 0; DataLen is passed on only for the positive-length check.
    ''' </summary>
    Protected Function GetJpgImage(ByVal DataAddr As IntPtr, ByVal DataLen As Integer, ByVal Width As Integer, ByVal Height As Integer, ByRef DstJpgImage As Byte(), ByRef DstJpgImageSize As Integer) As Boolean
        Dim bGetJpgImage As Boolean = False
        Dim aDib As Byte() = Nothing
        Dim aoffsetDubile As Integer = DataLen
        DstJpgImage = Nothing
        DstJpgImageSize = 0

        Try
            If GetBmpData(DataAddr, DataLen, Width, Height, aDib) Then
                aDib = GetJPGFromDIB(aDib)
                If aDib IsNot Nothing Then
                    DstJpgImage = aDib
                    DstJpgImageSize = aDib.Length


                    bGetJpgImage = True
                End If
            Else
                Return False
            End If

            Return bGetJpgImage
        Catch ex As Exception
            Return False
        End Try
    End Function


#End Region

End Class
