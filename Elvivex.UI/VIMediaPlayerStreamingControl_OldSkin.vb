' Holds the state of a Windows Forms user control for media playback and streaming, along with the
' Dispose override that tears it down. The state covers child controls declared WithEvents and
' fields for streaming, decoding, display, timestamp burning, zoom, object search and panorama
' unwarping. As a Partial class, all its parts merge into one type at compile time, so these
' private fields are visible to every part. Disposal first calls CloseMediaPlayer and
' UnWarpRelease, then frees the unmanaged image buffer, then the designer container, and finally
' the base control. Failures in the first stage are caught so the later stages still run.
#Region "Imports"

Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.ComponentModel
Imports DShowNET
Imports System.Math
Imports Elvivex.LIB
Imports Elvivex.LIB.IPCType
Imports Elvivex.LIB.VITypes

#End Region

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class VIMediaPlayerStreamingControl_OldSkin
    Inherits System.Windows.Forms.UserControl

    Const OFFSET As Integer = 8
    ''' <summary>
    ''' Evaluates to 8 + 7 + 1 + 136 = 152, which makes MAX_VALUE 152 + 240 = 392, a span of 240
    ''' between the two.
    ''' </summary>
    Const MIN_VALUE As Integer = 8 + 7 + 1 + 136
    Const MAX_VALUE As Integer = MIN_VALUE + 240

#Region "Private Declares"


#End Region

#Region "Private Component Declares"

    ''' <summary>
    ''' Designer container that Dispose releases only on the disposing path, because during
    ''' finalization the managed objects it holds may already have been collected.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses, and
    ''' assigning a new instance to one of these fields moves the bound handlers from the old
    ''' instance to the new one.
    ''' </summary>
    Friend WithEvents picStartArrow As System.Windows.Forms.PictureBox
    Friend WithEvents panelControlPanel As System.Windows.Forms.Panel
    Friend WithEvents picFastForward As System.Windows.Forms.PictureBox
    Friend WithEvents lblFileInfo As System.Windows.Forms.Label
    Friend WithEvents FP_Playback As System.Windows.Forms.Panel
    Friend WithEvents pbarBufferIndicator As System.Windows.Forms.ProgressBar
    Friend WithEvents MediaTrackBar As Elvivex.UI.VIComponent.VITrackBar
    Friend WithEvents lblFB As System.Windows.Forms.Label
    Friend WithEvents lblFF As System.Windows.Forms.Label
    Friend WithEvents picObjectZoom As System.Windows.Forms.PictureBox
    Friend WithEvents pnlBorder As System.Windows.Forms.Panel
    Friend WithEvents TimerRefreshTrackbar As System.Windows.Forms.Timer
    Friend WithEvents picSearchOptions As System.Windows.Forms.PictureBox
    Friend WithEvents picSearch As System.Windows.Forms.PictureBox
    Friend WithEvents picSearchNext As System.Windows.Forms.PictureBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents TimerObjectSearchModeDisplay As System.Windows.Forms.Timer
    Friend WithEvents Sound_Track As MSTrackBar
    Friend WithEvents BTN_Mute_On As System.Windows.Forms.PictureBox
    Friend WithEvents BTN_Mute_Off As System.Windows.Forms.PictureBox

#Region "Members"
    Private m_bWatermark As Boolean
    Private m_bForceMjpeg As Boolean        'Force MJPEG
    Private m_bUseSimple As Boolean         'Force simple controller skin
    Private m_bHideSnapShot As Boolean      'Hide Snapshot button
#Region "Video Streaming"

    'Local Server variables
    Private m_LSI As LocalServerItem
    Private m_ServerVersion As Double

    Private m_CameraID As Integer
    Private m_bDoStreaming As Boolean
    Private m_bDoDisplay As Boolean
    Private m_MediaStreamingThread As System.Threading.Thread
    Private m_H As IntPtr
    Private m_Graphics As System.Drawing.Graphics
    Private m_VIDisplay As VIDisplay

    'Display
    Private m_bInitGrahpics As Boolean
    Private m_CurDisplayImageSize As Integer
    Private m_CurDisplayImageAddr As IntPtr
    Private m_CurDisplayFrame As VideoFrame
    Private m_bNeedSearchKeyFrame As Boolean
    Private m_bSearchNextKeyFrame As Boolean

    Private m_bWaitStreamingData As Boolean

    ''' <summary>
    ''' Unmanaged buffer that Dispose releases with Marshal.FreeCoTaskMem, so it must come from the
    ''' COM task allocator, for example Marshal.AllocCoTaskMem. IntPtr.Zero marks it as not
    ''' allocated.
    ''' </summary>
    Private m_CurDisplayImagePtr As IntPtr
    Private m_CurDispImageWidth As Integer
    Private m_CurDispImageHeight As Integer
    Private m_CurDispImageLen As Integer

    ' Create artificial minimum and maximum scroll positions.
    Const MaxWidth As Integer = 1600
    Const MaxHeight As Integer = 1200
    Const MinWidth As Integer = 320
    Const MinHeight As Integer = 240
    '(number of multiply of QCIF, add additional 2 freedom size combination)
    Private m_WebPlayerDimension As Integer(,) = {{MinWidth, MinHeight}, {2 * MinWidth, 2 * MinHeight}, {800, 600}, {4 * MinWidth, 4 * MinHeight}, {MaxWidth, MaxHeight}}
    Private m_CurrentDimension As Integer

    Private m_offsetX As Integer
    Private m_offsetY As Integer
    Private m_Playspeed As Integer
    Private m_dbPlaySpeed As Double

    Private m_CurrentMeidaFile As VITypes.MediaFileFolder
    Private m_CurrentFrame As Integer
    Private m_TotalNumFrames As Integer
    Private m_FrameWidth As Integer
    Private m_FrameHeight As Integer
    Private m_FrameRate As Double
    Private m_TotalAudioSamples As Integer
    ''' <summary>
    ''' As an Integer count of milliseconds this tops out at 2,147,483,647, roughly 24.8 days,
    ''' before overflowing.
    ''' </summary>
    Private m_TotalDurationMs As Integer
    ''' <summary>
    ''' Int16 holds at most 32,767, so a larger delayed-frame count would overflow on assignment.
    ''' </summary>
    Private m_NumDelayedFrames As Int16
    Private m_TrackBarScroll As Boolean
    Private m_TrackBarActing As Boolean
    Private m_bPausePlayback As Boolean

    Private m_bStartDown As Boolean
    Private m_bStopDown As Boolean
    Private m_bSelectionChanged As Boolean
    Private CLIP_ARROW_Y As Integer
    Private m_ClipStartFrameIndex As Integer
    Private m_ClipEndFrameIndex As Integer

    Private m_pbLastImage As Byte()

#End Region

#Region "Streaming Media"
    Private m_bStreaming As Boolean
    ''' <summary>
    ''' Created when the control is constructed, so the trace object exists before any method runs
    ''' and is the same instance for the control's whole lifetime unless reassigned.
    ''' </summary>
    Private m_StreamingTrace As New Elvivex.LIB.MediaStreamingTrace
    Private m_StreamingDisplayThread As System.Threading.Thread

    Private m_MaxStreamingSeconds As Integer
    Private m_StartStreamingSeconds As Integer

    Private m_ViDecoder As VI_Decoder
    Private m_JP2kDec As VI_JPEG2000Decoder

    Private m_MSBManager As MediaFileStreamingBufferManager

    'Download images
    Private m_DownloadFilename As String
    Private m_ApplicationPath As String
    Private m_bClearOldDownloadedFile As Boolean

    Private m_CurDisplayGop As VideoGOP
    Private m_CurPrevNextDisplayGop As VideoGOP
    Private m_CurrDisplayFrameIndex As Integer
    Private m_bKeepAspect As Boolean

#End Region

#Region "Display Timestamp"
    '
    'Timestamp
    '
    Private m_SyncAVPlayer As GeneralCSyncAVPlayer
    Private m_bShowTimeStamp As Boolean

    Private m_bInitTimeStampBurner As Boolean
    Private m_bTitleHidden As Boolean
    Private m_CurFileStartTime As Date
    Private m_CurFileTimeOffsets As Byte()
    Private m_TimeBackground As System.Drawing.Bitmap
    Private m_Font As Font
    Private m_BlackBrush As SolidBrush
    Private m_WhiteBrush As SolidBrush
    Private m_tBurnWidth As Integer
    Private m_tBurnHeight As Integer
    Private m_fontSize As Integer
#End Region

#Region "Render"
    ' 3D view renderer
    Private m_UseDirectX As Boolean
    Private m_bFirstDraw As Boolean

    Private m_Renderer As VITypes.VideoRenderer

    Private m_bEnableRequestWithInterval As Boolean 'For panorama camera switch
    Private m_bNeedRequestWithInterval As Boolean
    Private m_RequestFrameNumberWithInterval As Integer

#End Region


#Region "Object Search"
    Private m_bObjectSearch As Boolean
    Private m_rectObjectRect As Rectangle
    Private m_iSearchSensitivity As Integer
    Private m_iSearchQuality As Integer
#End Region

#Region "Track Clip Mark"
    Private m_TrackBarMarkStart As Integer
    Private m_TrackBarMarkEnd As Integer
    Private m_TrackBarMarkLimit As Integer
#End Region

#Region "Continuous Play"
    Private m_bContinuousPlay As Boolean
    Private m_NewFilePlayThread As Thread
    Private m_ContinuousPlaySpeed As Integer
#End Region

    Private m_bFileListBoundaryBackward As Boolean
    Private m_bFileListBoundaryForward As Boolean

#Region "UnWarp"
    Private m_PanoramaCameraType As PanoramaCameraType
    Private m_CenterX As Integer
    Private m_CenterY As Integer
    Private m_Radius As Integer
    Private m_CameraOrientation As CameraOrientation
    Private m_CameraRPLIndex As Integer
    Private m_ViewMode As GenUnWarpWindow.ViewMode
    Private m_Camera As Camera
    Private m_ttGlobal As System.Windows.Forms.ToolTip
#End Region

#End Region

#Region "Project Specific"
    '==
    Public Const CONTROL_TAG As String = "iPlayer_Streaming_Control"


    Private m_bNeedTranscode As Boolean
    Private m_bShowSnapshotCameraName As Boolean
    Private m_bShowSnapshotDate As Boolean

    Private m_bForceDrawdib As Boolean

    Private Const MINPLAYSPEED As Double = 1
    Private Const MAXPLAYSPEED As Double = 16

    Private m_MaxProgressiveSpeed As Double
    Private m_ScalableQuality As Elvivex.LIB.MediaShare.ScalableQuality

#End Region

#Region "Notify Play state changed event"

    ''' <summary>
    ''' Created together with the control, giving each instance its own distinct object reference
    ''' rather than one shared across controls.
    ''' </summary>
    Private m_dLock As New Object
    Private m_rTime As Date

#End Region

#Region "Playback State"
    Private m_bEndOfTransmission As Boolean
    Private m_bIsJpegResolutionChecked As Boolean
    Private m_bMustStreamingFromKeyFrame As Boolean
    Private m_bpicgoClick As Boolean
    Private m_bIsSingleStepStatus As Boolean
    Private m_ClipTrackBarValue As Integer
    Private m_PrevClipArrowUpdateTime As Date
    ''' <summary>
    ''' Captured once at construction from Screen.PrimaryScreen, so it does not follow the control
    ''' by itself if the window moves to another monitor.
    ''' </summary>
    Private m_Screen As System.Windows.Forms.Screen = System.Windows.Forms.Screen.PrimaryScreen
    Private m_ScreenCornerMargin As Integer
    Private m_ParentWindowX As Integer
    Private m_ParentWindowY As Integer
    Private m_ParentWidth As Integer
    Private m_ParentHeight As Integer
    Private m_GraphicsBox As System.Drawing.Graphics
    Private m_bBrush As System.Drawing.SolidBrush
    Private m_pPen As System.Drawing.Pen
    Private m_ObjectSearchRedrawFlag As Boolean
    Private m_BalanceValue As Integer
    Private m_VolumeValue As Integer
    Private m_bIsVolumeInit As Boolean
    Private m_bIsSoundTrackAction As Boolean
    Private m_PrevVolume As UInteger
    Private m_Zoomtype As Integer
    Private m_ZoomFactorX As Double
    Private m_ZoomFactorY As Double
    Private m_ZoomFactorX2 As Double
    Private m_ZoomFactorY2 As Double
    Private m_bZoomRegion As Boolean
    Private m_bHighLight As Boolean
    Private m_RegionX As Integer
    Private m_RegionY As Integer
    Private m_CurSrcRect As System.Drawing.Rectangle
    Private m_ROIfsx As Double
    Private m_ROIfsy As Double
    Private m_ROIfw As Double
    Private m_ROIfh As Double
    Private m_DoUnWarp As Boolean
    Private bMousePressed As Boolean
    Private m_UnWarpCombinationWindow As UnWarpCombinationWindow_Playback
    Private m_GenUnWarpWindow As GenUnWarpWindow
    Private m_CamWaterMark As Elvivex.LIB.CameraTitleWatermark
    Private m_CamWaterMarkPosition As Elvivex.LIB.CameraTitleWatermark.WatermarkPosition
    Private m_CamWaterMarkColor As System.Drawing.Color
#End Region

#End Region

#Region "Friend Methods"

#Region "Destructor"

    'Clean up any resources being used.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Exceptions from the cleanup calls are caught and ignored, so that disposal of the
        ' components and of the base control below still takes place.
        Try
            ' Runs before the image buffer below is freed, so the buffer pointer is still valid
            ' while this call and UnWarpRelease execute.
            CloseMediaPlayer()
            UnWarpRelease()

            If Me.m_CurDisplayImagePtr <> IntPtr.Zero Then
                Marshal.FreeCoTaskMem(Me.m_CurDisplayImagePtr)
                ' Resetting the pointer to IntPtr.Zero makes a repeated Dispose call skip the
                ' free, instead of releasing the same block a second time.
                Me.m_CurDisplayImagePtr = IntPtr.Zero
            End If
        Catch ex As Exception

        End Try

        ' disposing is False when the runtime finalizes the control, and in that case the managed
        ' components are left alone.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Sits outside the Try, so the base UserControl disposal runs even if the cleanup above
        ' failed, and it receives the same disposing flag this override was given.
        MyBase.Dispose(disposing)

    End Sub

#End Region

#End Region

End Class
