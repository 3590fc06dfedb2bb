' Manages one camera tile in a layout grid. It builds the tile's display surface inside a host
' control: a Label driven by a DispWindow, or an embedded unwarp form for panorama cameras. Mouse
' input on the tile is mostly turned into events for the owner to handle (selection, PTZ,
' drag-drop, draw-zoom), while zoom is tracked here as fractions of the frame and converted to a
' pixel source rectangle using the resolution given to SetImgResolution. The owner calls
' UpdateMotionIcon periodically to repaint the header panel from camera status, which also drives
' the motion beep and the red flash. Border, warp, zoom and aspect properties must be set before
' SetupDispWindow, because it reads them to choose the surface and handlers, and Close releases
' what setup created.
Imports Elvivex.LIB
Imports Elvivex.LIB.VIConfig
Imports Elvivex.LIB.VITypes
Imports Elvivex.LIB.CameraTitleWatermark
Imports Elvivex.LIB.VICameraAux
Imports Elvivex.LIB.CameraTitleWatermark.WatermarkPosition
Imports Elvivex.RES

''' <summary>
''' One instance exists per layout cell. Its identity is m_CameraLayoutItemID, a unique number
''' embedded as the last "_"-separated part of the names given to its label, header panel and header
''' images. UpdateMotionIcon decodes those names to tell whether this tile is the selected one.
''' </summary>
Public Class CameraLayoutItem

#Region "Public Events"
    ''' <summary>
    ''' Raised first by SetCurrentLabel for every mouse-down on the tile's label, header panel or
    ''' header image, before any right-button or PTZ-lock filtering.
    ''' </summary>
    Public Event AllMouseDownOccurances(ByVal sender As Object, ByVal e As MouseEventArgs)
    ''' <summary>
    ''' Raised only for mouse-downs on the display label, and only when PTZ is not locked and the
    ''' right-button filter in SetCurrentLabel lets the click through.
    ''' </summary>
    Public Event HandleSpecialMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event HandleSpecialMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' iScroll is +1 for a positive wheel delta and -1 otherwise, so a zero delta counts as a
    ''' downward scroll.
    ''' </summary>
    Public Event HandleSpecialMouseScroll(ByVal iCameraID As Integer, ByVal iScroll As Integer)
    Public Event HandlePtzMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event HandlePtzMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event HandlePtzMouseMovement(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event HandlePtzMouseClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event HandleWindowDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' strParameter2 is "X1,Y1,X2,Y2": the drag start and end as fractions of the label scaled to
    ''' 100000 and clamped to 1..99999 (see lblImage_MouseUp).
    ''' </summary>
    Public Event HandleDrawZoom(ByVal iCameraID As Integer, ByVal strParameter2 As String)
    Public Event WarpPositionChanged(ByVal iNewX As Integer, ByVal iNewY As Integer)
    ''' <summary>
    ''' Raised only through ChangeCameraLayout.
    ''' </summary>
    Public Event RefreshLayouts()
    Public Event HandleDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
#End Region

#Region "Enums"

    Private Enum IconDisplayed
        Not_Set = 0
        CameraBlue = 1
        CameraGreen = 2
        CameraRed = 3
        CameraOff = 4
        CameraBlue_Selected = 5
        CameraGreen_Selected = 6
        CameraRed_Selected = 7
        CameraOff_Selected = 8
        CameraTour = 9
    End Enum
#End Region

    'Declarations
#Region "Private Declarations"
    ''' <summary>
    ''' Taken from VI.GetUniqueUint64 in the constructor. Control names end with this value, and
    ''' UpdateMotionIcon compares it against the fourth part of m_CurrentLayoutItem.
    ''' </summary>
    Private m_CameraLayoutItemID As ULong
    Private m_CameraID As Integer
    Private m_CameraName As String = String.Empty
    Private m_IndexID As Integer
    Private m_Window As DispWindow
    Private m_bAspect As Boolean = False
    Private m_HeaderControl As Windows.Forms.Control
    Private m_lstMotionZones As List(Of MotionZone)
    ''' <summary>
    ''' Shared by every tile: it holds the Name of the label, panel or picture box clicked most
    ''' recently. Because there is a single value, at most one tile's header is drawn as selected at
    ''' a time.
    ''' </summary>
    Public Shared m_CurrentLayoutItem As String
    Private m_bShowMotion As Boolean
    Private m_bShowPrivacy As Boolean
    Private m_eLastIcon As IconDisplayed
    ''' <summary>
    ''' Shared switch: while it is True, each selection writes m_CurrentLayoutItem to the
    ''' "JoystickCameraID" configuration value.
    ''' </summary>
    Public Shared g_SupportJoystick As Boolean = True
    Private m_ctl As Windows.Forms.Control
    Private m_ImageWidth As Integer
    Private m_ImageHeight As Integer
    Private m_CaptureFPS As Byte
    Private m_FPSLabel As Windows.Forms.Label
    Private m_bPause As Boolean
    Private m_bUseDirectX As Boolean
    ''' <summary>
    ''' Pixel rectangle inside the source image that is to be displayed. SetSrcRect caps its width
    ''' and height at the image size.
    ''' </summary>
    Private m_CurSrcRect As System.Drawing.Rectangle
    Private m_bUseSmallerResolution As Boolean
    Private m_bHandleZoom As Boolean = False
    ''' <summary>
    ''' 0 means no zoom and 2 or 3 match Zoom_Region_Enum (out / in). MouseWheel also stores 4 when
    ''' it zooms in.
    ''' </summary>
    Private m_Zoomtype As Integer
    ''' <summary>
    ''' The four zoom factors are fractions of the frame (0..1): X/Y is the top-left corner and
    ''' X2/Y2 the bottom-right. The constructor starts them at 0,0,1,1, which is the full frame. A
    ''' draw-zoom mouse-down sets all four to 0.
    ''' </summary>
    Private m_ZoomFactorX As Double
    Private m_ZoomFactorY As Double
    Private m_ZoomFactorX2 As Double
    Private m_ZoomFactorY2 As Double
    Private m_bAnalogPtz As Boolean
    Private m_bLockedPTZ As Boolean = False
    Private m_bZoomRegion As Boolean = False
    Private m_bHightLight As Boolean = False
    ''' <summary>
    ''' Label pixel where the current zoom drag started. Recorded on mouse-down and read on
    ''' mouse-move and mouse-up.
    ''' </summary>
    Private m_RegionX As Integer
    Private m_RegionY As Integer

    ''' <summary>
    ''' Chooses the motion alert in UpdateMotionIcon: amBeep calls Beep, amWAV plays m_strAudioFile,
    ''' and any other mode plays nothing.
    ''' </summary>
    Private m_amBeepOnMotion As AudioMode
    ''' <summary>
    ''' Latch that makes the alert play once per motion episode. UpdateMotionIcon clears it on the
    ''' first call that sees no motion.
    ''' </summary>
    Private m_bAlreadyBeeped As Boolean

    Private m_strAudioFile As String

    ''' <summary>
    ''' Camera IDs and titles for the tour. The two lists are indexed together, but the name list
    ''' may be shorter.
    ''' </summary>
    Private m_lstTourCameraID As New List(Of Integer)
    Private m_lstTourCameraName As New List(Of String)
    ''' <summary>
    ''' Next tour position used by NextCameraOnTour. It wraps to 0 once it passes the end of the ID
    ''' list.
    ''' </summary>
    Private m_iTourIndex As Integer = 0
    Private m_iTourNumber As Integer = 0

    Private m_WindowOverview As WindowOverview
    Public WithEvents lblImage As Label

    ' Flag to trigger flash red 
    Private m_bRedFlash As Boolean = False
    ''' <summary>
    ''' Number of UpdateMotionIcon calls the header stays red after motion stops. It is copied into
    ''' m_hshRedFlash on every call that sees motion.
    ''' </summary>
    Private m_iFlashTime As Integer = 20

    ''' <summary>
    ''' Shared countdown table keyed by camera ID. Tiles showing the same camera therefore share one
    ''' red-flash countdown.
    ''' </summary>
    Private Shared m_hshRedFlash As New Hashtable
    Private m_LastSampleGetTime As DateTime

    Private m_bTriggerSaveImage As Boolean
    ''' <summary>
    ''' Frame bytes held for saving. Reading CurrentImage also clears m_bTriggerSaveImage.
    ''' </summary>
    Private m_CurrentImage As Byte()

    ''' <summary>
    ''' When True, the Pause setter always stores False.
    ''' </summary>
    Private m_bIsLiveWindow As Boolean = False

    ' Vars for controling the "special mouse down" event
    Private m_iTopBorder As Integer
    ''' <summary>
    ''' Borders passed to DispWindow only when the tile has neither a title nor a header panel (see
    ''' SetupDispWindow).
    ''' </summary>
    Private m_iLeftBorder As Integer
    Private m_iRightBorder As Integer
    Private m_iBottomBorder As Integer

    ' Live Unwarping variables
    Private m_bSupportWarp As Boolean = False
    ''' <summary>
    ''' Live combination unwarp window made by LaunchUnWarpWindow or LaunchInternalWarpWindow. While
    ''' it exists with a non-zero sphere handle, the DispCtrl* properties report its sphere label
    ''' instead of the DispWindow.
    ''' </summary>
    Private m_UnWarpCombinationWindow As UnWarpCombinationWindow_Live = Nothing

    Private m_WarpDisplaymode As UnWarpCombinationWindow_Live.DisplayViewType = UnWarpCombinationWindow_Live.DisplayViewType.Standard
    ''' <summary>
    ''' Downsample setting for generic unwarp windows. It is also mapped to the constructor
    ''' parameter as Max(0, Min(3 - ratio, 2)), so 0 or 1 give 2, 2 gives 1, and 3 or more give 0.
    ''' </summary>
    Private m_iDownsampleRatio As Integer = 0

    ' Recorded unwarping variables
    Private m_UnWarpWindow As GenUnWarpWindow = Nothing
    ''' <summary>
    ''' When True, SetupDispWindow embeds m_UnWarpWindow in place of a label. Wheel zoom is then
    ''' ignored, and Close takes the generic release path.
    ''' </summary>
    Private m_bUseGenericWarp As Boolean = False
    Private m_WarpType As IPCType.PanoramaCameraType = IPCType.PanoramaCameraType.NON_PAN

    Private m_DispControlName As String
    Private m_HeaderControlName As String

    Private m_ImmerVisionCamType As Integer
    ''' <summary>
    ''' Position value handed unchanged to every generic unwarp window constructor. It defaults to 1
    ''' in both the field and the constructor.
    ''' </summary>
    Private m_360CamPosition As Integer = 1
    Private m_SentryX As Integer
    Private m_SentryY As Integer
    Private m_SentryR As Integer
    Private m_bUse180Unwarp As Boolean

    Private m_strUrl As String = String.Empty
    Private m_strFile As String = String.Empty
    Private m_bUseDrawZoom As Boolean = False
    Private m_bIsPrivateZoneSupported As Boolean = False
    Private m_ctlPanel As Windows.Forms.Control
    ''' <summary>
    ''' Set by ForceLayoutSize. After that, SetWindowSize returns at once, and nothing in this class
    ''' clears it.
    ''' </summary>
    Private m_bForced As Boolean = False
    ''' <summary>
    ''' True from a zoom mouse-down until the matching mouse-up. Mouse-move and mouse-up do zoom
    ''' work only while it is set.
    ''' </summary>
    Private bMousePressed As Boolean = False
    ''' <summary>
    ''' Set by ZoomChange whenever the overview region is something other than the full frame.
    ''' </summary>
    Private m_bIsZoomChangeSet As Boolean = False

    ' Sphere Cam UnWarp
    Private m_DoUnWarp As Boolean = False
    ''' <summary>
    ''' Circle used by the live combination window. It is passed on every RefreshUnWarpImages call.
    ''' </summary>
    Private m_CenterX, m_CenterY, m_Radius As Integer

    'overview window 08/18/2013
    Private m_ROIfsx As Double
    Private m_ROIfsy As Double
    Private m_ROIfw As Double
    Private m_ROIfh As Double

    ''' <summary>
    ''' Gates creation of the overview inset on wheel zoom-in and on drag zoom-in. An inset that
    ''' already exists is not removed when this becomes False.
    ''' </summary>
    Private m_bEnableOverviewWindow As Boolean = True

    ''' <summary>
    ''' The watermark object, position and colour are only stored and returned here.
    ''' </summary>
    Private m_CamWatermark As CameraTitleWatermark = Nothing
    Private m_CamWaterMarkPosition As WatermarkPosition = CameraTitleWatermark.WatermarkPosition.BOTTOM_RIGHT
    Private m_CamWaterMarkFontColor As Color = Color.White

#End Region

#Region "Properties"
    Public ReadOnly Property CurWarpType() As IPCType.PanoramaCameraType
        Get
            Return m_WarpType
        End Get
    End Property
    ''' <summary>
    ''' A value longer than 2 characters embeds a WebBrowser that fills lblImage and is anchored on
    ''' all sides, so it resizes with the label. lblImage must already exist; any exception is
    ''' swallowed, leaving the URL stored with nothing shown. SetupDispWindow returns early when
    ''' such a URL is already set.
    ''' </summary>
    Public Property UrlExplorer() As String
        Get
            Return m_strUrl
        End Get
        Set(ByVal value As String)
            m_strUrl = value
            If (m_strUrl.Length > 2) Then
                ' Create a new web browser control and size it.
                Dim browser As New WebBrowser()
                Try
                    ' Set the Url property of the WebBrowser control to the desired web address.
                    browser.Navigate(m_strUrl)
                    browser.Top = 0
                    browser.Left = 0
                    browser.Width = lblImage.Width
                    browser.Height = lblImage.Height
                    browser.Visible = True
                    browser.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom Or AnchorStyles.Top
                    lblImage.Controls.Add(browser)
                Catch ex As Exception

                End Try
            End If
        End Set
    End Property
    ''' <summary>
    ''' A path longer than 2 characters is loaded into lblImage.Image. A missing or unreadable file
    ''' is ignored and the previous image stays.
    ''' </summary>
    Public Property FileImage() As String
        Get
            Return m_strFile
        End Get
        Set(ByVal value As String)
            m_strFile = value
            If (m_strFile.Length > 2) Then
                Try
                    Dim img As New Bitmap(value)
                    lblImage.Image = img
                Catch ex As Exception
                    ' File not available
                End Try
            End If
        End Set
    End Property
    Public Property CameraName() As String
        Get
            Return m_CameraName
        End Get
        Set(ByVal value As String)
            m_CameraName = value
        End Set
    End Property
    Public ReadOnly Property DispControlName() As String
        Get
            Return m_DispControlName
        End Get
    End Property
    Public Property GenericWarpWindow() As GenUnWarpWindow
        Get
            Return m_UnWarpWindow
        End Get
        Set(ByVal value As GenUnWarpWindow)
            m_UnWarpWindow = value
        End Set
    End Property
    Public Property UseDrawZoom() As Boolean
        Get
            Return m_bUseDrawZoom
        End Get
        Set(ByVal value As Boolean)
            m_bUseDrawZoom = value
        End Set
    End Property
    Public Property UseGenericWarp() As Boolean
        Get
            Return m_bUseGenericWarp
        End Get
        Set(ByVal value As Boolean)
            m_bUseGenericWarp = value
        End Set
    End Property
    Public Property UnWarpDownsample() As Integer
        Get
            Return m_iDownsampleRatio
        End Get
        Set(ByVal value As Integer)
            m_iDownsampleRatio = value
        End Set
    End Property
    Public ReadOnly Property HeaderControlName() As String
        Get
            Return m_HeaderControlName
        End Get
    End Property
    Public Property FlashRed() As Boolean
        Get
            Return m_bRedFlash
        End Get
        Set(ByVal value As Boolean)
            m_bRedFlash = value
        End Set
    End Property
    Public Property LockPTZ() As Boolean
        Get
            Return m_bLockedPTZ
        End Get
        Set(ByVal value As Boolean)
            m_bLockedPTZ = value
        End Set
    End Property
    Public Property LeftBorder() As Integer
        Get
            Return m_iLeftBorder
        End Get
        Set(ByVal value As Integer)
            m_iLeftBorder = value
        End Set
    End Property
    Public Property Use180Unwarp() As Boolean
        Get
            Return m_bUse180Unwarp
        End Get
        Set(ByVal value As Boolean)
            m_bUse180Unwarp = value
            ' Only for this warp type is the new mode pushed at once to an existing window. For
            ' other types, and before a window exists, the flag is just kept for the next
            ' constructor call.
            If (m_WarpType = IPCType.PanoramaCameraType.SENTRY_360) Then
                ' 2011.04.11 change 360 half-x 
                If Not (m_UnWarpWindow Is Nothing) Then
                    Dim win As Sentry360UnWarpWindow = CType(m_UnWarpWindow, Sentry360UnWarpWindow)
                    win.SetPanoramaViewMode(m_bUse180Unwarp)
                End If
            End If
        End Set
    End Property
    Public Property RightBorder() As Integer
        Get
            Return m_iRightBorder
        End Get
        Set(ByVal value As Integer)
            m_iRightBorder = value
        End Set
    End Property
    Public Property TopBorder() As Integer
        Get
            Return m_iTopBorder
        End Get
        Set(ByVal value As Integer)
            m_iTopBorder = value
        End Set
    End Property
    Public Property BottomBorder() As Integer
        Get
            Return m_iBottomBorder
        End Get
        Set(ByVal value As Integer)
            m_iBottomBorder = value
        End Set
    End Property
    Public Property FlashTime() As Integer
        Get
            Return m_iFlashTime
        End Get
        Set(ByVal value As Integer)
            m_iFlashTime = value
        End Set
    End Property
    Public Property LastSampleGetTime() As DateTime
        Get
            Return m_LastSampleGetTime
        End Get
        Set(ByVal value As DateTime)
            m_LastSampleGetTime = value
        End Set
    End Property

    Public Property CameraLayoutItemID() As ULong
        Get
            Return m_CameraLayoutItemID
        End Get
        Set(ByVal Value As ULong)
            m_CameraLayoutItemID = Value
        End Set
    End Property

    Public Property FPSLabel() As Windows.Forms.Label
        Get
            Return m_FPSLabel
        End Get
        Set(ByVal Value As Windows.Forms.Label)
            m_FPSLabel = Value
        End Set
    End Property

    Public Property AspectRatio() As Boolean
        Get
            Return m_bAspect
        End Get
        Set(ByVal Value As Boolean)
            m_bAspect = Value
        End Set
    End Property

    Public Property HeaderControl() As Windows.Forms.Control
        Get
            Return m_HeaderControl
        End Get
        Set(ByVal Value As Windows.Forms.Control)
            m_HeaderControl = Value
        End Set
    End Property

    Public Property CameraID() As Integer
        Get
            Return m_CameraID
        End Get
        Set(ByVal Value As Integer)
            m_CameraID = Value
        End Set
    End Property

    Public Property IndexID() As Integer
        Get
            Return m_IndexID
        End Get
        Set(ByVal Value As Integer)
            m_IndexID = Value
        End Set
    End Property

    Public ReadOnly Property Window() As DispWindow
        Get
            Return m_Window
        End Get
    End Property

    Public Property ImmervisionCameraType() As Integer
        Get
            Return m_ImmerVisionCamType
        End Get
        Set(ByVal value As Integer)
            m_ImmerVisionCamType = value
        End Set
    End Property

    Public Property SentryX() As Integer
        Get
            Return m_SentryX
        End Get
        Set(ByVal value As Integer)
            m_SentryX = value
        End Set
    End Property

    Public Property SentryY() As Integer
        Get
            Return m_SentryY
        End Get
        Set(ByVal value As Integer)
            m_SentryY = value
        End Set
    End Property

    Public Property SentryR() As Integer
        Get
            Return m_SentryR
        End Get
        Set(ByVal value As Integer)
            m_SentryR = value
        End Set
    End Property

    Public Property DewarpingType() As IPCType.PanoramaCameraType
        Get
            Return m_WarpType
        End Get
        Set(ByVal value As IPCType.PanoramaCameraType)
            m_WarpType = value
        End Set
    End Property

    Public Property Cam360Position() As Integer
        Get
            Return m_360CamPosition
        End Get
        Set(ByVal value As Integer)
            m_360CamPosition = value
        End Set
    End Property

    ''' <summary>
    ''' The handle, width and height properties all choose the sphere label under the same test, so
    ''' a caller gets a consistent render target. Without a combination window they read m_Window,
    ''' which must exist by then.
    ''' </summary>
    Public ReadOnly Property DispCtrlHandle() As IntPtr
        Get
            If (m_UnWarpCombinationWindow IsNot Nothing) AndAlso (IntPtr.Zero <> m_UnWarpCombinationWindow.SphereControlHandle) Then
                Return m_UnWarpCombinationWindow.SphereControlHandle
            Else
                Return m_Window.Handle
            End If
        End Get
    End Property
    Public ReadOnly Property DispCtrlWidth() As Integer
        Get
            If (m_UnWarpCombinationWindow IsNot Nothing) AndAlso (IntPtr.Zero <> m_UnWarpCombinationWindow.SphereControlHandle) Then
                Return m_UnWarpCombinationWindow.SphereLabel.Width
            Else
                Return m_Window.DisplayWidth
            End If
        End Get
    End Property

    Public ReadOnly Property DispCtrlHeight() As Integer
        Get
            If (m_UnWarpCombinationWindow IsNot Nothing) AndAlso (IntPtr.Zero <> m_UnWarpCombinationWindow.SphereControlHandle) Then
                Return m_UnWarpCombinationWindow.SphereLabel.Height
            Else
                Return m_Window.DisplayHeight
            End If
        End Get
    End Property

    Public Property UseDirectX() As Boolean
        Get
            Return m_bUseDirectX
        End Get
        Set(ByVal Value As Boolean)
            m_bUseDirectX = Value
        End Set
    End Property

    Public ReadOnly Property UseSmallerResolution() As Boolean
        Get
            Return m_bUseSmallerResolution
        End Get
    End Property

    Public Property ShowMotionZones() As Boolean
        Get
            Return m_bShowMotion
        End Get
        Set(ByVal Value As Boolean)
            m_bShowMotion = Value
        End Set
    End Property

    Public Property ShowPrivacyZones() As Boolean
        Get
            Return m_bShowPrivacy
        End Get
        Set(ByVal Value As Boolean)
            m_bShowPrivacy = Value
        End Set
    End Property
    ''' <summary>
    ''' True while the zoom overview inset exists, i.e. while a zoom-in is active and the inset has
    ''' not been removed.
    ''' </summary>
    Public ReadOnly Property ShowWindowsOverview() As Boolean
        Get
            Return If(m_WindowOverview Is Nothing, False, True)
        End Get
    End Property

    ''' <summary>
    ''' Live windows cannot be paused: the setter stores False regardless of value. UpdateMotionIcon
    ''' uses this flag for the header colour and the pause icon.
    ''' </summary>
    Public Property Pause() As Boolean
        Get
            Return m_bPause
        End Get
        Set(ByVal value As Boolean)
            If (m_bIsLiveWindow) Then
                ' Live window can't be paused
                m_bPause = False
            Else
                m_bPause = value
            End If
        End Set
    End Property

    Public Property AnalogPtz() As Boolean
        Get
            Return m_bAnalogPtz
        End Get
        Set(ByVal value As Boolean)
            m_bAnalogPtz = value
        End Set
    End Property

    ''' <summary>
    ''' Warping always wins: the getter masks with m_bSupportWarp, and the setter stores False under
    ''' warping, even when ZoomChange sets it to True.
    ''' </summary>
    Public Property HandleZoom() As Boolean
        Get
            Return m_bHandleZoom And Not m_bSupportWarp
        End Get
        Set(ByVal value As Boolean)
            If (m_bSupportWarp) Then
                ' Cam Unwarping is true so can't do zoom
                m_bHandleZoom = False
            Else
                m_bHandleZoom = value
            End If
        End Set
    End Property

    ''' <summary>ZoomType values: the region is zoomed out to the full frame or zoomed in on.</summary>
    Public Enum Zoom_Region_Enum
        ZoomOut = 2
        ZoomIn = 3
    End Enum

    ''' <summary>
    ''' Holds 0, 2, 3 or 4 (see m_Zoomtype). The mouse and wheel handlers overwrite it, so a value
    ''' set from outside lasts only until the next zoom gesture.
    ''' </summary>
    Public Property ZoomType() As Integer
        Get
            Return m_Zoomtype
        End Get
        Set(ByVal Value As Integer)
            m_Zoomtype = Value
        End Set
    End Property

    Public ReadOnly Property ZoomFactorX() As Double
        Get
            Return m_ZoomFactorX
        End Get
    End Property

    Public ReadOnly Property ZoomFactorY() As Double
        Get
            Return m_ZoomFactorY
        End Get
    End Property

    ''' <summary>
    ''' True only while a drag is highlighting a zoom region on a tile without warping.
    ''' </summary>
    Public ReadOnly Property HighLightRegion() As Boolean
        Get
            If (m_bHightLight = False) Then
                Return False
            ElseIf (m_bSupportWarp = True) Then
                ' If Camera unwarping is true - no zoom and no region highlighting
                Return False
            Else
                Return True
            End If
        End Get
    End Property
    Public Property IsPrivateZoneSupported() As Boolean
        Get
            Return m_bIsPrivateZoneSupported
        End Get
        Set(ByVal value As Boolean)
            m_bIsPrivateZoneSupported = value
        End Set
    End Property

    ''' <summary>
    ''' Turning warping on also clears zoom and shows an arrow cursor, so lblImage must already
    ''' exist. Turning it off restores neither zoom nor cursor.
    ''' </summary>
    Public Property SupportWarping() As Boolean
        Get
            Return m_bSupportWarp
        End Get
        Set(ByVal value As Boolean)
            m_bSupportWarp = value
            ' The nested test below repeats this one; the cursor change happens whenever warping
            ' is switched on.
            If (m_bSupportWarp) Then
                ' Cam Unwarping is ON, so set zoom to OFF 
                m_bHandleZoom = False

                ' Change the cursor to an ARROW cursor if SpehreCam
                If (m_bSupportWarp = True) Then
                    lblImage.Cursor = Windows.Forms.Cursors.Arrow
                End If

            End If
        End Set
    End Property

    Public Property BeepOnMotion() As AudioMode
        Get
            Return m_amBeepOnMotion
        End Get
        Set(ByVal value As AudioMode)
            m_amBeepOnMotion = value
        End Set
    End Property

    Public Property TriggerSaveImage() As Boolean
        Get
            Return m_bTriggerSaveImage
        End Get
        Set(ByVal value As Boolean)
            m_bTriggerSaveImage = value
        End Set
    End Property

    ''' <summary>
    ''' True once any byte array, even an empty one, has been stored in CurrentImage.
    ''' </summary>
    Public ReadOnly Property IsCurrentImageReady() As Boolean
        Get
            If (m_CurrentImage Is Nothing) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reading has a side effect: it clears TriggerSaveImage, so the save request is treated as
    ''' consumed on first read.
    ''' </summary>
    Public Property CurrentImage() As Byte()
        Get
            m_bTriggerSaveImage = False
            Return m_CurrentImage
        End Get
        Set(ByVal Value As Byte())
            m_CurrentImage = Value
        End Set
    End Property

    Public Property AudioFile() As String
        Get
            Return m_strAudioFile
        End Get
        Set(ByVal value As String)
            m_strAudioFile = value
        End Set
    End Property

#Region "Camera Tour properities"
    Public Property TourList() As List(Of Integer)
        Get
            Return m_lstTourCameraID
        End Get
        Set(ByVal value As List(Of Integer))
            m_lstTourCameraID = value
        End Set
    End Property

    Public Property TourStrings() As List(Of String)
        Get
            Return m_lstTourCameraName
        End Get
        Set(ByVal value As List(Of String))
            m_lstTourCameraName = value
        End Set
    End Property

    ''' <summary>
    ''' True only for a non-empty ID list. An empty or Nothing list makes the tile a plain camera.
    ''' </summary>
    Public ReadOnly Property IsTourCamera() As Boolean
        Get
            If m_lstTourCameraID Is Nothing Then Return False
            If m_lstTourCameraID.Count = 0 Then Return False
            Return True
        End Get
    End Property
    Public Property TourNumber() As Integer
        Get
            Return m_iTourNumber
        End Get
        Set(ByVal value As Integer)
            m_iTourNumber = value
        End Set
    End Property

#End Region

    Public ReadOnly Property ImageWidth() As Integer
        Get
            Return m_ImageWidth
        End Get
    End Property

    Public ReadOnly Property ImageHeight() As Integer
        Get
            Return m_ImageHeight
        End Get
    End Property

    ''' <summary>
    ''' Must be set before Pause is written; the Pause setter checks it at that moment.
    ''' </summary>
    Public Property bIsLiveWindow() As Boolean
        Get
            Return m_bIsLiveWindow
        End Get
        Set(ByVal value As Boolean)
            m_bIsLiveWindow = value
        End Set
    End Property
    Public Property WarpCenterX() As Integer
        Get
            Return m_CenterX
        End Get
        Set(ByVal value As Integer)
            m_CenterX = value
        End Set
    End Property
    Public Property WarpCenterY() As Integer
        Get
            Return m_CenterY
        End Get
        Set(ByVal value As Integer)
            m_CenterY = value
        End Set
    End Property
    Public Property WarpRadius() As Integer
        Get
            Return m_Radius
        End Get
        Set(ByVal value As Integer)
            m_Radius = value
        End Set
    End Property
    Public Property WarpDisplayType() As UnWarpCombinationWindow_Live.DisplayViewType
        Get
            Return m_WarpDisplaymode
        End Get
        Set(ByVal value As UnWarpCombinationWindow_Live.DisplayViewType)
            m_WarpDisplaymode = value
        End Set
    End Property

#End Region

#Region "Initialization / Cleanup"

    ''' <summary>
    ''' Only plain state is set up here; no controls are created until SetupDispWindow. The warp,
    ''' PTZ and display flags given here decide which handlers setup attaches.
    ''' </summary>
    Public Sub New(ByVal camID As Integer, ByVal inxID As Integer, ByVal bUseDirectShow As Boolean, ByVal bUseSmallerResolution As Boolean, ByVal bAnalogPtz As Boolean, ByVal bSupportWarp As Boolean)
        ' Uniqueness of this ID keeps control names unique. Those names are how selection is
        ' tracked across tiles.
        m_CameraLayoutItemID = VI.GetUniqueUint64()

        m_CameraID = camID
        m_IndexID = inxID

        m_lstMotionZones = New List(Of MotionZone)
        m_eLastIcon = IconDisplayed.Not_Set
        m_bUseDirectX = bUseDirectShow
        m_bUseSmallerResolution = bUseSmallerResolution
        m_bShowMotion = False
        m_bPause = False

        m_bHandleZoom = False
        m_Zoomtype = 0
        m_ZoomFactorX = 0.0#
        m_ZoomFactorY = 0.0#
        m_ZoomFactorX2 = 1.0#
        m_ZoomFactorY2 = 1.0#

        m_bAnalogPtz = bAnalogPtz
        m_bLockedPTZ = False

        ' Setting the field directly skips the SupportWarping setter, which would touch lblImage
        ' before it exists.
        m_bSupportWarp = bSupportWarp
        m_360CamPosition = 1

        ' overview window 
        ResetNormalizedROI()
    End Sub


    ' Compare for equality if the same addresses 
    ' or if all props are equal except server and server layout address
    Public Shared Function IsEquals(ByVal camLayout1 As CameraLayoutItem, ByVal camLayout2 As CameraLayoutItem) As Boolean
        Try

            If (camLayout1 Is Nothing) OrElse (camLayout2 Is Nothing) Then
                Return False
            End If

            ' Only camera ID, index and the UseDirectX flag are compared, so two separate
            ' instances with equal values count as equal. A Nothing argument gives False.
            If (camLayout1.CameraID <> camLayout2.CameraID) Then Return False
            If (camLayout1.IndexID <> camLayout2.IndexID) Then Return False

            If (camLayout1.UseDirectX <> camLayout2.UseDirectX) Then
                Return False
            End If


            Return True
        Catch ex As Exception

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Builds the display surface for this tile and parents it to ctl. The generic-warp path embeds
    ''' an unwarp form and returns; otherwise a new named Label is created, wired to the mouse
    ''' handlers and handed to m_Window. pnlCtrl, when given, becomes the header and is placed above
    ''' the display area. The method creates a new label each time it runs.
    ''' </summary>
    Public Sub SetupDispWindow(ByVal ctl As Windows.Forms.Control, ByVal serverKey As String, ByVal isShowTitle As Boolean, ByVal lblText As String, ByVal lBackColor As System.Drawing.Color, ByVal pnlCtrl As Windows.Forms.Control, Optional ByRef cmnu As Windows.Forms.ContextMenuStrip = Nothing)

        ' For externally viewed window, we show caption and no need for label
        If (m_strUrl.Length > 2) Then Return

        ' A header panel taller than 24 pixels makes its height the top margin; with a 30-pixel
        ' panel this gives DispWindow(30, 0, 1, 1). Without a title or panel, the four border
        ' properties are passed in the order top, left, right, bottom.
        If (isShowTitle) OrElse (pnlCtrl IsNot Nothing) Then
            If (pnlCtrl Is Nothing = False) AndAlso (pnlCtrl.Height > 24) Then
                m_Window = New DispWindow(pnlCtrl.Height, 0, 1, 1)
            Else
                m_Window = New DispWindow()
            End If
        Else
            m_Window = New DispWindow(m_iTopBorder, m_iLeftBorder, m_iRightBorder, m_iBottomBorder)
        End If

        ' Generic warp path: no label is created, and the unwarp form is the whole display.
        If (m_bUseGenericWarp = True) Then
            If (m_UnWarpWindow Is Nothing) Then

                ' While another generic unwarp window is being built, ctl and pnlCtrl are saved
                ' and setup stops. ThreadedUnwarp must be called later to finish, and it relies on
                ' m_Window made above.
                If (GenUnWarpWindow.SingleInstanceRunning = True) Then
                    ' Delay until allowed
                    m_ctl = ctl
                    m_ctlPanel = pnlCtrl
                    Return
                End If

                Dim iParam As Integer = 1
                ' Worked values: downsample 0 gives Min(3,2)=2, downsample 2 gives 1, downsample 5
                ' gives Max(0,-2)=0.
                iParam = Math.Max(0, Math.Min(3 - m_iDownsampleRatio, 2)) ' Use 1 to 4 to set the amount of down sampling
                Select Case m_WarpType
                    Case IPCType.PanoramaCameraType.IMMERVISION
                        m_UnWarpWindow = New ImmerVisionUnWarpWindow(m_ImmerVisionCamType, m_360CamPosition, iParam)
                    Case IPCType.PanoramaCameraType.SENTRY_360
                        m_UnWarpWindow = New Sentry360UnWarpWindow(m_SentryX, m_SentryY, m_SentryR, m_360CamPosition, m_bUse180Unwarp, iParam)
                    Case IPCType.PanoramaCameraType.VIVOTEK_360
                        m_UnWarpWindow = New Vivotek360UnWarpWindow(m_360CamPosition, iParam)
                    Case IPCType.PanoramaCameraType.PANOGENICS_360
                        m_UnWarpWindow = New Panogenics360UnWarpWindow(m_360CamPosition, iParam)
                    Case IPCType.PanoramaCameraType.ONCAM_360
                        m_UnWarpWindow = New OnCam360UnWarpWindow(m_360CamPosition, iParam)
                    Case IPCType.PanoramaCameraType.VIACTI_360
                        m_UnWarpWindow = New VIActi360UnWarpWindow(m_360CamPosition, iParam)
                End Select
                ' The raw downsample value is also stored on the window, alongside the mapped
                ' constructor parameter.
                m_UnWarpWindow.DownSampleRatio = m_iDownsampleRatio
            End If

            ' The form is turned into a borderless child control so that it can be added to
            ' ctl.Controls below.
            m_UnWarpWindow.TopLevel = False
            m_UnWarpWindow.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.WarpDisplayType = UnWarpCombinationWindow_Live.DisplayViewType.QuadView
            m_UnWarpWindow.Left = 0
            ' A header panel reserves a 24-pixel strip at the top. The form is 5 pixels smaller
            ' than ctl in both directions.
            m_UnWarpWindow.Top = CInt(IIf(pnlCtrl Is Nothing, 0, 24))
            m_UnWarpWindow.Width = ctl.Width - 5
            m_UnWarpWindow.Height = ctl.Height - 5

            ' Fits a 4:3 box centred in the space. For an 800x400 form, 800 > 400*4/3 = 533.3, so
            ' width becomes 533 and Left grows by CInt(267/2) = 134. A taller space instead
            ' shrinks the height and centres it vertically.
            If (AspectRatio) Then

                Dim r As Double = 4.0# / 3.0#
                If m_UnWarpWindow.Width > m_UnWarpWindow.Height * r Then
                    Dim w As Integer = m_UnWarpWindow.Width
                    m_UnWarpWindow.Width = CInt(m_UnWarpWindow.Height * r)
                    m_UnWarpWindow.Left += CInt((w - m_UnWarpWindow.Width) / 2)
                Else
                    Dim h As Integer = m_UnWarpWindow.Height
                    m_UnWarpWindow.Height = CInt(m_UnWarpWindow.Width * (1 / r))
                    m_UnWarpWindow.Top += CInt((h - m_UnWarpWindow.Height) / 2)
                End If

            End If
            ' The form is shown before it is parented; it becomes visible inside ctl once it is
            ' added below.
            m_UnWarpWindow.Show()

            ' The header is placed from m_Window's geometry. m_Window never receives a control on
            ' this path.
            If Not (pnlCtrl Is Nothing) Then
                m_HeaderControl = pnlCtrl
                With pnlCtrl
                    .Top = m_Window.DisplayTopEx
                    .Left = m_Window.DisplayLeftEx
                    .Height = m_Window.TopMargin
                    .Width = m_Window.DisplayWidthEx
                End With
            End If
            ctl.Controls.Add(m_UnWarpWindow)
            m_ctl = ctl
            Return
        End If


        ' Label path: a fresh label is created and named so that UpdateMotionIcon can detect
        ' selection from its name.
        lblImage = New Label
        ' Worked name: server key "S1", camera 7, item 42 gives "lblDisplayCtrl_S1_7_42", which
        ' splits into 4 parts with the item ID last. A server key that contains "_" adds parts,
        ' and the 4-part test in UpdateMotionIcon then never marks the tile selected.
        m_DispControlName = "lblDisplayCtrl_" & serverKey & "_" & m_CameraID & "_" & m_CameraLayoutItemID

        lblImage.Name = m_DispControlName
        m_HeaderControlName = ""
        If Not (pnlCtrl Is Nothing) Then
            ' The header panel gets a name with the same layout, so clicking it also selects this
            ' tile.
            m_HeaderControlName = "pnlHeaderCtrl_" & serverKey & "_" & m_CameraID & "_" & m_CameraLayoutItemID
            pnlCtrl.Name = m_HeaderControlName
        End If

        lblImage.Visible = True
        lblImage.AllowDrop = False

        ' cmnu is ByRef but is only read here.
        If cmnu IsNot Nothing Then
            lblImage.ContextMenuStrip = cmnu
        End If

        lblImage.BackColor = lBackColor
        lblImage.Text = lblText
        lblImage.ForeColor = Color.LightGray
        lblImage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter

        ' Mouse-down on the label selects the tile and raises the special events; mouse-up is
        ' forwarded as HandleSpecialMouseUp; drop is forwarded as HandleDragDrop.
        AddHandler lblImage.MouseDown, AddressOf SetCurrentLabel
        AddHandler lblImage.MouseUp, AddressOf SendMouseEvent
        AddHandler lblImage.DragDrop, AddressOf DragAndDrop

        ' The wheel goes to exactly one handler, chosen by the analog PTZ flag at setup time. A
        ' later change to AnalogPtz does not rewire it.
        If m_bAnalogPtz Then
            AddHandler lblImage.MouseWheel, AddressOf PtzWheelScroll
        Else
            AddHandler lblImage.MouseWheel, AddressOf MouseWheel
        End If
        If Not (pnlCtrl Is Nothing) Then
            AddHandler pnlCtrl.MouseDown, AddressOf SetCurrentLabel
            ' Only children whose exact type is PictureBox or Label are renamed and wired;
            ' subclasses are skipped. Their mouse-down goes to SetLayoutCurrent, which selects the
            ' tile without raising the mouse-down events.
            For Each ctlC As Windows.Forms.Control In pnlCtrl.Controls
                If (ctlC.GetType Is GetType(Windows.Forms.PictureBox)) Or (ctlC.GetType Is GetType(Windows.Forms.Label)) Then
                    ctlC.Name = "lblImage_" & serverKey & "_" & m_CameraID & "_" & m_CameraLayoutItemID
                    AddHandler ctlC.MouseDown, AddressOf SetLayoutCurrent
                End If
            Next
        End If

        ' PTZ enter/leave/move/click forwarding is attached only for tiles without warping.
        If m_bSupportWarp = False Then
            ' When a warping windows is contructed
            ' NO ZOOM AND NO PTZ IS allowed
            AddHandler lblImage.MouseEnter, AddressOf PtzLabelMouseEnter
            AddHandler lblImage.MouseLeave, AddressOf PtzLabelMouseLeave
            AddHandler lblImage.MouseMove, AddressOf PtzLabelMouseMove
            AddHandler lblImage.MouseClick, AddressOf PtzLabelMouseClick
        End If

        ' The zoom handlers are attached as well as the Handles clauses on lblImage_MouseDown and
        ' lblImage_MouseMove. Draw-zoom forces the UseDirectX flag on before SetControl below
        ' reads it, and uses a cross cursor.
        If m_bHandleZoom = True Or m_bUseDrawZoom = True Then
            lblImage.Cursor = ImageManagement.GetCursor(ImageManagement.CursorName.Zoom)
            AddHandler lblImage.MouseDown, AddressOf lblImage_MouseDown
            AddHandler lblImage.MouseUp, AddressOf lblImage_MouseUp
            AddHandler lblImage.MouseMove, AddressOf lblImage_MouseMove
            If (m_bUseDrawZoom = True) Then
                m_bUseDirectX = True
                lblImage.Cursor = Cursors.Cross
            End If
        End If

        AddHandler lblImage.MouseDoubleClick, AddressOf MouseDoubleClickEvent

        ' Set after the zoom cursor lines so that warping always ends with the arrow.
        If (m_bSupportWarp) Then
            ' Change the cursor to an ARROW cursor if SpehreCam
            lblImage.Cursor = Windows.Forms.Cursors.Arrow
        End If

        ' From here on m_Window owns the label's geometry; SetWindowSize reads it back through
        ' m_Window.Control.
        m_Window.SetControl(lblImage, m_bUseDirectX)

        ' The header takes top, height and width from m_Window. Its Left changes only when another
        ' window is set, so otherwise it keeps its current Left.
        If m_bSupportWarp = False Then
            If Not (pnlCtrl Is Nothing) Then
                m_HeaderControl = pnlCtrl
                With pnlCtrl
                    .Top = m_Window.DisplayTopEx
                    .Height = m_Window.TopMargin
                    .Width = m_Window.DisplayWidthEx
                    If (m_bUseGenericWarp = True) Then
                        .Left = m_UnWarpWindow.Left()
                    Else
                        If (m_UnWarpCombinationWindow IsNot Nothing) Then .Left = m_UnWarpCombinationWindow.Left
                    End If
                End With
            End If
        End If
        ' The label is added last, after its handlers and geometry are in place.
        ctl.Controls.Add(lblImage)

        m_ctl = ctl
    End Sub
    ''' <summary>
    ''' Completes generic-warp setup that SetupDispWindow deferred, using the ctl and panel it
    ''' saved. It builds the window if needed, embeds it and positions the header. Unlike setup, it
    ''' anchors the form to all sides and applies no 4:3 fit.
    ''' </summary>
    Public Sub ThreadedUnwarp()

        Dim iParam As Integer = 1
        If m_UnWarpWindow Is Nothing Then
            ' Same mapping from downsample value to constructor parameter as in SetupDispWindow.
            iParam = Math.Max(0, Math.Min(3 - m_iDownsampleRatio, 2)) ' Use 1 to 4 to set the amount of down sampling
            Select Case m_WarpType
                Case IPCType.PanoramaCameraType.IMMERVISION
                    m_UnWarpWindow = New ImmerVisionUnWarpWindow(m_ImmerVisionCamType, m_360CamPosition, iParam)
                Case IPCType.PanoramaCameraType.SENTRY_360
                    m_UnWarpWindow = New Sentry360UnWarpWindow(m_SentryX, m_SentryY, m_SentryR, m_360CamPosition, m_bUse180Unwarp, iParam)
                Case IPCType.PanoramaCameraType.VIVOTEK_360
                    m_UnWarpWindow = New Vivotek360UnWarpWindow(m_360CamPosition, iParam)
                Case IPCType.PanoramaCameraType.PANOGENICS_360
                    m_UnWarpWindow = New Panogenics360UnWarpWindow(m_360CamPosition, iParam)
                Case IPCType.PanoramaCameraType.ONCAM_360
                    m_UnWarpWindow = New OnCam360UnWarpWindow(m_360CamPosition, iParam)
                Case IPCType.PanoramaCameraType.VIACTI_360
                    m_UnWarpWindow = New VIActi360UnWarpWindow(m_360CamPosition, iParam)
            End Select
            m_UnWarpWindow.DownSampleRatio = m_iDownsampleRatio
        End If

        m_UnWarpWindow.TopLevel = False
        m_UnWarpWindow.Left = 0
        ' Same 24-pixel header strip rule as setup, based here on the saved panel.
        m_UnWarpWindow.Top = CInt(IIf(m_ctlPanel Is Nothing, 0, 24))
        m_UnWarpWindow.Width = m_ctl.Width - 5
        m_UnWarpWindow.Height = m_ctl.Height - 5
        m_UnWarpWindow.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.WarpDisplayType = UnWarpCombinationWindow_Live.DisplayViewType.QuadView
        m_UnWarpWindow.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        m_UnWarpWindow.Show()

        ' The saved panel becomes the header control, placed from m_Window's geometry as in setup.
        If Not (m_ctlPanel Is Nothing) Then
            m_HeaderControl = m_ctlPanel
            With m_HeaderControl
                .Top = m_Window.DisplayTopEx
                .Left = m_Window.DisplayLeftEx
                .Height = m_Window.TopMargin
                .Width = m_Window.DisplayWidthEx
            End With
        End If
        m_ctl.Controls.Add(m_UnWarpWindow)
    End Sub

    ''' <summary>
    ''' Advances the tour: it switches m_CameraID to the next ID and writes "&lt;CameraTour
    ''' resource&gt;. &lt;name&gt;" into the header child tagged "Text". The name part is used only
    ''' when the name list is long enough. It does nothing for an empty ID list.
    ''' </summary>
    Public Sub NextCameraOnTour()
        Dim strTitle As String = My.Resources.CameraTour
        If (m_lstTourCameraID.Count > 0) Then
            ' Wraps before indexing, so a list that shrank since the last call does not cause an
            ' out-of-range read.
            If (m_iTourIndex > m_lstTourCameraID.Count - 1) Then m_iTourIndex = 0

            m_CameraID = m_lstTourCameraID(m_iTourIndex)
            ' Worked example: IDs [5,8,9] with names ["A","B"]. Index 1 gives camera 8 titled with
            ' "B"; index 2 gives camera 9 with the plain resource title; the next call wraps to
            ' index 0.
            If m_iTourIndex <= (m_lstTourCameraName.Count - 1) Then
                strTitle &= ". " & m_lstTourCameraName(m_iTourIndex)
            End If

            If Not (m_HeaderControl Is Nothing) Then
                For Each ctlChild As Windows.Forms.Control In m_HeaderControl.Controls
                    If (ctlChild.Tag Is "Text") Then
                        ctlChild.Text = strTitle
                        Exit For
                    End If
                Next
            End If

            ' Incremented after use, so m_iTourIndex always points at the camera to show next.
            m_iTourIndex += 1
        End If
    End Sub
    ''' <summary>
    ''' Header-image mouse-down handler: it records the sender's name as the current layout item
    ''' without raising any events. Senders that are not exactly Label, Panel or PictureBox leave
    ''' the current item unchanged.
    ''' </summary>
    Public Sub SetLayoutCurrent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If (sender.GetType Is GetType(Windows.Forms.Label)) Then
            m_CurrentLayoutItem = (CType(sender, Windows.Forms.Label).Name)
        ElseIf (sender.GetType Is GetType(Windows.Forms.Panel)) Then
            m_CurrentLayoutItem = (CType(sender, Windows.Forms.Panel).Name)
        ElseIf (sender.GetType Is GetType(Windows.Forms.PictureBox)) Then
            m_CurrentLayoutItem = (CType(sender, Windows.Forms.PictureBox).Name)
        End If

        ' Joystick control
        If g_SupportJoystick Then
            ' The stored value is the control name, not the numeric camera ID.
            VISetConfigureValue("JoystickCameraID", m_CurrentLayoutItem)
        End If

    End Sub

    ''' <summary>
    ''' Display label and header mouse-down handler. It always raises AllMouseDownOccurances,
    ''' records the sender as the current layout item, and for the label may raise
    ''' HandleSpecialMouseDown.
    ''' </summary>
    Public Sub SetCurrentLabel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)


        RaiseEvent AllMouseDownOccurances(sender, e) ' 3/29/2012

        If (sender.GetType Is GetType(Windows.Forms.Label)) Then
            m_CurrentLayoutItem = (CType(sender, Windows.Forms.Label).Name)

            ' A right click on a label with zoom off and no motion or privacy zones shown returns
            ' here. The tile is still selected, but HandleSpecialMouseDown is not raised and the
            ' joystick value is not written.
            If (Not m_bHandleZoom) And (e.Button = System.Windows.Forms.MouseButtons.Right) And (Not (m_bShowMotion Or m_bShowPrivacy)) Then
                Return
            End If

            ' Locked PTZ suppresses the special mouse-down but not the selection.
            If Not (m_bLockedPTZ) Then
                RaiseEvent HandleSpecialMouseDown(sender, e)
            End If
        ElseIf (sender.GetType Is GetType(Windows.Forms.Panel)) Then
            m_CurrentLayoutItem = (CType(sender, Windows.Forms.Panel).Name)
        ElseIf (sender.GetType Is GetType(Windows.Forms.PictureBox)) Then
            m_CurrentLayoutItem = (CType(sender, Windows.Forms.PictureBox).Name)
        End If

        ' Joystick control
        If g_SupportJoystick Then
            VISetConfigureValue("JoystickCameraID", m_CurrentLayoutItem)
        End If

    End Sub

    Public Sub SendMouseEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        RaiseEvent HandleSpecialMouseUp(sender, e)
    End Sub
    Public Sub MouseDoubleClickEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent HandleWindowDoubleClick(sender, e)
    End Sub
    ''' <summary>
    ''' Wheel handler attached when AnalogPtz was off at setup. The analog branch below runs only if
    ''' AnalogPtz was set True afterwards. Tiles with warping or generic warp ignore the wheel.
    ''' </summary>
    Public Sub MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If m_bSupportWarp Then Return
        If (m_bUseGenericWarp = True) Then Return

        If m_bAnalogPtz Then
            Dim iDirection As Integer
            If (e.Delta > 0) Then
                iDirection = 1
            Else
                iDirection = -1
            End If

            RaiseEvent HandleSpecialMouseScroll(m_CameraID, iDirection)
        Else

            ' Each notch moves every edge by 10% of the current region's span. Zooming in from
            ' 0..1 gives 0.1..0.9, and the next notch gives 0.18..0.82.
            Dim zoomstep As Double = 0.1 ' 10% each time
            Dim stepX As Double

            Dim FX1 As Double
            Dim FY1 As Double
            Dim FX2 As Double
            Dim FY2 As Double
            ' Reads the corners in order, so FX1 <= FX2 and FY1 <= FY2 even after a drag made from
            ' bottom-right to top-left.
            Me.GetZoomRegionParams(FX1, FY1, FX2, FY2)

            If (e.Delta > 0) Then
                stepX = zoomstep * Math.Abs(FX1 - FX2)
                FX1 += stepX
                FX2 -= stepX
                stepX = zoomstep * Math.Abs(FY1 - FY2)
                FY1 += stepX
                FY2 -= stepX

                ' overview window
                If Not m_bSupportWarp Then
                    ' The first wheel zoom-in with zoom enabled creates the overview inset at the
                    ' label's bottom-left corner and subscribes ZoomChange to its region changes.
                    If (m_bEnableOverviewWindow = True) AndAlso (m_WindowOverview Is Nothing) AndAlso (m_bHandleZoom) Then
                        If Not (lblImage Is Nothing) Then
                            m_WindowOverview = New WindowOverview()
                            m_WindowOverview.Left = 0
                            m_WindowOverview.Top = lblImage.Height - m_WindowOverview.Height
                            m_WindowOverview.BringToFront()
                            m_WindowOverview.Show()

                            AddHandler m_WindowOverview.ZoomChanged, AddressOf ZoomChange
                            lblImage.Controls.Add(m_WindowOverview)
                        End If
                    End If
                End If

                ' Zoom-in from the wheel uses type 4, not Zoom_Region_Enum.ZoomIn.
                Me.ZoomType = 4
                SetZoomRegionParams(FX1, FY1, FX2, FY2)

                ' overview window
                ZoomChange()

            ElseIf (e.Delta < 0) Then
                ' Zoom-out uses at least a 0.01 step, so a very small region still grows, and each
                ' edge is clamped to 0..1. From 0.18..0.82 the step is 0.064, giving 0.116..0.884.
                stepX = zoomstep * Math.Abs(FX1 - FX2)
                If (stepX < 0.01) Then stepX = 0.01
                FX1 -= stepX
                If FX1 < 0 Then FX1 = 0
                FX2 += stepX
                If FX2 > 1.0# Then FX2 = 1.0#
                stepX = zoomstep * Math.Abs(FY1 - FY2)
                If (stepX < 0.01) Then stepX = 0.01
                FY1 -= stepX
                If FY1 < 0 Then FY1 = 0
                FY2 += stepX
                If FY2 > 1.0# Then FY2 = 1.0#

                ' After clamping, ZoomChange sees a 0..100 overview region and removes the inset
                ' once the zoom-out reaches the full frame.
                Me.ZoomType = 2
                SetZoomRegionParams(FX1, FY1, FX2, FY2)

                ' overview window
                ZoomChange()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resizes this tile's surface for the given grid cell. A combination window gets half its own
    ''' size; generic warp is refitted from ctl; otherwise DispWindow lays out the label using the
    ''' image ratio. The header is then aligned to whichever surface was used. It does nothing
    ''' before SetupDispWindow or after ForceLayoutSize.
    ''' </summary>
    Public Sub SetWindowSize(ByVal ctl As Windows.Forms.Control, ByVal layoutID As [Lib].VITypes.LAYOUT_GRID, ByVal pnlCtrl As Windows.Forms.Control)

        Dim lbl As Windows.Forms.Label = Nothing
        If (m_Window Is Nothing) Then
            ' Window was not setup yet
            Return
        End If

        If m_bForced Then
            Return
        End If

        ' DrawNew fixes the cell position with a 4:3 ratio and aspect off; the width and height
        ' are then overridden with half the combination window's size.
        If Not (m_UnWarpCombinationWindow Is Nothing) Then
            m_Window.DrawNew(layoutID, m_IndexID, ctl.Height, ctl.Width, False, 4 / 3)

            ' This is the quater portion of the display window size
            m_Window.DisplayWidth = m_UnWarpCombinationWindow.Width \ 2
            m_Window.DisplayHeight = m_UnWarpCombinationWindow.Height \ 2

            lbl = m_Window.Control
            lbl.Left = m_Window.DisplayLeft
            lbl.Top = m_Window.DisplayTop
            lbl.Width = m_Window.DisplayWidth
            lbl.Height = m_Window.DisplayHeight
            ' The combination window is told where the display quarter lies so it can place its
            ' sphere view there.
            m_UnWarpCombinationWindow.SetDispCtrl(m_Window.DisplayWidth, m_Window.DisplayHeight, m_Window.DisplayLeft, m_Window.DisplayTop)
        ElseIf (m_bUseGenericWarp = True) Then
            ' Same 4:3 centring as in setup, recomputed from ctl each time: for a ctl of 805x405
            ' the form is 533x400 at Left 134. A tall space keeps the full width and centres the
            ' height below the 24-pixel header strip.
            If (Me.AspectRatio) Then
                Dim r As Double = 4.0# / 3.0#
                If ctl.Width - 5 > (ctl.Height - 5) * r Then
                    Dim w As Integer = ctl.Width - 5
                    m_UnWarpWindow.Width = CInt((ctl.Height - 5) * r)
                    m_UnWarpWindow.Left = CInt((w - m_UnWarpWindow.Width) / 2)
                    m_UnWarpWindow.Top = CInt(IIf(pnlCtrl Is Nothing, 0, 24))
                    m_UnWarpWindow.Height = ctl.Height - 5
                Else
                    Dim h As Integer = ctl.Height - 5
                    m_UnWarpWindow.Height = CInt((ctl.Width - 5) * (1 / r))
                    m_UnWarpWindow.Width = ctl.Width - 5
                    m_UnWarpWindow.Top = CInt(IIf(pnlCtrl Is Nothing, 0, 24)) + CInt((h - m_UnWarpWindow.Height) / 2)
                    m_UnWarpWindow.Left = 0
                End If
            Else
                ' Without aspect fit the form fills ctl less 5 pixels, below the header strip when
                ' there is a panel.
                m_UnWarpWindow.Left = 0
                m_UnWarpWindow.Top = CInt(IIf(pnlCtrl Is Nothing, 0, 24))
                m_UnWarpWindow.Width = ctl.Width - 5
                m_UnWarpWindow.Height = ctl.Height - 5
            End If
        Else

            If Not (m_bForced) Then

                lbl = m_Window.Control
                ' GetImageRatio falls back to 4/3 until SetImgResolution has stored a real size.
                m_Window.DrawNew(layoutID, m_IndexID, ctl.Height, ctl.Width, m_bAspect, GetImageRatio())
                lbl.Width = m_Window.DisplayWidth
                lbl.Height = m_Window.DisplayHeight
                lbl.Left = m_Window.DisplayLeft
                lbl.Top = m_Window.DisplayTop

            End If

        End If

        ' Aligns the header with the chosen surface. For generic warp it sits just above the form
        ' and matches its width; otherwise it follows DispWindow, 2 pixels narrower when a
        ' combination window exists.
        If Not (pnlCtrl Is Nothing) And Not (m_bForced) Then
            With pnlCtrl
                If (m_bUseGenericWarp = True) Then
                    ' With the 24-pixel form offset and a 24-pixel panel, this puts the header at
                    ' Top 0.
                    .Top = m_UnWarpWindow.Top - pnlCtrl.Height
                    .Left = m_UnWarpWindow.Left()
                    If Not (m_UnWarpWindow Is Nothing) Then
                        .Width = m_UnWarpWindow.Width
                        .Height = m_Window.TopMargin
                    End If
                Else
                    .Top = m_Window.DisplayTopEx
                    .Left = m_Window.DisplayLeftEx
                    .Height = m_Window.TopMargin
                    If (m_UnWarpCombinationWindow IsNot Nothing) Then
                        .Width = m_Window.DisplayWidthEx - 2
                    Else
                        .Width = m_Window.DisplayWidthEx
                    End If

                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Lays the tile out as a single 1x1 cell whose display area is exactly iNewWidth x iNewHeight
    ''' below the header margin. It then sets m_bForced so later SetWindowSize calls leave that size
    ''' alone. m_Window must exist.
    ''' </summary>
    Public Sub ForceLayoutSize(ByVal iNewWidth As Integer, ByVal iNewHeight As Integer)
        Dim dRatio As Double = 4.0# / 3.0#

        ' Uses the real image ratio once the height is known; otherwise 4/3. The aspect argument
        ' is False, so the ratio does not constrain the size.
        If (m_ImageHeight > 0) Then dRatio = m_ImageWidth / m_ImageHeight
        ' The header margin is added to the requested height: with a 24-pixel margin, 640x480 asks
        ' for a 640x504 cell.
        m_Window.DrawNew(1, 1, iNewHeight + m_Window.TopMargin, iNewWidth, False, dRatio)
        m_Window.Control.Top = m_Window.TopMargin
        m_Window.Control.Left = 0
        m_Window.Control.Width = iNewWidth
        m_Window.Control.Height = iNewHeight

        If (m_HeaderControl Is Nothing = False) Then

            With m_HeaderControl
                .Top = m_Window.DisplayTopEx
                .Left = m_Window.DisplayLeftEx
                .Height = m_Window.TopMargin
                If (m_UnWarpCombinationWindow IsNot Nothing) Then
                    .Width = m_Window.DisplayWidthEx - 2
                Else
                    .Width = m_Window.DisplayWidthEx
                End If
            End With

        End If

        ' There is no call here that clears this flag again.
        m_bForced = True

    End Sub

    ''' <summary>
    ''' Both dimensions must be positive; otherwise the 4:3 default is returned. For 1920x1080 the
    ''' result is 1.777...
    ''' </summary>
    Private Function GetImageRatio() As Double
        If (m_ImageHeight > 0) And (m_ImageWidth > 0) Then
            Return m_ImageWidth / m_ImageHeight
        End If

        Return 4.0# / 3.0#
    End Function

    ''' <summary>
    ''' Releases the display resources in order: the generic window's terminate step, then the
    ''' DispWindow, then the live combination window when warping is on, then the generic window's
    ''' release and dispose.
    ''' </summary>
    Public Sub Close()

        If (m_UnWarpWindow IsNot Nothing) Then
            m_UnWarpWindow.Terminate()
        End If

        If m_Window IsNot Nothing Then
            m_Window.Close()
            m_Window = Nothing
        End If

        If m_bSupportWarp Then
            UnWarpRelease()
        End If
        ' Generic windows are released and disposed with errors ignored. The field is cleared in
        ' Finally so a failed dispose still drops the reference.
        If (m_bUseGenericWarp = True) Then
            If (m_UnWarpWindow Is Nothing = False) Then
                Try
                    m_UnWarpWindow.UnwarpReleaseAll()
                    m_UnWarpWindow.Dispose()
                Catch ex As Exception

                Finally
                    m_UnWarpWindow = Nothing

                End Try
            End If
            Return
        End If

    End Sub

#End Region

#Region "Display Methods"

    ''' <summary>
    ''' Returns True only when an FPS label is assigned and the value differs from the last one
    ''' stored, so the caller updates the label text only on changes. The label itself is not
    ''' written here.
    ''' </summary>
    Public Function DisplayCaptureFPS(ByVal currentFPS As Byte) As Boolean
        If m_FPSLabel Is Nothing Then Return False
        If currentFPS <> m_CaptureFPS Then
            m_CaptureFPS = currentFPS
            Return True
        End If
        Return False
    End Function
#Region "Motion Methods"

    'Set motion zone for this layout
    Public Sub AddMotionZone(ByRef mz As MotionZone)
        ' The zone is stored by reference; later changes to it by the caller are seen through
        ' MotionZones.
        m_lstMotionZones.Add(mz)
    End Sub

    Public Sub ClearMotionZones()
        m_lstMotionZones.Clear()
    End Sub

    ''' <summary>
    ''' True whenever at least one motion zone is stored, regardless of ShowMotionZones.
    ''' </summary>
    Public Function IsMotionDraw() As Boolean
        If (m_lstMotionZones.Count > 0) Then Return True

        Return False
    End Function

    Public Property MotionZones() As List(Of MotionZone)
        Get
            Return m_lstMotionZones
        End Get
        Set(ByVal value As List(Of MotionZone))
            m_lstMotionZones = value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Repaints the header from camera status on each call. It decides selection from
    ''' m_CurrentLayoutItem, plays the motion alert once per episode, chooses the background (red
    ''' flash, paused, selected, normal), then updates each tagged header child's image and
    ''' position. lServerID is passed to every status query so that identical camera IDs on
    ''' different servers are kept apart.
    ''' </summary>
    Public Sub UpdateMotionIcon(ByVal lServerID As Long)
        Dim strParts() As String

        ' Tiles without a header do nothing here, so the motion alert and red flash countdown
        ' never run for them.
        If (m_HeaderControl Is Nothing) Then Return

        Dim bSelected As Boolean = False
        Dim bHasAudio As Boolean = False

        ' All the work is inside one Try with an empty Catch. An exception on one header child
        ' leaves the rest of that pass unchanged.
        Try
            ' set the audio icon
            If Not (m_CurrentLayoutItem Is Nothing) Then
                ' Determine if this camlayoutitem is currently selected
                strParts = m_CurrentLayoutItem.Split("_"c)
                ' Selected means the last clicked control's name ends with this tile's item ID,
                ' e.g. "lblImage_S1_7_42" selects item 42 on any of its controls.
                If (strParts.Length = 4) Then
                    If (strParts(3) = m_CameraLayoutItemID.ToString) Then bSelected = True
                End If
            End If

            ' Plays the alert only on the first call that sees motion; it re-arms when a call sees
            ' no motion.
            If (m_amBeepOnMotion = AudioMode.amBeep) Or (m_amBeepOnMotion = AudioMode.amWAV) Then
                If (DataStreamingControl.CameraStatus.IsMotion(m_CameraID, lServerID)) Then
                    If Not (m_bAlreadyBeeped) Then
                        m_bAlreadyBeeped = True
                        If (m_amBeepOnMotion = AudioMode.amBeep) Then
                            Beep()
                        Else
                            VI.PlayAudioFile(m_strAudioFile)
                        End If
                    End If
                Else
                    m_bAlreadyBeeped = False
                End If
            End If

            ' While there is motion the header is red and the countdown is reloaded. After motion
            ' ends, each call lowers it by one and the header keeps its red colour. With FlashTime
            ' 20, calls 1 to 20 store 19..0, call 21 clears the entry, and call 22 restores the
            ' normal colour.
            If (m_bRedFlash = True) Then
                ' show red flash with timer
                If (m_bRedFlash = True) And (DataStreamingControl.CameraStatus.IsMotion(m_CameraID, lServerID)) Then
                    m_HeaderControl.BackColor = Color.Red
                    m_hshRedFlash(m_CameraID) = m_iFlashTime
                Else
                    ' A missing entry means no countdown is active for this camera, so the normal
                    ' selected or unselected colour applies.
                    If Not (m_hshRedFlash.Item(m_CameraID) Is Nothing) Then
                        Dim iLeft As Integer = CInt(m_hshRedFlash.Item(m_CameraID))
                        iLeft -= 1
                        If iLeft < 0 Then
                            m_hshRedFlash(m_CameraID) = Nothing
                        Else
                            m_hshRedFlash(m_CameraID) = iLeft
                        End If
                    Else
                        If (bSelected) Then
                            m_HeaderControl.BackColor = Color.FromArgb(51, 153, 255)
                        Else
                            m_HeaderControl.BackColor = Color.FromArgb(&HD3, &HD4, &HD6)
                        End If
                    End If
                End If
            ElseIf (m_bPause = True) Then
                ' Paused colour, used when red flash is off. The "Pause" child case below also
                ' applies it when red flash is on.
                m_HeaderControl.BackColor = Color.FromArgb(&H6E, &H70, &H72)
            Else
                If (bSelected) Then
                    m_HeaderControl.BackColor = Color.FromArgb(51, 153, 255)
                Else
                    m_HeaderControl.BackColor = Color.FromArgb(&HD3, &HD4, &HD6)

                End If
            End If

            ' Loop through the header control set the appropriate icons 
            For Each ctlChild As Windows.Forms.Control In m_HeaderControl.Controls()
                ' Children without a Tag are left alone. Every other child is handled by its Tag
                ' text; tags not listed below may still be auxiliary or PTZ-lock buttons.
                If Not (ctlChild.Tag Is Nothing) Then
                    ' Most cases place the child a fixed distance from the header's right edge
                    ' (22, 42, 62, 82, 102 or 122 pixels), so the buttons follow the header as it
                    ' is resized.
                    Select Case ctlChild.Tag.ToString
                        Case "Image"
                            CType(ctlChild, Windows.Forms.PictureBox).Image = GetCameraImage(DataStreamingControl.CameraStatus.GetRecordType(m_CameraID, lServerID), IsTourCamera(), bSelected, DataStreamingControl.CameraStatus.IsMotion(m_CameraID, lServerID), DataStreamingControl.CameraStatus.IsCameraActive(m_CameraID, lServerID), DataStreamingControl.CameraStatus.IsImageReceived(m_CameraID, lServerID))
                        ' The title shows the URL or file path when one is set (more than 1
                        ' character). Otherwise the header text is copied into m_CameraName, which
                        ' is how a title written by NextCameraOnTour becomes the camera name.
                        Case "Text"
                            If (m_strUrl.Length > 1) Then
                                ' Show the URL
                                If (m_strUrl <> ctlChild.Text) Then
                                    ctlChild.Text = m_strUrl
                                End If
                            ElseIf (m_strFile.Length > 1) Then
                                If (m_strFile <> ctlChild.Text) Then
                                    ctlChild.Text = m_strFile
                                End If
                            Else
                                ' Text colour contrasts with the background chosen above: light
                                ' for selected or paused, dark otherwise.
                                m_CameraName = ctlChild.Text.ToString
                            End If

                            ' Set title text color
                            If (bSelected = True) OrElse (m_bPause = True) Then
                                ctlChild.ForeColor = Color.White
                            Else
                                ctlChild.ForeColor = Color.Black
                            End If


                        Case "Recorded"
                            ctlChild.Left = m_HeaderControl.Width - 22
                        Case "Pause"
                            ctlChild.Left = m_HeaderControl.Width - 62
                            If (m_bPause = True) Then
                                CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Pause_Down)
                                m_HeaderControl.BackColor = Color.FromArgb(&H6E, &H70, &H72)

                            Else
                                CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Pause)
                            End If
                        Case "LiveWindow"
                            CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.MotionIndicator_off)

                            ctlChild.Left = m_HeaderControl.Width - 42
                        Case "EnableSound"
                            If (bSelected) Then
                                If (WavePlayerControl.m_CurrentCameraID = m_CameraID) Then
                                    CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Sound_Blue)
                                Else
                                    CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.NoSound_Blue)
                                End If
                            Else
                                If (WavePlayerControl.m_CurrentCameraID = m_CameraID) Then
                                    CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Sound_Grey)
                                Else
                                    CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.NoSound_Grey)
                                End If
                            End If
                            ' bHasAudio becomes True only after a "Change Record Type" child has
                            ' been visited in this same loop. The placement of the sound and
                            ' panorama buttons therefore depends on child order.
                            If (bHasAudio) Then
                                ctlChild.Left = m_HeaderControl.Width - 82
                            Else
                                ctlChild.Left = m_HeaderControl.Width - 62
                            End If

                        Case "Motion Indicator"
                            If (DataStreamingControl.CameraStatus.IsMotion(m_CameraID, lServerID)) Then
                                CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.MotionIndicator_on)
                            End If
                            ctlChild.Left = m_HeaderControl.Width - 82
                        Case "Panorama"
                            If (bHasAudio) Then
                                ctlChild.Left = m_HeaderControl.Width - 122
                            Else
                                ctlChild.Left = m_HeaderControl.Width - 102
                            End If
                        ' The presets control is hidden on headers narrower than 500 pixels.
                        Case "PTZ Presets"
                            If (m_HeaderControl.Width < 500) Then
                                ctlChild.Visible = False
                            Else
                                ctlChild.Visible = True
                            End If
                        ' A numeric Name above 20 sets this button's distance from the right edge,
                        ' e.g. Name "102" gives Left = Width - 102. A non-numeric name makes Val
                        ' return 0, so the 62-pixel default is used.
                        Case "Change Record Type"
                            If CInt(Val(ctlChild.Name)) > 20 Then
                                Dim iPosX As Integer = CInt(ctlChild.Name)
                                ctlChild.Left = m_HeaderControl.Width - iPosX
                            Else
                                ctlChild.Left = m_HeaderControl.Width - 62
                            End If
                            ' The presence of this button shifts the sound and panorama buttons
                            ' further left for the rest of the loop.
                            bHasAudio = True
                            If (DataStreamingControl.CameraStatus.IsForceRecord(m_CameraID, lServerID) = True) Then
                                CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ChangeRecord)
                            Else
                                CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.ChangeRecord_off)
                            End If
                        Case "QuadView"
                            ctlChild.Left = m_HeaderControl.Width - 42
                            If (m_WarpDisplaymode = UnWarpCombinationWindow_Live.DisplayViewType.QuadView) Then
                                CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.QuadView_Sel)
                            Else
                                CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.QuadView)
                            End If
                        Case "PanoramaView"
                            ctlChild.Left = m_HeaderControl.Width - 62
                            If (m_WarpDisplaymode = UnWarpCombinationWindow_Live.DisplayViewType.Panorama) Then
                                CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Panorama_tb_sel)
                            Else
                                CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Panorama_tb)
                            End If
                        Case Else


                            ' Auxiliary buttons take both their offset and their image from
                            ' VICameraAux and ImageManagement by tag. PTZ-lock buttons take their
                            ' offset by tag and show the lock state, in blue when selected.
                            If VICameraAux.IsAuxFunction(ctlChild.Tag.ToString) Then
                                Dim iType As Integer = VICameraAux.GetTypeIndex(ctlChild.Tag.ToString)
                                ctlChild.Left = m_HeaderControl.Width - VICameraAux.GetRightIndex(ctlChild.Tag.ToString)
                                CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetAuxImage(iType, ImageManagement.ButtonState.Normal)
                            ElseIf VICameraAux.IsPtzDisableFunction(ctlChild.Tag.ToString) Then
                                ctlChild.Left = m_HeaderControl.Width - VICameraAux.GetGenericIndex(ctlChild.Tag.ToString)
                                If (bSelected) Then
                                    If (m_bLockedPTZ) Then
                                        CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lock_blue)
                                    Else
                                        CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Unlock_blue)
                                    End If
                                Else
                                    If (m_bLockedPTZ) Then
                                        CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Lock)
                                    Else

                                        CType(ctlChild, Windows.Forms.PictureBox).Image = ImageManagement.GetImage(ImageManagement.GeneralImageList.Unlock)
                                    End If
                                End If
                            End If
                    End Select
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

#Region "camera icons"
    ''' <summary>
    ''' Chooses the header camera icon. A tour tile always shows the tour icon, then an inactive
    ''' camera shows the null icon, and only then does iRecordType decide. Within a record type,
    ''' image received, motion, analog PTZ and selection choose the variant. Any record type other
    ''' than 1, 2 or 3 gets the same fixed icon.
    ''' </summary>
    Private Function GetCameraImage(ByVal iRecordType As Integer, ByVal bIsTour As Boolean, ByVal bIsSelected As Boolean, ByVal bIsMotion As Boolean, ByVal bIsActive As Boolean, ByVal bIsImageReceived As Boolean) As System.Drawing.Image

        ' The tour check runs first, so tour tiles ignore activity, motion and record type.
        If (bIsTour = True) Then
            If (bIsSelected = True) Then
                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraTour_Blue)
            Else
                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraTour_Grey)
            End If
        End If


        ' Check if the camera is active 
        If (bIsActive = False) Then
            ' An inactive camera shows the null icon even for analog PTZ cameras.
            If (bIsSelected = True) Then
                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraNull_Selected)
            Else
                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraNullGrey)
            End If
        End If

        ' Only values 1, 2 and 3 are handled explicitly.
        Select Case iRecordType
            Case 1
                If (m_bAnalogPtz) Then
                    If (bIsSelected = True) Then
                        Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOff_blue)
                    Else
                        Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOff_grey)
                    End If
                Else
                    If (bIsSelected = True) Then
                        Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraNull_Selected)
                    Else
                        Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraNullGrey)
                    End If

                End If
            ' Without a received image this type shows the off icons. With an image, motion turns
            ' the icon to its "off" variant and no motion to its "on" variant.
            Case 3
                If (bIsImageReceived = False) Then
                    'No recording status
                    If (m_bAnalogPtz) Then
                        If (bIsSelected = True) Then
                            Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOff_blue)
                        Else
                            Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOff_grey)
                        End If
                    Else
                        If (bIsSelected = True) Then
                            Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraNull_Selected)
                        Else
                            Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraNullGrey)
                        End If
                    End If
                Else
                    If (bIsMotion = False) Then
                        If (bIsSelected = True) Then
                            If (m_bAnalogPtz) Then
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOn_blue)
                            Else
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraGray_Selected)
                            End If
                        Else
                            If (m_bAnalogPtz) Then
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOn_grey)
                            Else
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraGray)
                            End If
                        End If
                    Else
                        If (bIsSelected = True) Then
                            If (m_bAnalogPtz) Then
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOff_blue)
                            Else
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraGrayOff_Selected)
                            End If
                        Else
                            If (m_bAnalogPtz) Then
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOff_grey)
                            Else
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraGrayOff)
                            End If
                        End If
                    End If
                End If
            ' With a received image and motion, the result does not depend on selection: both
            ' states return the same motion icon.
            Case 2
                If (bIsImageReceived = False) Then
                    ' Return image for CONSTANT recording without any status
                    If (bIsSelected = True) Then
                        If (m_bAnalogPtz) Then
                            Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOff_blue)
                        Else
                            Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraRed_Blue)
                        End If
                    Else
                        If (m_bAnalogPtz) Then
                            Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOff_grey)
                        Else
                            Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraRed_Grey)
                        End If
                    End If
                Else
                    If (bIsMotion = True) Then
                        If (m_bAnalogPtz) Then
                            Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraRecAlways_blue)
                        Else
                            Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraBlue_Motion)
                        End If
                    Else
                        If (bIsSelected = True) Then
                            If (m_bAnalogPtz) Then
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraRecAlways_blue)
                            Else
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraGrayBlue_Selected)
                            End If
                        Else
                            If (m_bAnalogPtz) Then
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraRecAlways_grey)
                            Else
                                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.CameraGrayBlue)
                            End If
                        End If
                    End If
                End If
            ' Also covers record type 0 or any unexpected value; this icon does not depend on
            ' selection.
            Case Else

                Return ImageManagement.GetImage(ImageManagement.GeneralImageList.PtzCameraOn_grey)
        End Select

    End Function

#End Region

#End Region

#Region "Zoom"

    ''' <summary>
    ''' While False, RefreshUnWarpImages ignores frames. The launch methods set it to True, and
    ''' RefreshUnWarpImages clears it when the window has been disposed.
    ''' </summary>
    Public Property DoUnWarp() As Boolean
        Get
            Return m_DoUnWarp
        End Get
        Set(ByVal value As Boolean)
            m_DoUnWarp = value
        End Set
    End Property
    Public Property IsZoomChangeSet() As Boolean
        Get
            Return m_bIsZoomChangeSet
        End Get
        Set(ByVal value As Boolean)
            m_bIsZoomChangeSet = value
        End Set
    End Property
    ''' <summary>
    ''' The Handles clause wires this whenever lblImage is assigned, so it runs even with zoom off;
    ''' the early returns keep it idle then. Draw-zoom starts a region on any button. Normal zoom
    ''' marks the press for any button but starts a region only on the left one. Warping forwards
    ''' the press to the combination window.
    ''' </summary>
    Public Sub lblImage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblImage.MouseDown
        ' Draw-zoom zeroes all four factors so that no stale region is highlighted until the first
        ' mouse-move fills them.
        If (m_bUseDrawZoom) Then
            m_RegionX = e.X
            m_RegionY = e.Y

            bMousePressed = True
            m_bZoomRegion = True
            m_bHightLight = True

            m_ZoomFactorX = 0.0#
            m_ZoomFactorX2 = 0.0#
            m_ZoomFactorY = 0.0#
            m_ZoomFactorY2 = 0.0#

            Return
        End If

        ' A zoom press switches the cursor to pan, except while motion zones are shown.
        If (m_bSupportWarp = False) Then
            If Not (m_bHandleZoom) Then
                Return
            End If

            ' Return cursor to pan when zoom is obtained  08/17/13
            If (m_bShowMotion = False) Then lblImage.Cursor = ImageManagement.GetCursor(ImageManagement.CursorName.Pan)

            ' A right-button press sets bMousePressed but not m_bZoomRegion, so mouse-move clears
            ' the highlight while mouse-up still treats the release as a zoom-out.
            If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
                m_bZoomRegion = True
            End If

            m_RegionX = e.X
            m_RegionY = e.Y

            bMousePressed = True
        Else
            ' Forwarded only when the combination window has no SphereLabel of its own; a window
            ' with one handles its mouse input itself.
            If (m_UnWarpCombinationWindow Is Nothing = False) Then
                If (m_UnWarpCombinationWindow.SphereLabel Is Nothing) Then
                    m_UnWarpCombinationWindow.SphereCtrlMouseDown(e)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Attached only when zoom or draw-zoom was on at setup. Draw-zoom sends the dragged rectangle
    ''' out as HandleDrawZoom. Normal zoom applies a left-to-right drag as a zoom-in and a
    ''' right-to-left drag as a reset to full frame. Warping forwards the release.
    ''' </summary>
    Public Sub lblImage_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If (m_bUseDrawZoom) Then
            ' Scales both drag points to 0..100000 of the label. For a 400-pixel wide label, a
            ' press at x=100 and release at x=300 give X1=25000 and X2=75000.
            Dim X1 As Integer = CInt(CDbl(m_RegionX) / lblImage.Width * 100000)
            Dim Y1 As Integer = CInt(CDbl(m_RegionY) / lblImage.Height * 100000)
            Dim X2 As Integer = CInt(CDbl(e.X) / lblImage.Width * 100000)
            Dim Y2 As Integer = CInt(CDbl(e.Y) / lblImage.Height * 100000)

            ' Clamping keeps every coordinate in 1..99999, so an edge press at x=0 is sent as 1
            ' and a release beyond the right edge as 99999.
            If (X1 <= 0) Then X1 = 1
            If (X1 >= 100000) Then X1 = 99999
            If (X2 <= 0) Then X2 = 1
            If (X2 >= 100000) Then X2 = 99999
            If (Y1 <= 0) Then Y1 = 1
            If (Y1 >= 100000) Then Y1 = 99999
            If (Y2 <= 0) Then Y2 = 1
            If (Y2 >= 100000) Then Y2 = 99999

            ' Points are sent in press-then-release order, without sorting, so X1 can be larger
            ' than X2.
            Dim strPPTZ As String = X1.ToString & "," & Y1.ToString & "," & X2.ToString & "," & Y2.ToString
            RaiseEvent HandleDrawZoom(m_CameraID, strPPTZ)

            bMousePressed = False
            m_bZoomRegion = False
            m_bHightLight = False
        End If

        ' After a draw-zoom release bMousePressed is already False, so this block only restores
        ' the cursor and then returns at the press check.
        If (m_bSupportWarp = False) Then

            If Not (m_bShowMotion) Then
                If (m_bUseDrawZoom) Then
                    lblImage.Cursor = Cursors.Cross
                Else
                    lblImage.Cursor = ImageManagement.GetCursor(ImageManagement.CursorName.Zoom)
                End If
            End If

            ' Releases with no matching press (e.g. after a draw-zoom) stop here, after the cursor
            ' reset.
            If Not (bMousePressed) Then Return
            m_bZoomRegion = False
            m_bHightLight = False
            ' reset old zoom level
            m_Zoomtype = 0

            Dim X As Integer = e.X
            Dim Y As Integer = e.Y

            ' A release at the exact press point changes no zoom; the type has already been reset
            ' to 0 above.
            If (X <> m_RegionX) OrElse (Y <> m_RegionY) Then
                If (e.Button = System.Windows.Forms.MouseButtons.Left) Then
                    ' Only horizontal direction decides: a release to the right of the press zooms
                    ' in, and anything else, including a purely vertical drag, zooms out.
                    If (m_RegionX < X) Then
                        ' Drags under 1% of the label in both axes are ignored. On a 400x300
                        ' label, moving 3 pixels across and 2 down gives 0.0075 and 0.0067, so the
                        ' call returns.
                        If (Math.Abs(CDbl(m_RegionX) / lblImage.Width - CDbl(X) / lblImage.Width) <= 0.01) And (Math.Abs(CDbl(m_RegionY) / lblImage.Height - CDbl(Y) / lblImage.Height) <= 0.01) Then
                            Return
                        End If

                        ' The zoom-in region is the drag rectangle as fractions of the label, with
                        ' the far corner capped at 1.
                        m_Zoomtype = 3

                        m_ZoomFactorX = CDbl(m_RegionX) / lblImage.Width
                        m_ZoomFactorY = CDbl(m_RegionY) / lblImage.Height
                        m_ZoomFactorX2 = Math.Min(1.0#, CDbl(X) / lblImage.Width)
                        m_ZoomFactorY2 = Math.Min(1.0#, CDbl(Y) / lblImage.Height)

                        ' overview window
                        If (m_bEnableOverviewWindow = True) AndAlso (m_WindowOverview Is Nothing) AndAlso m_bHandleZoom Then
                            ' The first drag zoom-in creates the overview inset at the label's
                            ' bottom-left corner and wires it to ZoomChange.
                            m_WindowOverview = New WindowOverview()
                            m_WindowOverview.Left = 0
                            m_WindowOverview.Top = lblImage.Height - m_WindowOverview.Height
                            m_WindowOverview.BringToFront()
                            m_WindowOverview.Show()

                            AddHandler m_WindowOverview.ZoomChanged, AddressOf ZoomChange
                            lblImage.Controls.Add(m_WindowOverview)
                        End If

                        ' The overview stores its region in whole percent. The first zoom copies
                        ' the drag fractions; later zooms nest the new drag inside the region
                        ' already shown.
                        If (m_bHandleZoom = True) Then
                            If Not (m_WindowOverview Is Nothing) Then
                                ' All four values at 0 mark a fresh overview with no region yet.
                                If (m_WindowOverview.X1 = 0) And (m_WindowOverview.Y1 = 0) And (m_WindowOverview.X2 = 0) And (m_WindowOverview.Y2 = 0) Then
                                    m_WindowOverview.X1 = CInt(m_ZoomFactorX * 100)
                                    m_WindowOverview.Y1 = CInt(m_ZoomFactorY * 100)
                                    m_WindowOverview.X2 = CInt(m_ZoomFactorX2 * 100)
                                    m_WindowOverview.Y2 = CInt(m_ZoomFactorY2 * 100)
                                Else

                                    ' Nested zoom worked example: an overview of 20..59 gives dX1
                                    ' = 0.2 and dW = 0.40. Dragging 0.5..1.0 of the label then
                                    ' maps to 0.2+0.4*0.5 = 0.4 and 0.2+0.4*1.0 = 0.6, i.e.
                                    ' 40..60.
                                    Dim dX1 As Double
                                    Dim dY1 As Double
                                    Dim dW As Double
                                    Dim dH As Double

                                    dX1 = CDbl(m_WindowOverview.X1) / 100
                                    dY1 = CDbl(m_WindowOverview.Y1) / 100
                                    dW = CDbl(m_WindowOverview.X2 - m_WindowOverview.X1 + 1) / 100
                                    dH = CDbl(m_WindowOverview.Y2 - m_WindowOverview.Y1 + 1) / 100

                                    ' The +1 in dW and dH treats X2 and Y2 as inclusive percent
                                    ' values.
                                    Dim FX1 As Double = dX1 + dW * m_ZoomFactorX
                                    Dim FY1 As Double = dY1 + dH * m_ZoomFactorY
                                    Dim FX2 As Double = dX1 + dW * m_ZoomFactorX2
                                    Dim FY2 As Double = dY1 + dH * m_ZoomFactorY2

                                    ' Only the overview receives the nested region; m_ZoomFactor*
                                    ' keep the raw drag fractions.
                                    m_WindowOverview.X1 = CInt(FX1 * 100)
                                    m_WindowOverview.Y1 = CInt(FY1 * 100)
                                    m_WindowOverview.X2 = CInt(FX2 * 100)
                                    m_WindowOverview.Y2 = CInt(FY2 * 100)
                                End If
                            End If
                        Else
                            ' Handle zoom is not enabled so turn off the zoom factors

                            m_Zoomtype = 0 ' No zoom
                            m_ZoomFactorX = 0.0#
                            m_ZoomFactorY = 0.0#

                            m_ZoomFactorX2 = 1.0#
                            m_ZoomFactorY2 = 1.0#
                        End If
                    Else
                        ' right to left is considered zoom out

                        m_Zoomtype = 2

                        ' Zoom-out returns the factors to the full frame and removes the overview
                        ' inset.
                        m_ZoomFactorX = 0.0#
                        m_ZoomFactorY = 0.0#

                        m_ZoomFactorX2 = 1.0#
                        m_ZoomFactorY2 = 1.0#
                        m_bHightLight = False

                        ' overview window 08/18/2013

                        If (m_WindowOverview Is Nothing = False) Then
                            lblImage.Controls.Remove(m_WindowOverview)
                            m_WindowOverview.Dispose()
                            m_WindowOverview = Nothing
                        End If
                    End If
                End If
            End If
        Else
            ' Forwarded with the label size so the combination window can scale the release point.
            If (m_UnWarpCombinationWindow Is Nothing = False) Then
                If (m_UnWarpCombinationWindow.SphereLabel Is Nothing) Then
                    m_UnWarpCombinationWindow.SphereCtrlMouseUp(e, lblImage.Width, lblImage.Height)
                End If
            End If
        End If
        ' Reset for every release that reaches the end, including warped ones.
        bMousePressed = False

    End Sub

    ''' <summary>
    ''' The Handles clause wires this whenever lblImage is assigned. During a left drag it keeps the
    ''' factors equal to the rectangle between press point and cursor, so the highlight follows the
    ''' mouse; a right drag turns the highlight off.
    ''' </summary>
    Public Sub lblImage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblImage.MouseMove
        ' Draw-zoom tracks the drag even on a warped tile; otherwise warped tiles forward the move
        ' to the combination window.
        If (m_bSupportWarp = False) Or (m_bUseDrawZoom = True) Then
            If Not (bMousePressed) Then Return

            ' The far corner is capped at 1 but not at 0, so dragging past the left or top edge
            ' can produce negative fractions.
            If (m_bZoomRegion) Then
                m_bHightLight = True
                m_ZoomFactorX = CDbl(m_RegionX) / lblImage.Width
                m_ZoomFactorY = CDbl(m_RegionY) / lblImage.Height

                m_ZoomFactorX2 = Math.Min(1.0#, CDbl(e.X) / lblImage.Width)
                m_ZoomFactorY2 = Math.Min(1.0#, CDbl(e.Y) / lblImage.Height)
            Else
                m_bHightLight = False
            End If
        Else
            If (m_UnWarpCombinationWindow Is Nothing = False) Then
                If (m_UnWarpCombinationWindow.SphereLabel Is Nothing) Then
                    m_UnWarpCombinationWindow.SphereCtrlMouseMove(e, lblImage.Width, lblImage.Height)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the zoom region with each axis ordered: a region stored as X 0.8..0.2 is returned as
    ''' 0.2..0.8. The stored factors are not changed.
    ''' </summary>
    Public Sub GetZoomRegionParams(ByRef FX1 As Double, ByRef FY1 As Double, ByRef FX2 As Double, ByRef FY2 As Double)
        FX1 = m_ZoomFactorX
        FX2 = m_ZoomFactorX2
        FY1 = m_ZoomFactorY
        FY2 = m_ZoomFactorY2

        If (FX1 > FX2) Then
            FX1 = m_ZoomFactorX2
            FX2 = m_ZoomFactorX
        End If
        If (FY1 > FY2) Then
            FY1 = m_ZoomFactorY2
            FY2 = m_ZoomFactorY
        End If
    End Sub

    ''' <summary>
    ''' Applies the overview inset's region as the zoom. A full-frame region (0,0,100,100) removes
    ''' the inset instead. Besides the overview's ZoomChanged event, MouseWheel calls it after every
    ''' wheel zoom.
    ''' </summary>
    Public Sub ZoomChange()
        ' Called when the overview window has changed

        HandleZoom = True

        ' overview window
        Try
            ' Runs only while an overview exists; otherwise only the HandleZoom set above takes
            ' effect.
            If Me.m_WindowOverview Is Nothing = False Then

                ' Zooming back out to the whole frame disposes the inset, so the next zoom-in
                ' creates a new one.
                If (m_WindowOverview.X1 = 0) And (m_WindowOverview.X2 = 100) And (m_WindowOverview.Y1 = 0) And (m_WindowOverview.Y2 = 100) Then
                    ' no zoom
                    lblImage.Controls.Remove(m_WindowOverview)
                    m_WindowOverview.Dispose()
                    m_WindowOverview = Nothing

                Else
                    ' This flag is set here and is not cleared anywhere in this class.
                    m_bIsZoomChangeSet = True

                    ' VB "/" divides in floating point, so 25 / 100 gives 0.25 rather than 0.
                    SetZoomRegionParams(m_WindowOverview.X1 / 100, m_WindowOverview.Y1 / 100, m_WindowOverview.X2 / 100, m_WindowOverview.Y2 / 100)
                    ' This replaces the rectangle just computed by SetZoomRegionParams with the
                    ' whole image, so the pixel rectangle covers the full frame while the zoom
                    ' factors hold the region.
                    SetSrcRect(0, 0, m_ImageWidth, m_ImageHeight)

                    ' Set last, so the inset's region always leaves a type 3 zoom, even after a
                    ' wheel zoom that stored 4.
                    Me.m_Zoomtype = 3

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the fractional region, converts it to pixels of the current image resolution and
    ''' mirrors it into the overview in percent. Callers pass FX1 &lt;= FX2 and FY1 &lt;= FY2, as
    ''' MouseWheel does through GetZoomRegionParams.
    ''' </summary>
    Public Sub SetZoomRegionParams(ByVal FX1 As Double, ByVal FY1 As Double, ByVal FX2 As Double, ByVal FY2 As Double)

        Dim srcx As Integer
        Dim srcy As Integer
        Dim w As Integer
        Dim h As Integer


        m_ZoomFactorX = FX1
        m_ZoomFactorX2 = FX2
        m_ZoomFactorY = FY1
        m_ZoomFactorY2 = FY2

        ' Worked example: on a 640x480 image, 0.25,0.25,0.75,0.75 gives a source rectangle of
        ' 160,120 with size 320x240. Before SetImgResolution the image size is 0, so every value
        ' here is 0.
        srcx = CInt(FX1 * m_ImageWidth)
        srcy = CInt(FY1 * m_ImageHeight)
        w = CInt((FX2 - FX1) * m_ImageWidth)
        h = CInt((FY2 - FY1) * m_ImageHeight)

        SetSrcRect(srcx, srcy, w, h)

        ' Percent values are rounded by CInt, so 0.255 becomes 26 (round half to even).
        If Not (m_WindowOverview Is Nothing) Then
            m_WindowOverview.X1 = CInt(m_ZoomFactorX * 100)
            m_WindowOverview.X2 = CInt(m_ZoomFactorX2 * 100)
            m_WindowOverview.Y1 = CInt(m_ZoomFactorY * 100)
            m_WindowOverview.Y2 = CInt(m_ZoomFactorY2 * 100)
        End If
    End Sub

    ''' <summary>
    ''' Non-positive sizes are ignored, so the last valid resolution, or 0x0 before the first one,
    ''' is kept.
    ''' </summary>
    Public Sub SetImgResolution(ByVal w As Integer, ByVal h As Integer)
        If (w > 0) And (h > 0) Then
            m_ImageWidth = w
            m_ImageHeight = h
        End If
    End Sub

    Public Sub GetImgResolution(ByRef w As Integer, ByRef h As Integer)
        w = m_ImageWidth
        h = m_ImageHeight
    End Sub

    ''' <summary>
    ''' Only width and height are capped at the image size; X and Y are stored as given.
    ''' </summary>
    Public Sub SetSrcRect(ByVal x1 As Integer, ByVal y1 As Integer, ByVal w As Integer, ByVal h As Integer)
        m_CurSrcRect.X = x1
        m_CurSrcRect.Y = y1

        m_CurSrcRect.Width = Math.Min(w, m_ImageWidth)
        m_CurSrcRect.Height = Math.Min(h, m_ImageHeight)
    End Sub

    Public Sub GetSrcRect(ByRef x1 As Integer, ByRef y1 As Integer, ByRef w As Integer, ByRef h As Integer)
        x1 = m_CurSrcRect.X
        y1 = m_CurSrcRect.Y
        w = m_CurSrcRect.Width
        h = m_CurSrcRect.Height
    End Sub
    ''' <summary>
    ''' Passes a frame and its source rectangle to the overview inset for its thumbnail. Nothing is
    ''' drawn while no inset exists.
    ''' </summary>
    Public Function DrawWindowOverviewImage(ByVal lpBits As Object, ByVal biSizeImage As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dxSrc As Integer, _
                                            ByVal dySrc As Integer, ByVal w As Integer, ByVal h As Integer, ByVal fourCC As Integer, ByVal biBitCount As Short) As Boolean
        If Not m_WindowOverview Is Nothing Then
            m_WindowOverview.Draw(lpBits, biSizeImage, xSrc, ySrc, dxSrc, dySrc, w, h, fourCC, biBitCount)
        End If
    End Function
#End Region

#Region "PTZ"
    ''' <summary>
    ''' Wheel handler for analog PTZ tiles: it turns each notch into a +1 or -1 step and raises
    ''' HandleSpecialMouseScroll with this camera. A zero delta counts as -1.
    ''' </summary>
    Public Sub PtzWheelScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim iDirection As Integer
        If (e.Delta > 0) Then
            iDirection = 1
        Else
            iDirection = -1
        End If


        RaiseEvent HandleSpecialMouseScroll(m_CameraID, iDirection)
    End Sub
    ''' <summary>
    ''' Enter and leave are forwarded even when PTZ is locked; move and click below are suppressed
    ''' by the lock.
    ''' </summary>
    Public Sub PtzLabelMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent HandlePtzMouseEnter(sender, e)
    End Sub
    Public Sub PtzLabelMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent HandlePtzMouseLeave(sender, e)
    End Sub
    Public Sub PtzLabelMouseMove(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (m_bLockedPTZ) Then
            RaiseEvent HandlePtzMouseMovement(sender, e)
        End If
    End Sub
    Public Sub PtzLabelMouseClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (m_bLockedPTZ) Then
            RaiseEvent HandlePtzMouseClick(sender, e)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Drops are forwarded to the owner; the label itself is created with AllowDrop False.
    ''' </summary>
    Public Sub DragAndDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        RaiseEvent HandleDragDrop(sender, e)
    End Sub

    Public Sub ChangeCameraLayout()
        RaiseEvent RefreshLayouts()
    End Sub

#Region "Unwarp functions"

    ''' <summary>
    ''' Detaches the live combination window from the host and disposes it. Each step has its own
    ''' Try, so a failed removal still leads to dispose, and Finally clears the field even if
    ''' dispose throws.
    ''' </summary>
    Private Sub UnWarpRelease()
        If Not (m_UnWarpCombinationWindow Is Nothing) Then
            Try
                If Not (m_ctl Is Nothing) Then
                    m_ctl.Controls.Remove(m_UnWarpCombinationWindow)
                End If
            Catch ex As Exception

            End Try
            Try
                m_UnWarpCombinationWindow.Dispose()
            Catch ex As Exception

            Finally
                m_UnWarpCombinationWindow = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens the live combination window as a separate top-level form and enables frame forwarding
    ''' in RefreshUnWarpImages. A window that already exists is kept as it is.
    ''' </summary>
    Public Sub LaunchUnWarpWindow()
        m_DoUnWarp = True
        If (m_UnWarpCombinationWindow Is Nothing) Then
            m_UnWarpCombinationWindow = New UnWarpCombinationWindow_Live(m_bUseDirectX)
            If Not (m_CameraName Is Nothing) Then
                m_UnWarpCombinationWindow.SetCameraName(m_CameraName)
            End If
            m_UnWarpCombinationWindow.Show()
        End If
    End Sub

    'This func is for Sentry360
    Public Sub ToggleUnwarpMode(ByVal sender As Object, ByVal e As System.EventArgs)
        'Do not use MouseEventArgs 09/25/2007
        If (m_UnWarpWindow Is Nothing = False) Then
            ' Switches the generic unwarp window between its quad and panorama layouts. The
            ' EventArgs signature lets this be attached to a control's Click event.
            m_UnWarpWindow.QuadPanoramaViewSwitch()
        End If
    End Sub

    ''' <summary>
    ''' Embeds the live combination window inside ctl at the given size, anchored on all sides,
    ''' using the current WarpDisplayType. Quad view first clears everything else from ctl,
    ''' including the tile's label. A second call while the window exists changes nothing.
    ''' </summary>
    Public Sub LaunchInternalWarpWindow(ByRef ctl As Windows.Forms.Control, ByVal iWidth As Integer, ByVal iHeight As Integer)
        m_DoUnWarp = True
        If (m_UnWarpCombinationWindow Is Nothing) Then
            m_UnWarpCombinationWindow = New UnWarpCombinationWindow_Live(m_bUseDirectX)
            m_UnWarpCombinationWindow.TopLevel = False
            m_UnWarpCombinationWindow.Left = 0
            m_UnWarpCombinationWindow.Top = 0
            m_UnWarpCombinationWindow.Width = iWidth
            m_UnWarpCombinationWindow.Height = iHeight
            m_UnWarpCombinationWindow.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            m_UnWarpCombinationWindow.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            m_UnWarpCombinationWindow.SetMode = m_WarpDisplaymode

            If (m_WarpDisplaymode = UnWarpCombinationWindow_Live.DisplayViewType.QuadView) Then
                ctl.Controls.Clear()
            End If
            ctl.Controls.Add(m_UnWarpCombinationWindow)

            If Not (m_CameraName Is Nothing) Then
                m_UnWarpCombinationWindow.SetCameraName(m_CameraName)
            End If
            m_UnWarpCombinationWindow.Show()
        End If
    End Sub

    ''' <summary>
    ''' Sends a frame to the live combination window together with the warp centre and radius. It
    ''' does nothing unless unwarping was launched and the frame has data and positive size.
    ''' </summary>
    Public Sub RefreshUnWarpImages(ByVal CurImage As Object, ByVal CurImageSize As Integer, ByVal CurImageWidth As Integer, ByVal CurImageHeight As Integer, ByVal CurImageBpp As Short, ByVal CurImageFourcc As MediaShare.FourCCValue, ByVal ExternalDisp As VIDisplay)
        If (m_DoUnWarp = False) Then Return
        If CurImage Is Nothing Then Return
        If (CurImageSize <= 0) Then Return
        If (CurImageWidth <= 0) Then Return
        If (CurImageHeight <= 0) Then Return

        If Not (m_UnWarpCombinationWindow Is Nothing) Then
            ' A window disposed elsewhere, for example closed by the user, turns forwarding off
            ' and drops the reference, so later frames stop here.
            If (m_UnWarpCombinationWindow.IsDisposed = True) AndAlso (m_UnWarpCombinationWindow.IsDisposed = True) Then
                m_DoUnWarp = False
                m_UnWarpCombinationWindow = Nothing
            End If
        End If

        If Not (m_UnWarpCombinationWindow Is Nothing) Then
            m_UnWarpCombinationWindow.SphereRefreshImages(CurImage, CurImageSize, CurImageBpp, CurImageFourcc, CurImageWidth, CurImageHeight, m_CenterX, m_CenterY, m_Radius, ExternalDisp)
        End If

    End Sub

    ''' <summary>
    ''' Sends a frame to the generic unwarp window when generic warp is on and the frame is
    ''' non-empty with positive size.
    ''' </summary>
    Public Sub RefreshGenericUnWarpImages(ByVal CurImage As Object, ByVal CurImageSize As Integer, ByVal CurImageWidth As Integer, ByVal CurImageHeight As Integer, ByVal CurImageBpp As Short, ByVal CurImageFourcc As MediaShare.FourCCValue)
        If m_bUseGenericWarp = False Then Return
        If CurImage Is Nothing Then Return
        If (CurImageSize <= 0) Then Return
        If (CurImageWidth <= 0) Then Return
        If (CurImageHeight <= 0) Then Return

        ' A disposed window drops the reference, so later frames are skipped until a new window is
        ' built.
        If Not (m_UnWarpWindow Is Nothing) Then
            If (m_UnWarpWindow.IsDisposed = True) AndAlso (m_UnWarpWindow.IsDisposed = True) Then
                m_DoUnWarp = False
                m_UnWarpWindow = Nothing
            End If
        End If

        If Not (m_UnWarpWindow Is Nothing) Then
            m_UnWarpWindow.SphereRefreshImages(CurImage, CurImageSize, CurImageBpp, CurImageFourcc, CurImageWidth, CurImageHeight)
        End If
    End Sub
#End Region

    Public Property bEnableOverviewWindow() As Boolean
        Get
            Return m_bEnableOverviewWindow
        End Get
        Set(ByVal value As Boolean)
            m_bEnableOverviewWindow = value
        End Set
    End Property

    ''' <summary>
    ''' The normalized ROI values are only stored and read back through these three methods; the
    ''' zoom code in this class does not use them. The constructor resets them to zero.
    ''' </summary>
    Public Sub GetNormalizedROI(ByRef fsx As Double, ByRef fsy As Double, ByRef fw As Double, ByRef fh As Double)
        fsx = m_ROIfsx
        fsy = m_ROIfsy
        fw = m_ROIfw
        fh = m_ROIfh
    End Sub

    Public Sub ResetNormalizedROI()
        m_ROIfsx = 0.0
        m_ROIfsy = 0.0
        m_ROIfw = 0.0
        m_ROIfh = 0.0
    End Sub

    Public Sub SetNormalizedROI(ByVal fsx As Double, ByVal fsy As Double, ByVal fw As Double, ByVal fh As Double)
        m_ROIfsx = fsx
        m_ROIfsy = fsy
        m_ROIfw = fw
        m_ROIfh = fh
    End Sub


    ''' <summary>
    ''' Stored for use elsewhere; the default position is bottom-right with white text.
    ''' </summary>
    Public Property CamWaterMarkPosition() As WatermarkPosition
        Get
            Return m_CamWaterMarkPosition
        End Get
        Set(ByVal value As WatermarkPosition)
            m_CamWaterMarkPosition = value
        End Set
    End Property

    Public Property CamWaterMarkFontColor() As Color
        Get
            Return m_CamWaterMarkFontColor
        End Get
        Set(ByVal value As Color)
            m_CamWaterMarkFontColor = value
        End Set
    End Property

    Public Property CamWaterMark() As CameraTitleWatermark
        Get
            Return m_CamWatermark
        End Get
        Set(ByVal value As CameraTitleWatermark)
            m_CamWatermark = value
        End Set
    End Property

End Class
