' Declares the state of a Windows Forms user control that plays local AVI and WMV video files
' through DirectShow interfaces, along with its designer-generated child controls. The fields
' cover several areas: the media graph and its control interfaces, a separate WMV reader with its
' worker threads, playback speed and frame-step state, a thumbnail strip, zoom and region
' settings, and time-stamp burning. Dispose calls CloseFile before it releases the designer
' component container and the base control.
Imports DShowNET
Imports Elvivex.LIB
Imports Elvivex.LIB.VITypes
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class iPlayerLocalControl
    Inherits System.Windows.Forms.UserControl
    'CONSTANTS USED TO DRAW RECTANGLES

    Private Const OFFSET As Integer = 10
    ''' <summary>
    ''' These bounds, together with OFFSET, are the only rectangle-drawing limits declared here.
    ''' </summary>
    Private Const MIN_VALUE As Integer = 70
    Private Const MAX_VALUE As Integer = 405
    Private Const STOP_OFFSET As Integer = 10

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Designer-created child controls, declared WithEvents so that Handles clauses elsewhere in
    ''' the partial class can attach to their events.
    ''' </summary>
    Friend WithEvents picStartArrow As System.Windows.Forms.PictureBox
    Friend WithEvents picCD As System.Windows.Forms.PictureBox
    Friend WithEvents lblForwardSpeed As System.Windows.Forms.Label
    Friend WithEvents picFastForward As System.Windows.Forms.PictureBox
    Friend WithEvents lblEndTime As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PicReverse As System.Windows.Forms.PictureBox
    Friend WithEvents picPreviousFrame As System.Windows.Forms.PictureBox
    Friend WithEvents picPreviousFile As System.Windows.Forms.PictureBox
    Friend WithEvents picNextFrame As System.Windows.Forms.PictureBox
    Friend WithEvents picNextFile As System.Windows.Forms.PictureBox
    Friend WithEvents controlPanel As System.Windows.Forms.Panel
    Friend WithEvents picZoom As System.Windows.Forms.PictureBox
    Friend WithEvents lblReverseSpeed As System.Windows.Forms.Label
    Friend WithEvents lblCurrentTime As System.Windows.Forms.Label
    Friend WithEvents picStop As System.Windows.Forms.PictureBox
    Friend WithEvents picgo As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' tbSeek is a MediaClipTrackBar, not a standard TrackBar, so its behaviour comes from that
    ''' type.
    ''' </summary>
    Friend WithEvents tbSeek As MediaClipTrackBar
    Friend WithEvents ThumbNailPanel As System.Windows.Forms.Panel
    Friend WithEvents PlayPanelChild As System.Windows.Forms.Panel
    Friend WithEvents PlayPanel As System.Windows.Forms.Panel
    ''' <summary>
    ''' The fast-forward and fast-reverse timers are separate Windows Forms timers, so their Tick
    ''' handlers run on the UI thread.
    ''' </summary>
    Friend WithEvents TimerFastForward As System.Windows.Forms.Timer
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents TimerFastReverse As System.Windows.Forms.Timer
    Friend WithEvents picSound As System.Windows.Forms.PictureBox

    Private m_CurFile As String
    Private m_FileTobePlayed As String
    Private m_firstActive As Boolean
    Private m_SrcMediaType As SourceMediaType
    ''' <summary>
    ''' The current and previous PlayState are kept side by side, so a state can be restored after a
    ''' temporary change.
    ''' </summary>
    Private m_CurPlayState As PlayState
    Private m_PrevPlayState As PlayState
    Private m_tt As ToolTip
    Private m_ipc As Camera
    Private m_CurPath As String
    Private m_PrevPath As String
    Private m_dt As Date
    Private m_bSelectionChanged As Boolean

    ''' <summary>
    ''' Holds the list of file entries the player can step through, and m_CurFileNodeIndex indexes
    ''' into it; it is created with the instance and is never Nothing.
    ''' </summary>
    Private m_FileNodesArray As New ArrayList
    Private m_CurFileNodeIndex As Integer

    'POINTS FOR THE RECTANGLE
    Private m_X1 As Integer
    Private m_X2 As Integer
    Private m_Y1 As Integer
    Private m_Y2 As Integer

    'BOOLEAN TO SET WHETHER MOUSE IS CLICKED OR NOT CLICKED
    Private m_IsMouseDown As Boolean

    Private m_Color As Color

    'OBJECT OF TYPE RECTANGLE.USED TO STORE THE CURRENT RECTANGLE OBJECT TO KEEP TRACK OF THE RECTANGLE BEING DRAWN
    Private myRectangle As Rectangle

    'ARRAYLIST THAT WILL CONTAIN THE USER-DRAWN RECTANGLES
    Private m_Rectangles As ArrayList

    Private m_Counters As ArrayList

    ''' <summary>
    ''' A Byte is used as a small flag or counter value.
    ''' </summary>
    Private m_Triggered As Byte

    Private g As Graphics

    Private m_LoadProcess As Boolean
    Private m_Width As Integer
    Private m_Height As Integer
    Private m_AdjustedWidth As Integer
    Private m_AdjustedHeight As Integer
    Private m_HorizontalOffset As Integer
    Private m_VerticalOffset As Integer
    ''' <summary>
    ''' Width-to-height ratio, kept as a Double to avoid integer truncation; for example 640 by 480
    ''' gives about 1.333.
    ''' </summary>
    Private m_Ratio_W2H As Double

    Private m_NormalDisplayWidth As Integer
    Private m_NormalDisplayHeight As Integer

    Private m_FormHeightReserved As Integer

    ''' <summary>
    ''' The frame rate is kept alongside an integer millisecond interval; at 25 frames per second
    ''' the interval would be 40 ms.
    ''' </summary>
    Private m_FrameRate As Double
    Private m_FrameIntervalMs As Integer
    Private m_RecBpp As Integer
    Private m_PlayWidth As Integer
    Private m_PlayHeight As Integer
    Private m_TotalNumFrames As Long
    Private m_TotalDurationMs As Long

    ''' <summary>
    ''' These DirectShow COM interfaces are all views onto one filter graph held in m_GraphBuilder.
    ''' </summary>
    Private m_GraphBuilder As IGraphBuilder
    Private m_MediaCtrl As IMediaControl
    Private m_MediaEvt As IMediaEventEx
    Private m_MediaSeek As IMediaSeeking
    Private m_MediaPos As IMediaPosition
    Private m_VideoWin As IVideoWindow
    Private m_BasicVideo As IBasicVideo2
    Private m_videoStep As IVideoFrameStep
    Private m_AviCore As AviCore
    Private m_Renderer As VideoRenderer
    Private m_BasicAudio As IBasicAudio
    ''' <summary>
    ''' Volume remembered separately from the live IBasicAudio level.
    ''' </summary>
    Private m_SavedVolume As Integer

    Private m_drainWin As IntPtr

    ''' <summary>
    ''' &amp;H7FFF + 2 equals &amp;H8001, which is WM_APP + 1, a private window message id that will
    ''' not clash with system messages.
    ''' </summary>
    Private Const WM_GRAPHNOTIFY As Integer = &H7FFF + 2
    ''' <summary>
    ''' Standard Win32 window style bits: child window, and clipping of child and sibling windows.
    ''' </summary>
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_CLIPCHILDREN As Integer = &H2000000
    Private Const WS_CLIPSIBLINGS As Integer = &H4000000

    ''' <summary>
    ''' Open-file dialog filter in the usual "description|patterns" form, limited to .avi and .wmv.
    ''' </summary>
    Private Const m_FileFilters As String = "Video Files (*.avi, *.wmv)|*.avi;*.wmv;"

    Private m_backFromScroll As Boolean

    Private m_CurForwardSpeedRatio As Double
    Private m_CurReverseSpeedRatio As Double
    Private m_isFastReverse As Boolean
    Private m_isFastForward As Boolean

    ''' <summary>
    ''' WMV files take a separate path through WmvCore, and m_isFastWmvSeekModeReady tracks whether
    ''' that mode has been prepared.
    ''' </summary>
    Private m_isWmvFile As Boolean
    Private m_isFastWmvSeekModeReady As Boolean
    Private m_wmvcore As WmvCore
    Private m_DrawDSH As VIDisplayDShow

    ''' <summary>
    ''' Pointer and length of a raw frame buffer; the caller must keep m_DataLen consistent with the
    ''' memory at m_DataAddr.
    ''' </summary>
    Private m_DataAddr As IntPtr
    Private m_DataLen As Integer
    ''' <summary>
    ''' Background threads for WMV processing and thumbnail loading; any access they make to
    ''' controls has to be marshalled back to the UI thread.
    ''' </summary>
    Private m_ThreadWmvProcess As Threading.Thread
    Private m_ThreadThumbNail As Threading.Thread

    Private m_ImageHandle As IntPtr
    Private m_CurFrameIndex As Integer
    Private m_ForwardFrameInterval As Integer
    Private m_ReverseFrameInterval As Integer
    Private m_CurGraphicHandel As Integer
    Private m_graphicsPlayPanelChild As Graphics
    Private m_graphicsPlayPanel As Graphics

    Private m_bShowTimeStamp As Boolean
    Private m_bInitTimeStampBurner As Boolean
    Private m_CurFileStartTime As DateTime
    ''' <summary>
    ''' Per-frame time offsets as bytes, combined with m_CurFileStartTime when burning time stamps.
    ''' </summary>
    Private m_CurFileTimeOffsets As Byte()
    Private m_TimeBackground As Bitmap
    Private m_Font As Font
    Private m_BlackBrush As SolidBrush
    Private m_WhiteBrush As SolidBrush
    Private m_tBurnWidth As Integer
    Private m_tBurnHeight As Integer
    Private m_fontSize As Integer
    Private m_bWatermark As Boolean

    Private m_bForceMjpeg As Boolean
    Private m_bUseSimple As Boolean

    Public Event FileNameChanged As FileNameChangedEventHandler
    Private m_DoResize As Boolean
    Private m_MediaCtrlState As Integer
    Private m_ClipTrackBarValue As Integer
    Private CLIP_ARROW_Y As Integer

    ''' <summary>
    ''' At most 20 thumbnails are stored, 6 are visible at once, and they are spaced 5 pixels apart.
    ''' </summary>
    Private Const MaxNumThumbNails As Integer = 20
    Private Const NumThumbNailsShown As Integer = 6
    Private Const PicGapWidth As Integer = 5  ' gap between pics
    Private m_ThumbNailArrayList As New ArrayList
    Private m_ThumbNailPanelArrayList As New ArrayList

    ''' <summary>
    ''' Bounds of the thumbnail window currently displayed within m_ThumbNailArrayList.
    ''' </summary>
    Private m_CurShownThumbNailStart As Integer
    Private m_CurShownThumbNailEnd As Integer

    Private m_isThumbNailsLoaded As Boolean
    Private m_ThumbNailPanelInit As Boolean  ' if the panel of thumbnail pictureboxes have been initialized before
    Private m_bShowThumbNail As Boolean
    Private m_bUpdateThumbNail As Boolean

    Private m_ValidThumbNailPanelWidth As Integer
    Private m_ValidThumbNailPanelHeight As Integer

    Private m_Zoomtype As Integer
    Private m_ZoomFactorX As Double
    Private m_ZoomFactorY As Double
    Private m_ZoomFactorX2 As Double
    Private m_ZoomFactorY2 As Double

    Private m_bZoomRegion As Boolean
    Private m_bHighLight As Boolean
    Private m_RegionX As Integer
    Private m_RegionY As Integer

    ''' <summary>
    ''' IBasicAudio volume runs from -10000 (silence) to 0 (full), in hundredths of a decibel.
    ''' </summary>
    Private Const VolumeMin = -10000
    Private Const VolumeMax = 0
    Private m_bMute As Boolean
    Public Event ActiveFileSwitch As ActiveFileSwitchEventHandler
    Private m_PlayerNo As Integer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' CloseFile sits outside the disposing check, so it runs on both the explicit Dispose path
        ' and the finalizer path.
        CloseFile()

        ' Managed components are released only when disposing is True, because on the finalizer
        ' path they may already be finalized.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base UserControl is disposed last, after the file and components are released.
        MyBase.Dispose(disposing)
    End Sub
End Class
