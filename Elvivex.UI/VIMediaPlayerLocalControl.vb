' Declares the designer half of a Windows Forms user control for playing local video files: its
' menus, transport and mute buttons, track bars, thumbnail strip and layout panels, plus the
' private state the control's methods work on. The fields fall into groups: playback state and
' timing, display geometry and zoom, thumbnail paging, time-stamp overlay drawing, and volume and
' clip tracking. Disposal calls CloseFile first, then releases the designer component container
' only on an explicit dispose, and last disposes the base control. Volume is set through a
' P/Invoke declaration of the waveform-audio API.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography
Imports System.Collections
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Text
Imports System.Threading
Imports DirectX.Capture
Imports System.Diagnostics
Imports DShowNET
Imports Elvivex
Imports Elvivex.LIB.MediaShare
Imports Elvivex.LIB


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class VIMediaPlayerLocalControl

    Inherits System.Windows.Forms.UserControl

    'User Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Called before the disposing check, so it runs on both the explicit-dispose and finalizer
        ' paths, and always before the components and the base control are released.
        CloseFile()
        ' Managed components are released only when disposing is True, because on the finalizer
        ' path they may already have been finalized.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the User Control Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so methods in the class can attach to these controls' events through
    ''' Handles clauses; assigning a new instance to one of these fields moves those handlers to the
    ''' new object.
    ''' </summary>
    Friend WithEvents MenuItemVideoSizeDoubleSize As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFullScreen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemVideoSizeNormalSize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuThumbnail As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveImage As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZoomTool As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOverlay As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSeperator1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSearchZoom As System.Windows.Forms.MenuItem
    Friend WithEvents ThumbNailNextpbox As System.Windows.Forms.PictureBox
    Friend WithEvents ThumbNailPrevpbox As System.Windows.Forms.PictureBox
    Friend WithEvents ThumbNailTimer As System.Windows.Forms.Timer
    Friend WithEvents ThumbNailPanel As System.Windows.Forms.Panel
    Friend WithEvents mnuSearchPrevious As System.Windows.Forms.MenuItem
    Friend WithEvents cmnuGeneric As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuZoom As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSearchNext As System.Windows.Forms.MenuItem
    Friend WithEvents cmenuObjectSearch As System.Windows.Forms.ContextMenu
    Friend WithEvents picStopArrow As System.Windows.Forms.PictureBox
    Friend WithEvents picStartArrow As System.Windows.Forms.PictureBox
    Friend WithEvents lblForwardSpeed As System.Windows.Forms.Label
    Friend WithEvents lblEndTime As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents controlPanel As System.Windows.Forms.Panel
    Friend WithEvents lblReverseSpeed As System.Windows.Forms.Label
    Friend WithEvents lblCurrentTime As System.Windows.Forms.Label
    Friend WithEvents BTN_Stop As Elvivex.UI.SkinButton
    Friend WithEvents BTN_Play As Elvivex.UI.SkinButton
    Friend WithEvents BTN_Pause As Elvivex.UI.SkinButton
    Friend WithEvents BTN_FF As Elvivex.UI.SkinButton
    Friend WithEvents BTN_FB As Elvivex.UI.SkinButton
    Friend WithEvents BTN_STF As Elvivex.UI.SkinButton
    Friend WithEvents BTN_STB As Elvivex.UI.SkinButton
    Friend WithEvents PlayPanel As System.Windows.Forms.Panel
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents pnlBorderr As System.Windows.Forms.Panel
    Friend WithEvents PANEl_Left As System.Windows.Forms.Panel
    Friend WithEvents PANEL_Right As System.Windows.Forms.Panel
    Friend WithEvents PANEL_Fill As System.Windows.Forms.Panel
    Friend WithEvents MediaTrackBar As Elvivex.UI.MSTrackBar
    Friend WithEvents Sound_Track As Elvivex.UI.MSTrackBar
    Friend WithEvents BTN_Mute_On As Elvivex.UI.SkinButton
    Friend WithEvents BTN_Mute_Off As Elvivex.UI.SkinButton
    Friend WithEvents PanelTopStrip As System.Windows.Forms.Panel
    Friend WithEvents BTN_Clip As Elvivex.UI.SkinButton
    Friend WithEvents BTN_NextFile As Elvivex.UI.SkinButton
    Friend WithEvents BTN_PrevFile As Elvivex.UI.SkinButton
    Friend WithEvents BTN_Zoom As Elvivex.UI.SkinButton

#Region " Public Variables "
    Private m_CurFile As String
    Private m_FileTobePlayed As String
    Private m_firstActive As Boolean    'is this the first time the window is active?
    Private m_SrcMediaType As SourceMediaType
    Private m_CurPlayState As PlayState
    Private m_PrevPlayState As PlayState
    Private m_tt As ToolTip 'Real time tooltip
    Private m_ipc As Camera
    Private m_CurPath As String
    Private m_PrevPath As String
    Private m_dt As Date
    Private m_CurFileNodeIndex As Integer

    Private m_X1 As Integer
    Private m_X2 As Integer
    Private m_Y1 As Integer
    Private m_Y2 As Integer

    Private m_IsMouseDown As Boolean

    Private myRectangle As Rectangle

    ''' <summary>
    ''' A Byte holds only 0 to 255, which bounds whatever value is kept here.
    ''' </summary>
    Private m_Triggered As Byte     'multiple object could be tirggered
    Private g As Graphics
    Private m_Width As Integer
    Private m_Height As Integer

    Private m_AdjustedWidth As Integer
    Private m_AdjustedHeight As Integer
    Private m_HorizontalOffset As Integer    'upleft coordinates of player window
    Private m_VerticalOffset As Integer

    ''' <summary>
    ''' Held as Double so a fractional ratio is kept; 640 by 480, for example, gives 1.333 rather
    ''' than the 1 that integer division would give.
    ''' </summary>
    Private m_Ratio_W2H As Double
    Private m_NormalDisplayWidth As Integer    'Initial width/height
    Private m_NormalDisplayHeight As Integer   'Can be changed through menu
    Private m_FormHeightReserved As Integer    'Hints, info bar occupies some height


    Private m_FrameRate As Double
    Private m_FrameIntervalMs As Integer
    Private m_RecBpp As Integer
    Private m_PlayWidth As Integer
    Private m_PlayHeight As Integer

    ''' <summary>
    ''' Long fits frame counts and millisecond durations past Integer's limit; 2,147,483,647 ms is
    ''' only about 24.8 days.
    ''' </summary>
    Private m_TotalNumFrames As Long
    Private m_TotalDurationMs As Long


    ' Audio 
    Private m_bHasAudio As Boolean

#End Region

    ''' <summary>
    ''' &amp;H8001 is WM_APP + 1, the range Windows reserves for an application's private messages,
    ''' so it can't clash with system messages sent to the same window.
    ''' </summary>
    Const WM_GRAPHNOTIFY As Integer = &H8001
    ''' <summary>
    ''' Win32 window style bits, combined with Or: WS_CHILD makes a window a child of its parent,
    ''' and the two clip styles stop it from painting over its child and sibling windows.
    ''' </summary>
    Const WS_CHILD As Integer = &H40000000
    Const WS_CLIPCHILDREN As Integer = &H2000000
    Const WS_CLIPSIBLINGS As Integer = &H4000000

    ''' <summary>
    ''' OpenFileDialog filter syntax, with a display text and a semicolon-separated pattern list
    ''' split by the pipe; a filter with more entries keeps adding text|pattern pairs.
    ''' </summary>
    Private Const m_FileFilters As String = "Video Files (*.avi)|*.avi;"

#Region " Windows Form Designer generated code "


#End Region

#Region " Preview Background Parameters "
    Private m_Draw As VIDisplay

    Private m_DataLen As Integer
    Private m_DataAddr As IntPtr
    Private m_ThreadThumbNail As Thread
    Private m_DispGrahpics As System.Drawing.Graphics
    Private m_DispHandle As IntPtr
    Private m_CurFrameIndex As Integer
    Private m_ForwardFrameInterval As Integer
    Private m_ReverseFrameInterval As Integer
    Private m_CurGraphicHandel As Integer

    Private m_graphicsPlayPanelChild As Graphics
    Private m_graphicsPlayPanel As Graphics

#End Region


    Private m_bShowTimeStamp As Boolean
    Private m_bInitTimeStampBurner As Boolean
    Private m_CurFileStartTime As Date
    Private m_CurFileEndTime As Date
    Private m_CurFileTimeOffsets() As Byte
    Private m_TimeBackground As Bitmap
    Private m_Font As Font
    Private m_BlackBrush As SolidBrush
    Private m_WhiteBrush As SolidBrush
    Private m_tBurnWidth As Integer
    Private m_tBurnHeight As Integer
    Private m_fontSize As Integer

    Private m_VICore As VideoCoreBase
    Private m_GenLPlayer As GeneralLocalPlayer
    Private m_GenUnWarpWindow As GenUnWarpWindow

    Private m_numRefreshImage As Integer
    Private m_MediaCtrlState As Integer     ' Set when Start/Forward or Stop/Rewind, CLEAR after switch the playstate

    ''' <summary>
    ''' waveOutSetVolume packs the left channel into the low word and the right channel into the
    ''' high word of dwVolume, each from 0 to &amp;HFFFF, so full volume on both channels is
    ''' &amp;HFFFFFFFF. UInteger lets that value fit without sign problems.
    ''' </summary>
    <DllImport("winmm.dll")> _
    Public Shared Function waveOutSetVolume(ByVal hWaveOut As Integer, ByVal dwVolume As UInteger) As Integer
    End Function

    Private m_fClip As GeneralMediaClip
    Private m_ClipTrackBarValue As Long

    Private m_PrevClipArrowUpdateTime As Date
    ''' <summary>
    ''' Typed by a named delegate, so any handler attached to this event must match
    ''' FileNameChangedEventHandler's signature.
    ''' </summary>
    Public Event FileNameChanged As FileNameChangedEventHandler

    ''''''''''''' Thumbnail ''''''''''''''
    Private m_sFileStartTime As String

    Private Const PicGapWidth As Integer = 5  'left margin 5 pixels

    ''' <summary>
    ''' These two indices mark which part of the thumbnail sequence the panel shows, and they move
    ''' together when paging to the previous or next thumbnails.
    ''' </summary>
    Private m_CurShownThumbNailStart As Integer 'Index of current first thumb shown in the panel
    Private m_CurShownThumbNailEnd As Integer   'Index of current last thumb shown in the panel
    Private m_isThumbNailsLoaded As Boolean     'Flag indicates the thumbnails are loaded
    Private m_ThumbNailPanelInit As Boolean     'Flag indicates the thumb panel is inited
    Private m_bShowThumbNail As Boolean
    Private m_ValidThumbNailPanelWidth As Integer 'width of the panel assigned
    Private m_ValidThumbNailPanelHeight As Integer 'height
    ''' <summary>
    ''' For example, a panel 400 pixels wide gives (400 - 40) / 2 = 180 under that formula, and the
    ''' 5-pixel gap brings it to 175.
    ''' </summary>
    Private m_picboxWidth As Integer    'width of the pictuebox is (width of the panel-40)/2, minus 5 is due to gap between them 
    Private m_bPrev As Boolean
    Private m_bNext As Boolean

    Private m_HighlightPicBox As PictureBox
    Private m_SelectedPicBoxSize As Size


    ' Slider
    ''' <summary>
    ''' Long matches the frame or millisecond range of the media, which can exceed Integer.
    ''' </summary>
    Private m_MediaTrackBarMouseDownValue As Long
    Private m_PrevMediaTrackBarValue As Long

    Private m_VolumeValue As Integer
    ''' <summary>
    ''' Same type as waveOutSetVolume's dwVolume parameter, so a stored packed left/right value can
    ''' be passed back to the API without conversion.
    ''' </summary>
    Private m_PrevVolume As UInteger

    Private m_VerifyWaterMarkProgress As Integer
    Private m_bWaterMarkVerified As Boolean

    Private m_Zoomtype As Integer
    Private m_ZoomFactorX As Double
    Private m_ZoomFactorY As Double
    Private m_ZoomFactorX2 As Double   '-- AjustedWidth/NmrlWidth
    Private m_ZoomFactorY2 As Double   '-- AjustedHeight/NmrlHeight
    Private m_RegionX As Integer
    Private m_RegionY As Integer
    Private m_CurSrcRect As Rectangle 'Rectangle

    Private m_DoUnWarp As Boolean

End Class
